''' <summary>
''' Collects a postal address on a dialog form, checks it and passes it on through shared values
''' rather than a return value. Load refills the salutation list and sets AdresseAbbrechen to True,
''' so any close other than a successful OK leaves it True. OK trims the fields, writes them into
''' both Kontrollerg and LetzteAdresse, clears the flag and closes. The last-address button reads
''' LetzteAdresse back into the fields. Key handlers filter typed input: the postal code accepts
''' only digits, and the other text fields block comma, pipe and apostrophe.
''' </summary>
Public Class frmAdresse


    Private Sub frmAdresse_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Deactivate automatic Input Panel feature of .NET Compact
        ' Framework 2.0
        Me.InputPanel1.Enabled = False

    End Sub

    Private Sub frmAdresse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Activate automatic Input Panel feature of .NET Compact
        ' Framework 2.0
        Me.InputPanel1.Enabled = True
        ' Clearing before adding keeps the list at exactly these three entries.
        cboAnrede.Items.Clear()

        cboAnrede.Items.Add("Herr")
        cboAnrede.Items.Add("Frau")
        cboAnrede.Items.Add("Firma")

        'Die Adresse wurde wieder abgebrochen
        AdresseAbbrechen = True
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Required fields are checked in this order: surname, street, postal code, city. The first
        ' one that is empty or only whitespace gets a message and the focus, and nothing is
        ' stored. Salutation and first name are optional.
        Dim oWS As clsSchreiben = New clsSchreiben
        'Allgemeine Prüfung wegen fehlender Daten
        If Trim(txtName.Text) = "" Then
            MsgBox("Bitte füllen Sie das Feld Nachname")
            txtName.Focus()

            Exit Sub
        End If
        If Trim(txtStrasse.Text) = "" Then
            MsgBox("Bitte füllen Sie das Feld Strasse")
            txtStrasse.Focus()

            Exit Sub
        End If

        If Trim(txtPLZ.Text) = "" Then
            MsgBox("Bitte füllen Sie das Feld PLZ")
            txtPLZ.Focus()

            Exit Sub
        End If


        If Trim(txtOrt.Text) = "" Then
            MsgBox("Bitte füllen Sie das Feld Ort")
            txtOrt.Focus()

            Exit Sub

        End If


        ' Kontrollerg gets the trimmed values and also sBEfall, which is read from the
        ' clsSchreiben instance created above.
        Kontrollerg.Anrede = Trim(Me.cboAnrede.Text)

        Kontrollerg.Vorname = Trim(Me.txtVorname.Text)
        Kontrollerg.Nachname = Trim(Me.txtName.Text)
        Kontrollerg.Strasse = Trim(Me.txtStrasse.Text)
        Kontrollerg.PLZ = Trim(Me.txtPLZ.Text)
        Kontrollerg.Ort = Trim(Me.txtOrt.Text)
        Kontrollerg.sBEfall = oWS.StarkerBEfallAusDatei
        'vor dem Schließen diese Adresse als lezte verwendete Adresse abspeichern
        LetzteAdresse.sAnrede = Trim(Me.cboAnrede.Text)
        ' LetzteAdresse keeps the same trimmed values so cmdLetzteAdresse can refill the form
        ' later. Because the surname was required above, a saved address never has an empty
        ' sNachNAme.
        LetzteAdresse.sVorname = Trim(Me.txtVorname.Text)
        LetzteAdresse.sNachNAme = Trim(Me.txtName.Text)
        LetzteAdresse.sStrasse = Trim(Me.txtStrasse.Text)
        LetzteAdresse.sPLZ = Trim(Me.txtPLZ.Text)
        LetzteAdresse.SOrt = Trim(Me.txtOrt.Text)

   

        'Die Adresse wurde nicht abgebrochen
        AdresseAbbrechen = False

        ' The flag is cleared before Close, so only this path ends with AdresseAbbrechen False.
        Me.Close()
        oWS = Nothing

    End Sub

    ''' <summary>
    ''' Blanks every field but leaves LetzteAdresse and the flag unchanged.
    ''' </summary>
    Private Sub cmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNeu.Click

        Me.txtName.Text = ""
        Me.txtVorname.Text = ""
        Me.cboAnrede.Text = ""
        Me.txtStrasse.Text = ""
        Me.txtPLZ.Text = ""
        Me.txtOrt.Text = ""


    End Sub

    Private Sub cmdLetzteAdresse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLetzteAdresse.Click
        'Die letzte Adresse wieder hoplen
        If LetzteAdresse.sNachNAme = "" Then
            ' Only the surname is tested. The OK path never stores an empty one, so an empty
            ' sNachNAme means no address has been saved yet.
            MsgBox("Keine gespeicherte Adresse vorhanden.")
            Exit Sub
        End If
        Me.cboAnrede.Text = LetzteAdresse.sAnrede
        Me.txtVorname.Text = LetzteAdresse.sVorname
        Me.txtName.Text = LetzteAdresse.sNachNAme
        Me.txtStrasse.Text = LetzteAdresse.sStrasse
        Me.txtPLZ.Text = LetzteAdresse.sPLZ
        Me.txtOrt.Text = LetzteAdresse.SOrt

    End Sub
   

    ''' <summary>
    ''' Marking Tab as handled stops this control from acting on the Tab key; txtVorname does the
    ''' same.
    ''' </summary>
    Private Sub cboAnrede_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboAnrede.KeyDown

        If e.KeyCode = Keys.Tab Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtVorname_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVorname.KeyDown

        If e.KeyCode = Keys.Tab Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Keys.Back is 8, the backspace character code, so backspace always passes. Any other
    ''' character not among the ten digits is dropped. For example, "7" gives InStr 7 and is kept,
    ''' while "a" gives 0 and is dropped.
    ''' </summary>
    Private Sub txtPLZ_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPLZ.KeyPress
        ' nur Zahlen zulassen

        If Asc(e.KeyChar.ToString()) <> Keys.Back Then
            If InStr("1234567890", e.KeyChar.ToString()) = 0 Then

                e.Handled = True


            End If
        End If


    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        'Die Adresse wurde abgebrochen
        AdresseAbbrechen = True

        Me.Close()


    End Sub

    ''' <summary>
    ''' InStr returns the position of the typed character in ",|'" or 0 if it is absent, so only
    ''' those three characters are dropped. The first-name, surname, street and city boxes use the
    ''' same test.
    ''' </summary>
    Private Sub cboAnrede_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboAnrede.KeyPress

        If InStr(",|'", e.KeyChar.ToString()) > 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtVorname_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVorname.KeyPress

        If InStr(",|'", e.KeyChar.ToString()) > 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtVorname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVorname.TextChanged

    End Sub

    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress

        If InStr(",|'", e.KeyChar.ToString()) > 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged

    End Sub

    Private Sub txtStrasse_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStrasse.KeyPress
        If InStr(",|'", e.KeyChar.ToString()) > 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtStrasse_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStrasse.TextChanged

    End Sub

    Private Sub txtPLZ_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPLZ.TextChanged

    End Sub

    Private Sub txtOrt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOrt.KeyPress
        If InStr(",|'", e.KeyChar.ToString()) > 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtOrt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOrt.TextChanged

    End Sub
End Class
