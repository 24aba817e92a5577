' Handles keyboard input for the txtHinweis field. The behaviour depends on the heading in
' lbUeberschrift, the device name in WelchesGeraet and the text in txtEingKontrolle. KeyPress
' filters characters in two stages, and the second stage can only block more characters.
' HinweisEinstellen nudges quantities with the arrow keys and submits via cmdOK_Click. On a Nautiz
' X5 it also takes barcode text from the clipboard. KeyUp submits through Verarbeiten, skips
' itself while KeinKeyUpN is True, and removes the last character on backspace for Befall/UV.
' IstNachfolger checks a scanned barcode against the station order in SStationen. Because of
' Option Compare Text, every = and InStr test on these strings ignores case.
Option Compare Text
Option Strict Off
Option Explicit On 
Partial Public Class frmStart
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Returns True when the key was consumed. Errors are shown in a message box, and the result is
    ''' whatever had been set before the error.
    ''' </summary>
    Private Function HinweisEinstellen(ByVal e As System.Windows.Forms.KeyEventArgs, ByVal sender As Object) As Boolean
        'verarbeitet die Tastenwiederholfunktion in Verbindung mit der SanGuard
        Dim Taste As Keys
        Try
            HinweisEinstellen = False
            ' Quantity mode: Right raises the number by the step VorgMengeFuerKey and Left lowers
            ' it. Only enabled, non-empty, numeric text is changed.
            If InStr(lbUeberschrift.Text, "Köder") > 0 Or InStr(lbUeberschrift.Text, "Maßnahme") > 0 Then
                If e.KeyCode = Keys.Right Then
                    If txtHinweis.Enabled = True Then
                        If txtHinweis.Text <> "" Then
                            If IsNumeric(txtHinweis.Text) = True Then
                                If txtHinweis.Text < VorgMengeFuerKey Then
                                    txtHinweis.Text = VorgMengeFuerKey
                                Else
                                    txtHinweis.Text = txtHinweis.Text + VorgMengeFuerKey
                                End If
                                HinweisEinstellen = True
                            End If
                        End If
                    End If
                ElseIf e.KeyCode = Keys.Left Then
                    If txtHinweis.Enabled = True Then
                        If txtHinweis.Text <> "" Then
                            If IsNumeric(txtHinweis.Text) = True Then
                                ' Left halves values at or below the step instead of subtracting,
                                ' so the value shrinks toward zero but never goes negative. With a
                                ' step of 5, a value of 3 becomes 1.5 and a value of 12 becomes 7.
                                If txtHinweis.Text <= VorgMengeFuerKey Then
                                    txtHinweis.Text = txtHinweis.Text / 2
                                Else
                                    txtHinweis.Text = txtHinweis.Text - VorgMengeFuerKey
                                End If
                                HinweisEinstellen = True
                            End If
                        End If
                    End If
                ElseIf e.KeyCode = Keys.Return Then
                    Call cmdOK_Click(sender, e)
                    ' Tells txtHinweis_KeyUp to skip its work, so the same Return is not also sent
                    ' to Verarbeiten.
                    KeinKeyUpN = True
                    HinweisEinstellen = True
                End If
            ElseIf InStr(lbUeberschrift.Text, "Barcode") > 0 Then

                ' On the X5, scanned barcodes arrive through the clipboard, and the Control key
                ' signals that they are ready. Every other key returns True without doing
                ' anything, and Taste stays Keys.None.
                If WelchesGeraet = "Nautiz X5" Then
                    Dim Eintrag As String
                    'Hotkey, um die Clipboard zu übergeben
                    If e.KeyCode = Keys.ControlKey Then
                        ' Only text longer than one character counts as a barcode. Keys.Enter is
                        ' the same value as Keys.Return, so that case submits below.
                        Eintrag = Clipboard.GetDataObject.GetData(DataFormats.Text).ToString()
                        If Len(Eintrag) > 1 Then
                            txtHinweis.Text = Eintrag
                            Taste = Keys.Enter
                        End If
                        ' Emptying the clipboard means a later read for the same scan finds too
                        ' little text and does not fill the field again.
                        Clipboard.SetDataObject("")
                        HinweisEinstellen = True
                    Else
                        HinweisEinstellen = True
                    End If
                Else
                    ' On other devices the real key is checked, so a plain Return submits the
                    ' barcode.
                    Taste = e.KeyCode
                End If

                If Taste = Keys.Return Then
                    e.Handled = True
                    Call cmdOK_Click(sender, e)
                    HinweisEinstellen = True
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Stage one, for every heading except "Bemerkung", keeps backspace, comma, period, digits and
    ''' ASCII letters. It also keeps the scanner code KSCAN_RET_TYPE_MACRO_PDF417 when that code is
    ''' below 44, and drops everything else.
    ''' </summary>
    Private Sub txtHinweis_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHinweis.KeyPress

        'Sonderzeichen

        If lbUeberschrift.Text <> "Bemerkung" Then
            If Asc(e.KeyChar.ToString) <> 8 Then

                ' Codes below 44 are control characters, space and punctuation up to "+"; 44
                ' itself is the comma.
                If Asc(e.KeyChar.ToString) < 44 Then
                    If Asc(e.KeyChar.ToString) <> KSCAN_RET_TYPE_MACRO_PDF417 Then
                        e.Handled = True
                    End If
                Else
                    ' 45 is "-". The comma (44) and period (46) pass this chain.
                    If Asc(e.KeyChar.ToString) = 45 Then
                        e.Handled = True
                    Else 'Komma und Punkt zulassen
                        ' Drops "/" (47), then 58–64 (":" to "@"), then 91–96 (brackets and
                        ' similar), then everything above "z" (122), including umlauts.
                        If Asc(e.KeyChar.ToString) > 46 And _
                            Asc(e.KeyChar.ToString) < 48 Then
                            e.Handled = True
                        Else
                            If Asc(e.KeyChar.ToString) > 57 And _
                            Asc(e.KeyChar.ToString) < 65 Then
                                e.Handled = True
                            Else

                                If Asc(e.KeyChar.ToString) > 90 And _
                                    Asc(e.KeyChar.ToString) < 97 Then
                                    e.Handled = True
                                Else
                                    If Asc(e.KeyChar.ToString) > 122 Then
                                        e.Handled = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            End If

        End If

        ' Stage two narrows the set by context. Checks run in order, so the Barcode headings win
        ' over the txtEingKontrolle test.
        If lbUeberschrift.Text = "Barcode" And SWelcheKette = "Kontrolle" Then
            If Asc(e.KeyChar.ToString) <> 8 Then 'Backspace
                If InStr(".,", e.KeyChar.ToString) <> 0 Then
                    e.Handled = True
                End If
            End If
        ElseIf lbUeberschrift.Text = "Barcode" And SWelcheKette = "Aufstellen" Then
            ' On an M3 during Aufstellen, typing is blocked completely, including backspace.
            If WelchesGeraet = "M3" Then
                e.Handled = True
            End If
        ElseIf lbUeberschrift.Text = "Barcodetausch" Then
            ' On these devices a Barcodetausch value cannot be typed or edited: backspace clears
            ' the whole field and every other key is dropped.
            If WelchesGeraet = "M3" Or WelchesGeraet = "Nautiz X5" Then
                If Asc(e.KeyChar.ToString) <> 8 Then 'Backspace
                    e.Handled = True
                Else
                    txtHinweis.Text = ""
                    e.Handled = True
                End If

            End If
        ElseIf txtEingKontrolle.Text = "Befall" Or txtEingKontrolle.Text = "UV" Then
            If Asc(e.KeyChar.ToString) <> 8 Then 'Backspace
                ' Befall/UV take only digits plus the scanner code; comma and period are dropped
                ' here even though stage one allowed them.
                If InStr("1234567890", e.KeyChar.ToString) = 0 Then 'Auch kein Komma oder ein Punkt
                    If Asc(e.KeyChar.ToString) <> KSCAN_RET_TYPE_MACRO_PDF417 Then
                        e.Handled = True
                    End If
                End If
            Else
                ' Backspace is carried out in KeyUp, which removes the last character.
                e.Handled = True
            End If
        ElseIf InStr(lbUeberschrift.Text, "Köder") > 0 Then
            ' Quantity headings accept digits and a decimal separator.
            If Asc(e.KeyChar.ToString) <> 8 Then 'Backspace
                If InStr("1234567890.,", e.KeyChar.ToString) = 0 Then
                    e.Handled = True
                Else
                    ' The comma is turned into a period appended at the end of the text, even if
                    ' the caret was elsewhere, and the caret is then moved to the end.
                    If e.KeyChar.ToString = "," Then ' Ein Komma wird in einen Punkt umgesetzt
                        txtHinweis.Text = txtHinweis.Text + "."
                        txtHinweis.SelectionStart = Len(txtHinweis.Text)
                        e.Handled = True
                    End If
                End If
            End If
        ElseIf InStr(lbUeberschrift.Text, "Maßnahme") > 0 Then
            If Asc(e.KeyChar.ToString) <> 8 Then 'Backspace
                If InStr("1234567890.,", e.KeyChar.ToString) = 0 Then
                    e.Handled = True
                Else
                    If e.KeyChar.ToString = "," Then 'Ein Komma wird in einen Punkt umgesetzt
                        txtHinweis.Text = txtHinweis.Text + "."
                        txtHinweis.SelectionStart = Len(txtHinweis.Text)
                        e.Handled = True
                    End If
                End If
            End If
        Else
            ' For other headings the comma is converted to a period in the same way.
            If lbUeberschrift.Text <> "Bemerkung" Then
                If e.KeyChar.ToString = "," Then 'Ein Komma wird in einen Punkt umgesetzt
                    txtHinweis.Text = txtHinweis.Text + "."
                    txtHinweis.SelectionStart = Len(txtHinweis.Text)
                    e.Handled = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Acts only while KeinKeyUpN is False. In that case it submits on Enter, LineFeed or F23, or
    ''' performs the deferred backspace.
    ''' </summary>
    Private Sub txtHinweis_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHinweis.KeyUp
        'Großschreibung und Sonderzeichen

        Dim Strich As Keys
        If KeinKeyUpN = False Then

            ' Control on an X5: Barcodetausch submits at once without reading the clipboard.
            ' Barcode first loads the clipboard text, and any other heading leaves Strich as
            ' Keys.None.
            If WelchesGeraet = "Nautiz X5" And e.KeyCode = Keys.ControlKey Then  'Clipboard einbeziehen

                If lbUeberschrift.Text = "Barcodetausch" Then
                    Strich = Keys.Return
                ElseIf lbUeberschrift.Text = "Barcode" Then
                    Dim Eintrag As String
                    Eintrag = Clipboard.GetDataObject.GetData(DataFormats.Text).ToString()
                    If Len(Eintrag) > 1 Then
                        txtHinweis.Text = Eintrag
                        Strich = Keys.Return
                    End If
                    Clipboard.SetDataObject("")
                End If
            Else
                ' This branch runs only when the device is not an X5 with Control pressed, so on
                ' an X5 it always leaves here. Every other key on the X5 is consumed without being
                ' processed.
                Strich = e.KeyCode
                If WelchesGeraet = "Nautiz X5" Then
                    If Strich <> Keys.ControlKey Then
                        e.Handled = True
                        Exit Sub
                    End If

                End If
            End If

            ' Enter, LineFeed and F23 are the submit keys and are handed to Verarbeiten.
            If Strich = Keys.Enter Or _
                    Strich = Keys.LineFeed Or _
                        Strich = Keys.F23 Then

                Verarbeiten(Strich)
                e.Handled = True
                KeinKeyUpN = False
            ElseIf Strich = Keys.Back Then
                If txtEingKontrolle.Text = "Befall" Or txtEingKontrolle.Text = "UV" Then
                    If txtHinweis.Text <> "" Then
                        ' This is the backspace that KeyPress suppressed for Befall/UV: the last
                        ' character is cut off and the caret moved to the end. For example, "123"
                        ' becomes "12".
                        txtHinweis.Text = Strings.Left(txtHinweis.Text, Len(txtHinweis.Text) - 1)
                        e.Handled = True
                        txtHinweis.SelectionStart = Len(txtHinweis.Text)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns "" when serg is acceptable. Otherwise it returns a text naming the first station
    ''' after VorgaengerIndex that has no data yet. VorgaengerIndex is passed ByVal, so the caller's
    ''' value is not changed.
    ''' </summary>
    Private Function IstNachfolger(ByVal serg As String, ByVal VorgaengerIndex As Long) As String

        IstNachfolger = ""
        Try

            ' The first character of serg is dropped before comparing. An empty serg gives a
            ' negative length, Right throws, and the Catch returns "".
            serg = Strings.Right(serg, Len(serg) - 1)

            ' -1 means "no predecessor", so the search starts at station 0. It is used when
            ' station 0 is still empty or when the index lies past IndexLetzter_Kontrolleintrag.
            If VorgaengerIndex = 0 And SStationen(0).Datenvorhanden = False Then
                VorgaengerIndex = -1
            ElseIf VorgaengerIndex > IndexLetzter_Kontrolleintrag Then
                VorgaengerIndex = -1
            End If

            ' Scanning station 0 again, once it has data, is always accepted.
            If SStationen(0).sBarcode = serg And SStationen(0).Datenvorhanden = True Then
                IstNachfolger = ""
                Exit Function
            Else
                ' If the barcode matches the station directly after the predecessor, it is the
                ' expected next station and is accepted.
                If VorgaengerIndex + 1 <= UBound(SStationen) + 1 Then
                    If SStationen(VorgaengerIndex + 1).sBarcode = serg Then
                        IstNachfolger = ""
                        Exit Function
                    End If
                    IstNachfolger = "Nachfolgestation: (" + SStationen(VorgaengerIndex + 1).sZielorgbez + ", " + SStationen(VorgaengerIndex + 1).sIdentplatz + ")"
                    VorgaengerIndex = VorgaengerIndex + 1

                    ' Walks forward from the station after the predecessor and skips stations that
                    ' already have data. The message names the first station without data, and
                    ' reaching IndexLetzter_Kontrolleintrag gives "". For example, with
                    ' predecessor 2, last index 6 and stations 3 and 4 filled, the message names
                    ' station 5. If station 5 were filled too, the result would be "".
                    Do While IstNachfolger <> ""
                        If VorgaengerIndex >= IndexLetzter_Kontrolleintrag Then
                            IstNachfolger = ""
                            Exit Do
                        ElseIf SStationen(VorgaengerIndex).Datenvorhanden = True Then
                            If VorgaengerIndex >= IndexLetzter_Kontrolleintrag Then
                                IstNachfolger = ""
                                Exit Do
                            End If
                        Else
                            IstNachfolger = "Nachfolgestation: (" + SStationen(VorgaengerIndex).sZielorgbez + ", " + SStationen(VorgaengerIndex).sIdentplatz + ")"
                            Exit Do
                        End If
                        VorgaengerIndex = VorgaengerIndex + 1
                    Loop
                End If
            End If

        Catch ex As Exception
            ' Any error, such as an index outside SStationen, gives "", so the scan is accepted
            ' without a message.
            IstNachfolger = ""
        End Try

    End Function

End Class
