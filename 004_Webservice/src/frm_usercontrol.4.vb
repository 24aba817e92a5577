' Manages the accounts of the MySQL table user from a Windows form. It fills a ListView with every
' user, loads the chosen user's data and related logins, and keeps the help label, input filters
' and validators working on the edit fields. The form shares a few fields: txtUserID holds the
' selected user's ID, the TextChanged handlers raise IstGeandert and PasswortGeaendert, and
' ListView1_ItemSelectionChanged checks both flags to offer a save before it switches users. Each
' database method opens the shared cMYSqlVerb connection, runs one statement and closes the
' connection again, so these methods can be called in any order.
Option Strict Off
Option Explicit On
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frm_usercontrol
	Inherits System.Windows.Forms.Form

	Private Sub PasswoerteAbgleichen()
		' update user profile with changed passwords from userzuordnung
        Try
            ' If the connection cannot be opened, the method returns without a message and
            ' user.pass is left unchanged.
            If Not cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
                Exit Sub
            End If
            
            Dim anzahl As Object
            Dim sSQL As String


            Dim command As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand
            ' Copies the password of the user's own row (Ist_Master) into user.pass wherever the two
            ' differ. Rows with no such row are left alone.
            sSQL = " UPDATE  user INNER JOIN user_zuordnung ON user.U_ID = user_zuordnung.U_ID_zuordnung  " _
                & " SET user.pass = user_zuordnung.passwort_zuordnung where user.pass <> user_zuordnung.passwort_zuordnung and user_zuordnung.Ist_Master = true"
            command.CommandText = sSQL
            ' ExecuteNonQuery returns the number of changed rows; zero is a normal result when
            ' every password already matches.
            anzahl = command.ExecuteNonQuery
            cMYSqlVerb.MySQLDBSchliessen()
        Catch ex As Exception
            MsgBox("Fehler bei der Datenpflege ( Vom BEnutzer gesetzte Passwörter konnten nicht katualisiert werden.")
        End Try
	End Sub
    ''' <summary>
    ''' Returns True when at least one row's column 2 (the login name, see fill_ListView) equals
    ''' sName, and False otherwise, because a Boolean function result starts as False. Every
    ''' matching row is focused, selected and turned blue, not just the first one.
    ''' </summary>
    Private Function BenutzerWaehlen(ByVal sName As String) As Boolean
        Dim i As Integer
        i = 0
        For i = 0 To Me.ListView1.Items.Count - 1
            If ListView1.Items(i).SubItems(2).Text = sName Then
                ListView1.Items(i).Focused = True
                ListView1.Items(i).Selected = True
                ListView1.Items(i).ForeColor = Color.Blue
                BenutzerWaehlen = True
            End If
        Next
    End Function
	''' <summary>
	''' Puts the e-mail help text in lbHilfe and ignores all of its parameters.
	''' </summary>
	Private Sub frm_email_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
		
        lbHilfe.Text = "In diesem Bereich können Sie die eMail Adresse des Benutzers ändern."
	End Sub
	
    Private Sub fill_ListView()
        Dim command As MySqlCommand
        Dim reader As MySqlDataReader
        Dim sSQL As String
        Dim j As Short

        ' Nothing changes when the connection fails: the old list stays and cmdAdmin keeps its
        ' current state.
        If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
            command = cMYSqlVerb.cmysqlConn.CreateCommand
            sSQL = "SELECT unternehmen,user, U_ID FROM user ORDER BY unternehmen"
            command.CommandText = sSQL
            reader = command.ExecuteReader
            ' Clearing before the loop makes j equal the index of the item just added, so
            ' .Items(j) in the loop always refers to the new row.
            ListView1.Items.Clear()
            If reader.HasRows Then
                With ListView1
                    j = 0
                    Do While reader.Read
                        ' Items.Add makes U_ID the item text, which is column 0. A new item has
                        ' one subitem, so the Else branch inserts company at position 1 and login
                        ' name at position 2. BenutzerWaehlen and the selection handler depend on
                        ' this column order.
                        .Items.Add(reader.Item("U_ID").ToString())
                        If .Items(j).SubItems.Count > 1 Then
                            .Items(j).SubItems.Item(1).Text = reader.Item("unternehmen").Value
                            .Items(j).SubItems.Item(2).Text = reader.Item("User").value
                        Else
                            .Items(j).SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, reader.Item("unternehmen").ToString()))
                            .Items(j).SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, reader.Item("User").ToString()))
                        End If
                        j = j + 1
                    Loop
                    reader.Close()
                End With
            Else
                reader.Close()
            End If
            cMYSqlVerb.MySQLDBSchliessen()
            ' The admin button is enabled only when IDUser_Admin returns 0 for sPasswort; any
            ' other value disables it.
            If cAusfuehren.IDUser_Admin(sPasswort) = 0 Then
                cmdAdmin.Enabled = True
            Else
                cmdAdmin.Enabled = False
            End If
        End If
    End Sub
	
	Private Sub fill_ZuordnungListe(ByVal U_ID As Long)
		Dim command As MySqlCommand
		Dim reader As MySqlDataReader
		Dim sSQL As String 
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
                command = cMYSqlVerb.cmysqlConn.CreateCommand
                ' Rows with Ist_Master = true are left out, so the user's own row, whose password
                ' PasswoerteAbgleichen copies, never appears in this list.
                sSQL = "SELECT anm_zuordnung FROM user_zuordnung where U_ID_zuordnung = " & CStr(U_ID) & " and Ist_Master = false order by anm_zuordnung"

                command.CommandText = sSQL
                reader = command.ExecuteReader
                lstZuordnung.Items.Clear()
                If reader.HasRows Then
                    With lstZuordnung
                        Do While reader.Read
                            .Items.Add(reader.Item("anm_zuordnung").ToString())
                        Loop
                        reader.Close()
                    End With
                Else
                    reader.Close()
                End If
                cMYSqlVerb.MySQLDBSchliessen()
                ' The first entry is selected automatically. When the list is empty,
                ' FelderLEerenZuordnung clears the fields so data from the previous user does not
                ' remain on screen.
                If lstZuordnung.Items.Count > 0 Then lstZuordnung.SelectedIndex = 0 Else FelderLEerenZuordnung()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

	End Sub
	
    ''' <summary>
    ''' Asks whether to save pending general changes or password changes, then loads the focused
    ''' user's data and their related logins. ListindexChangesLauft stops this handler from running
    ''' again while it is already busy.
    ''' </summary>
    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
		
        Dim index As Long
        Dim sName As String
        Dim wert As Integer
        Dim antwort As Object
        Dim bSuche As Boolean

        bSuche = False
        If ListindexChangesLauft = True Then Exit Sub
        If IstGeandert = True Then
            antwort = MessageBox.Show("Änderungen speichern?", "Anmeldedaten ändern", MessageBoxButtons.YesNo)
            ' MessageBox.Show returns a DialogResult, and its Yes and No values are numerically
            ' equal to MsgBoxResult.Yes and No, so the late-bound comparison works. Either answer
            ' clears the flag, so the question is asked only once per change.
            If antwort = MsgBoxResult.Yes Then
                SpeichernAllg()
                IstGeandert = False
            ElseIf antwort = MsgBoxResult.No Then
                IstGeandert = False
            End If
        End If

        If PasswortGeaendert = True Then
            antwort = MessageBox.Show("Änderungen des Passwortes speichern?", "Passwort ändern", MessageBoxButtons.YesNo)
            If antwort = MsgBoxResult.Yes Then
                PasswortSpeichern()
                PasswortGeaendert = False
            ElseIf antwort = MsgBoxResult.No Then
                PasswortGeaendert = False
            End If
        End If
        If Not IsNothing(ListView1.FocusedItem) Then
            sName = CType(ListView1.FocusedItem.Text, String)
            value = ListView1.FocusedItem
            Try
                ' The item text is the U_ID. A non-numeric text throws here, and the Catch shows
                ' the error instead of loading data.
                index = CType(sName, Long)
                wert = ListView1.FocusedItem.Index()
                Blaufaerben(wert, False)
                ' Data is reloaded only when the selected ID differs from the one shown. Clicking
                ' the same user again keeps any unsaved edits in the fields.
                If Not txtUserID.Text = sName Then
                    txtUserID.Text = sName
                    cAusfuehren.Select_Anmeldename(CInt(txtUserID.Text))
                    ' When the current tab's caption contains "Benutzer", both change flags are
                    ' cleared after loading so the next selection does not offer a save. On any
                    ' other tab, Dateneinlesen loads that tab's data instead.
                    If InStr(Me.SSTab_data.SelectedTab.Text, "Benutzer") > 0 Then
                        PasswortGeaendert = False
                        IstGeandert = False
                    Else
                        cAusfuehren.Dateneinlesen(CInt(txtUserID.Text))
                    End If
                End If


                If MitZuordnung Then
                    panZuordnung.Visible = True
                    ZuordnungEinstellen()
                End If
            Catch
                MessageBox.Show(Err.Description)
            End Try
        Else
            ' When no item is focused, the selection is cleared and the related-login panel is
            ' hidden. ZuordnungEinstellen then sees the empty ID and empties the list.
            txtUserID.Text = ""
            value = Nothing
            panZuordnung.Visible = False
            If MitZuordnung Then
                ZuordnungEinstellen()
            End If
        End If
        ListView1.Enabled = True
        ListindexChangesLauft = False
    End Sub
    Private Sub ZuordnungEinstellen()
        ' An empty or non-numeric user ID clears the related-login list and fields instead of
        ' querying the database.
        If Not (txtUserID.Text = "") Then
            If IsNumeric(txtUserID.Text) Then
                fill_ZuordnungListe(CLng(txtUserID.Text))
            Else
                lstZuordnung.Items.Clear()
                FelderLEerenZuordnung()
            End If
        Else
            lstZuordnung.Items.Clear()
            FelderLEerenZuordnung()
        End If
    End Sub
    ''' <summary>
    ''' Gives the row at index a blue color and every other row ColValue. With AllesSchwarz = True,
    ''' every row gets ColValue. For example, index 2 in five rows makes row 2 blue and rows 0, 1, 3
    ''' and 4 ColValue.
    ''' </summary>
    Private Sub Blaufaerben(ByVal index As Integer, ByVal AllesSchwarz As Boolean)
        Dim ii As Integer
        For ii = 0 To Me.ListView1.Items.Count - 1
            If ii = index Then
                If AllesSchwarz Then
                    ListView1.Items(ii).ForeColor = ColValue
                Else
                    ListView1.Items(ii).ForeColor = Color.Blue
                End If
            Else
                ListView1.Items(ii).ForeColor = ColValue
            End If
            Me._lbl_header_data_1.Text = "Benutzerdaten"
        Next
    End Sub
	Private Sub ListView1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseMove
		' Converts the event data into VB6-style values. MouseButtons.Left is &H100000, so left
		' gives 1, right gives 2 and middle gives 4. Keys.Shift is &H10000, so Shift gives 1,
		' Control gives 2 and Alt gives 4. Pixels are converted to twips. Only the help text is
		' used afterward.
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
		
		lbHilfe.Text = "Die Übersicht zeigt die derzeit registrierten Benutzer der Internetdatenbank an."
	End Sub
	
    Public Sub mnuBeenden_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBeenden.Click
        ' End stops the whole application right after the form is closed, not only this window.
        Me.Close()
        End
    End Sub
    Public Sub oeffnen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles oeffnen.Click
        Ordneröffnen(Me.Handle.ToInt32)
    End Sub
	
    Private Sub SSTab_data_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SSTab_data.MouseMove
        lbHilfe.Text = ""
    End Sub
	
	Private Sub SSTab_data_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab_data.SelectedIndexChanged
		' A Static local is initialized only once, with the tab index from the first call, and
		' keeps its value between calls.
		Static SSTabOldIndex As Short = SSTab_data.SelectedIndex

        ' Only the tab at index 1 reloads data, and only when txtUserID holds a numeric ID.
        If SSTab_data.SelectedIndex = 1 Then
            If IsNumeric(txtUserID.Text) Then
                cAusfuehren.Dateneinlesen(CInt(txtUserID.Text))
            End If
        End If

		SSTabOldIndex = SSTab_data.SelectedIndex
	End Sub
	
	
    Private Sub SSTab_user_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Whatever the answer, the flag is cleared, so a "No" discards the pending changes and the
        ' question is not asked again.
        If IstGeandert Then
            If MsgBox("Änderungen speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                SpeichernAllg()
                IstGeandert = False
            Else
                IstGeandert = False
            End If
        End If
	End Sub
	
	Private Sub treeDaten_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles treeDaten.MouseMove
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
		lbHilfe.Text = "Dieser Bereich zeigt alle Dokumente an, die sich im Internet für das oben gewählte Unternehmen befinden. Sie können einen Eintrag auswählen und löschen. Ein Anzeigen der Dateien ist hier nicht möglich."
	End Sub
	
	
	Private Sub treeDaten_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles treeDaten.AfterCheck
		Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node
        txtindex.Text = CType(Node.Tag, String)
    End Sub
	
    Private Sub treeDaten_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles treeDaten.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        Try
            ' SelectedNode can still be Nothing when a node is clicked. The Tag access then
            ' throws, the empty Catch ignores it, and txtindex keeps its old value.
            txtindex.Text = CType(treeDaten.SelectedNode.Tag, String)
        Catch exception As System.Exception
        End Try

    End Sub

	
    Private Sub txtAnmeldung_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		IstGeandert = True
	End Sub
	
	''' <summary>
	''' Turns a description into a name with no special characters: each forbidden character becomes
	''' "_" and umlauts and ß become two-letter forms. The dot is kept only when OhnePunkt is True.
	''' For example, "Müller &amp; Co." becomes "Mueller___Co_", or "Mueller___Co." with OhnePunkt
	''' True. Empty input returns "".
	''' </summary>
	Public Function DateiNameVonBez(ByRef sBez As String, ByRef OhnePunkt As Boolean) As String
		
		Dim Dateieinfügen As String
        If sBez <> "" Then
            Dateieinfügen = Replace(sBez, "<", "_")
            Dateieinfügen = Replace(Dateieinfügen, ">", "_")
            Dateieinfügen = Replace(Dateieinfügen, "?", "_")
            Dateieinfügen = Replace(Dateieinfügen, """", "_")
            Dateieinfügen = Replace(Dateieinfügen, ":", "_")
            Dateieinfügen = Replace(Dateieinfügen, "|", "_")
            Dateieinfügen = Replace(Dateieinfügen, "\", "_")
            Dateieinfügen = Replace(Dateieinfügen, "/", "_")
            Dateieinfügen = Replace(Dateieinfügen, "*", "_")
            If OhnePunkt = False Then
                Dateieinfügen = Replace(Dateieinfügen, ".", "_")
            End If
            Dateieinfügen = Replace(Dateieinfügen, ",", "_")
            Dateieinfügen = Replace(Dateieinfügen, ";", "_")
            Dateieinfügen = Replace(Dateieinfügen, " ", "_")
            Dateieinfügen = Replace(Dateieinfügen, "!", "_")
            Dateieinfügen = Replace(Dateieinfügen, "%", "_")
            Dateieinfügen = Replace(Dateieinfügen, "+", "_")
            Dateieinfügen = Replace(Dateieinfügen, "#", "_")
            Dateieinfügen = Replace(Dateieinfügen, "&", "_")
            Dateieinfügen = Replace(Dateieinfügen, "(", "_")
            Dateieinfügen = Replace(Dateieinfügen, ")", "_")
            Dateieinfügen = Replace(Dateieinfügen, "[", "_")
            Dateieinfügen = Replace(Dateieinfügen, "]", "_")
            Dateieinfügen = Replace(Dateieinfügen, "{", "_")
            Dateieinfügen = Replace(Dateieinfügen, "}", "_")
            Dateieinfügen = Replace(Dateieinfügen, "§", "_")
            Dateieinfügen = Replace(Dateieinfügen, "+", "_")
            ' The umlaut expansions produce only letters, so running them after the character
            ' replacements gives the same result as running them in any other order.
            Dateieinfügen = Replace(Dateieinfügen, "Ä", "Ae")
            Dateieinfügen = Replace(Dateieinfügen, "ä", "ae")
            Dateieinfügen = Replace(Dateieinfügen, "Ö", "Oe")
            Dateieinfügen = Replace(Dateieinfügen, "ö", "oe")
            Dateieinfügen = Replace(Dateieinfügen, "Ü", "Ue")
            Dateieinfügen = Replace(Dateieinfügen, "ü", "ue")
            Dateieinfügen = Replace(Dateieinfügen, "ß", "ss")
        Else
            Dateieinfügen = ""
        End If
        DateiNameVonBez = Dateieinfügen
	End Function
	
	
	Private Sub txtPasswort1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPasswort1.KeyPress
		Dim KeyCode As Short = Asc(eventArgs.KeyChar)
		
		' The seven codes are the characters the message names: umlauts and ß. Setting KeyChar to
		' Chr(0) and Handled = True drops the keystroke, so the character never reaches the text
		' box.
		If KeyCode = 228 Or KeyCode = 196 Or KeyCode = 246 Or KeyCode = 214 Or KeyCode = 252 Or KeyCode = 220 Or KeyCode = 223 Then
			MsgBox("Das Passwort darf keine Umlaute und kein 'ß' enthanlten.")
			KeyCode = 0
		End If
		eventArgs.KeyChar = Chr(KeyCode)
		If KeyCode = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub txtPasswort2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPasswort2.KeyPress
		Dim KeyCode As Short = Asc(eventArgs.KeyChar)
		
		' Applies the same umlaut and ß filter as txtPasswort1, so the password and its repetition
		' accept the same characters.
		If KeyCode = 228 Or KeyCode = 196 Or KeyCode = 246 Or KeyCode = 214 Or KeyCode = 252 Or KeyCode = 220 Or KeyCode = 223 Then
			MsgBox("Das Passwort darf keine Umlaute und kein 'ß' enthanlten.")
			KeyCode = 0
		End If
		eventArgs.KeyChar = Chr(KeyCode)
		If KeyCode = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub txtemail_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		IstGeandert = True
	End Sub
	
	Private Sub txtloeschen_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtLoeschen.KeyPress
		Dim KeyCode As Short = Asc(eventArgs.KeyChar)
		' Only digits and backspace (Chr(8)) pass. For example, typing "a" gives InStr = 0, and
		' the key is dropped.
		If InStr("1234567890" & Chr(8), CStr(Chr(KeyCode))) = 0 Then KeyCode = 0
		eventArgs.KeyChar = Chr(KeyCode)
		If KeyCode = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub txtloeschen_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
		lbHilfe.Text = "Die Daten der Berichte werden nach einem bestimmten Zeitraum gelöscht. Geben Sie hier an, nach welcher Zeit die Berichte gelöscht werden sollen. Die Dokumente bleiben hiervon unberührt."
	End Sub
	
    Private Sub txtloeschen_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtLoeschen.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		' An empty field is filled with 36 instead of being rejected; the help text on this field
		' gives the unit as months.
		If txtLoeschen.Text = "" Then txtLoeschen.Text = CStr(36)
		' KeyPress blocks non-digit keys but not pasted text, so this check is the final guard.
		' Cancel keeps the focus in the field until the value is numeric.
		If Not IsNumeric(txtLoeschen.Text) Then
			Cancel = True
			MsgBox("In dem Feld 'Berichte löschen nach' dürfen nur Zahlen eingetragen werden.")
		End If
		eventArgs.Cancel = Cancel
    End Sub

    Private Sub txt_pass_repeat_neu_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyCode As Short = Asc(eventArgs.KeyChar)

        ' Applies the same umlaut and ß filter as the two password fields.
        If KeyCode = 228 Or KeyCode = 196 Or KeyCode = 246 Or KeyCode = 214 Or KeyCode = 252 Or KeyCode = 220 Or KeyCode = 223 Then
            MsgBox("Das Passwort darf keine Umlaute und kein 'ß' enthanlten.")
            KeyCode = 0
        End If
        eventArgs.KeyChar = Chr(KeyCode)
        If KeyCode = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' When istKeinAdmin is True, the company, login name and deletion period are editable with a
    ''' white background. When it is False, they are locked and shown in light yellow.
    ''' </summary>
    Private Sub administrotEinstellen(ByVal istKeinAdmin As Boolean)

        txtKunde.Enabled = istKeinAdmin
        txtAnmeldung.Enabled = istKeinAdmin
        txtLoeschen.Enabled = istKeinAdmin

        If istKeinAdmin Then
            txtKunde.BackColor = Color.White
            txtAnmeldung.BackColor = Color.White
            txtLoeschen.BackColor = Color.White
        Else
            txtKunde.BackColor = Color.LightYellow
            txtAnmeldung.BackColor = Color.LightYellow
            txtLoeschen.BackColor = Color.LightYellow
        End If

    End Sub

    Private Sub txtKunde_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtKunde.MouseMove
        lbHilfe.Text = "Der Name dient Ihrer Information und wird im linken Fenster alphabetisch dargestellt."
    End Sub

    Private Sub txtKunde_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKunde.TextChanged
        IstGeandert = True
        ' The title field mirrors the company name on every keystroke.
        Me.txtTitel.Text = txtKunde.Text
    End Sub


    Private Sub txtAnmeldung_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtAnmeldung.MouseMove
        lbHilfe.Text = "Vergeben Sie hier den Anmeldenamen für das Internet-Tool."
    End Sub

    Private Sub txtAnmeldung_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnmeldung.TextChanged
        IstGeandert = True

        ' Entering the login name "administrator" locks the company, login and deletion fields at
        ' once. Any other text unlocks them.
        If txtAnmeldung.Text = "administrator" Then
            administrotEinstellen(False)
        Else
            administrotEinstellen(True)
        End If

    End Sub

    Private Sub txteMail_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        IstGeandert = True
    End Sub

    Private Sub txtLoeschen_MouseMove1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtLoeschen.MouseMove
        lbHilfe.Text = "Geben Sie in Monaten an, wielange die Dateien im Internet aufbewahrt werden sollen."
    End Sub

    Private Sub txtLoeschen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoeschen.TextChanged
        IstGeandert = True

    End Sub

    Private Sub txtPasswort1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPasswort1.MouseMove
        lbHilfe.Text = "Vergeben Sie hier das Passwort für das Internet-Tool."
    End Sub
    
	Private Sub txtPasswort1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPasswort1.TextChanged
        ' Any change to either password field marks a password change, which the selection handler
        ' offers to save through PasswortSpeichern.
        PasswortGeaendert = True
    End Sub

    Private Sub txtPasswort2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPasswort2.TextChanged
        PasswortGeaendert = True
    End Sub
	Private Sub txtAnmeldung_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAnmeldung.Validating
        Dim sName As String

        sName = ""
        ' An empty login name is not checked here; Check_Formular_Userregistrierung rejects it
        ' when a new user is registered.
        If txtAnmeldung.Text <> "" Then
            sName = txtAnmeldung.Text

            ' The name is sanitized with the dot kept and then lowercased with VB6.Format "<". For
            ' example, "Max Müller" becomes "Max_Mueller" and then "max_mueller". Because this
            ' differs from the input, the field is overwritten and the user is told. The overwrite
            ' also triggers TextChanged, which raises IstGeandert and repeats the administrator
            ' check.
            sName = DateiNameVonBez(sName, True)
            sName = VB6.Format(sName, "<")
            If sName <> txtAnmeldung.Text Then
                txtAnmeldung.Text = sName
                MsgBox("Achtung! Der Anmeldename wurde angepasst.")
            End If

            ' With a selected user, that user's ID is passed to DoppelteAnmeldenamen; without one,
            ' 0 is passed, as for a new entry. On a duplicate, the name saved in
            ' sAnmeldenameMerken is restored and the field gets the focus again, but the
            ' Validating event itself is not cancelled.
            If txtUserID.Text <> "" Then
                If cAusfuehren.DoppelteAnmeldenamen(CLng(txtUserID.Text), txtAnmeldung.Text) Then
                    MessageBox.Show("Der Anmeldename wird bereits verwendet")
                    Me.txtAnmeldung.Text = sAnmeldenameMerken
                    txtAnmeldung.Focus()
                End If
            Else
                If cAusfuehren.DoppelteAnmeldenamen(0, txtAnmeldung.Text) Then
                    MessageBox.Show("Der Anmeldename wird bereits verwendet")
                    txtAnmeldung.Text = sAnmeldenameMerken
                    txtAnmeldung.Focus()
                End If
            End If
        End If
    End Sub
    Private Sub _SSTab_data_TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _SSTab_data_TabPage1.Click

    End Sub

    Private Sub lbHilfe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub treeDaten_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeDaten.AfterSelect
        txtindex.Text = CType(treeDaten.SelectedNode.Tag, String)
    End Sub
    Private Sub cmdAdmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdmin.Click
		
		' PasswoerteAbgleichen runs first so that user.pass already holds the Ist_Master passwords
		' before the administrator registration, the admin password save and
		' UserZuUserZuordnungaktualisieren(0) run.
		PasswoerteAbgleichen()
		AdminRegistrieren()
        SpeichernAdminPasswort()
		UserZuUserZuordnungaktualisieren(0)
    End Sub
	Private Sub txtPasswort1_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtPasswort1.Validating
        ' Cancelling keeps the focus in the field until a password other than these two literals
        ' is entered.
        If txtPasswort1.Text = "admin" Or txtPasswort1.Text = "administrator" Then
            MessageBox.Show("Das Passwort admin oder administrator ist aus Sicherheitsgründen nicht erlaubt.")
            eventArgs.Cancel = True
        End If
		
	End Sub
	Private Sub cmdExpand_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExpand.Click
		treeDaten.ExpandAll()
	End Sub
	Private Sub cmdKnotenSchliessen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKnotenSchliessen.Click
		treeDaten.CollapseAll()
    End Sub

    Private Sub DateienOhneDatenbankeintragLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateienOhneDatenbankeintragLöschenToolStripMenuItem.Click
        ' Each menu item passes a different set of four flags to InternetAufraeumen. The cursor is
        ' set back to the default afterward, whatever cursor the cleanup left behind.
        InternetAufraeumen(False, True, False, False)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub AlteDatenLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlteDatenLöschenToolStripMenuItem.Click
        InternetAufraeumen(True, False, False, False)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' True when the password and its repetition agree; the callers show their own message otherwise.
    ''' </summary>
    Private Function Check_Password(ByVal sPasswort1 As String, ByVal sPasswort2 As String) As Boolean
        Check_Password = (sPasswort1 = sPasswort2)
    End Function

    ''' <summary>
    ''' Checks the registration entries before the INSERT into user: company and login name filled,
    ''' both passwords filled and equal.
    ''' </summary>
    Private Function Check_Formular_Userregistrierung() As Boolean
        ' The checks run in order and stop at the first failure, so only one message appears. The
        ' result stays False unless every check passes.
        Check_Formular_Userregistrierung = False
        If Trim(txtKunde.Text) = "" Then
            MessageBox.Show("Bitte füllen Sie das Feld Unternehmen", "Hinweis - Benutzerregistrierung")
        ElseIf Trim(txtAnmeldung.Text) = "" Then
            MessageBox.Show("Bitte füllen Sie das Feld Anmeldename", "Hinweis - Benutzerregistrierung")
        ElseIf txtPasswort1.Text = "" Or txtPasswort2.Text = "" Then
            MessageBox.Show("Das Feld für die Passworteingabe als auch der Passwortwiederholung muss ausgefüllt sein", "Hinweis - Benutzerregistrierung")
        ElseIf Check_Password(txtPasswort1.Text, txtPasswort2.Text) = False Then
            MessageBox.Show("Die Passworteingaben stimmen nicht überein", "Hinweis - Benutzerregistrierung")
        Else
            Check_Formular_Userregistrierung = True
        End If
    End Function
End Class
