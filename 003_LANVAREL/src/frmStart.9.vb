' Looks up display names for IDs in the form's lookup arrays and supports the bait list and the
' choice between list and text input. EintragAusIDfinden picks an array by the name passed in and
' scans it from the start, so the arrays must already be filled before it is called.
' IDKOederSchonVorhanden checks VorhKoeder before a bait is added, and ListBoxAktivieren switches
' input between lstauswahl and the text box. Option Compare Text makes every string comparison
' here case-insensitive, both the array-name tests and the ID matches.
Option Compare Text
Option Strict Off
Option Explicit On
Imports SharpExCS

Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

#Region "Functions"
#Region "Allgemeine Funktionen"

    ''' <summary>
    ''' Returns the name stored next to sId in the array named by sWelcheVariable. The result is an
    ''' empty string if the name is not known, the array is Nothing or no entry matches. The first
    ''' match wins, so duplicate IDs give the earliest entry.
    ''' </summary>
    Private Function EintragAusIDfinden(ByVal sWelcheVariable As String, ByVal sId As String) As String

        Dim c As Integer = 0
        EintragAusIDfinden = ""
        ' The array is chosen by comparing sWelcheVariable as text, so a name that matches no
        ' branch falls through every ElseIf and returns an empty string.
        If sWelcheVariable = "STKoederEingeschraenkt" Then

            If Not IsNothing(STKoederEingeschraenkt) Then
                ' On a match, Exit Do leaves the loop with c at that entry. Otherwise c climbs to
                ' UBound + 1 and the loop ends with the result still empty.
                Do While c <> UBound(STKoederEingeschraenkt) + 1
                    If STKoederEingeschraenkt(c).IDKoeder = sId Then
                        EintragAusIDfinden = STKoederEingeschraenkt(c).Koederbez
                        Exit Do
                    Else
                        c = c + 1
                    End If
                Loop
            End If
            ' The bait search falls back to the full list when the restricted list is Nothing or
            ' lacks the ID. An ID found in both lists therefore takes its name from the restricted
            ' entry.
            If EintragAusIDfinden = "" Then
                c = 0

                If Not IsNothing(STKoederAlle) Then
                    Do While c <> UBound(STKoederAlle) + 1
                        If STKoederAlle(c).IDKoeder = sId Then
                            EintragAusIDfinden = STKoederAlle(c).Koederbez

                            Exit Do
                        Else
                            c = c + 1
                        End If
                    Loop
                End If
            End If


        ElseIf sWelcheVariable = "StBefall" Then
            If Not IsNothing(StBefall) Then
                Do While c <> UBound(StBefall) + 1
                    If StBefall(c).IDBefall = sId Then
                        EintragAusIDfinden = StBefall(c).SBezBefall
                        Exit Do
                    Else
                        c = c + 1
                    End If
                Loop
                ' Unlike the other branches, a miss here returns "8888" instead of an empty
                ' string. This happens only when StBefall exists; a Nothing array still gives an
                ' empty string.
                If EintragAusIDfinden = "" Then EintragAusIDfinden = "8888"
            End If
        ElseIf sWelcheVariable = "StFallenzustand" Then
            If Not IsNothing(StFallenzustand) Then
                Do While c <> UBound(StFallenzustand) + 1
                    If StFallenzustand(c).IDFallenzustand = sId Then
                        EintragAusIDfinden = StFallenzustand(c).FallZustBez
                        Exit Do
                    Else
                        c = c + 1
                    End If
                Loop
            End If
        ElseIf sWelcheVariable = "STMangel" Then
            If Not IsNothing(STMangel) Then
                Do While c <> UBound(STMangel) + 1
                    If STMangel(c).idMangel = sId Then
                        EintragAusIDfinden = STMangel(c).MengelBEz
                        Exit Do
                    Else
                        c = c + 1
                    End If
                Loop
            End If
        ElseIf sWelcheVariable = "STMassnahme" Then
            If Not IsNothing(STMassnahme) Then
                Do While c <> UBound(STMassnahme) + 1
                    If STMassnahme(c).idMassnahme = sId Then
                        EintragAusIDfinden = STMassnahme(c).MassnahmeBez
                        Exit Do
                    Else
                        c = c + 1
                    End If
                Loop
            End If
        ElseIf sWelcheVariable = "RaumD" Then
            If Not IsNothing(RaumD) Then
                Do While c <> UBound(RaumD) + 1
                    If RaumD(c).IDRAUM = sId Then
                        EintragAusIDfinden = RaumD(c).Raum
                        Exit Do
                    Else
                        c = c + 1
                    End If
                Loop
            End If
        ElseIf sWelcheVariable = "STSchaedling" Then
            If Not IsNothing(STSchaedling) Then
                Do While c <> UBound(STSchaedling) + 1
                    If STSchaedling(c).idZielorg = sId Then
                        EintragAusIDfinden = STSchaedling(c).ZielorgBez
                        Exit Do
                    Else
                        c = c + 1
                    End If
                Loop
            End If
        ElseIf sWelcheVariable = "STFallen" Then
            If Not IsNothing(STFallen) Then
                Do While c <> UBound(STFallen) + 1
                    If STFallen(c).IDFalle = sId Then
                        EintragAusIDfinden = STFallen(c).FalleBez
                        Exit Do
                    Else
                        c = c + 1
                    End If
                Loop
            End If
        ElseIf sWelcheVariable = "STRoehrenwechsel" Then
            If Not IsNothing(STRoehrenwechsel) Then
                Do While c <> UBound(STRoehrenwechsel) + 1
                    If STRoehrenwechsel(c).idSoma = sId Then
                        EintragAusIDfinden = STRoehrenwechsel(c).SomaBez
                        Exit Do
                    Else
                        c = c + 1
                    End If
                Loop
            End If
        End If


    End Function

    ''' <summary>
    ''' True when the bait ID already stands in VorhKoeder, so each bait enters that list once.
    ''' </summary>
    Private Function IDKOederSchonVorhanden(ByVal sIDKoeder As String) As Boolean
        Dim c As Integer
        IDKOederSchonVorhanden = False
        ' There is no Nothing check here, unlike in EintragAusIDfinden, so VorhKoeder must be
        ' allocated before this runs. IDs that differ only in letter case count as the same bait.
        For c = 0 To UBound(VorhKoeder)
            If VorhKoeder(c).IdKoeder = sIDKoeder Then
                IDKOederSchonVorhanden = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' True: the step is chosen in lstauswahl. False: it is typed or scanned into txtHinweis and
    ''' the list is put away, so OKKlicken takes the text branches (Barcode, Verarbeiten) rather
    ''' than the list. The focus code elsewhere tests lstauswahl.Enabled for this.
    ''' </summary>
    Private Sub ListBoxAktivieren(ByVal bAktiv As Boolean)
        ' Enabled and Visible are set together, so a hidden list cannot take focus or a selection,
        ' and a shown list is always usable.
        lstauswahl.Enabled = bAktiv
        lstauswahl.Visible = bAktiv
    End Sub

#End Region
#End Region
End Class
