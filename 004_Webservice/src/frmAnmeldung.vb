''' <summary>
''' Login form that checks a login name and password through cAusfuehren.AnmeldenameVorhanden. On
''' success it hands the returned Einsatzid, Bezeichnung and login name to the shared variables
''' id_Vorlage, sNameVorlage and sAnmeldename, while cancelling ends the whole program.
''' </summary>
Public Class frmAnmeldung

    Private Sub cmdPWAnzeigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPWAnzeigen.Click

        ' Each click flips masking, so text hidden as system password characters becomes readable
        ' and vice versa.
        If txtPasswort.UseSystemPasswordChar = True Then
            txtPasswort.UseSystemPasswordChar = False
        Else
            txtPasswort.UseSystemPasswordChar = True
        End If

    End Sub

    Private Sub txtAnmeldename_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAnmeldename.Validating
        Dim Einsatzid As Integer = 0
        Dim Bezeichnung As String = ""

        ' Only a non-empty name is checked. e.Cancel is never set, so focus can leave the field
        ' even when the name is unknown.
        If txtAnmeldename.Text <> "" Then
            If cAusfuehren.AnmeldenameVorhanden(txtAnmeldename.Text, Einsatzid, Bezeichnung, "", True) = False Then
                MsgBox("Der Anmeldename wurde nicht gefunden.", , "Vorlagensuche")
            End If
        End If

    End Sub


    Private Sub cmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
        Dim Einsatzid As Integer
        Dim Bezeichnung As String = ""

        If txtAnmeldename.Text <> "" Then

            ' If the check fails nothing happens and the form stays open.
            If cAusfuehren.AnmeldenameVorhanden(txtAnmeldename.Text, Einsatzid, Bezeichnung, txtPasswort.Text, False) = True Then
                Me.Close()

                ' These assignments still run after Close, since Close does not leave the method.
                id_Vorlage = Einsatzid
                sNameVorlage = Bezeichnung
                sAnmeldename = txtAnmeldename.Text

            End If
        End If

    End Sub

    ''' <summary>
    ''' End terminates the application at once rather than just closing this form.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        End
    End Sub

    Private Sub frmAnmeldung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
