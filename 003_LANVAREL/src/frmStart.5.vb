' Part of the start form: it loads tab-separated text files into the shared arrays MaengelMassnDE
' and StandortD and fills the selection list lstauswahl. It also handles typing and keys while
' that list has focus. The meaning of a key depends on the heading in lbUeberschrift: under
' "Projekt" typed characters build a filter text in txtHinweis, and under "Befall" digits go
' straight into txtHinweis. Enter is passed on to cmdOK_Click or IndexAendernVerarbeiten. Option
' Compare Text makes every string "=" below case-insensitive, including header and ID checks.
Option Compare Text

Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Math
Imports LANVAREL.mdSBKDBE

Imports System.Threading

Imports System.Drawing.Color

Imports System.Windows.Forms.Cursor

Partial Public Class frmStart
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds MaengelMassnDE from the file, keeping lines whose field 1 equals IDProjekt and
    ''' whose field 8 equals Sub_idStandort, or any location when AlleStandorte is set. If nothing
    ''' matches, the array keeps the single default element from the ReDim below.
    ''' </summary>
    Private Sub ListeMaengel(ByVal IDProjekt As String, ByVal Sub_idStandort As String, sDatei As String, AlleStandorte As Boolean)
        Dim liMaengel As Short
        Dim sLine As String
        Dim sFile As System.IO.StreamReader

        Dim arr(100) As Object

        ' Encoding.Default reads the file in the system's ANSI code page.
        sFile = New StreamReader(sDatei, System.Text.Encoding.Default)

        liMaengel = 0
        ReDim MaengelMassnDE(0)

        Try
        'Solange das Ende des Textes noch nicht erreicht wurde
        Do
            sLine = sFile.ReadLine

            If IsNothing(sLine) Then
                Exit Do
            End If
            ' A line reading "Keine Daten" (in any letter case) stops the read, so no later lines
            ' are used.
            If sLine = "Keine Daten" Then
                Exit Do
            End If


            'aktuell Zeile als Array kopieren
            arr = Split(sLine, vbTab)

            ' And/Or do not short-circuit, so arr(8) is read even when AlleStandorte is True;
            ' every line read must split into at least nine fields.
            If arr(1) = IDProjekt And (arr(8) = Sub_idStandort Or AlleStandorte) Then
                ' The first match fills element 0 created by the ReDim above; each later match
                ' grows the array by one with Preserve. For example, the third match makes the
                ' upper bound 2.
                If liMaengel > 0 Then ReDim Preserve MaengelMassnDE(liMaengel)

                With MaengelMassnDE(liMaengel)
                    .idAufgabe = arr(0)
                    .idProjekt = arr(1).ToString
                    .IDRaum = arr(2).ToString
                    .IDFalleGeb = arr(3).ToString
                    .SomaBez = arr(4).ToString
                    .WerAusfuehren = arr(5).ToString
                    .Gemehn = arr(6).ToString
                    .PlanungDatum = arr(7).ToString
                    .iDStandort = arr(8).ToString
                    .Auswahl = False
                    ' The four optional columns are read only when the line has more fields than
                    ' the index held in this constant; shorter lines get empty strings.
                    If UBound(arr) > KSCAN_RET_TYPE_CODE_35 Then
                        .idKOeder = arr(9)
                        .KoederBez = arr(KSCAN_RET_TYPE_CODE_93)
                        .sMenge = arr(KSCAN_RET_TYPE_CODE_35)
                        .SEinheitBez = arr(KSCAN_RET_TYPE_PDF417)
                    Else
                        .idKOeder = ""
                        .KoederBez = ""
                        .sMenge = ""
                        .SEinheitBez = ""

                    End If

                End With

                ' Counts only matching lines, so it is both the next free index and the number of
                ' entries.
                liMaengel = liMaengel + 1

            End If

        Loop

        Finally
            sFile.Close()
        End Try


    End Sub
    ''' <summary>
    ''' Fills StandortD and lstauswahl with the locations whose field 2 equals sProjekt, while
    ''' stepping the progress bar through the file.
    ''' </summary>
    Private Sub ListeStandort(sDatei As String, sProjekt As String)
        Dim liStandort As Short
        Dim sLine As String
        Dim sFile As System.IO.StreamReader

        Dim fiStandort As System.IO.FileInfo
        Dim liLaengeDatei As Long
        Dim liLaengeZeile As Long
        Dim liLaengeZeileMehrfach As Long
        Dim liZeile As Integer = 0

        Dim arr() As Object
        Dim liIndex As Integer

        fiStandort = New FileInfo(sDatei)
        liLaengeDatei = fiStandort.Length
        ' Guesses the line count from an assumed 20 bytes per line and divides it into 100 steps.
        ' A 40000-byte file gives 2000 lines, so the bar advances after every 21 lines.
        liLaengeZeile = liLaengeDatei / 20
        liLaengeZeileMehrfach = liLaengeZeile / 100
        prog_Einlesen.Visible = True
        prog_Einlesen.Value = 0

        ReDim arr(100)

        liIndex = 0

        lstauswahl.Items.Clear()

        'Damit keine Einschränke
        Einschraenk_IdZielort = ""

        ' Pending window messages are handled while both flags are raised, and the flags are
        ' cleared afterwards.
        DeaktIstAktiv = True
        ReturnTasteSperren = True
        Application.DoEvents()
        ReturnTasteSperren = False
        DeaktIstAktiv = False

        lbUeberschrift.Text = "Standort"

        'Datei zum lesen öffnen
        sFile = New StreamReader(sDatei, System.Text.Encoding.Default)

        liStandort = 0

        Try
        'Solange das Ende des Textes noch nicht erreicht wurde
        Do

            sLine = sFile.ReadLine

            If IsNothing(sLine) Then
                Exit Do
            End If

            liIndex = liIndex + 1

            'aktuell Zeile als Array kopieren
            arr = Split(sLine, vbTab)

            'Ist die erste EINTRAG dann Speicher definieren
            If liStandort = 0 Then
                '-Schließen
                ReDim StandortD(0)
            Else
                '  -Erweitern
                ReDim Preserve StandortD(liStandort)
            End If

            liZeile = liZeile + 1
            ' Capped so the bar never goes past 100, even when the size estimate undercounts
            ' lines.
            If liZeile > liLaengeZeileMehrfach Then
                If prog_Einlesen.Value <= 99 Then
                    prog_Einlesen.Value = prog_Einlesen.Value + 1
                End If
                liZeile = 0
            End If

            ' Matching entries are inserted at liStandort, so the list index, the StandortD index
            ' and AktIndex stay equal.
            If arr(2) = sProjekt Then
                StandortD(liStandort).IDStandort = arr(0)
                StandortD(liStandort).Standort = arr(1)
                'Neues Element mit Name aufnehmen
                lstauswahl.Items.Insert(liStandort, arr(1))
                StandortD(liStandort).idProjekt = arr(2)
                StandortD(liStandort).AktIndex = liStandort

                If UBound(arr) >= 3 Then
                    ' Field 3 equal to "0" turns off EinzAuftragOK; any other value, or a missing
                    ' field, leaves it on.
                    If arr(3) = "0" Then
                        StandortD(liStandort).EinzAuftragOK = False
                    Else
                        StandortD(liStandort).EinzAuftragOK = True
                    End If
                Else
                    StandortD(liStandort).EinzAuftragOK = True
                End If
                'Erhöhen des Zähler
                liStandort = liStandort + 1
            End If

        Loop

        Finally
        'Datei schließen
        sFile.Close()
        fiStandort = Nothing

        prog_Einlesen.Visible = False
        prog_Einlesen.Value = 0
        End Try

    End Sub

    ''' <summary>
    ''' Offers a yes/no choice, with "Ja" at index 0 and "Nein" at index 1.
    ''' </summary>
    Private Sub ListeJaNein()

        lstauswahl.Items.Clear()

        'Neues Element mit Name aufnehmen
        lstauswahl.Items.Insert(0, "Ja")
        lstauswahl.Items.Insert(1, "Nein")


    End Sub

    ''' <summary>
    ''' Builds the filter text: it appends the typed character, or with bWeniger it drops the last
    ''' character. Nothing happens if the text is already empty.
    ''' </summary>
    Private Sub ListenEinschraenken(e As System.Windows.Forms.KeyPressEventArgs, bWeniger As Boolean)

        If Not bWeniger Then
            txtHinweis.Text &= e.KeyChar.ToString

            ' Repaints at once so the appended character is shown before further key handling.
            Me.Refresh()
        Else
            If Len(txtHinweis.Text) <> 0 Then
                txtHinweis.Text = Strings.Left(txtHinweis.Text, Len(txtHinweis.Text) - 1)
            End If
        End If

    End Sub

    Private Sub lstauswahl_GotFocus(sender As Object, e As System.EventArgs) Handles lstauswahl.GotFocus

        Try
            'Not-Aktiv Falls durch MessageBox ausgelöst
            If Not GotFocusLaeuft Then

                'Sowohl in Befall als auch bei Einzelgabe
                If lbUeberschrift.Text = "Befall" Then
                    If txtHinweis.Text <> "" Then
                        ' The flag stays set during the dialog and the later Focus call, so the
                        ' focus events they cause do not open the question again.
                        GotFocusLaeuft = True
                        lstauswahl.Enabled = False
                        DeaktIstAktiv = True
                        If MessageBox.Show("Eingegebene Anzahl löschen?", "DRAVATRO-Monitor", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            txtHinweis.Text = ""
                            If lstauswahl.Items.Count <> 0 Then
                                lstauswahl.SelectedIndex = 0
                            End If
                            lstauswahl.Focus()
                        End If
                        DeaktIstAktiv = False
                        GotFocusLaeuft = False
                        lstauswahl.Enabled = True
                    End If
                End If

            End If
        Catch x As Exception
            ' Clears the guard so later focus events can still ask the question.
            GotFocusLaeuft = False
            Exit Sub
        End Try


    End Sub

    Private Sub lstauswahl_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lstauswahl.KeyDown
        ' HinweisEinstellen decides whether the key is consumed.
        e.Handled = HinweisEinstellen(e, sender)
    End Sub

    Private Sub lstauswahl_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles lstauswahl.KeyPress

        ' So kann nach Druck auf Menü-Taste sofort ein Größerer/Kleiner-Zeichen eingegeben werden
        KeinKeyUpN = False

        If lbUeberschrift.Text = "Projekt" Then

            ' A key whose code equals this constant is swallowed without changing the filter.
            If Asc(e.KeyChar) = KSCAN_RET_TYPE_MACRO_PDF417 Then
                e.Handled = True

                'Backspace
            ElseIf Asc(e.KeyChar) = 8 Then
                ' After the filter changes, the selection is put back on the first item, if there
                ' is one.
                ListenEinschraenken(e, True)
                e.Handled = True
                lstauswahl.Focus()

                If lstauswahl.Items.Count <> 0 Then
                    lstauswahl.SelectedIndex = 0
                End If

            ElseIf e.KeyChar.ToString = "" Then
            Else

                ListenEinschraenken(e, False)
                e.Handled = True
                lstauswahl.Focus()

                If lstauswahl.Items.Count <> 0 Then
                    lstauswahl.SelectedIndex = 0
                End If

            End If


        ElseIf lbUeberschrift.Text = "Befall" Then


            If txtHinweis.Visible Then
                txtHinweis.Focus()
                ' A digit replaces the whole text rather than being appended, and the caret goes
                ' after it. Every key is marked handled while txtHinweis is visible.
                If InStr("1234567890", e.KeyChar.ToString) > 0 Then
                    txtHinweis.Text = e.KeyChar
                    txtHinweis.SelectionStart = 1
                End If
                e.Handled = True
            End If

        End If

    End Sub

    Private Sub lstauswahl_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lstauswahl.KeyUp
        ' Only Enter is acted on, and only while KeinKeyUpN is False; the KeyPress handler clears
        ' that flag.
        If KeinKeyUpN = False Then

            If e.KeyCode = Keys.Enter Then
                ' The area of a single order is taken as OK takes it.
                If lstauswahl.Tag = "Bereich" Then Call cmdOK_Click(sender, e) : Exit Sub
                ' Any list not tagged "Bereich" hands Enter to IndexAendernVerarbeiten.
                IndexAendernVerarbeiten()

            End If
        End If
    End Sub

End Class
