' Lets the user pick a bait and enter a batch number, then writes one tab-separated DS26 record
' through clsSchreiben. The combo box is filled from either of two sources, chosen by the opAlle
' option: a tab-separated file, or the VorhKoeder array. KoederBox is rebuilt alongside the combo
' so that each combo position maps to a bait ID. The caller must set IDProjekt and IDStandort
' before saving, and Validated clears them again.
Imports System.IO

Public Class frmChargen
    ''' <summary>
    ''' cmdSpeichern_Click calls ToString on both IDs, so they must be set before a save is
    ''' attempted.
    ''' </summary>
    Public IDStandort As String
    Public IDProjekt As String
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub frmChargen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        KoederBoxFuellen(SDatenpfad & "\lst_koeder_k.txt")
    End Sub
    ''' <summary>
    ''' Holt die Daten aus der lst_koeder_k.txt und trägt sie in die ComboBoxen ein
    ''' </summary>
    ''' <param name="sDatei"></param>
    ''' <remarks></remarks>
    Private Sub KoederBoxFuellen(ByVal sDatei As String)
        Dim ReadIn As String
        Dim myFields(2) As Object
        Dim iLineCount As Integer
        Dim Datei As StreamReader

        'Komboboxen füllen
        iLineCount = 0
        ' KoederBox is reset to one element with an empty ID, so it is never empty and
        ' IDKOederVOnArray's UBound loop always has an element to check.
        ReDim KoederBox(0)
        KoederBox(0).idKOeder = ""

        cboKoeder.Items.Clear()
        If opAlle.Checked Then
            'Alle Köder aus der Datei übernehmen
            iLineCount = 0
            Datei = New StreamReader(sDatei, System.Text.Encoding.Default)
            Do
                'Datensatz lesen
                ReadIn = Datei.ReadLine()
                If IsNothing(ReadIn) Then Exit Do
                ' Field 0 holds the bait ID and field 1 holds the name. Lines whose first field is
                ' not numeric, such as a header, are skipped.
                myFields = Strings.Split(ReadIn, vbTab)
                'Temp-Index Suche und Ablage
                If IsNumeric(myFields(0)) Then
                    ' The first match reuses element 0 and each later match grows the array by
                    ' one. Entry i therefore pairs with combo item i; for example, three numeric
                    ' lines give UBound 2 and items 0 to 2.
                    If iLineCount > 0 Then
                        ReDim Preserve KoederBox(iLineCount)
                    End If
                    KoederBox(iLineCount).idKOeder = CType(myFields(0), String)

                    KoederBox(iLineCount).KoederBez = CType(myFields(1), String)
                    KoederBox(iLineCount).Index = iLineCount
                    CboKoeder.Items.Insert(iLineCount, (myFields(1)))
                    iLineCount = iLineCount + 1
                End If
            Loop
            Datei.Close()
        Else
            'Nur Köder des aktuellen Auftrags aufnehmen
            iLineCount = 0
            ' An empty ID in VorhKoeder(0) means the order has no baits, and the combo then stays
            ' empty.
            If (VorhKoeder(0).IdKoeder <> "") Then
                Do Until iLineCount = UBound(VorhKoeder) + 1
                    If iLineCount > 0 Then
                        ReDim Preserve KoederBox(iLineCount)
                    End If
                    KoederBox(iLineCount).idKOeder = VorhKoeder(iLineCount).IdKoeder
                    KoederBox(iLineCount).KoederBez = VorhKoeder(iLineCount).KoederBez
                    KoederBox(iLineCount).Index = iLineCount
                    cboKoeder.Items.Insert(iLineCount, VorhKoeder(iLineCount).KoederBez)

                    iLineCount = iLineCount + 1
                Loop
            End If
        End If
    End Sub
    ''' <summary>
    ''' Linear search on the stored Index rather than the array position. It returns "" when no
    ''' entry matches.
    ''' </summary>
    Private Function IDKOederVOnArray(ByVal Index As Integer) As String
        Dim iLineCount As Integer = 0

        IDKOederVOnArray = ""
        Do Until iLineCount = UBound(KoederBox) + 1
            If KoederBox(iLineCount).Index = Index Then
                IDKOederVOnArray = KoederBox(iLineCount).idKOeder
                Exit Do
            End If
            iLineCount = iLineCount + 1
        Loop
    End Function

    Private Sub opAuswahl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opAuswahl.CheckedChanged
        ' The list is refilled from the chosen source whenever either option changes.
        KoederBoxFuellen(SDatenpfad & "\lst_koeder_k.txt")
    End Sub

    Private Sub opAlle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opAlle.CheckedChanged
        KoederBoxFuellen(SDatenpfad & "\lst_koeder_k.txt")
    End Sub

    Private Sub cmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
        Dim oSchreiben As New clsSchreiben
        Dim IDKoeder As String
        Dim sDate26 As String = ""
        IDKoeder = ""
        Dim myEr As Exception

        Try
            ' Both checks report independently, so the user may see two messages. Saving happens
            ' only when both pass.
            If cboKoeder.SelectedIndex = -1 Then
                MsgBox("Bitte wählen Sie den Köder aus.")
            End If

            If txtChargennr.Text = "" Then
                MsgBox("Bitte geben Sie die Charge an")
            End If

            If ((cboKoeder.SelectedIndex <> -1) And (txtChargennr.Text <> "")) Then

                'Bei cboKoeder.SelectedIndex muss ein anderer Index gefunden werden, weil in der Liste nur ein Teil der Köder enthalten ist.
                IDKoeder = IDKOederVOnArray(cboKoeder.SelectedIndex)
                ' For example, project 5, location 12 and batch A1 give DS26, 5, 12, A1, the
                ' current timestamp and the bait ID, separated by tabs.
                sDate26 = "DS26" & vbTab & IDProjekt.ToString() & vbTab & IDStandort.ToString() & vbTab & txtChargennr.Text & vbTab & Format(Now, "dd.MM.yyyy HH:mm:ss") & vbTab & IDKoeder

                ' On success the batch field is cleared so the next batch can be entered. On
                ' failure the input is kept.
                If oSchreiben.DS_Schreiben(sDate26, False) = True Then
                    txtChargennr.Text = ""

                Else
                    MsgBox("Die Daten konnten nicht geschrieben werden.")

                End If
                oSchreiben = Nothing
            End If

        Catch myEr
            ' Any exception during saving is shown to the user instead of being propagated.
            MsgBox(myEr.Message.ToString)
        End Try
        oSchreiben = Nothing
    End Sub

    Private Sub frmChargen_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        ' Once cleared, the IDs must be set again before the form is reused.
        IDProjekt = ""
        IDStandort = ""
    End Sub

    Private Sub Label2_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.ParentChanged

    End Sub
End Class
