' Turns an Enter, LineFeed or F23 key on a handheld form into a recorded value, chosen by the
' active chain in SWelcheKette ("Kontrolle" or "Aufstellen") and the current step shown in
' lbUeberschrift. In the control chain the text from txtHinweis goes to
' VariableEingabenVErarbeiten, BarcodeVerarbeiten or Kontrollerg, and then Kontrolle is called. In
' the setup chain the values are stored in AufstellenErg, and the form moves itself on by
' rewriting the heading, txtEingKontrolle and the list. Shared flags (VerarbeitenIstAktiv,
' DeaktIstAktiv, ReturnTasteSperren, KeinKeyUpN) are set around message boxes and DoEvents. Option
' Compare Text makes every string "=" and "<>" here case-insensitive.
Option Compare Text

Imports System.Math

Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

#Region " Constants"

#End Region

#Region " Variables"

#End Region

    ''' <summary>
    ''' Enabled by the Befall step once a value within range has been accepted.
    ''' </summary>
    Private WithEvents mnuWeiter As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Returns True only when the value part of an entry, with its first 12 characters removed and
    ''' its commas, semicolons and spaces stripped, matches none of the best catch state, the best
    ''' bait state, "0" or "keinedaten". Entries of 12 characters or fewer never assign the result,
    ''' so they return the Boolean default False.
    ''' </summary>
    Private Function IStBefall(ByVal Eintrag As String) As Boolean
        Dim labl As String()
        Dim sEingaben As String = ""

        ' Only the text before the first Chr(186) separator is examined; the UBound check covers
        ' an empty array.
        labl = Split(Eintrag, Chr(186))
        If UBound(labl) <> -1 Then
            sEingaben = labl(0)
        Else
            sEingaben = ""
        End If

        If Len(sEingaben) > 12 Then
            ' Drops a 12-character prefix, so a 15-character value keeps only its last 3
            ' characters.
            sEingaben = Strings.Right(sEingaben, Len(sEingaben) - 12)
            ' The best states are computed lazily on first use, and later calls reuse them.
            If IsNothing(sBesterBefallFang) Then
                BesteZustaendeErmitteln()
            End If
            ' Both sides are normalised the same way, so "1, 2; 3" and "123" compare equal.
            Dim sEingabenEins As String = Replace(sEingaben, ",", "")
            sEingabenEins = Replace(sEingabenEins, ";", "")
            sEingabenEins = Replace(sEingabenEins, " ", "")
            Dim sKoderNeu As String = Replace(sBesterBefallKoeder, ",", "")
            sKoderNeu = Replace(sKoderNeu, ";", "")
            sKoderNeu = Replace(sKoderNeu, " ", "")
            Dim sBest As String = Replace(sBesterBefallFang, ",", "")
            sBest = Replace(sBest, ";", "")
            sBest = Replace(sBest, " ", "")

            ' The checks run in order, and the first match decides the result; only an entry that
            ' passes all four counts as infestation.
            If sEingabenEins = sBest Then
                IStBefall = False 'Leereintrg
            ElseIf sEingabenEins = sKoderNeu Then
                IStBefall = False
            ElseIf sEingabenEins = "0" Then
                IStBefall = False
            ElseIf sEingabenEins.ToLower = "keinedaten" Then
                IStBefall = False
            Else
                IStBefall = True
            End If
        End If
    End Function


    ''' <summary>
    ''' Handles a confirming key for the current step. Other keys reach no branch, but they still
    ''' pass through the guard and reset it at the end.
    ''' </summary>
    Public Sub Verarbeiten(ByVal e As System.Windows.Forms.Keys)
        Dim sVariableErg As String = ""
        Dim Eintrag As String = ""
        ' The guard blocks re-entry, for example from a key event pumped by one of the
        ' Application.DoEvents calls below.
        If VerarbeitenIstAktiv = True Then
            Exit Sub
        Else
            VerarbeitenIstAktiv = True
        End If

        If SWelcheKette = "Kontrolle" Then

            ' A non-empty barcode is passed to BarcodeVerarbeiten with False; an empty one is
            ' ignored.
            If lbUeberschrift.Text = "Barcode" Then
                If e = Keys.Return OrElse e = Keys.LineFeed OrElse e = Keys.F23 Then
                    sVariableErg = txtHinweis.Text
                    If sVariableErg <> "" Then
                        BarcodeVerarbeiten(sVariableErg, False)
                    End If
                End If
            ElseIf lbUeberschrift.Text = "Barcodetausch" Then
                ' A barcode swap has three outcomes: empty input is stored as "0", input shorter
                ' than 3 characters is rejected, and other input is checked against barcodes
                ' already in use.
                If e = Keys.Return OrElse e = Keys.LineFeed OrElse e = Keys.F23 Then
                    sVariableErg = txtHinweis.Text
                    If sVariableErg = "" Then
                        sVariableErg = "0"
                        ' txtEingKontrolle must hold an integer here; CType throws
                        ' InvalidCastException otherwise.
                        VariableEingabenVErarbeiten(0, CType(txtEingKontrolle.Text, Int32), sVariableErg)
                        DeaktIstAktiv = True
                        ' DeaktIstAktiv and ReturnTasteSperren are raised only while DoEvents
                        ' runs, so any events pumped there see them set. Both are cleared before
                        ' Kontrolle continues.
                        ReturnTasteSperren = True
                        Application.DoEvents()
                        ReturnTasteSperren = False
                        DeaktIstAktiv = False
                        ReturnTasteSperren = False
                        Kontrolle(CType(txtEingKontrolle.Text, Int32))
                    ElseIf Len(sVariableErg) < 3 Then
                        DeaktIstAktiv = True
                        MsgBox("Der Barcode muss mindestens 3 Zeichen haben.")
                        DeaktIstAktiv = False
                        cmdOK.Enabled = True
                        txtHinweis.Text = ""
                        KeinKeyUpN = True
                    Else

                        ' The old barcode is passed along with the new one. When the new one is
                        ' reported as used, setting 8 decides whether to block it or accept it
                        ' anyway.
                        If NeuerBarcodeBenutzt(sVariableErg, Kontrollerg.sBarcode) = False Then
                            VariableEingabenVErarbeiten(0, CType(txtEingKontrolle.Text, Int32), sVariableErg)
                            DeaktIstAktiv = True
                            ReturnTasteSperren = True
                            Application.DoEvents()
                            ReturnTasteSperren = False
                            DeaktIstAktiv = False
                            Kontrolle(CType(txtEingKontrolle.Text, Int32))
                        Else
                            If STEinstellungen(8).chStatus Then
                                DeaktIstAktiv = True
                                MsgBox("Der Barcode wird bereits benutzt")
                                DeaktIstAktiv = False
                                cmdOK.Enabled = True
                                txtHinweis.Text = ""
                                KeinKeyUpN = True
                            Else
                                VariableEingabenVErarbeiten(0, CType(txtEingKontrolle.Text, Int32), sVariableErg)
                                DeaktIstAktiv = True
                                ReturnTasteSperren = True
                                Application.DoEvents()
                                ReturnTasteSperren = False
                                DeaktIstAktiv = False
                                Kontrolle(CType(txtEingKontrolle.Text, Int32))
                            End If
                        End If

                    End If
                End If
            ElseIf lbUeberschrift.Text = "Koordinaten" Then
                If e = Keys.Return OrElse e = Keys.LineFeed OrElse e = Keys.F23 Then
                    sVariableErg = txtHinweis.Text
                    ' An empty entry is stored as Chr(186), the same character IStBefall splits
                    ' on.
                    If sVariableErg = "" Then sVariableErg = Chr(186)
                    VariableEingabenVErarbeiten(0, CType(txtEingKontrolle.Text, Int32), sVariableErg)
                    DeaktIstAktiv = True
                    Application.DoEvents()
                    DeaktIstAktiv = False
                    Kontrolle(CType(txtEingKontrolle.Text, Int32))
                End If


            ElseIf lbUeberschrift.Text = "Stationsnr." Then
                If e = Keys.Return OrElse e = Keys.LineFeed OrElse e = Keys.F23 Then
                    sVariableErg = txtHinweis.Text
                    If sVariableErg = "" Then sVariableErg = Chr(186)
                    VariableEingabenVErarbeiten(0, CType(txtEingKontrolle.Text, Int32), sVariableErg)
                    DeaktIstAktiv = True
                    Application.DoEvents()
                    DeaktIstAktiv = False
                    Kontrolle(CType(txtEingKontrolle.Text, Int32))
                End If

            ElseIf lbUeberschrift.Text = "Befall" Then
                If e = Keys.Return OrElse e = Keys.LineFeed OrElse e = Keys.F23 Then
                    If txtHinweis.Text <> "" Then
                        ' The text is taken into Kontrollerg.sBEfall only after the range check
                        ' passes. Text that is not numeric skips the 9999 limit.
                        If IsNumeric(txtHinweis.Text) AndAlso CDbl(txtHinweis.Text) > 9999 Then
                            ' When a value is rejected, focus moves to the list and the user has
                            ' to enter it again.
                            DeaktIstAktiv = True
                            MsgBox("Der Eintrag darf die Zahl 9999 nicht übersteigen.")
                            DeaktIstAktiv = False
                            txtHinweis.Text = ""
                            lstauswahl.Focus()
                            cmdOK.Enabled = True
                        Else
                            Kontrollerg.sBEfall = txtHinweis.Text
                            mnuWeiter.Enabled = True
                            cmdSpeichern.Enabled = True
                            ' The value "8888" switches txtEingKontrolle to "11" and continues
                            ' with KSCAN_RET_TYPE_CODE_35 instead of 0.
                            If Kontrollerg.sBEfall = "8888" Then
                                txtEingKontrolle.Text = "11"
                                Application.DoEvents()
                                Kontrolle(KSCAN_RET_TYPE_CODE_35)
                            Else
                                Kontrolle(0)
                            End If

                        End If

                    Else
                        ' Confirming an empty Befall entry calls IndexAendernVerarbeiten instead
                        ' of storing a value.
                        IndexAendernVerarbeiten()
                    End If
                End If


            Else
                ' UV entries are stored only while lstauswahl.Tag is empty. UVReih picks the
                ' field, so with UVReih = 3 and an empty box Schaedl3 becomes "0". A UVReih
                ' outside 1 to 7 stores nothing, but NaechsterUVEintrag is still called.
                If txtEingKontrolle.Text = "UV" Then
                    If e = Keys.Return OrElse e = Keys.LineFeed OrElse e = Keys.F23 Then
                        If lstauswahl.Tag = "" Then

                            If txtHinweis.Text = "" Then
                                sVariableErg = "0"
                            Else
                                sVariableErg = txtHinweis.Text
                            End If
                            If UVReih = 1 Then
                                UVERG.Schaedl1 = sVariableErg
                            ElseIf UVReih = 2 Then
                                UVERG.schaedl2 = sVariableErg
                            ElseIf UVReih = 3 Then
                                UVERG.Schaedl3 = sVariableErg
                            ElseIf UVReih = 4 Then
                                UVERG.Schaedl4 = sVariableErg
                            ElseIf UVReih = 5 Then
                                UVERG.Schaedl5 = sVariableErg
                            ElseIf UVReih = 6 Then
                                UVERG.Schaedl6 = sVariableErg
                            ElseIf UVReih = 7 Then
                                UVERG.Schaedl7 = sVariableErg
                            End If
                        End If
                        If lstauswahl.Tag = "" Then
                            NaechsterUVEintrag()
                        End If
                    End If
                End If
            End If
        ElseIf SWelcheKette = "Aufstellen" Then

            ' The setup barcode needs at least 2 characters, not the 3 required for a barcode
            ' swap.
            If lbUeberschrift.Text = "Scan" Or lbUeberschrift.Text = "Barcode" Then
                If txtEingKontrolle.Text = "Barcode" Then
                    If e = Keys.Return OrElse e = Keys.LineFeed OrElse e = Keys.F23 Then

                        sVariableErg = txtHinweis.Text
                        If Len(sVariableErg) < 2 Then
                            DeaktIstAktiv = True
                            MsgBox("Der Barcode ist zu kurz.")
                            DeaktIstAktiv = False
                            cmdOK.Enabled = True
                            lbUeberschrift.Text = "Barcode"
                            Eintrag = ""
                            txtHinweis.Text = ""
                            KeinKeyUpN = True
                        Else

                            ' Eintrag stays empty on every rejection path, which is what the check
                            ' below relies on.
                            If NeuerBarcodeBenutzt(sVariableErg) = False Then
                                Eintrag = sVariableErg
                            Else
                                If STEinstellungen(8).chStatus Then
                                    DeaktIstAktiv = True
                                    MsgBox("Der Barcode wird bereits benutzt.")
                                    DeaktIstAktiv = False
                                    cmdOK.Enabled = True
                                    lbUeberschrift.Text = "Barcode"
                                    Eintrag = ""
                                    txtHinweis.Text = ""
                                    KeinKeyUpN = True
                                Else
                                    Eintrag = sVariableErg
                                End If
                            End If
                        End If

                        ' An accepted barcode is stored together with a timestamp in day-first,
                        ' 24-hour format. The step then switches to the pest list.
                        If Eintrag <> "" Then
                            AufstellenErg.sBarcode = Eintrag
                            AufstellenErg.sDatum = Format(Now, "dd.MM.yyyy HH:mm:ss")
                            ListBoxAktivieren(True)
                            ' The list is filled from WM_Schaedling.txt in the data folder before
                            ' any item is preselected.
                            ListeSchaedling(SDatenpfad + "\WM_Schaedling.txt", False)

                            ' Chr(186) marks that no target organism is set. If it is set but the
                            ' lookup returns "", the first item is selected, as long as the list
                            ' has any.
                            If AufstellenErg.IDZielorg <> Chr(186) Then
                                sVariableErg = EintragAusIDfinden("STSchaedling", AufstellenErg.IDZielorg)
                                If sVariableErg <> "" Then
                                    lstauswahl.SelectedItem = sVariableErg
                                Else
                                    If lstauswahl.Items.Count <> 0 Then
                                        lstauswahl.SelectedIndex = 0
                                    End If
                                End If
                            Else
                                If lstauswahl.Items.Count <> 0 Then
                                    lstauswahl.SelectedIndex = 0
                                End If
                            End If
                            lstauswahl.Focus()

                        End If
                    End If
                End If

            ElseIf lbUeberschrift.Text = "Bemerkung" Then
                ' Last input step: the remark is stored and the form moves to a yes/no "Speichern"
                ' list, with the first entry selected when the list has items.
                If e = Keys.Return OrElse e = Keys.LineFeed OrElse e = Keys.F23 Then
                    sVariableErg = txtHinweis.Text
                    If sVariableErg = "" Then sVariableErg = Chr(186)
                    AufstellenErg.sBemerkung = sVariableErg
                    ListBoxAktivieren(True)
                    lbUeberschrift.Text = "Speichern"
                    ListeJaNein()
                    If lstauswahl.Items.Count <> 0 Then
                        lstauswahl.SelectedIndex = 0
                    End If
                    txtEingKontrolle.Text = "Speichern"
                    Application.DoEvents()
                    lstauswahl.Tag = "Speichern"

                End If
            ElseIf lbUeberschrift.Text = "Koordinaten" Then
                ' The setup steps go Stationsnr., then Koordinaten, then Bemerkung. Each one
                ' stores Chr(186) for empty input and sets the heading for the next step, which
                ' also runs UeberschriftEinstellen.
                If e = Keys.Return OrElse e = Keys.LineFeed OrElse e = Keys.F23 Then
                    sVariableErg = txtHinweis.Text
                    If sVariableErg = "" Then sVariableErg = Chr(186)
                    AufstellenErg.sKoordinaten = sVariableErg
                    ListBoxAktivieren(False)
                    lbUeberschrift.Text = "Bemerkung"
                    txtEingKontrolle.Text = "Bemerkung"
                    Application.DoEvents()
                    lstauswahl.Tag = "Bemerkung"
                    txtHinweis.Focus()
                End If
            ElseIf lbUeberschrift.Text = "Stationsnr." Then
                If e = Keys.Return OrElse e = Keys.LineFeed OrElse e = Keys.F23 Then
                    sVariableErg = txtHinweis.Text
                    If sVariableErg = "" Then sVariableErg = Chr(186)
                    AufstellenErg.sPlatznummer = sVariableErg
                    lbUeberschrift.Text = "Koordinaten"
                    txtHinweis.Text = ""
                    txtEingKontrolle.Text = "Koordinaten"
                    Application.DoEvents()
                    ListBoxAktivieren(False)
                    txtHinweis.Focus()
                End If
            End If
            ' After any key in the setup chain, lbVerfall is reset to an empty, green, hidden
            ' state.
            lbVerfall.Text = ""
            lbVerfall.BackColor = Color.Green
            lbVerfall.Visible = False
        End If

        ' Cleared on every path that gets past the guard, so the next key is processed again.
        VerarbeitenIstAktiv = False

    End Sub


    ' Aufpassen Köderwechselung ?!
    Private Sub txtHinweis_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHinweis.LostFocus
        ' On a bait step, editing the amount while the list still shows index 0 switches it to
        ' index 1 and warns the user. Any exception is swallowed, so losing focus never raises an
        ' error.
        Try
            InputPanel1.Enabled = False

            ' InStr with CompareMethod.Text matches "Köder" anywhere in the heading, regardless of
            ' case.
            If InStr(lbUeberschrift.Text, "Köder", CompareMethod.Text) > 0 Then
                If sMengeMerken <> txtHinweis.Text Then
                    If lstauswahl.SelectedIndex = 0 Then
                        sMengeMerken = txtHinweis.Text
                        ' MengeNichtMerken is set only during the index change, and the typed
                        ' amount is written back into the box afterwards.
                        MengeNichtMerken = True
                        lstauswahl.SelectedIndex = 1
                        DeaktIstAktiv = True
                        MsgBox("Achtung, der Köder wurde auf 'gewechselt' gesetzt.")
                        DeaktIstAktiv = False
                        txtHinweis.Text = sMengeMerken
                        MengeNichtMerken = False
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Filters the project list live as the user types. This is skipped on barcode and UV steps and
    ''' while ListeGEsperrt is set.
    ''' </summary>
    Private Sub txtHinweis_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHinweis.TextChanged
        If txtEingKontrolle.Text = "Barcode" Then Exit Sub
        If txtEingKontrolle.Text = "UV" Then Exit Sub
        If ListeGEsperrt = True Then Exit Sub

        If lbUeberschrift.Text = "Projekt" Then
            ListeProjekt(SDatenpfad + "\lst_projekt.txt", txtHinweis.Text)
            Me.Refresh()

            ' OK is enabled only when the filtered list has at least one entry, and that first
            ' entry is preselected.
            If lstauswahl.Items.Count <> 0 Then
                lstauswahl.SelectedIndex = 0
                cmdOK.Enabled = True
            Else
                cmdOK.Enabled = False
            End If
        End If

    End Sub


    ''' <summary>
    ''' Every assignment to lbUeberschrift.Text, including those in Verarbeiten, runs
    ''' UeberschriftEinstellen(False) right away, before the next statement.
    ''' </summary>
    Private Sub lbUeberschrift_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbUeberschrift.TextChanged
        UeberschriftEinstellen(False)
    End Sub
End Class
