Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Class frm_usercontrol
    Inherits System.Windows.Forms.Form

    Private Sub cmd_set_pass_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        ' Integer division maps the MouseButtons flags to small codes: Left (&H100000) gives 1 and
        ' Right (&H200000) gives 2. The Shift line works the same way on Keys, so Shift (&H10000)
        ' gives 1, Control 2 and Alt 4.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        ' PixelsToTwipsX/Y turn the pixel position into twips, so at 96 DPI a point at X = 10
        ' pixels becomes 150 twips.
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

        ' The only visible effect is the help text in lbHilfe, which describes clearing both
        ' password fields.
        lbHilfe.Text = "Die Felder Passowrt und Passwortwiederholung werden geleert."
    End Sub
    ''' <summary>
    ''' Resets the form for a new entry first, then calls UserZuUserZuordnungaktualisieren with 0,
    ''' so it runs against the already-cleared form and empty txtUserID.
    ''' </summary>
    Private Sub cmd_user_neu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_user_neu.Click

        NeuerBenutzer()
        UserZuUserZuordnungaktualisieren(0)

    End Sub
    ''' <summary>
    ''' Puts the form into new-user mode. It shows the first tab, empties the fields and the user
    ''' id, hides email editing and relabels the save button. Blaufaerben(0, True) is called and the
    ''' header text is replaced.
    ''' </summary>
    Private Sub NeuerBenutzer()

        SSTab_data.SelectedIndex = 0
        ' FelderLEeren is followed by an explicit clear of txtUserID, so no previously selected
        ' user id survives into the new record.
        FelderLEeren()
        txtUserID.Text = ""

        cmd_edit_email.Visible = False

        cmdPWSpeichern.Text = "Speichern"

        Blaufaerben(0, True)

        _lbl_header_data_1.Text = "Neuer Benutzer"

        ' IstGeandert is reset after the blanking, so clearing the fields is not itself counted as
        ' an edit.
        IstGeandert = False

        txtKunde.Focus()

        ' The assignment panel is hidden on every call and is set up again only when MitZuordnung
        ' is True, which Load fills from TabZuordnungVorhanden.
        panZuordnung.Visible = False

        If MitZuordnung = True Then
            ZuordnungEinstellen()
        End If
    End Sub
    Private Sub cmd_user_neu_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmd_user_neu.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        lbHilfe.Text = "Öffnet die Eingabemöglichkeit, um einen neuen Benutzer anzulegen."
    End Sub
    ''' <summary>
    ''' Validates the form and rejects a taken login name. Otherwise it inserts one user row with
    ''' the password hashed by MySQL's MD5(). On success it clears the form, reloads the list and
    ''' selects the new user by name.
    ''' </summary>
    Private Sub NeuenBenutzerRegistrieren()
        Dim sSQL As String
        Dim iNewUSerVorhandene_ID As Integer
        Dim sMeldung As String
        Dim sAnmeldename As String

        sSQL = ""
        sAnmeldename = ""
        sMeldung = ""
        iNewUSerVorhandene_ID = 0
        If Check_Formular_Userregistrierung() = True Then
            ' The name is trimmed and lowercased both for this lookup and in the INSERT. So "
            ' Meier" and "meier" count as the same login, and the stored value is always
            ' lowercase.
            If cAusfuehren.IDUser_von_Username(LCase(Trim(txtAnmeldung.Text)), MitZuordnung, 0) <> 0 Then
                MessageBox.Show("Der Benutzername " & txtAnmeldung.Text & " existiert bereits", "Hinweis")
            Else
                ' The login is copied before FelderLEeren empties txtAnmeldung, because
                ' BenutzerWaehlen needs it afterwards to select the new row.
                sAnmeldename = txtAnmeldung.Text

                ' Text values pass through SqlText so quotes cannot end the literal. The password
                ' is not trimmed, while the name is. txtLoeschen.Text goes into del_month without
                ' quotes, so it must hold a number for the statement to be valid.
                sSQL = "INSERT INTO user(unternehmen,user,pass, del_month)  VALUES('" & SqlText(Trim(txtKunde.Text)) & "','" & SqlText(LCase(Trim(txtAnmeldung.Text))) & "',MD5('" & SqlText(txtPasswort1.Text) & "')," & txtLoeschen.Text & ")"

                ' On failure the helper's message arrives in sMeldung and is shown, and the form
                ' keeps its input so the user can retry.
                If cAusfuehren.SQlExecuteAusfuehren(sSQL, sMeldung, 0, iNewUSerVorhandene_ID, False) = True Then

                    FelderLEeren()
                    IstGeandert = False
                    PasswortGeaendert = False

                    fill_ListView()

                    BenutzerWaehlen(sAnmeldename)

                Else
                    MessageBox.Show(sMeldung)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Inserts a row into user_zuordnung for parent user U_ID with an MD5 password. It returns True
    ''' only when MitZuordnung is True and the insert succeeds. A duplicate name, a disabled
    ''' assignment table or an exception all return False.
    ''' </summary>
    Private Function NeuenBenutzerZuordnung(ByVal sAnmeldename As String, ByVal sPasswort As String, ByVal U_ID As Long) As Boolean
        Dim sSQL As String
        Dim iNewUSerVorhandene_ID As Integer
        Dim sMeldung As String
        Dim vorhanden As Boolean
        Dim sAdmin As String
        Dim IDAdmin As Integer

        sSQL = ""
        sMeldung = ""
        iNewUSerVorhandene_ID = 0
        IDAdmin = 0
        sAdmin = ""
        Try
            If cAusfuehren.IDUser_von_Username(LCase(Trim(sAnmeldename)), MitZuordnung, 0) <> 0 Then
                MessageBox.Show("Der Benutzername " & sAnmeldename & " existiert bereits", "Hinweis")
                ' Exit Try jumps straight to the Return, where vorhanden still holds its default
                ' False.
                Exit Try
            End If

            If MitZuordnung = True Then
                IDAdmin = cAusfuehren.IDUser_Admin(sAdmin)

                ' An empty admin name becomes an unquoted NULL so pass_admin receives SQL NULL.
                ' Any other name is escaped and quoted as a string literal.
                If sAdmin = "" Then
                    sAdmin = " NULL "
                Else
                    sAdmin = "'" & SqlText(sAdmin) & "'"
                End If

                ' U_ID is a Long and is concatenated as a bare number. The login is trimmed and
                ' lowercased the same way as in the user table.
                sSQL = "INSERT INTO user_zuordnung(U_ID_zuordnung,anm_zuordnung,passwort_zuordnung,pass_admin )  VALUES(" & U_ID & ",'" & SqlText(LCase(Trim(sAnmeldename))) & "',MD5('" & SqlText(sPasswort) & "')," & sAdmin & ")"

                If cAusfuehren.SQlExecuteAusfuehren(sSQL, sMeldung, 0, iNewUSerVorhandene_ID, False) = True Then
                    FelderLEerenZuordnung()

                    IstGeandert = False
                    PasswortGeaendert = False
                    vorhanden = True

                Else
                    MessageBox.Show(sMeldung)
                    vorhanden = False
                End If
            End If
        Catch ex As Exception
            ' After an exception the message is shown and the function returns the current
            ' vorhanden, which is False unless the insert had already succeeded.
            MsgBox(ex.Message)
        End Try
        Return vorhanden
    End Function
    ''' <summary>
    ''' Finds the non-master assignment row for U_ID and the given name, then replaces its password
    ''' with the MD5 of sPasswort. It returns True and clears bNeuZuordnung and IstGeandertZuordnung
    ''' only when the UPDATE succeeds; an exception leaves the result False.
    ''' </summary>
    Private Function AendernBenutzerZuordnung(ByVal sAnmeldename As String, ByVal sPasswort As String, ByVal U_ID As Long) As Boolean
        Dim sSQL As String
        Dim mySQLcmd As MySql.Data.MySqlClient.MySqlCommand
        Dim myReader As MySql.Data.MySqlClient.MySqlDataReader
        Dim sMeldung As String
        Dim lID As Long

        Dim iNewUSerVorhandene_ID As Integer
        Dim Returnid As Integer

        sSQL = ""
        sMeldung = ""
        iNewUSerVorhandene_ID = 0
        Returnid = 0
        Try


            ' The command is built on cMYSqlVerb.cmysqlConn directly, so that connection must
            ' already be open when this runs.
            mySQLcmd = cMYSqlVerb.cmysqlConn.CreateCommand()

            ' U_ID is concatenated, while the name is passed as the @anm_zuordnung parameter, so
            ' its quotes need no escaping.
            sSQL = "Select id_userzuordnung from user_zuordnung where U_ID_zuordnung = " & U_ID & " and anm_zuordnung = @anm_zuordnung and IST_Master = 0"

            mySQLcmd.CommandText = sSQL
            mySQLcmd.Parameters.AddWithValue("@anm_zuordnung", sAnmeldename)

            myReader = mySQLcmd.ExecuteReader()

            If myReader.HasRows Then
                ' With several matching rows the loop keeps the id of the last one read. With
                ' none, lID stays 0 and the UPDATE targets id_userzuordnung = 0.
                While myReader.Read()
                    lID = myReader(0)
                End While
            End If
            ' The reader is closed before the UPDATE because MySQL Connector/NET allows only one
            ' open reader per connection.
            myReader.Close()

            sSQL = "Update user_zuordnung set passwort_zuordnung = MD5('" & SqlText(sPasswort) & "') where id_userzuordnung = " & lID & ";"

            If cAusfuehren.SQlExecuteAusfuehren(sSQL, sMeldung, iNewUSerVorhandene_ID, Returnid, False) = True Then

                bNeuZuordnung = False
                IstGeandertZuordnung = False
                AendernBenutzerZuordnung = True

            Else
                MessageBox.Show(sMeldung)
                AendernBenutzerZuordnung = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Creates or resets the administrator account. It forces company and login to "administrator"
    ''' with del_month 48, then inserts a new user row if IDUser_Admin finds no admin, or updates
    ''' that admin's password. After that it writes the admin name into pass_admin.
    ''' </summary>
    Private Sub AdminRegistrieren()
        Dim sSQL As String
        Dim iNewUSerVorhandene_ID As Integer
        Dim sMeldung As String
        Dim lIDAdmin As Long
        Dim sAnmeldename As String
        Dim iReturn As Integer
        sSQL = ""
        sMeldung = ""

        iNewUSerVorhandene_ID = 0
        lIDAdmin = 0
        sAnmeldename = ""

        iReturn = 0


        txtKunde.Text = "administrator"
        txtAnmeldung.Text = "administrator"
        ' With Option Strict Off the integer 48 is converted to the text "48", which later goes
        ' unquoted into the INSERT.
        txtLoeschen.Text = 48

        If Check_Formular_Userregistrierung() = True Then
            If cAusfuehren.IDUser_von_Username(LCase(Trim(txtAnmeldung.Text)), MitZuordnung, 0) <> 0 Then
                MessageBox.Show("Der Benutzername " & txtAnmeldung.Text & " existiert bereits", "Hinweis")
            Else
                ' A return of 0 means no admin row exists yet and chooses INSERT. Any other id
                ' chooses an UPDATE of just that row's pass.
                lIDAdmin = cAusfuehren.IDUser_Admin(sAnmeldename)
                If lIDAdmin = 0 Then

                    sSQL = "INSERT INTO user(unternehmen,user,pass, del_month)  VALUES('" & SqlText(Trim(txtKunde.Text)) & "','" & SqlText(LCase(Trim(txtAnmeldung.Text))) & "',MD5('" & SqlText(txtPasswort1.Text) & "')," & txtLoeschen.Text & ")"

                Else
                    sSQL = "UPDATE user SET pass = MD5('" & SqlText(txtPasswort1.Text) & "') " &
                            " WHERE U_ID = " & lIDAdmin
                End If


                If cAusfuehren.SQlExecuteAusfuehren(sSQL, sMeldung, iNewUSerVorhandene_ID, iReturn, False) = True Then
                    ' IDUser_Admin is queried again after the write, so sAnmeldename holds the
                    ' admin name of the row that now exists before it is written anywhere.
                    lIDAdmin = cAusfuehren.IDUser_Admin(sAnmeldename)
                    ' This UPDATE has no WHERE clause, so every row in user gets the same
                    ' pass_admin value.
                    sSQL = "UPDATE user SET pass_admin ='" & SqlText(sAnmeldename) & "';"
                    If cAusfuehren.SQlExecuteAusfuehren(sSQL, sMeldung, iNewUSerVorhandene_ID, iReturn, False) = True Then
                        FelderLEeren()
                        fill_ListView()
                    End If

                Else
                    MessageBox.Show(sMeldung)
                End If
            End If
        End If

    End Sub
    Private Sub cmd_user_uebernehmen_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        ' Sets only the help text shown for the save button.
        lbHilfe.Text = "Speichert die Daten des neuen Benutzers."
    End Sub
    ''' <summary>
    ''' Deletes the selected tree entry through Loeschen and then expands the tree again near the
    ''' old position. When at least one record was deleted, it moves one index back so a
    ''' neighbouring entry is opened.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim iresult As Integer
        Dim sIndex As String
        Dim iSTagHelp As Integer
        ' txtindex is read before Loeschen runs, so the index used below is the one that was
        ' selected when the button was clicked.
        sIndex = txtindex.Text
        iresult = 0

        iresult = Loeschen()

        If iresult > 0 Then
            If sIndex <> "" Then
                iSTagHelp = CInt(sIndex)

                ' Examples: "5" becomes "4". "1" would become 0, fails the > 0 test and stays "1".
                ' "0" is left unchanged.
                If iSTagHelp <> 0 Then
                    iSTagHelp = iSTagHelp - 1
                    If iSTagHelp > 0 Then
                        sIndex = CStr(iSTagHelp)
                    End If
                End If
            End If
        End If

        ' ExpandGefunden must be False before the search, because UnternodesFinden stops
        ' descending once it is True.
        ExpandGefunden = False
        ' Any error while expanding is swallowed, so a missing tag only leaves the tree collapsed.
        Try
            If sIndex <> "" Then
                ReadAllNodes(sIndex)
            End If
        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Walks the top-level nodes in order. A top-level match is expanded and ends the loop.
    ''' Otherwise the node's subtree is searched by UnternodesFinden. Tag is compared late-bound
    ''' under Option Strict Off, so a numeric tag matches its string form.
    ''' </summary>
    Private Sub ReadAllNodes(ByVal sTag As String)
        Dim node As TreeNode
        For Each node In treeDaten.Nodes
            If node.Tag = sTag Then
                node.Expand()
                Exit For
            Else
                UnternodesFinden(node, sTag)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Depth-first search below tn for a child whose Tag equals STag. On a match it returns True,
    ''' sets ExpandGefunden and expands tn and its ancestors so the match becomes visible; without a
    ''' match the result stays False.
    ''' </summary>
    Private Function UnternodesFinden(ByVal tn As TreeNode, ByVal STag As String) As Boolean
        Dim node As TreeNode

        For Each node In tn.Nodes
            If node.Tag = STag Then
                ' tn, its parent and its grandparent are expanded. Where an ancestor does not
                ' exist, Parent is Nothing, the NullReferenceException is caught and expansion
                ' stops at that level.
                Try
                    tn.Expand()
                    tn.Parent.Expand()

                    node = tn.Parent
                    node.Parent.Expand()
                    node = tn.Parent
                    node.Parent.Expand()
                    node = tn.Parent
                    node.Parent.Expand()

                    node = tn.Parent
                    node.Parent.Expand()


                Catch ex As Exception

                End Try

                UnternodesFinden = True
                ExpandGefunden = True
                Exit Function
            Else
                ' Recursion happens only while nothing has been found. A True from a child exits
                ' every level of the call chain at once.
                If ExpandGefunden = False Then
                    If UnternodesFinden(node, STag) = True Then
                        Exit Function
                    End If
                End If


            End If
        Next

    End Function
    ''' <summary>
    ''' Deletes the records under the node selected in txtindex after an OK/Cancel prompt whose text
    ''' depends on the node's Hierarchie level. Levels 1 to 3 delete every level-4 entry sharing the
    ''' selected node's location, then report/document, then file-type keys. Any other level deletes
    ''' that single entry. It returns the count deleted, 0 on cancel or error.
    ''' </summary>
    Private Function Loeschen() As Integer
        Dim sIndex As Short
        Dim ILevel As Short
        Dim Ipos As Short
        Dim iResult As Integer
        Dim iBerihtDok_ID As Short
        Dim iStandort_Id As Short
        Dim msgResult As MsgBoxResult
        Dim iFiletypeID As Short
        On Error GoTo ErrorHandler

        Ipos = 0
        iResult = 0

        iResult = 0
        If txtindex.Text <> "" Then
            ' The index is converted with CShort, so text that is not a number, or a value above
            ' 32767, jumps to ErrorHandler.
            sIndex = CShort(txtindex.Text)
            ILevel = Knoteninfo(sIndex).Hierarchie

            If ILevel = 1 Then
                ' DefaultButton2 makes Cancel the default, so pressing Enter does not delete.
                msgResult = MsgBox("Möchten Sie alle Daten des Standortes " & Knoteninfo(sIndex).sStandort & " löschen?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)

            ElseIf ILevel = 2 Then

                msgResult = MsgBox("Möchten Sie alle " & Knoteninfo(sIndex).BerichtDokuemt & " des Standortes " & Knoteninfo(sIndex).sStandort & " löschen?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)

            ElseIf ILevel = 3 Then
                ' Level-3 nodes get different prompt wording depending on whether BerichtDokuemt
                ' is exactly "Berichte".
                If Knoteninfo(sIndex).BerichtDokuemt = "Berichte" Then
                    msgResult = MsgBox("Möchten Sie alle " & Knoteninfo(sIndex).BerichtDokuemt & " des Standortes " & Knoteninfo(sIndex).sStandort & " vom " & Knoteninfo(sIndex).Filetype & " löschen?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)
                Else
                    msgResult = MsgBox("Möchten Sie alle " & Knoteninfo(sIndex).BerichtDokuemt & " des Standortes " & Knoteninfo(sIndex).sStandort & " der Kategorie " & Knoteninfo(sIndex).Filetype & " löschen?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)

                End If

            Else
                msgResult = MsgBox("Möchten Sie die Datei " & Knoteninfo(sIndex).sName & " löschen?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)
            End If


            If msgResult = MsgBoxResult.Ok Then
                If Knoteninfo(sIndex).Hierarchie = 1 Then
                    Ipos = 0

                    iStandort_Id = Knoteninfo(sIndex).IndexStandort
                    ' Do ... Loop Until checks Ipos from 0 up to UBound. With UBound = 9 it tests
                    ' entries 0 to 9 and stops when Ipos reaches 10. Only level-4 entries are
                    ' passed to DatensatzLoeschen.
                    Do
                        If Knoteninfo(Ipos).IndexStandort = iStandort_Id Then
                            If Knoteninfo(Ipos).Hierarchie = 4 Then

                                If DatensatzLoeschen(Ipos) = True Then
                                    iResult = iResult + 1
                                Else
                                    ' The first failed deletion ends the scan. Deletions already
                                    ' counted stay done and are still returned.
                                    Exit Do
                                End If
                            End If

                        End If
                        Ipos = Ipos + 1
                    Loop Until Ipos = UBound(Knoteninfo) + 1


                ElseIf Knoteninfo(sIndex).Hierarchie = 2 Then

                    Ipos = 0

                    iStandort_Id = Knoteninfo(sIndex).IndexStandort
                    iBerihtDok_ID = Knoteninfo(sIndex).indexBericht_Dok
                    Do
                        If Knoteninfo(Ipos).IndexStandort = iStandort_Id Then
                            If Knoteninfo(Ipos).indexBericht_Dok = iBerihtDok_ID Then

                                If Knoteninfo(Ipos).Hierarchie = 4 Then

                                    If DatensatzLoeschen(Ipos) = True Then
                                        iResult = iResult + 1
                                    Else
                                        Exit Do
                                    End If
                                End If
                            End If
                        End If
                        Ipos = Ipos + 1
                    Loop Until Ipos = UBound(Knoteninfo) + 1


                ElseIf Knoteninfo(sIndex).Hierarchie = 3 Then

                    Ipos = 0

                    iStandort_Id = Knoteninfo(sIndex).IndexStandort
                    iBerihtDok_ID = Knoteninfo(sIndex).indexBericht_Dok
                    iFiletypeID = Knoteninfo(sIndex).indexFile_Type

                    Do
                        If Knoteninfo(Ipos).IndexStandort = iStandort_Id Then
                            If Knoteninfo(Ipos).indexBericht_Dok = iBerihtDok_ID Then
                                If Knoteninfo(Ipos).indexFile_Type = iFiletypeID Then

                                    If Knoteninfo(Ipos).Hierarchie = 4 Then

                                        If DatensatzLoeschen(Ipos) = True Then
                                            iResult = iResult + 1
                                        Else
                                            Exit Do
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        Ipos = Ipos + 1
                    Loop Until Ipos = UBound(Knoteninfo) + 1

                Else
                    Ipos = CShort(txtindex.Text)
                    If DatensatzLoeschen(Ipos) = True Then
                        iResult = iResult + 1
                    End If
                End If


                ' Data is reloaded for the current user after deleting, so Knoteninfo and the tree
                ' match the database again.
                If IsNumeric(txtUserID.Text) Then
                    cAusfuehren.Dateneinlesen(CInt(txtUserID.Text))
                End If
                ' The result is assigned only on the OK path. Cancel or an empty txtindex return
                ' 0, and cmdDelete_Click then keeps the original index.
                Loeschen = iResult

            End If
        End If
        Exit Function
ErrorHandler:
        MsgBox(Err.Description)
    End Function
    ''' <summary>
    ''' Only for file nodes (level 4): after confirmation it removes every undated upload with the
    ''' same file name and reports the outcome. The user's data is reloaded whether the prompt was
    ''' confirmed or cancelled.
    ''' </summary>
    Private Function LoeschenAlleDoks() As Integer
        Dim sIndex As Short
        Dim ILevel As Short

        Dim iResult As Integer

        On Error GoTo ErrorHandler


        iResult = 0
        If txtindex.Text <> "" Then
            sIndex = CShort(txtindex.Text)
            ILevel = Knoteninfo(sIndex).Hierarchie

            If ILevel = 4 Then
                Dim msgResult As MsgBoxResult
                msgResult = MsgBox("Möchten Sie alle Dateien mit dem Namen " & Knoteninfo(sIndex).sName & " löschen?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)

                If msgResult = MsgBoxResult.Ok Then
                    sIndex = CShort(txtindex.Text)
                    Dim Dateiname As String
                    Dateiname = Knoteninfo(sIndex).sName

                    If AlleDateienMitGleichemNamenLoeschen(Dateiname) = True Then
                        MsgBox("Die Dateien wurden gelöscht.")
                    Else
                        MsgBox("Es wurden keine Daten gelöscht.")

                    End If
                End If
                If IsNumeric(txtUserID.Text) Then
                    cAusfuehren.Dateneinlesen(CInt(txtUserID.Text))
                End If
            End If

        End If
        Exit Function
ErrorHandler:
        MsgBox(Err.Description)
    End Function
    ''' <summary>
    ''' Collects F_ID and f_key of every upload_file row with null datum and the given file name. It
    ''' then deletes those rows one by one, removing each stored file after its row is gone. It
    ''' returns True when matching rows were found and processed.
    ''' </summary>
    Private Function AlleDateienMitGleichemNamenLoeschen(ByVal snAme As String) As Boolean
        Dim iResult As Integer
        Dim sDateiKey() As String
        Dim lID(0) As Long
        Dim IUPDateStd As Integer
        Dim sSearchFilterSQL As String
        Dim mySQLcmd As MySql.Data.MySqlClient.MySqlCommand
        Dim myReader As MySql.Data.MySqlClient.MySqlDataReader
        Dim Vorhanden As Boolean
        Dim error_Ausgabe As Boolean
        ReDim sDateiKey(0)
        IUPDateStd = 0
        Vorhanden = False
        error_Ausgabe = True

        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then

                sSearchFilterSQL = "SELECT F_ID, f_key FROM `upload_file` WHERE `datum` is null " &
                                "and `file_name` = @file_name"

                mySQLcmd = cMYSqlVerb.cmysqlConn.CreateCommand()
                mySQLcmd.CommandText = sSearchFilterSQL
                mySQLcmd.Parameters.AddWithValue("@file_name", snAme)

                myReader = mySQLcmd.ExecuteReader()
                If myReader.HasRows Then
                    Vorhanden = False
                    ' The first row increments the counter twice. With three matches the rows land
                    ' at indices 0, 2 and 3, and index 1 keeps its initial 0.
                    While myReader.Read()
                        If IUPDateStd = 0 Then
                            lID(0) = myReader(0)
                            sDateiKey(0) = myReader(1)
                            IUPDateStd = IUPDateStd + 1
                        Else
                            ReDim Preserve lID(IUPDateStd)
                            ReDim Preserve sDateiKey(IUPDateStd)
                            lID(IUPDateStd) = myReader(0)
                            sDateiKey(IUPDateStd) = myReader(1)
                        End If

                        IUPDateStd = IUPDateStd + 1
                    End While
                Else
                    ' Vorhanden becomes True only when nothing matched, which leaves the function
                    ' result False.
                    Vorhanden = True
                End If

                myReader.Close()
                IUPDateStd = 0

                Do
                    ' Zero ids are skipped. This covers the empty slot left by the first row and
                    ' the case with no rows, where lID(0) stays 0.
                    If lID(IUPDateStd) <> 0 Then
                        sSearchFilterSQL = "DELETE  upload_file.* " &
   "From upload_file " &
   " WHERE (((upload_file.F_ID)=" & lID(IUPDateStd) & "));"

                        mySQLcmd = cMYSqlVerb.cmysqlConn.CreateCommand()
                        mySQLcmd.CommandText = sSearchFilterSQL
                        iResult = mySQLcmd.ExecuteNonQuery


                        ' The file is deleted only after its database row was actually removed, so
                        ' a failed DELETE leaves the file untouched.
                        If iResult > 0 Then
                            If PDF_Loeschen(sDateiKey(IUPDateStd)) = False Then
                                ' error_Ausgabe limits the file-deletion warning to one message
                                ' per call, however many files fail.
                                If error_Ausgabe = True Then
                                    MessageBox.Show("Die pdf-Datei konnte nicht gelöscht werden.")
                                    error_Ausgabe = False
                                End If

                            End If
                        End If
                    End If
                    IUPDateStd = IUPDateStd + 1
                Loop Until IUPDateStd = UBound(lID) + 1

                cMYSqlVerb.MySQLDBSchliessen()
            End If
            If Vorhanden = False Then
                AlleDateienMitGleichemNamenLoeschen = True
            End If

        Catch ex As Exception
            ' The connection is closed on exceptions as well, and the function returns False after
            ' showing the message.
            cMYSqlVerb.MySQLDBSchliessen()
            AlleDateienMitGleichemNamenLoeschen = False
            MsgBox(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Deletes the upload_file row and stored file of one level-4 node. If the row no longer
    ''' exists, it still counts as success so the file is removed too. For other levels nothing is
    ''' deleted and the result stays False.
    ''' </summary>
    Private Function DatensatzLoeschen(ByRef KnotenINdex As Short) As Boolean


        Dim sDBTable As String
        Dim sName As String, MeldungSQL As String
        Dim lID As Integer
        Dim Returnid As Integer
        Dim iFart As Integer

        sName = ""
        MeldungSQL = ""
        Returnid = 0


        iFart = 0
        ' lnID is the database key and s_F_Key names the stored file. Both are read before any
        ' deletion happens.
        lID = Knoteninfo(KnotenINdex).lnID


        sName = Knoteninfo(KnotenINdex).s_F_Key


        If Knoteninfo(KnotenINdex).Hierarchie = 4 Then

            If cAusfuehren.DSVorhanden(lID) = True Then

                sDBTable = "DELETE  upload_file.* " &
    "From upload_file " &
    " WHERE (((upload_file.F_ID)=" & lID & "));"


                If cAusfuehren.SQlExecuteAusfuehren(sDBTable, MeldungSQL, iFart, Returnid, False) = True Then


                    DatensatzLoeschen = True
                Else
                    DatensatzLoeschen = False

                End If
            Else
                DatensatzLoeschen = True
            End If
        End If

        ' A failed file deletion is only reported. The result stays True, so Loeschen keeps
        ' counting and scanning.
        If DatensatzLoeschen = True Then
            If PDF_Loeschen(sName) = False Then

                MessageBox.Show("Die pdf-Datei konnte nicht gelöscht werden.")

            End If
        End If
    End Function
    Private Function PDF_Loeschen(ByRef sName As String) As Boolean
        ' Passes the file key and WebServPW to KTLWEB.Class1.DateiLoeschen and returns its Boolean
        ' result unchanged.
        PDF_Loeschen = KTLWEB.Class1.DateiLoeschen(sName, WebServPW)
    End Function
    Private Sub cmdDelete_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdDelete.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        lbHilfe.Text = "Löscht den gewählten Eintrag mit allen Untereinträgen aus der Datenbank."

    End Sub

    Private Sub cmdSchliessen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSchliessen.Click
        Me.Close()
    End Sub
    Private Sub DatenEinfuellen()

        Dim sAnmeldereadonly As String
        Dim bUser_OK As Boolean
        Dim sAnmeldename As String
        Dim sPasswort As String
        Dim sAdmin As String
        sAnmeldereadonly = ""
        sAnmeldename = ""
        sPasswort = ""
        sAdmin = ""
        fill_ListView()

        ' The admin button is enabled only while IDUser_Admin returns 0, that is while no
        ' administrator account exists.
        If cAusfuehren.IDUser_Admin(sAdmin) = 0 Then
            cmdAdmin.Enabled = True
        Else
            cmdAdmin.Enabled = False
        End If


        If sAnmeldereadonly <> "" Then
            If bUser_OK = False Then
                cAusfuehren.Select_Anmeldename(sAnmeldereadonly)
                PasswortGeaendert = False
                IstGeandert = False
            End If

            If bUser_OK = True Then
                With Me
                    .SSTab_data.SelectedIndex = 0
                    .txtKunde.Text = sAnmeldereadonly
                End With


            End If


        End If
    End Sub

    ''' <summary>
    ''' Determines MitZuordnung, fills the user list and then chooses a starting user. A preset
    ''' sNameVorgabe is selected if it exists. If it does not, a new user is prepared with the
    ''' preset company and name. Without a preset, the first list item is selected.
    ''' </summary>
    Private Sub frm_usercontrol_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim select_listobj As Boolean = False
        ListView1.View = System.Windows.Forms.View.Details


        Try
            ' MitZuordnung must be set before DatenEinfuellen and every later IDUser_von_Username
            ' call, because they read it.
            MitZuordnung = TabZuordnungVorhanden()
            DatenEinfuellen()

            If ListView1.Items.Count <> 0 Then
                ' ColValue is saved before item 0 may be turned blue, so it keeps the list's
                ' normal text colour.
                ColValue = ListView1.Items(0).ForeColor
                If sNameVorgabe <> "" Then
                    ' If BenutzerWaehlen finds no match, a new entry is started with the presets.
                    ' If it finds one and SnameVorgabeGeaendert is set, that text replaces the
                    ' login name shown.
                    If BenutzerWaehlen(sNameVorgabe) = False Then

                        NeuerBenutzer()
                        txtKunde.Text = sFirmaVorgabe
                        txtAnmeldung.Text = sNameVorgabe

                    ElseIf SnameVorgabeGeaendert <> "" Then

                        txtAnmeldung.Text = SnameVorgabeGeaendert
                    End If
                Else
                    ListView1.Items.Item(0).Focused = True
                    ListView1.Items.Item(0).Selected = True
                    ListView1.Items(0).ForeColor = Color.Blue
                End If

            End If

            If MitZuordnung = False Then
                panZuordnung.Visible = False

            End If
            PasswoerteAbgleichen()

            ListView1.Focus()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


        ' The caption is set after the Try block, so it is applied even when loading failed.
        Me.Text = "Benutzerverwaltung, Version: 4.02 (Build: 28)"



    End Sub
    ''' <summary>
    ''' Escapes a value for use inside a single-quoted MySQL literal, for example it's becomes
    ''' it\'s. Nothing becomes an empty string instead of throwing.
    ''' </summary>
    Private Function SqlText(ByVal sWert As String) As String
        If sWert Is Nothing Then
            Return ""
        End If
        Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(sWert)
    End Function


End Class
