Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports MySql.Data.MySqlClient
Partial Friend Class frm_usercontrol
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	''' <summary>
	''' Login box and two password boxes for the user-to-user assignment. FelderLEerenZuordnung
	''' empties all three and gives the login box the back color of the first password box.
	''' </summary>
	Public WithEvents txtPassw_Zuordnung2 As System.Windows.Forms.TextBox
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents txtPassw_Zuordnung1 As System.Windows.Forms.TextBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents txtAnm_Zuordnung As System.Windows.Forms.TextBox
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
#End Region

#Region "Button click events and _MouseHover events"

    ''' <summary>
    ''' Deletes the selected user in steps. It needs a user ID and an OK on a dialog whose default
    ''' button is Cancel. It asks cAusfuehren.DatenVorhanden whether data exists for the user.
    ''' Without data it deletes the user row and then the assignment rows. With data it asks a
    ''' second time, then deletes upload_file rows, the user row and the assignment rows, in that
    ''' order. Both paths reset the admin password when the login is "administrator", clear the
    ''' fields, reload the list and select its first item.
    ''' </summary>
    Private Sub cmdBenutzerLoeschen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBenutzerLoeschen.Click
		Dim sSQL_Satzloeschen As String
        Dim sAnmeldung As String
        Dim UserUserZuordnung As Boolean
        Dim AutoZuordnung As Boolean
        Dim intLoeschTaken As Integer
        Dim sMeldung As String
		Dim intAntwort As Integer
		Dim iAnmeldung As Integer
		sSQL_Satzloeschen = ""
        sMeldung = ""
        ' The login name is read before any field is cleared, because FelderLEeren later empties
        ' txtAnmeldung and the administrator check still needs it.
        sAnmeldung = txtAnmeldung.Text
        intAntwort = 0
		
		' An empty ID means nothing was picked from the list; only the hint at the final Else is
		' shown and nothing is deleted.
		If txtUserID.Text <> "" Then
			
            If MessageBox.Show("Möchten Sie den gewählten Benutzer " & txtTitel.Text & " löschen?", "Benutzer löschen", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.OK Then
                'Der Benutzer möchte den Eintrag löschen
                iAnmeldung = txtUserID.Text
                ' The ID text was converted implicitly (Option Strict Off); zero counts as "user
                ' not found" and ends in the message of the matching Else.
                If iAnmeldung <> 0 Then
                    ' A True result sends the flow to the Else branch, which warns that the user's
                    ' data will be lost before deleting anything.
                    UserUserZuordnung = cAusfuehren.DatenVorhanden(iAnmeldung, MitZuordnung)
                    ' AutoZuordnung is not assigned in this method and keeps its default False, so
                    ' the condition holds exactly when DatenVorhanden returned False.
                    If (UserUserZuordnung = False) Or (UserUserZuordnung = True And AutoZuordnung = True) Then

                        'Zunächst die Löschsequenzen ausführen
                        sSQL_Satzloeschen = "DELETE FROM user WHERE U_ID = " & iAnmeldung

                        ' If the user row cannot be deleted, the handler reports the message and
                        ' leaves before the assignment rows or the list are touched. The DoEvents
                        ' calls let pending window messages run around the box.
                        If cAusfuehren.SQlExecuteAusfuehren(sSQL_Satzloeschen, sMeldung, intLoeschTaken, intAntwort, False) = False Then
                            IstGeandert = False
                            Application.DoEvents()
                            System.Windows.Forms.MessageBox.Show(sMeldung)
                            Application.DoEvents()
                            Exit Sub
                        End If

                    ' Assignment rows are removed only when MitZuordnung is set. A failure here is
                    ' only reported; clearing and refreshing below still run.
                    If MitZuordnung Then
                            'Nun die Zuordnung, falls vorhanden löschen.
                            sMeldung = ""
                            intLoeschTaken = 0
                            intAntwort = 0
                            sSQL_Satzloeschen = "DELETE FROM user_zuordnung WHERE " & _
                                                " " & vbTab & "U_ID_zuordnung = " & iAnmeldung
                            If cAusfuehren.SQlExecuteAusfuehren(sSQL_Satzloeschen, sMeldung, intLoeschTaken, intAntwort, False) = False Then

                                Application.DoEvents()
                                System.Windows.Forms.MessageBox.Show(sMeldung)
                                Application.DoEvents()
                            End If
                    End If

                    ' The comparison is exact and case-sensitive, because no Option Compare is set
                    ' and Binary is the default; "Administrator" would not match.
                    If sAnmeldung = "administrator" Then
                            sSQL_Satzloeschen = "Update 'User' SET 'pass_admin' = NULL Where U_ID IS NOT NULL;"
                            sMeldung = ""
                            intLoeschTaken = 0
                            ' This branch resets the admin password through
                            ' Admin_PasswortSetzenFuerAlle with an empty password and True. The
                            ' data branch further down runs its own UPDATE instead.
                            If cAusfuehren.Admin_PasswortSetzenFuerAlle("", True, sMeldung, MitZuordnung) = False Then
                                System.Windows.Forms.MessageBox.Show("Das Administartorpasswort konnte nicht überall zurückgesetzt werden")
                            End If
                        End If
                        'Leeren der Eingabefelder
                        Call FelderLEeren()
                        ' Only this branch also empties the assignment fields; the branch for
                        ' users with data clears just the main fields.
                        Call FelderLEerenZuordnung()
                        IstGeandert = False
                        ' The list is rebuilt from the database so the deleted user disappears.
                        ' The first remaining entry is then focused, selected and colored blue,
                        ' and an empty list is left unselected.
                        Call fill_ListView()
                        If ListView1.Items.Count > 0 Then
                            ListView1.Items.Item(0).Focused = True
                            ListView1.Items.Item(0).Selected = True
                            ListView1.Items.Item(0).ForeColor = System.Drawing.Color.Blue
                        End If
                    Else
                        'Daten sind vorhanden, der Benutzer möchte löschen. Folgendes bedeutet:
                        'Alle Einträge und Zuordnungen löschen
                        '1. Zunächst alle Dateien löschen

                        If (MsgBox("Für den User sind noch Daten vorhanden. Die Daten gehen verloren, wenn Sie den User löschen. Möchten Sie den Vorgang fortsetzen?", MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Critical)) = MsgBoxResult.Ok Then

                            ' Uploaded-file rows go first. If this fails, the handler stops and
                            ' the user row stays untouched.
                            sSQL_Satzloeschen = "DELETE from upload_file WHERE (((upload_file.U_ID)=" & iAnmeldung & "));"
                            If cAusfuehren.SQlExecuteAusfuehren(sSQL_Satzloeschen, sMeldung, intLoeschTaken, intAntwort, False) = True Then

                                Application.DoEvents()
                                'Dateien für Mandant und user erfolgreich gelöscht, als nächstes Users löschen
                                sSQL_Satzloeschen = "DELETE FROM user WHERE U_ID = " & iAnmeldung
                                sMeldung = ""
                                intLoeschTaken = 0
                                ' At this point the file rows are already gone. If the user delete
                                ' fails, the message is shown and the handler exits, but the file
                                ' rows are not restored.
                                If cAusfuehren.SQlExecuteAusfuehren(sSQL_Satzloeschen, sMeldung, intLoeschTaken, intAntwort, False) = True Then
                                    If MitZuordnung Then
                                        'Nun die Zuordnung, falls vorhanden löschen.
                                        sMeldung = ""
                                        intLoeschTaken = 0
                                        intAntwort = 0
                                        sSQL_Satzloeschen = "DELETE FROM user_zuordnung WHERE " & _
                                                            " " & vbTab & "U_ID_zuordnung = " & iAnmeldung
                                        If cAusfuehren.SQlExecuteAusfuehren(sSQL_Satzloeschen, sMeldung, intLoeschTaken, intAntwort, False) = False Then

                                            Application.DoEvents()
                                            System.Windows.Forms.MessageBox.Show(sMeldung)
                                            Application.DoEvents()

                                        End If
                                    End If
                                Else
                                    System.Windows.Forms.MessageBox.Show(sMeldung)
                                    Exit Sub
                                End If
                            Else
                                System.Windows.Forms.MessageBox.Show(sMeldung)
                                Exit Sub

                            End If

                        Else
                            ' Cancel on the second warning ends the handler without any change.
                            Exit Sub
                        End If

                        'Wenn es der Benutzer Administrator ist, das Administratorpasswort löschen
                        If sAnmeldung = "administrator" Then
                            ' This UPDATE has no WHERE clause, so pass_admin becomes NULL on every
                            ' row of the user table.
                            sSQL_Satzloeschen = "Update User set pass_admin = null;"
                            sMeldung = ""
                            intLoeschTaken = 0
                            If cAusfuehren.SQlExecuteAusfuehren(sSQL_Satzloeschen, sMeldung, intLoeschTaken, intAntwort, False) = False Then
                                System.Windows.Forms.MessageBox.Show("Das Administartorpasswort konnte nicht überall zurückgesetzt werden")
                            End If
                        End If
                        'Leeren der Eingabefelder
                        Call FelderLEeren()
                        ' Unlike the branch without data, FelderLEerenZuordnung is not called
                        ' here, so the assignment boxes keep their content.
                        IstGeandert = False
                        Call fill_ListView()
                        'Focus auf erstes Element setzen
                        If ListView1.Items.Count > 0 Then
                            ListView1.Items.Item(0).Focused = True
                            ListView1.Items.Item(0).Selected = True
                            ListView1.Items.Item(0).ForeColor = System.Drawing.Color.Blue
                        End If
                    End If
                Else
                    MsgBox("Der zu löschende User konnte nicht ermittelt werden.")

                End If

            End If
        Else
            System.Windows.Forms.MessageBox.Show("Bitte wählen Sie zunächst einen Eintrag aus der Liste")
        End If
    End Sub
	''' <summary>
	''' Empties the assignment input boxes and resets the login box color. No database work happens
	''' here.
	''' </summary>
	Public Sub FelderLEerenZuordnung()
		
		txtAnm_Zuordnung.Text = ""
		txtPassw_Zuordnung1.Text = ""
		txtPassw_Zuordnung2.Text = ""
		txtAnm_Zuordnung.BackColor = txtPassw_Zuordnung1.BackColor
	End Sub
	''' <summary>
	''' Empties the main user fields and the shared sAnmeldenameMerken. It leaves the assignment
	''' boxes and the list view unchanged, so callers needing a full reset also call
	''' FelderLEerenZuordnung.
	''' </summary>
	Public Sub FelderLEeren()
		
		'Nun alle Felder Löschen
		txtKunde.Text = ""
		txtAnmeldung.Text = ""
        sAnmeldenameMerken = ""
		txtPasswort1.Text = ""
		txtPasswort2.Text = ""
		txtUserID.Text = ""
		txtLoeschen.Text = ""
	End Sub
	
    ''' <summary>
    ''' Shows the help text for the delete button in lbHilfe while the mouse moves over it. The
    ''' converted button, shift and coordinate values are not used for that text.
    ''' </summary>
    Private Sub cmd_del_user_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        lbHilfe.Text = "Löscht den Benutzer aus der Datenbank, sowie alle Einträge und Dateien, die sich auf den Benutzer beziehen. Die Daten im INternet gehen dabei unwiderruflich verloren."
	End Sub
	
    ''' <summary>
    ''' Follow-up steps run only when SpeichernAllg returns True. That happens only after a
    ''' successful UPDATE of an existing user; the new-user path leaves the result at its default
    ''' False, so the admin password and dirty flags are then untouched here.
    ''' </summary>
    Private Sub cmd_edit_email_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_edit_email.Click
		
        If SpeichernAllg() = True Then
            Call SpeichernAdminPasswort()
            Call UserZuUserZuordnungaktualisieren(0)
            IstGeandert = False
            PasswortGeaendert = False
        End If

	End Sub
	''' <summary>
	''' Propagates the admin password to all users. The result of IDUser_Admin decides whether
	''' anything is propagated, and AndAlso skips Admin_PasswortSetzenFuerAlle when the ID is zero.
	''' Any exception is caught and shown as a message, so the caller always continues.
	''' </summary>
	Private Sub SpeichernAdminPasswort()
		Dim lID As Long
		Dim sMessage As String
		Dim sAdminPasswort As String
		'Das neue Administratorpasswort für alle übertragen.
		sAdminPasswort = ""
		sMessage = ""
		lID = 0
		
		Try
			lID = cAusfuehren.IDUser_Admin(sAdminPasswort)
            Dim sHinweis As String = ""
            ' A False from Admin_PasswortSetzenFuerAlle only produces a message box; nothing is
            ' rolled back.
            If lID <> 0 AndAlso cAusfuehren.Admin_PasswortSetzenFuerAlle(sAdminPasswort, False, sMessage, MitZuordnung) = False Then
                MsgBox("Das Administratorpasswort konnte nicht gespeichert werden.")
            End If
        Catch ex As Exception
            MsgBox("Das Administratorpasswort konnte nicht gesetzt werden.")
        End Try
	End Sub
	''' <summary>
	''' Validates company and login name, then either registers a new user or updates the existing
	''' row. An existing row is updated only after a duplicate-name check. It returns True only when
	''' that UPDATE succeeds; every other outcome, including new registration, returns the default
	''' False.
	''' </summary>
	Private Function SpeichernAllg() As Boolean
		Dim sSQL As String
		Dim sMessage As String
		Dim intDaten As Integer
		Dim intAntwort As Integer
        Dim BenutzernameExistiert As Boolean
		sMessage = ""
        intDaten = 0
        intAntwort = 0
        BenutzernameExistiert = False
		Call PasswoerteAbgleichen()
		
		If txtKunde.Text <> "" Then
			If txtAnmeldung.Text <> "" Then
				'Das Lösch-Intervall soll standardmäßig 36 Monate betragen.
				If txtLoeschen.Text = "" Then
					' Example: an empty deletion interval is stored as "36" in the text box, so
					' the UPDATE below writes del_month = '36'.
					txtLoeschen.Text = CStr(36)
				End If
                'Wenn die UserID leer ist, handelt es sich um einen neuen User
                If txtUserID.Text = "" Then
                    Call NeuenBenutzerRegistrieren()
                Else
                    'Bevor gespeichert wird, muss abgeglichen werden ob der Benutzer nach der Änderung
                    'Ggf. noch einen zweiten Benutzer mit dem Namen ersetzen würde.
                    If cAusfuehren.IDUser_von_Username(LCase(Trim(txtAnmeldung.Text)), MitZuordnung, CLng(txtUserID.Text)) <> 0 Then
                        MessageBox.Show("Der Benutzername " & txtAnmeldung.Text & " existiert bereits", "Hinweis")
                        BenutzernameExistiert = True
                        SpeichernAllg = False
                        Exit Function
                    End If
                    ' The text values pass through MySqlHelper.EscapeString. The ID goes through
                    ' CLng, so only a number reaches the WHERE clause, and non-numeric ID text
                    ' raises an exception instead.
                    sSQL = "UPDATE user SET " & _
                        "unternehmen = '" & MySqlHelper.EscapeString(txtKunde.Text) & "', " & _
                        "user = '" & MySqlHelper.EscapeString(txtAnmeldung.Text) & "', " & _
                        "del_month = '" & MySqlHelper.EscapeString(txtLoeschen.Text) & "'" & _
                        " WHERE U_ID = " & CLng(txtUserID.Text)

                    If cAusfuehren.SQlExecuteAusfuehren(sSQL, sMessage, intDaten, intAntwort, False) = True Then
                        IstGeandert = False
                        ' fill_ListView rebuilds the list and loses the selection; Markierung then
                        ' finds the saved user again by ID and highlights it.
                        Call fill_ListView()
                        If txtUserID.Text <> "" Then
                            Markierung(CLng(txtUserID.Text))
                        End If

                        MessageBox.Show("Die Änderungen wurden gespeichert.")
                        IstGeandert = False
                        SpeichernAllg = True

                    Else
                        MessageBox.Show(sMessage)
                    End If
                End If
                ' This runs after the update path whether the UPDATE succeeded or not, and after a
                ' new registration if txtUserID was filled meanwhile. CInt limits the ID to the
                ' Integer range, unlike the CLng used above.
                If (txtUserID.Text <> "") And (BenutzernameExistiert = False) Then
                    Call UserZuUserZuordnungaktualisieren(CInt(txtUserID.Text))
                End If
            Else
                MessageBox.Show("Bitte füllen Sie das Feld Anmeldename", "Hinweis - Datenänderung")
            End If
        Else
            MessageBox.Show("Bitte füllen Sie das Feld Unternehmen", "Hinweis - Datenänderung")
        End If

	End Function
	''' <summary>
	''' Searches the list view linearly for the first item whose text equals the ID. It focuses that
	''' item and passes its index to Blaufaerben. If no item matches, only the list itself gets
	''' focus.
	''' </summary>
	Private Sub Markierung(ByRef UserID As Long)
		Dim i As Short
		i = 0
		ListView1.Focus()
		
		While i <> ListView1.Items.Count
			' With Option Strict Off the item text is compared numerically with the Long, so an
			' item text "12" matches UserID 12.
			If ListView1.Items.Item(i).Text = UserID Then
				ListView1.FocusedItem = ListView1.Items.Item(i)
                Dim BenutzerNummer = ListView1.FocusedItem.Index
                Call Blaufaerben(BenutzerNummer, False)
                Exit While
				
			End If
			i = i + 1
		End While
	End Sub
    ''' <summary>
    ''' Help text for the save button, shown in lbHilfe while the mouse moves over it.
    ''' </summary>
    Private Sub cmd_edit_email_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        lbHilfe.Text = "Speichert die eMail Adresse."
	End Sub
	
    ''' <summary>
    ''' The Boolean from PasswortSpeichern is ignored, so the assignment update with 0 runs even
    ''' when the password was not saved.
    ''' </summary>
    Private Sub cmdPWSpeichern_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPWSpeichern.Click
        PasswortSpeichern()
        Call UserZuUserZuordnungaktualisieren(0)
	End Sub
	
	
	''' <summary>
	''' Requires both password boxes to be filled and Check_Password to accept them. Without a user
	''' ID it saves the whole user through SpeichernAllg instead. With an ID it updates the hash and
	''' then propagates the admin password. It returns True only after that UPDATE succeeds.
	''' </summary>
	Private Function PasswortSpeichern() As Boolean
		Dim sSQL As String
		Dim sMessage As String
		Dim intDaten As Integer
		Dim intAntwort As Integer
		
		sSQL = ""
		sMessage = ""
		intDaten = 0
		intAntwort = 0
		PasswortSpeichern = False
		
		If (txtPasswort1.Text <> "") And (txtPasswort2.Text <> "") Then
				If Check_Password((txtPasswort1.Text), (txtPasswort2.Text)) = True Then
                    If txtUserID.Text = "" Then
                        Call SpeichernAllg()
                        Call SpeichernAdminPasswort()
                        IstGeandert = False
                        PasswortGeaendert = False
                    Else
                        ' MySQL computes the MD5 from the escaped text. The row is matched by the
                        ' login text in the form, not by U_ID, so the name in txtAnmeldung must
                        ' equal the stored user column.
                        sSQL = "UPDATE user SET pass=MD5('" & MySqlHelper.EscapeString(txtPasswort1.Text) & "') WHERE user = '" & MySqlHelper.EscapeString(txtAnmeldung.Text) & "'"
                        If cAusfuehren.SQlExecuteAusfuehren(sSQL, sMessage, intDaten, intAntwort, False) = True Then
                            'Noch das Administratorpasswort speichern.
                            Call SpeichernAdminPasswort()
                            'Felder leeren
                            txtPasswort1.Text = ""
                            txtPasswort2.Text = ""
                            MessageBox.Show("Das Passwort wurde geändert.")
                            PasswortSpeichern = True
                            PasswortGeaendert = False
                            IstGeandert = False
                        Else
                            MessageBox.Show(sMessage)
                        End If
                    End If
                Else
                    MessageBox.Show("Die Passworteingaben stimmen nicht überein", "Hinweis - Änderung Benutzerpasswort")
                End If
        Else
            MessageBox.Show("Das Feld für die Passworteingabe als auch der Passwortwiederholung muss ausgefüllt sein", "Hinweis - Änderung Benutzerpasswort")
        End If
    End Function

    ''' <summary>
    ''' Help text for the password-save button, shown in lbHilfe on mouse move.
    ''' </summary>
    Private Sub cmdPWSpeichern_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdPWSpeichern.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        lbHilfe.Text = "Speichert das neue Passwort."
    End Sub

    ''' <summary>
    ''' Only empties the main fields. The assignment boxes, the list selection and the database stay
    ''' as they are.
    ''' </summary>
    Private Sub cmd_reset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
		Call FelderLEeren()
	End Sub
	
    ''' <summary>
    ''' Help text for the reset button, shown in lbHilfe on mouse move.
    ''' </summary>
    Private Sub cmd_reset_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        lbHilfe.Text = "Leert alle Eingabefelder im Bereich 'Neuen Benutzer registrieren'."
	End Sub
	
    ''' <summary>
    ''' Clears only the two password boxes; nothing is written to the database.
    ''' </summary>
    Private Sub cmd_set_pass_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
		'Beide Kennwort-Felder löschen
		txtPasswort1.Text = ""
		txtPasswort2.Text = ""
	End Sub
#End Region
End Class
