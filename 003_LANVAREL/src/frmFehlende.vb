' Lets the user see which stations are still missing for a room, level, building or whole site and
' pick one of them. On load the form may re-read the job data, ticks the radio button named by
' SAktiveAnzeige and fills the list. Each radio handler asks AlleDatenVorhanden whether its scope
' is complete, then either clears the list or refills it from the shared SStationen array. Each
' station's IndexFehlendes records its list position, so the pick button can map the selected row
' back to a barcode, which is handed over through gsUebernehmenBArcode.
Option Strict Off
Option Explicit On
Public Class frmFehlende

    ''' <summary>
    ''' The caller must set these public fields before the form is shown, because Load reads them to
    ''' build the header, the radio captions and the scope IDs.
    ''' </summary>
    Public SUEberschrift As String = ""
    Public IDRaum As String
    Public IDEbene As String
    Public IDGebaeude As String
    Public RaumBez As String
    Public EbeneBez As String
    Public GebaeudeBEz As String
    Public StandortBez As String
    Public SAktiveAnzeige As String
    Public Lok_IDStandort As String
    Public Lok_IdProjekt As String

    Private Sub Fehlende_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbUeberschrift.Text = SUEberschrift
        Dim rSwert As Integer
        Dim lSchreib As clsSchreiben
        lSchreib = New clsSchreiben
        rSwert = 0
        '##############################################################################
        '#Alle Unterdaten des akutellen Auftrages werden erst gelöscht, 
        '#wenn Sie hier wieder eingelesen werden sollen, 
        '#damit mit anschließender DB_Aktualaisierung nicht Datensätce beim Server ankommen, 
        '#ohne dass der zugehörige Haupteintrag (auftrag) der Unterwerte bereits vorhanden ist.
        '#############################################################################
        If Bluetooth_Lief = True Then
            'wichtig für die Bluettoh_verbindung. hier müssen die Arufträge wieder eingelsen wérden
            If Lok_IdProjekt <> "0" And Lok_IDStandort <> "0" Then
                ' Runs only once per Bluetooth pass, since the flag is cleared right after, and
                ' only when both project and site IDs are not "0".
                lSchreib.VorhandeneDatenwiedereinlesen(Lok_IDStandort, Lok_IdProjekt, rSwert)
                Bluetooth_Lief = False
            End If
        End If
        ' Setting Checked fires that button's CheckedChanged handler only if its state actually
        ' changes, so that handler's completeness check may or may not run here.
        If SAktiveAnzeige = "Raum" Then
            rbRaum.Checked = True
        ElseIf SAktiveAnzeige = "Ebene" Then
            rbEbene.Checked = True
        ElseIf SAktiveAnzeige = "Gebaeude" Then
            rbGebaeude.Checked = True
        Else
            rbStandort.Checked = True
        End If
        rbRaum.Text = RaumBez
        rbEbene.Text = EbeneBez
        rbGebaeude.Text = GebaeudeBEz

        ' Fills the list again regardless of the outcome of any handler fired above.
        ListFEldFuellen()
        ' Picking a station is offered only when the start form's header reads "Barcode";
        ' otherwise the list is for viewing only.
        If frmStart.lbUeberschrift.Text = "Barcode" Then
            cmdUebernehmenK.Enabled = True
        Else
            cmdUebernehmenK.Enabled = False
        End If
        If lstFehlendes.Items.Count <> 0 Then lstFehlendes.SelectedIndex = 0
        If cmdUebernehmenK.Enabled = True Then
            cmdUebernehmenK.Focus()
        Else
            lstFehlendes.Focus()
        End If
        If frmStart.GesProjektEinlesen = True Then
            rbStandort.Text = "Projekt"
        End If
        lSchreib = Nothing
    End Sub

    Private Sub rbRaum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbRaum.CheckedChanged
        If rbRaum.Checked = True Then
            lbUeberschrift.Text = "Raum: " & RaumBez
            ' The handler passes the scope name and ID along with the project flag; if the scope
            ' is complete, it shows a message and leaves the list empty.
            If AlleDatenVorhanden("Raum", IDRaum, frmStart.GesProjektEinlesen, 0, 0) = True Then
                MsgBox("Für den Raum " & RaumBez & " sind alle Stationen kontrolliert.")
                lstFehlendes.Items.Clear()
            Else
                ListFEldFuellen()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The list shows every station whose Fehlt flag is set, and it takes no scope argument. A
    ''' dummy station is listed only while IstErledigt_Einzelauftrag is False. Example: with three
    ''' stations where only entries 0 and 2 are missing and not dummies, they get IndexFehlendes 0
    ''' and 1, and entry 1 keeps 40000.
    ''' </summary>
    Private Sub ListFEldFuellen()
        Dim rAktIndex As Integer
        Dim rAktIndex2 As Integer
        Dim rsText As String
        rAktIndex = 0
        rAktIndex2 = 0
        lstFehlendes.Items.Clear()
        Cursor.Current = Cursors.WaitCursor
        If Not IsNothing(SStationen) Then
            ' When the array is empty, UBound is -1, so the loop ends at once.
            Do Until rAktIndex = UBound(SStationen) + 1
                ' 40000 marks a station that has no row in the list; it is reset on every fill so
                ' that stale positions from an earlier fill cannot match a row.
                SStationen(rAktIndex).IndexFehlendes = 40000
                If SStationen(rAktIndex).Fehlt = True Then
                    If SStationen(rAktIndex).IstDummy = True Then
                        If SStationen(rAktIndex).IstErledigt_Einzelauftrag = False Then
                            rsText = SStationen(rAktIndex).sBarcode & "/" & SStationen(rAktIndex).sIdentplatz & "/" & SStationen(rAktIndex).sZielorgbez & "/" & SStationen(rAktIndex).sRaumBez & " (" & SStationen(rAktIndex).sEbenebez & ")"
                            SStationen(rAktIndex).IndexFehlendes = rAktIndex2
                            lstFehlendes.Items.Insert(rAktIndex2, rsText)
                            rAktIndex2 = rAktIndex2 + 1
                        End If
                    Else
                        rsText = SStationen(rAktIndex).sBarcode & "/" & SStationen(rAktIndex).sIdentplatz & "/" & SStationen(rAktIndex).sZielorgbez & "/" & SStationen(rAktIndex).sRaumBez & " (" & SStationen(rAktIndex).sEbenebez & ")"
                        SStationen(rAktIndex).IndexFehlendes = rAktIndex2
                        lstFehlendes.Items.Insert(rAktIndex2, rsText)
                        rAktIndex2 = rAktIndex2 + 1
                    End If
                End If
                rAktIndex = rAktIndex + 1
            Loop
        End If
        Cursor.Current = Cursors.Default
    End Sub


    Private Sub rbEbene_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbEbene.CheckedChanged
        If rbEbene.Checked = True Then
            lbUeberschrift.Text = "Ebene: " & EbeneBez
            If AlleDatenVorhanden("Ebene", IDEbene, frmStart.GesProjektEinlesen, 0, 0) = True Then
                MsgBox("Für die Ebene " & EbeneBez & " sind alle Stationen kontrolliert.")
                lstFehlendes.Items.Clear()
            Else
                ListFEldFuellen()
            End If
        End If
    End Sub

    Private Sub rbGebaeude_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGebaeude.CheckedChanged
        If rbGebaeude.Checked = True Then
            lbUeberschrift.Text = "Gebäude: " & GebaeudeBEz

            If AlleDatenVorhanden("Gebaeude", IDGebaeude, frmStart.GesProjektEinlesen, 0, 0) = True Then
                lstFehlendes.Items.Clear()
                MsgBox("Für das Gebäude " & GebaeudeBEz & " sind alle Stationen kontrolliert.")
            Else
                ListFEldFuellen()
            End If
        End If
    End Sub

    Private Sub rbStandort_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbStandort.CheckedChanged
        If rbStandort.Checked = True Then
            If frmStart.GesProjektEinlesen = False Then
                lbUeberschrift.Text = "Standort"
            Else
                lbUeberschrift.Text = "Projekt"
            End If
            ' Site scope passes an empty ID. Only full completion here re-enables the start form's
            ' cmdKomm button.
            If AlleDatenVorhanden("Standort", "", frmStart.GesProjektEinlesen, 0, 0) = True Then
                lstFehlendes.Items.Clear()
                MsgBox("Alle Stationen des Standortes wurden kontrolliert.")
                frmStart.cmdKomm.Enabled = True

            Else
                ListFEldFuellen()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the barcode of the first station whose IndexFehlendes equals the list row, or "" if
    ''' none does. In the example above, row 1 maps to entry 2.
    ''' </summary>
    Private Function BArcodeSuchen(ByVal Iindex As Integer) As String
        Dim rAktIndex As Integer
        Dim rBarcode As String
        rBarcode = ""
        rAktIndex = 0
        If Not IsNothing(SStationen) Then
            Do Until rAktIndex = UBound(SStationen) + 1
                If SStationen(rAktIndex).IndexFehlendes = Iindex Then
                    rBarcode = SStationen(rAktIndex).sBarcode
                    Exit Do
                End If
                rAktIndex = rAktIndex + 1
            Loop
        End If

        BArcodeSuchen = rBarcode

    End Function
    Private Sub cmdUebernehmenK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUebernehmenK.Click
        Dim rsBarcod As String
        Dim rsbarcodeAnzeige As String
        If lstFehlendes.SelectedIndex <> -1 Then
            rsBarcod = BArcodeSuchen(lstFehlendes.SelectedIndex)
            If rsBarcod <> "" Then
                ' The picked barcode is prefixed with "9" before it is handed back. An unmatched
                ' row hands back "".
                rsbarcodeAnzeige = "9" & rsBarcod
            Else
                rsbarcodeAnzeige = ""
            End If

            gsUebernehmenBArcode = rsbarcodeAnzeige
            ' The form closes only when a row is selected; with no selection the click does
            ' nothing.
            Close()
        End If
    End Sub

End Class
