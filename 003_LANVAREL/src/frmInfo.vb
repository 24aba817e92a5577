' Displays one station record from the shared SStationen array in text boxes that ignore typing,
' leaving the remark box txtInfo3 as the only editable field. Einstellen fills the controls from
' SStationen(IIndex). The forward and back buttons move IIndex either record by record or, while
' SuchenIstaAktiv is set, from search hit to search hit, tracked in BereitsGefunden. Saving writes
' a tab-separated DS7 record through clsSchreiben and, on success, caches the remark in
' GespeicherteBemerkungen so that later displays of that station show it highlighted. IstGeaendert
' drives the save prompts before moving to another record or closing.
Imports System.ComponentModel

Public Class frmInfo
    Public IIndex As Long = 0         'Index des aktuellen Datensatzes


    ''' <summary>
    ''' When True, Einstellen and both navigation buttons work on search hits instead of
    ''' neighbouring records; Closing resets it together with the search result.
    ''' </summary>
    Public SuchenIstaAktiv As Boolean
    ''' <summary>
    ''' Set by any text change in txtInfo3 and cleared at the end of Einstellen, because filling
    ''' txtInfo3 there raises TextChanged too.
    ''' </summary>
    Private IstGeaendert As Boolean
    ''' <summary>
    ''' Comma-delimited list of indices the search has already shown, built as "," then ",5," then
    ''' ",5,12,"; it is passed to SucheintragFinden and reset to "," whenever a search starts over.
    ''' </summary>
    Private BereitsGefunden As String = ","

    Private Sub frmInfo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing is never cancelled here, so answering No discards an unsaved remark.
        If IstGeaendert Then
            If MsgBox("Änderungen speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Speichern()
            End If
        End If
        If SuchenIstaAktiv Then
            SuchergebnisZuruecksetzen()
            SuchenIstaAktiv = False
            BereitsGefunden = ","
        End If

    End Sub

    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resetting here makes each showing of the form start with no recorded search hits.
        BereitsGefunden = ","
        Try
            Einstellen()
            IstGeaendert = False
        Catch ex As Exception

            ' An exception with an empty message closes the form without a message box.
            If ex.Message <> "" Then
                MsgBox(ex.Message)
            End If
            Me.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Chooses IIndex for the current mode, then fills every control from that station;
    ''' IndexLetzter_Kontrolleintrag = 1000000 serves as a "nothing to show" marker that is tested
    ''' below and in Speichern.
    ''' </summary>
    Private Sub Einstellen()
        Dim StrWerte(2) As String
        Dim sZufallBez As String = ""
        Dim iStatusBemerkung As Integer = -1
        If Not IsNothing(SStationen) Then
            If IsNothing(SStationen(0).IstDummy) Then
                IndexLetzter_Kontrolleintrag = 1000000
            ElseIf SuchenIstaAktiv Then
                cmdzurueck.Text = "Neu suchen"
                cmdweiter.Text = "Weitersuchen"
                cmdSpeichern.Enabled = False
                ' SucheintragFinden returns -1 when no hit is left; in that case IIndex keeps its
                ' previous value.
                iStatusBemerkung = SucheintragFinden(BereitsGefunden)
                If iStatusBemerkung <> -1 Then
                    IIndex = iStatusBemerkung
                    BereitsGefunden = BereitsGefunden & IIndex & ","
                Else
                End If

            Else    'nur nicht erledigte Stationen anzeigen
                If SStationen(0).IstDummy Then

                    ' Moves forward from IIndex to the first station not done; when none is left,
                    ' the result and the marker are both 1000000, which leads to the "no
                    ' information" branch below.
                    IIndex = IndexNichtErledigtFinden(IIndex)
                End If
            End If
        End If

        ' IIndex = -1 can arrive from cmdzurueck_Click when SucheintragFinden("") finds nothing.
        If IndexLetzter_Kontrolleintrag = 1000000 Or IIndex = -1 Then

            MsgBox("Keine Information verfügbar")
            Me.Close()
        ElseIf IIndex <> -1 Then

            With SStationen(IIndex)
                lbUeberschrift.Text = "Akt. Station: " & .sIdentplatz & " / " & .sBarcode
                lbOK.Text = IIf(.Datenvorhanden, "OK", "")
                txtInfo1.Text = .sGebaeudeBez & " / " & .sEbenebez
                txtInfo2.Text = .sRaumBez

                ' A remark saved during this session takes precedence over sPlatzbemerkung and is
                ' shown green; white means the value from the station data.
                If BremerkungSuchen(SStationen(IIndex).id, sZufallBez) Then
                    txtInfo3.Text = sZufallBez
                    txtInfo3.BackColor = Color.GreenYellow
                Else
                    txtInfo3.Text = .sPlatzbemerkung
                    txtInfo3.BackColor = Color.White

                End If
                txtInfo4.Text = .sZielorgbez & " / " & .sFalleBez
                ' A second or third bait equal to Chr(186) is left out, so "A", Chr(186), "C"
                ' gives "A/C".
                txtInfo5.Text = .sKoederBez & IIf(.sKoederBez2 = Chr(186), "", "/" & .sKoederBez2) & IIf(.sKoederbez3 = Chr(186), "", "/" & .sKoederbez3)
                txtInfo6.Text = "KW: " & Format(.sNaechsterKoederwechsel, "dd.MM.yyyy") & "/FW: " & Format(.sNaechsterFallenwechsel, "dd.MM.yyyy")
                ' LetzterBefall is split on Chr(186) into at most three shown parts, and missing
                ' parts are blanked; "x" & Chr(186) & "y" gives "x", "y", "". Any parts after the
                ' third are ignored.
                StrWerte = Split(.LetzterBefall, Chr(186))
                If UBound(StrWerte) <> -1 Then
                    txtInfo7.Text = StrWerte(0)
                Else
                    txtInfo7.Text = ""
                End If
                If UBound(StrWerte) >= 1 Then
                    txtInfo8.Text = StrWerte(1)
                Else
                    txtInfo8.Text = ""
                End If
                If UBound(StrWerte) >= 2 Then
                    txtInfo9.Text = StrWerte(2)
                Else
                    txtInfo9.Text = ""
                End If


                ' Take-over is offered when the start form's heading reads "Barcode" or when a
                ' search is running.
                If frmStart.lbUeberschrift.Text = "Barcode" Then
                    cmdUebernehmen.Enabled = True
                Else
                    If SuchenIstaAktiv = False Then
                        cmdUebernehmen.Enabled = False
                    Else
                        cmdUebernehmen.Enabled = True
                    End If
                End If
            End With
        End If
        If cmdUebernehmen.Enabled Then
            cmdUebernehmen.Focus()
        Else
            txtInfo3.Focus()
        End If
        ' Also cleared after the "no information" branch, so closing does not prompt to save.
        IstGeaendert = False
    End Sub

    ''' <summary>
    ''' Linear scan from iindex upward that returns the first index whose IstErledigt_Einzelauftrag
    ''' is False; with flags done, open, open and iindex 0 it returns 1. If no such station remains,
    ''' the marker is returned instead.
    ''' </summary>
    Private Function IndexNichtErledigtFinden(ByVal iindex As Integer) As Integer
        Dim i As Integer = iindex
        While i <> UBound(SStationen) + 1
            If SStationen(i).IstErledigt_Einzelauftrag = False Then
                IndexNichtErledigtFinden = i
                Exit While
            End If
            i = i + 1
        End While
        If i = UBound(SStationen) + 1 Then
            IndexLetzter_Kontrolleintrag = 1000000
            IndexNichtErledigtFinden = 1000000
        End If

    End Function

    Private Sub cmdweiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdweiter.Click
        Dim sText As String = ""
        Dim iStatusBemerkung As Integer = -1
        If Not SuchenIstaAktiv Then
            ' Sequential mode moves forward only while a later record exists, and offers to save
            ' the remark before leaving the current one.
            If UBound(SStationen) > IIndex Then
                If IstGeaendert Then
                    If MsgBox("Änderungen speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Speichern()
                    End If
                End If

                IIndex = IIndex + 1
                Einstellen()
            Else
                If frmStart.GesProjektEinlesen Then
                    sText = "Projekts"
                Else
                    sText = "Standortes"
                End If
                MsgBox("Diese Station ist die letzte dieses " & sText)
            End If
        Else
            ' Einstellen looks up the further hit and adds it to BereitsGefunden so the search does
            ' not show it again.
            iStatusBemerkung = SucheintragFinden(BereitsGefunden)
            If iStatusBemerkung <> -1 Then
                IIndex = iStatusBemerkung

                Einstellen()
            Else
                MsgBox("Keine weiteren Suchergebnisse")
            End If
        End If
    End Sub

    Private Sub cmdzurueck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdzurueck.Click
        Dim sText As String = ""

        If Not SuchenIstaAktiv Then
            If IIndex <> 0 Then
                If IstGeaendert Then
                    If MsgBox("Änderungen speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Speichern()
                    End If
                End If
                ' With the IstDummy flag set, Einstellen then searches forward from the new index,
                ' so stepping from 4 to 3 when 3 is done shows 4 again.
                IIndex = IIndex - 1

                Einstellen()
            Else
                If frmStart.GesProjektEinlesen Then
                    sText = "Projekts"
                Else
                    sText = "Standortes"
                End If
                MsgBox("Diese Station ist die erste dieses " & sText)
            End If
        Else
            ' "Neu suchen" restarts the search. SucheintragFinden("") supplies the first hit or
            ' -1, and Einstellen then looks the hit up again with "," and records it in
            ' BereitsGefunden.
            BereitsGefunden = ","
            IIndex = SucheintragFinden("")
            Einstellen()
        End If
    End Sub

    Private Sub cmdUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUebernehmen.Click
        ' Stores "9" followed by the station barcode in the global for the caller, so barcode
        ' "1234" gives "91234".
        gsUebernehmenBArcode = "9" & SStationen(IIndex).sBarcode

        Me.Close()
    End Sub

    Private Sub cmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
        Speichern()

    End Sub

    Private Sub Speichern()
        Dim sIDFallegeb As String = ""
        Dim IsErledigt As Boolean
        Dim sBem As String = ""
        Dim ErgGeam As Boolean = True
        Dim clsST As New clsSchreiben
        Try
            ' Nothing is written while the "nothing to show" marker is set.
            If IndexLetzter_Kontrolleintrag <> 1000000 Then
                ' An empty remark box asks for confirmation first; on Cancel nothing is written
                ' and IstGeaendert stays True.
                If txtInfo3.Text = "" Then
                    If MsgBox("Möchten Sie die Bemerkung löschen?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        sBem = ""
                    Else
                        ErgGeam = False

                    End If
                Else
                    sBem = txtInfo3.Text
                End If

                If ErgGeam Then
                    sIDFallegeb = SStationen(IIndex).id
                    ' Record layout is DS7, station id and remark joined by tabs, e.g. "DS7",
                    ' "42", "Text" separated by vbTab.
                    Dim sDS7 As String = "DS7" & vbTab & sIDFallegeb & vbTab & sBem

                    ' On a failed write, the restart message appears only when IsErledigt is True;
                    ' otherwise the failure is silent and the remark stays marked as changed.
                    If Not clsST.DS_Schreiben(sDS7, IsErledigt) Then
                        If IsErledigt Then
                            MsgBox("Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                        End If
                    Else
                        ' The cache is updated only after a successful write, so the green
                        ' highlight shows a remark that has been written.
                        BemerkungenSpeichernInArray(sIDFallegeb, sBem)
                        IstGeaendert = False
                        txtInfo3.BackColor = Color.GreenYellow
                    End If
                End If

            End If
        Catch ex As Exception
            MsgBox(Err.Description)
        End Try

        clsST = Nothing

    End Sub

    ''' <summary>
    ''' Linear scan of GespeicherteBemerkungen for the station id; the first match wins. sBemerErg
    ''' is left untouched when the function returns False.
    ''' </summary>
    Private Function BremerkungSuchen(ByVal sIDFallegeb As String, ByRef sBemerErg As String) As Boolean
        Dim iindex As Integer = 0
        BremerkungSuchen = False
        If Not IsNothing(GespeicherteBemerkungen) Then
            While iindex <> UBound(GespeicherteBemerkungen) + 1
                If GespeicherteBemerkungen(iindex).IDFallegeb = sIDFallegeb Then
                    sBemerErg = GespeicherteBemerkungen(iindex).SBemerkung
                    BremerkungSuchen = True
                    Exit While
                End If
                iindex = iindex + 1
            End While
        End If
    End Function

    ''' <summary>
    ''' Inserts or updates the remark for an id: an existing entry is overwritten in place, and
    ''' otherwise the array grows by one. With ids "7" and "9", saving "9" updates index 1, while
    ''' saving "12" adds index 2.
    ''' </summary>
    Private Sub BemerkungenSpeichernInArray(ByVal sidFallegeb As String, ByVal sBem As String)
        Dim iindex As Integer

        If IsNothing(GespeicherteBemerkungen) Then
            ReDim GespeicherteBemerkungen(0)
            GespeicherteBemerkungen(0).IDFallegeb = sidFallegeb
            GespeicherteBemerkungen(0).SBemerkung = sBem
        Else
            iindex = BemGabsSchon(sidFallegeb)
            If iindex > -1 Then
                GespeicherteBemerkungen(iindex).SBemerkung = sBem
            Else
                ReDim Preserve GespeicherteBemerkungen(UBound(GespeicherteBemerkungen) + 1)
                Dim iIndexNuberWert As Integer = UBound(GespeicherteBemerkungen)
                GespeicherteBemerkungen(iIndexNuberWert).IDFallegeb = sidFallegeb
                GespeicherteBemerkungen(iIndexNuberWert).SBemerkung = sBem
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the index of the first entry with the given id, or -1. It reads UBound directly and
    ''' is called only after the array has been checked against Nothing.
    ''' </summary>
    Private Function BemGabsSchon(ByVal sidFaleGeb As String) As Integer
        Dim iindex As Integer = 0
        BemGabsSchon = -1
        While iindex <> UBound(GespeicherteBemerkungen) + 1
            If GespeicherteBemerkungen(iindex).IDFallegeb = sidFaleGeb Then
                BemGabsSchon = iindex
                Exit While
            End If
            iindex = iindex + 1
        End While
    End Function

    Private Sub txtInfo3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInfo3.TextChanged
        ' Fires for programmatic changes as well, which is why Einstellen clears the flag after
        ' filling the box.
        IstGeaendert = True
    End Sub


    Private Sub txtInfo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo1.KeyDown

        ' Marking both KeyDown and KeyPress as handled keeps the info boxes from taking typed
        ' input; txtInfo3 has no such handlers, so it remains editable.
        e.Handled = True

    End Sub

    Private Sub txtInfo1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo1.KeyPress
        e.Handled = True
    End Sub

    Private Sub txtInfo1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInfo1.TextChanged

    End Sub

    Private Sub txtInfo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo2.KeyDown
        e.Handled = True

    End Sub

    Private Sub txtInfo2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo2.KeyPress
        e.Handled = True

    End Sub

    Private Sub txtInfo2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInfo2.TextChanged
    End Sub


    Private Sub txtInfo4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo4.KeyDown
        e.Handled = True
    End Sub
    Private Sub txtInfo4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo4.KeyPress
        e.Handled = True
    End Sub
    Private Sub txtInfo4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInfo4.TextChanged
    End Sub


    Private Sub txtInfo5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo5.KeyDown
        e.Handled = True
    End Sub
    Private Sub txtInfo5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo5.KeyPress
        e.Handled = True
    End Sub
    Private Sub txtInfo5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInfo5.TextChanged
    End Sub

    Private Sub txtInfo6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo6.KeyDown
        e.Handled = True
    End Sub
    Private Sub txtInfo6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo6.KeyPress
        e.Handled = True
    End Sub
    Private Sub txtInfo6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInfo6.TextChanged
    End Sub
    Private Sub txtInfo7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo7.KeyDown
        e.Handled = True
    End Sub
    Private Sub txtInfo7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo7.KeyPress
        e.Handled = True
    End Sub
    Private Sub txtInfo7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInfo7.TextChanged
    End Sub

    Private Sub txtInfo8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo8.KeyDown
        e.Handled = True
    End Sub
    Private Sub txtInfo8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo8.KeyPress
        e.Handled = True
    End Sub
    Private Sub txtInfo8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInfo8.TextChanged
    End Sub

    ''' <summary>
    ''' Same read-only handling as the other info boxes.
    ''' </summary>
    Private Sub txtInfo9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo9.KeyDown
        e.Handled = True
    End Sub
    Private Sub txtInfo9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo9.KeyPress
        e.Handled = True
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Try
            ' The form for inactive stations opens only when sStationenInaktiv exists; this form
            ' is closed before it is shown modally.
            If Not IsNothing(sStationenInaktiv) Then
                Me.Close()
                Call frmInfo_inakt.ShowDialog()
            Else
                MsgBox("Keine inaktiven Stationen vorhanden")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
End Class
