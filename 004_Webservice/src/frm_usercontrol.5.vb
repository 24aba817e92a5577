' Handles the menu, hover-help and user-assignment events of the user-management form, and keeps
' the MySQL tables user, user_zuordnung and upload_file in line with each other and with an Access
' address table. The database routines open the shared connection through cMYSqlVerb, then either
' work on cMYSqlVerb.cmysqlConn directly or pass SQL text to cAusfuehren.SQlExecuteAusfuehren, and
' close the connection afterwards. Assignment editing uses the back colour of txtAnm_Zuordnung as
' its mode: LightYellow means an existing entry picked from lstZuordnung, any other colour means a
' new entry. MitZuordnung, set from TabZuordnungVorhanden, decides whether the user-to-assignment
' sync runs at all.
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Partial Class frm_usercontrol
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the clean-up with only the third of its four switches on; the cursor is reset
    ''' afterwards so a wait cursor set during the clean-up does not stay.
    ''' </summary>
    Private Sub DatenbankeinträgeOhneDateienLöschenToolStripMenuItem_Click(ByVal sender As [Object], ByVal e As EventArgs) Handles DatenbankeinträgeOhneDateienLöschenToolStripMenuItem.Click
        InternetAufraeumen(False, False, True, False)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub DatenImINternetÜberprüfenToolStripMenuItem_Click(ByVal sender As [Object], ByVal e As EventArgs) Handles DatenImINternetÜberprüfenToolStripMenuItem.Click
        ' Same clean-up as the handler above but with all four switches on.
        InternetAufraeumen(True, True, True, True)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub DatenbankUpdateToolStripMenuItem_Click(ByVal sender As [Object], ByVal e As EventArgs) Handles DatenbankUpdateToolStripMenuItem.Click
        frmUpdate.ShowDialog()
    End Sub

    ''' <summary>
    ''' After the credentials dialog closes, the table probe is repeated so MitZuordnung matches the
    ''' connection that is now configured.
    ''' </summary>
    Private Sub VerbindungZurDatenbankToolStripMenuItem_Click(ByVal sender As [Object], ByVal e As EventArgs)
        frmZugangsdaten.ShowDialog()
        MitZuordnung = TabZuordnungVorhanden()
    End Sub

    Private Sub DRAVATROInternetVerwaltungToolStripMenuItem_Click(ByVal sender As [Object], ByVal e As EventArgs) Handles DRAVATROInternetVerwaltungToolStripMenuItem.Click
        frmAdresse.ShowDialog()
    End Sub


    ''' <summary>
    ''' The MouseMove handlers below put a context help text into lbHilfe for the control under the
    ''' pointer.
    ''' </summary>
    Private Sub txtTitel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTitel.MouseMove
        lbHilfe.Text = "Zeigt den aktuell gewählten Benutzer an"
    End Sub

    Private Sub cmdAdmin_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdAdmin.MouseMove
        lbHilfe.Text = "Mit Hilfe des Administratorpasswortes können Sie sich mit dem jeweiligen Anmeldenamen des Kunden und mit dem Adminstratorpasswort anmelden."
    End Sub

    Private Sub cmd_edit_email_MouseMove1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmd_edit_email.MouseMove
        lbHilfe.Text = "Speichert die Daten aus dem oberen Bereich"
    End Sub

    ''' <summary>
    ''' Moving over the empty tab page area clears the help text again.
    ''' </summary>
    Private Sub _SSTab_data_TabPage1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _SSTab_data_TabPage1.MouseMove
        lbHilfe.Text = ""
    End Sub

    Private Sub cmdExpand_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdExpand.MouseMove
        lbHilfe.Text = "Erweitert alle Knoten in der Übersicht"
    End Sub

    Private Sub cmdKnotenSchliessen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdKnotenSchliessen.MouseMove
        lbHilfe.Text = "Schließt alle Knoten in der Übersicht"
    End Sub

    ''' <summary>
    ''' Unlike VerbindungZurDatenbankToolStripMenuItem_Click, this handler does not refresh
    ''' MitZuordnung after the dialog.
    ''' </summary>
    Private Sub VerbindungZurDatenbankToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VerbindungZurDatenbankToolStripMenuItem1.Click
        frmZugangsdaten.ShowDialog()
    End Sub

    ''' <summary>
    ''' The wait cursor stays visible for the whole of LoeschenAlleDoks and is reset when it
    ''' returns.
    ''' </summary>
    Private Sub alleDoksLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlleDoksLoeschen.Click
        Cursor.Current = Cursors.WaitCursor
        LoeschenAlleDoks()
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Saves only when a login is entered, both password boxes are filled, Check_Password accepts
    ''' the pair and the connection opens; with an empty login nothing happens, and a False from
    ''' Check_Password ends the handler without a message.
    ''' </summary>
    Private Sub cmdZuordnung_Speichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZuordnung_Speichern.Click


        If txtAnm_Zuordnung.Text <> "" Then
            If txtPassw_Zuordnung1.Text <> "" And txtPassw_Zuordnung2.Text <> "" Then
                If Check_Password(txtPassw_Zuordnung1.Text, txtPassw_Zuordnung2.Text) Then
                    If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then

                        ' LightYellow marks an entry selected from the list, so the branch changes
                        ' its password; any other colour adds a new assignment for the user in
                        ' txtUserID.
                        If txtAnm_Zuordnung.BackColor <> Color.LightYellow Then
                            'NEU HINZUFFÜGEN ZUORDNUNG

                            If NeuenBenutzerZuordnung(txtAnm_Zuordnung.Text, txtPassw_Zuordnung1.Text, txtUserID.Text) Then
                                ' Only a new entry changes the list contents, so the list is
                                ' reloaded here and not after a password change.
                                fill_ZuordnungListe(txtUserID.Text)
                                MsgBox("Der neue Benutzer wurde gespeichert.", MsgBoxStyle.Information)
                            Else
                                MsgBox("Der neue Benutzer konnte nicht gespeichert werden.", MsgBoxStyle.Critical)
                            End If
                        Else
                            'ÄNDERN IN DER LISTBOX
                            If AendernBenutzerZuordnung(txtAnm_Zuordnung.Text, txtPassw_Zuordnung1.Text, txtUserID.Text) Then
                                MsgBox("Das Passwort wurde geändert.", MsgBoxStyle.Information)
                            Else
                                MsgBox("Das Passwort konnte nicht geändert werden.", MsgBoxStyle.Critical)
                            End If
                        End If

                        ' Closing sits inside the open check, so it only runs on the path where
                        ' the connection was opened.
                        cMYSqlVerb.MySQLDBSchliessen()
                    End If

                End If
            Else
                ' Reached when either password box is empty.
                MsgBox("Die Passwörter sind nicht gleich.")
            End If
        End If

    End Sub


    Private Sub txtAnm_Zuordnung_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAnm_Zuordnung.KeyPress
        ' While an existing entry is selected, typed characters are swallowed so its login name
        ' cannot be edited; the password boxes stay editable.
        If txtAnm_Zuordnung.BackColor = Color.LightYellow Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtAnm_Zuordnung_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnm_Zuordnung.TextChanged
        ' Any edit in the three assignment boxes marks the assignment as changed; programmatic
        ' Text assignments, such as those on list selection, set the flag as well.
        IstGeandertZuordnung = True
    End Sub

    Private Sub txtPassw_Zuordnung1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassw_Zuordnung1.TextChanged
        IstGeandertZuordnung = True
    End Sub

    Private Sub txtPassw_Zuordnung2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassw_Zuordnung2.TextChanged
        IstGeandertZuordnung = True
    End Sub


    Private Sub cmdZuordnung_Neu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZuordnung_Neu.Click
        ' Switches to new-entry mode: the fields are cleared and the login box takes the password
        ' box colour, so it no longer counts as LightYellow in the save and delete handlers.
        bNeuZuordnung = True
        FelderLEerenZuordnung()
        txtAnm_Zuordnung.BackColor = txtPassw_Zuordnung1.BackColor
    End Sub

    Private Sub lstZuordnung_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstZuordnung.SelectedIndexChanged
        ' A selection loads the login in edit mode and empties both password boxes, so a changed
        ' password must be typed twice; with no selection (-1) the form returns to new-entry mode.
        If lstZuordnung.SelectedIndex <> -1 Then
            txtAnm_Zuordnung.Text = lstZuordnung.SelectedItem
            txtAnm_Zuordnung.BackColor = Color.LightYellow
            txtPassw_Zuordnung1.Text = ""
            txtPassw_Zuordnung2.Text = ""

        Else
            FelderLEerenZuordnung()
            txtAnm_Zuordnung.BackColor = txtPassw_Zuordnung1.BackColor
        End If
    End Sub


    ''' <summary>
    ''' Deletes one assignment only in edit mode, after OK is confirmed and when txtUserID holds a
    ''' number.
    ''' </summary>
    Private Sub cmdBenutzerZuordnungLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBenutzerZuordnungLoeschen.Click
        Dim iLoeschen As Integer
        Dim cmd As MySql.Data.MySqlClient.MySqlCommand
        Dim sSQl As String

        Try
            If txtUserID.Text <> "" Then
                If IsNumeric(txtUserID.Text) Then

                    If txtAnm_Zuordnung.BackColor = Color.LightYellow Then
                        If MsgBox("Möchten Sie den gewählten Benutzer löschen?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

                            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
                                cmd = cMYSqlVerb.cmysqlConn.CreateCommand
                                ' The row is matched on both the user ID and the selected login,
                                ' so only that single assignment of this user is removed.
                                sSQl = "Delete from user_zuordnung where U_ID_zuordnung = " & CLng(txtUserID.Text) & " and anm_zuordnung = @anm_zuordnung"
                                cmd.CommandText = sSQl
                                cmd.Parameters.AddWithValue("@anm_zuordnung", txtAnm_Zuordnung.Text)

                                iLoeschen = cmd.ExecuteNonQuery

                                ' Exactly one affected row counts as success, and only then is the
                                ' list reloaded; any other count shows the failure text.
                                If iLoeschen = 1 Then
                                    MsgBox("Der Benutzer wurde gelöscht.", MsgBoxStyle.Information)
                                    fill_ZuordnungListe(txtUserID.Text)
                                Else
                                    MsgBox("Der Benutzer konnte nicht gelöscht werden.", MsgBoxStyle.Information)
                                End If

                                cMYSqlVerb.MySQLDBSchliessen()
                            End If
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            ' Any exception here, from the numeric conversion or the database call, ends in a
            ' message box.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Works in two passes: first every user row is read into three parallel arrays (login, U_ID,
    ''' address ID looked up in Access), then the reader is closed and one update pair runs per user
    ''' with a non-zero address ID.
    ''' </summary>
    Private Function ID_AdresseErgaenzen() As Boolean
        Dim k As Integer
        Dim uID() As String
        Dim lANeu() As Integer
        Dim alID() As Integer

        ' Each array starts with one slot and grows by one per row after the first; with no rows
        ' the single slot keeps 0, so the update loop still runs once for k = 0 but skips it.
        ReDim uID(0)
        ReDim lANeu(0)
        ReDim alID(0)
        k = 0

        Dim sSQl As String
        Dim sfehlerString As String
        Dim isuccess As Integer
        Dim ianzahl As Integer
        Dim cmd As MySql.Data.MySqlClient.MySqlCommand
        Dim rd As MySql.Data.MySqlClient.MySqlDataReader
        Try

            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then

                sSQl = " Select ID_Adresse, U_ID , user from user "
                cmd = cMYSqlVerb.cmysqlConn.CreateCommand
                cmd.CommandText = sSQl
                rd = cmd.ExecuteReader

                If rd.HasRows Then
                    'Lesen der Access Adresse zu jedem Benutzer
                    While rd.Read
                        If k <> 0 Then
                            ReDim Preserve uID(0 To k)
                            ReDim Preserve alID(0 To k)
                            ReDim Preserve lANeu(0 To k)
                        End If
                        ' Columns are read by position: 2 is user and 1 is U_ID; column 0
                        ' (ID_Adresse) is not used.
                        uID(k) = rd.Item(2)
                        alID(k) = CInt(rd(1))
                        ' The Access lookup returns 0 when no matching address exists, which makes
                        ' the update loop skip that user.
                        lANeu(k) = idADresseAusAccess(uID(k))
                        k = k + 1
                    End While
                End If
                rd.Close()

                k = 0
                ' Runs k from 0 through the last index; with three users UBound is 2, so k takes
                ' 0, 1 and 2.
                While k <> UBound(uID) + 1

                    If lANeu(k) <> 0 Then
                        'Zuordnen der Adresse zu dem Benutzer

                        sSQl = "Update user set ID_Adresse = " & lANeu(k) & " where U_ID = " & alID(k) & ";"
                        sfehlerString = ""


                        ianzahl = 0
                        isuccess = 0
                        ' The user row gets the Access address ID first; upload_file is updated
                        ' only if that statement left no error text.
                        cAusfuehren.SQlExecuteAusfuehren(sSQl, sfehlerString, ianzahl, isuccess, False)
                        If sfehlerString <> "" Then
                            MsgBox(sfehlerString)
                        Else
                            sfehlerString = ""
                            ' Upload rows whose IDStandort equals the Access address ID are linked
                            ' to the MySQL U_ID of the same user.
                            sSQl = "UPDATE upload_file SET upload_file.U_ID_Standort = " & alID(k) & " WHERE (((upload_file.IDStandort)= " & lANeu(k) & "));"
                            cAusfuehren.SQlExecuteAusfuehren(sSQl, sfehlerString, ianzahl, isuccess, False)

                            If sfehlerString <> "" Then
                                MsgBox(sfehlerString)
                            End If
                        End If
                    End If
                    k = k + 1
                End While

                cMYSqlVerb.MySQLDBSchliessen()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            ' The connection is also closed on the error path so the next routine can open it
            ' again.
            cMYSqlVerb.MySQLDBSchliessen()
        End Try
    End Function

    ''' <summary>
    ''' Opens the Access database, looks up the address with this login whose IdAdresse_Mutter is
    ''' set, and returns the IDAdresse of the first such row; it returns 0 when Access cannot be
    ''' opened, no row matches or the query throws.
    ''' </summary>
    Private Function idADresseAusAccess(ByVal sAnmeldename As String) As Long
        Dim sSQl As String

        If AccessOeffnen(psAccessPfad) Then
            Dim objCMD As System.Data.OleDb.OleDbCommand = cMYSqlVerb.SQLDatenConn.CreateCommand()
            sSQl = "SELECT tbAdresse.IDAdresse, tbAdresse.Anmeldename FROM (tbAdresse) WHERE (((tbAdresse.Anmeldename)= ? and IdAdresse_Mutter is not null));"

            objCMD.CommandText = sSQl
            ' OleDb binds parameters by position, so the single "?" in the SQL receives the login.
            objCMD.Parameters.AddWithValue("?", sAnmeldename)

            Try
                Dim rd As System.Data.OleDb.OleDbDataReader
                rd = objCMD.ExecuteReader
                If rd.HasRows Then
                    rd.Read()
                    idADresseAusAccess = rd.Item(0)
                End If
                rd.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' Access is closed after the Try block, so it is closed whether the query succeeded or
            ' failed.
            cMYSqlVerb.AccessSchliessen()
        End If

    End Function

    ''' <summary>
    ''' With 0, every user is synced into a master row of user_zuordnung; any other value is a U_ID
    ''' whose master row is created only if it is missing. Nothing happens when MitZuordnung is
    ''' False.
    ''' </summary>
    Private Sub UserZuUserZuordnungaktualisieren(ByVal IergHinzu As Integer)
        Dim rd As MySqlDataReader
        Dim cmd As MySqlCommand
        Dim sSQl As String
        Dim i As Integer
        Dim sfehlerString As String
        Dim isuccess As Integer
        Dim ianzahl As Integer

        sSQl = ""
        sfehlerString = ""

        If MitZuordnung Then

            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then


                If IergHinzu = 0 Then
                    cmd = cMYSqlVerb.cmysqlConn.CreateCommand
                    cmd.CommandText = "Select U_ID, pass_admin, user, pass from user;"
                    rd = cmd.ExecuteReader


                    If rd.HasRows Then


                        ' i is 0 here, so each array starts with one element and grows by one per
                        ' further row.
                        Dim iQuell(i) As Object
                        Dim sQuellPass(i) As String
                        Dim sQuellAdmin(i) As Object
                        Dim sAnmeldenName(i) As String
                        While rd.Read()

                            If i <> 0 Then
                                ReDim Preserve iQuell(0 To i)
                                ReDim Preserve sQuellPass(0 To i)
                                ReDim Preserve sQuellAdmin(0 To i)
                                ReDim Preserve sAnmeldenName(0 To i)

                            End If

                            iQuell(i) = rd.Item("U_ID")
                            ' Values are escaped because they are placed into SQL text below;
                            ' pass_admin becomes either the literal NULL or a quoted string so it
                            ' can be inserted as it stands.
                            sQuellPass(i) = MySqlHelper.EscapeString(rd.Item("pass"))
                            sQuellAdmin(i) = rd.Item("pass_admin")

                            If IsDBNull(sQuellAdmin(i)) Then
                                sQuellAdmin(i) = " NULL "
                            Else
                                sQuellAdmin(i) = "'" & MySqlHelper.EscapeString(sQuellAdmin(i)) & "'"

                            End If
                            sAnmeldenName(i) = MySqlHelper.EscapeString(rd.Item("user"))
                            i = i + 1

                        End While
                        rd.Close()
                        i = 0
                        ' For each user the master row is updated first; when ianzahl comes back
                        ' 0, a master row is inserted instead, e.g. a user with no assignment row
                        ' yet gets one with Ist_Master true.
                        While i <> UBound(iQuell) + 1

                            'Update für den Admin

                            sSQl = (" update user_zuordnung set passwort_zuordnung = '" & sQuellPass(i) & "'," & _
                                        "pass_admin = " & sQuellAdmin(i) & ", anm_zuordnung = '" & sAnmeldenName(i) & "'  where " & _
                                        "U_ID_zuordnung = " & iQuell(i) & " and ISt_Master = true;")
                            sfehlerString = ""

                            ' The counters are reset so the count checked below belongs to this
                            ' update only.
                            ianzahl = 0
                            isuccess = 0
                            cAusfuehren.SQlExecuteAusfuehren(sSQl, sfehlerString, ianzahl, isuccess, True)
                            If sfehlerString <> "" Then
                                MsgBox(sfehlerString)
                            End If

                            If ianzahl = 0 Then
                                sSQl = "INSERT INTO user_zuordnung ( U_ID_zuordnung, anm_zuordnung, passwort_zuordnung, pass_admin, Ist_Master )" & _
                                        " values (" & iQuell(i) & ", '" & sAnmeldenName(i) & "','" & sQuellPass(i) & "', " & sQuellAdmin(i) & ",true)"
                                cAusfuehren.SQlExecuteAusfuehren(sSQl, sfehlerString, ianzahl, isuccess, True)
                                If sfehlerString <> "" Then
                                    MsgBox(sfehlerString)
                                End If
                            End If
                            i = i + 1
                        End While
                    End If

                Else
                    'Liest eins aus
                    If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
                        ' The join checks for an existing master row of this user; if none exists,
                        ' INSERT ... SELECT copies login and both passwords from the user row,
                        ' which inserts nothing when that user row is missing.
                        cmd = cMYSqlVerb.cmysqlConn.CreateCommand
                        sSQl = "SELECT user_zuordnung.U_ID_zuordnung FROM user INNER JOIN user_zuordnung ON user.U_ID = user_zuordnung.U_ID_zuordnung " & _
                                " WHERE (((user_zuordnung.U_ID_zuordnung)=" & CInt(IergHinzu) & ") AND ((user_zuordnung.Ist_Master)=True));"
                        cmd.CommandText = sSQl
                        rd = cmd.ExecuteReader
                        rd.Read()
                        If Not rd.HasRows Then
                            rd.Close()
                            ianzahl = 0
                            sfehlerString = ""
                            i = 0
                            sSQl = "INSERT INTO user_zuordnung (U_ID_zuordnung, anm_zuordnung, passwort_zuordnung, pass_admin, Ist_Master )" & _
                                " SELECT user.U_ID, user.user, user.pass, user.pass_admin, 1   "

                            sSQl = sSQl & "FROM( user ) WHERE (((user.U_ID)=" & CInt(IergHinzu) & "));"

                            ' i is reused as the success output; DoEvents around the message lets
                            ' the form repaint.
                            If Not cAusfuehren.SQlExecuteAusfuehren(sSQl, sfehlerString, ianzahl, i, False) Then
                                Application.DoEvents()

                                MessageBox.Show(sfehlerString)
                                Application.DoEvents()
                            End If
                        Else
                            rd.Close()

                        End If
                    End If

                End If
            End If

            ' The close runs after either branch as long as MitZuordnung is True.
            cMYSqlVerb.MySQLDBSchliessen()
        End If
    End Sub

    ''' <summary>
    ''' Each validation of the form runs the full sync; e.Cancel is never set, so validation is
    ''' never blocked.
    ''' </summary>
    Private Sub frm_usercontrol_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        UserZuUserZuordnungaktualisieren(0)
    End Sub

    ''' <summary>
    ''' Probes user_zuordnung with a SELECT; any exception, such as a missing table, gives False,
    ''' and the default False is also returned when the connection does not open.
    ''' </summary>
    Private Function TabZuordnungVorhanden() As Boolean
        Dim cmd As MySqlCommand
        Dim rd As MySqlDataReader
        Dim sAbfrage As String

        If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
            Try
                cmd = cMYSqlVerb.cmysqlConn.CreateCommand

                sAbfrage = "SELECT * from user_zuordnung;"
                cmd.CommandText = sAbfrage
                rd = cmd.ExecuteReader
                rd.Read()
                rd.Close()
                TabZuordnungVorhanden = True
            Catch Ex As Exception
                TabZuordnungVorhanden = False
            End Try
            cMYSqlVerb.MySQLDBSchliessen()
        End If
    End Function

    Private Sub frm_regkd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles frm_regkd.Enter

    End Sub

    ''' <summary>
    ''' Runs the address completion; its Boolean result is not checked.
    ''' </summary>
    Private Sub FehlendeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FehlendeToolStripMenuItem.Click
        ID_AdresseErgaenzen()
    End Sub
End Class
