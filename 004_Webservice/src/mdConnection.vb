' Reads a semicolon-separated upload list, records each document in the MySQL table upload_file
' and hands the file bytes to KTLWEB.Class1 for transfer under a random 16-character key. It also
' cleans up three ways: rows older than each user's retention, server files without a row, and
' rows without a server file. It can also copy checklist dates into a local Access table.
' DateiLesen must fill the shared array sUploadDaten before FileUpload runs; FileUpload calls
' DatenSchreiben per entry, which returns the key used for the transfer. Most methods open and
' close the shared connection held by cMYSqlVerb themselves, so the helpers that only create
' commands rely on a caller having opened it.
Imports System.IO
Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports MySql.Data


Module mdConnection
   ''' <summary>
   ''' Passed to every mySQLVerbOeffnen call in this module; it starts empty, so it has to be set
   ''' before any database method runs.
   ''' </summary>
   Public connectionString As String = ""
   ''' <summary>
   ''' Counts failed writes into the local Access table: ChecklistenAuslesen resets it to 0 and
   ''' DatenschreibenAccess raises it on each exception.
   ''' </summary>
   Private AccessFehler As Int32
   Public Dateienaufbewahren As Integer = 48  'In Monaten
   Public IUploadZaehler As Integer = 0
   ''' <summary>
   ''' One element per non-empty line of the upload list. DateiLesen fills it, FileUpload and
   ''' DatenSchreiben read it and write sStatus back.
   ''' </summary>
   Public sUploadDaten() As Daten

   Public Declare Ansi Function DateiHochladen Lib "KTLWEB.dll" (ByVal SDateiname As String, ByVal SAnmeldename As String, ByVal SStandort As String, ByVal SSortierung2 As String, ByVal dDatumFuerBericht As Date, ByVal s_Byte() As Byte) As Boolean

   ''' <summary>
   ''' The result is passed back through the ByRef sPfad. It holds the stored registry value for
   ''' this program directory, or the directory itself when nothing was stored yet and saving it
   ''' worked. If saving fails, sPfad stays empty.
   ''' </summary>
   Public Function PfadVorhanden(ByRef sPfad As String) As Boolean
      Dim sEintrag As String = ""
      Dim sKey As String = ""
      Dim Istart As Integer = 0
      Dim sInstanz As String = "" 'Instanz des Downloadverzeichnisses

      Try

         ' CodeBase is a URI. After GetDirectoryName it starts with "file:\", so those six
         ' characters are cut off to leave a plain directory path.
         sEintrag = Path.GetDirectoryName([Assembly].GetExecutingAssembly.GetName.CodeBase())
         If Left(sEintrag, 6) = "file:\" Then
            sEintrag = Right(sEintrag, Len(sEintrag) - 6)
         End If
         ' The registry key name includes the directory, so each installed copy of the program
         ' gets its own entry.
         sInstanz = "Instanz:" & sEintrag

         ' GetSetting returns the given default "" when the key does not exist, which is what the
         ' test below relies on.
         sKey = GetSetting("PellaNix", "DRAVATRO", sInstanz, "")
         sPfad = sKey
         ' First call for this directory: the directory is stored so that later calls find it, and
         ' an error while saving is ignored.
         If sKey = "" Then
            Try
               'Sicherstellen dass das Verzeichnis vorhanden ist.
               SaveSetting("PellaNix", "DRAVATRO", sInstanz, sEintrag)
               sPfad = sEintrag
            Catch
            End Try

         End If
      Catch ex As Exception
         MsgBox(ex.Message)
      End Try

   End Function

   ''' <summary>
   ''' Handles one element of sUploadDaten. It resolves the three login names to U_ID values and
   ''' turns optional values into SQL fragments. It then updates the matching upload_file row and
   ''' reuses its f_key, or inserts a new row with a fresh random key. It returns that key, the name
   ''' the file gets on the server, or "" when nothing usable was written. The reason is left in
   ''' SFehlertext and often in the element's sStatus.
   ''' </summary>
   Private Function DatenSchreiben(ByVal Iindex As Integer, ByRef SFehlertext As String) As String


      'Dateinamen muss es im Verzeichnis der EXE geben ! 
      Dim iAnz As Long = 0
      Dim dDatumVon As String = ""
      Dim IDProjekt As String = ""
      Dim idStandort As String = ""
      Dim idEbene As String = ""
      Dim IDRaum As String = ""
      Dim DatumVon As String = ""
      Dim sAdmin As String = ""
      Dim sQuery As String = ""
      Dim idStandortInsert As String = ""
      Dim IdEbeneInsert As String = ""
      Dim IDRaumInsert As String = ""
      Dim IDExportdatei As Int64
      Dim sNeuerDateiname As String = ""
      Dim IDUserStandort As String = ""
      Dim IDUserStandortNr As String = ""
      Dim IDUserMieter As String = ""
      Dim IdUserMieterNr As String = ""
      Dim ID_Mieter As Int32
      Dim Startdok As String = ""
      Dim sDateinameVerschlüsselt As String = ""

      ' If the connection cannot be opened, nothing else happens and "" is returned with
      ' SFehlertext unchanged.
      If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then

         ' Each optional value becomes two fragments: a WHERE comparison and a value for INSERT or
         ' UPDATE. An empty name gives " is NULL " and " NULL "; a name with U_ID 17 gives " = 17"
         ' and "17".
         If sUploadDaten(Iindex).sAnmeldeName_Mieter = "" Then
            IDUserMieter = " is NULL "
            IdUserMieterNr = " NULL "
         Else
            ' A lookup error is shown and then cleared, so from here on a failed lookup is treated
            ' like an unknown user and becomes NULL.
            ID_Mieter = IDUserVonUser(sUploadDaten(Iindex).sAnmeldeName_Mieter, SFehlertext)
            If ID_Mieter = 0 Then
               IDUserMieter = ""
            Else
               ' The Int32 is converted to text implicitly, which is why the emptiness test below
               ' works on a string.
               IDUserMieter = ID_Mieter
            End If
            If SFehlertext <> "" Then
               MessageBox.Show(SFehlertext)
               SFehlertext = ""
            End If
            If IDUserMieter = "" Then
               IDUserMieter = " is NULL "
               IdUserMieterNr = " NULL "
            Else
               IdUserMieterNr = IDUserMieter
               IDUserMieter = " = " & IDUserMieter
            End If
         End If

         If sUploadDaten(Iindex).sAnmeldename_Standort = "" Then
            IDUserStandort = " is NULL "
            IDUserStandortNr = " NULL "

         Else
            ' Here the Int32 result goes straight into a string, so an unknown user shows up as
            ' "0", and that is the value tested below.
            IDUserStandort = IDUserVonUser(sUploadDaten(Iindex).sAnmeldename_Standort, SFehlertext)
            If SFehlertext <> "" Then
               MessageBox.Show(SFehlertext)
               SFehlertext = ""
            End If

            If IDUserStandort = "0" Then
               IDUserStandort = " is NULL "
               IDUserStandortNr = " NULL "
            Else
               IDUserStandortNr = IDUserStandort
               IDUserStandort = " = " & IDUserStandort
            End If
         End If

         ' The uploading user is required; U_ID 0 (not found or lookup failed) sends the element
         ' to the Else branch at the end and no key is returned.
         IDExportdatei = IDUserVonUser(sUploadDaten(Iindex).sAnmeldename, SFehlertext)
         If SFehlertext <> "" Then
            MessageBox.Show(SFehlertext)
            SFehlertext = ""
         End If

         If IDExportdatei <> 0 Then

            ' Value + 1 < Maximum + 1 is the same as Value + 1 <= Maximum, so the bar can reach
            ' its maximum but never go past it.
            If frmStart.ProgBar.Value + 1 < frmStart.ProgBar.Maximum + 1 Then
               frmStart.ProgBar.Value = frmStart.ProgBar.Value + 1
            End If

            'IDProjekt
            Dim MyCommand3 As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand
            IDProjekt = " = " & sUploadDaten(Iindex).IdProjekt

            ' An ID of 0 means "no value" and is written and compared as SQL NULL. Other IDs are
            ' placed into the SQL text as numbers.
            If sUploadDaten(Iindex).IDStandort = 0 Then
               idStandort = " is null "
               idStandortInsert = " NULL "
            Else
               idStandort = " = " & sUploadDaten(Iindex).IDStandort
               idStandortInsert = sUploadDaten(Iindex).IDStandort
            End If

            If sUploadDaten(Iindex).idEbene = 0 Then
               idEbene = " is null "
               IdEbeneInsert = " NULL "
            Else
               idEbene = " = " & sUploadDaten(Iindex).idEbene
               IdEbeneInsert = sUploadDaten(Iindex).idEbene
            End If

            If sUploadDaten(Iindex).IDRaum = 0 Then
               IDRaum = " is null "
               IDRaumInsert = " NULL "
            Else
               IDRaum = " = " & sUploadDaten(Iindex).IDRaum
               IDRaumInsert = sUploadDaten(Iindex).IDRaum
            End If

            ' dDatumVon is kept as a string. DateiLesen stores "00:00:00" for an empty field, so
            ' both "" and that marker mean NULL.
            If sUploadDaten(Iindex).dDatumVon = "" Then
               dDatumVon = " is NULL "
               DatumVon = " NULL "
            ElseIf sUploadDaten(Iindex).dDatumVon = "00:00:00" Then
               dDatumVon = " is NULL "
               DatumVon = " NULL "
            ElseIf Not IsDate(sUploadDaten(Iindex).dDatumVon) Then
               SFehlertext = "Das Datum des Eintrags ist ungültig: " & sUploadDaten(Iindex).dDatumVon
               sUploadDaten(Iindex).sStatus = SFehlertext
               cMYSqlVerb.MySQLDBSchliessen()
               Return ""
            Else
               ' Both fragments use the pattern yyyy.MM.dd. One is a quoted comparison for the
               ' SELECT, the other a quoted value for the INSERT.
               dDatumVon = " = '" & Format(CDate(sUploadDaten(Iindex).dDatumVon), "yyyy.MM.dd") & "'"
               DatumVon = " '" & Format(CDate(sUploadDaten(Iindex).dDatumVon), "yyyy.MM.dd") & "' "
            End If

            ' StartDok is stored as 1 or 0.
            If sUploadDaten(Iindex).istStartDok Then
               Startdok = CStr(1)
            Else
               Startdok = CStr(0)
            End If

            ' Prüfen, ob die Datei bereits vorhanden ist.
            sQuery = " SELECT upload_file.f_key, " & _
                     "upload_file.F_ID, upload_file.U_ID, " & _
                     "upload_file.standort, " & _
                     "upload_file.file_type,  " & _
                     "upload_file.datum, " & _
                     "upload_file.file_name, " & _
                     "upload_file.file_upload, " & _
                     "upload_file.dl_counter,  " & _
                     "upload_file.F_ID " & _
                     "From upload_file  " & _
                     "WHERE (((upload_file.U_ID)=" & IDExportdatei & ") " & _
                              "AND ((upload_file.standort)=@standort)  " & _
                              "AND ((upload_file.file_type)=@sortierung2)  " & _
           "AND ((upload_file.IDProjekt) " & IDProjekt & ")  " & _
           "AND ((upload_file.idStandort) " & idStandort & ")  " & _
           "AND ((upload_file.idEbene) " & idEbene & ")  " & _
           "AND ((upload_file.idraum) " & IDRaum & ")  " & _
           "AND ((upload_file.DatumVon) " & dDatumVon & ")  " & _
           "AND (((upload_file.U_ID_Standort) " & IDUserStandort & " or (upload_file.U_ID_Standort) is null))  " & _
            "AND (((upload_file.U_ID_Mieter) " & IDUserMieter & " or (upload_file.U_ID_Mieter) is null))  " & _
           "AND ((upload_file.file_name)=@dateiname or (upload_file.file_name) is null ));"

            ' The SELECT matches exactly on user, standort, file_type, project, location, level,
            ' room and DatumVon. U_ID_Standort, U_ID_Mieter and file_name match either the given
            ' value or NULL. Standort, Sortierung2 and file name go in as parameters, the IDs as
            ' text.
            MyCommand3.CommandText = sQuery
            MyCommand3.Parameters.AddWithValue("@standort", sUploadDaten(Iindex).sStandort)
            MyCommand3.Parameters.AddWithValue("@sortierung2", sUploadDaten(Iindex).sSortierung2)
            MyCommand3.Parameters.AddWithValue("@dateiname", sUploadDaten(Iindex).sDateiname)
            Dim al_id As Int64 = 0
            Try
               ' When several rows match, the loop keeps the f_key and F_ID of the last one read.
               Dim reader As MySqlDataReader = MyCommand3.ExecuteReader()
               If reader.HasRows Then
                  While reader.Read
                     iAnz = reader.RecordsAffected
                     sDateinameVerschlüsselt = reader.Item(0).ToString
                     al_id = CLng(reader.Item(1))
                  End While
                  ' The reader is closed before the UPDATE command runs, because the connection
                  ' can serve only one open reader at a time.
                  reader.Close()

                  'THEN: we do a update instead.
                  Dim MyCommand As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()

                  Dim d0 As Object = Format(Now(), "yyyy.MM.dd")
                  ' Only the upload date, the two optional user IDs, StartDok and Sortierung
                  ' change. The row and its f_key stay, so the returned key is the existing one.
                  sQuery = "UPDATE upload_file SET upload_file.file_upload = '" & d0 & "'," & _
                     " upload_file.U_ID_Standort = " & IDUserStandortNr & ", " & _
                     " upload_file.Startdok = " & Startdok & ", " & _
                     " upload_file.U_ID_Mieter = " & IdUserMieterNr & ", " & _
                     "Sortierung = " & sUploadDaten(Iindex).iReihenfolge & " " & _
                     "WHERE (((upload_file.F_ID)=" & al_id & "));"

                  MyCommand.CommandText = sQuery

                  ' The number of updated rows is not checked; the key read above is returned
                  ' either way.
                  iAnz = MyCommand.ExecuteNonQuery()
                  reader.Close()
               Else

                  reader.Close()

                  'THEN INSERT
                  sNeuerDateiname = verschluesseln(SFehlertext) & ".pdf" 'Verschlüsselten Namen erzeugen
                  ' verschluesseln returns "" and sets SFehlertext on failure, so no row is
                  ' inserted then and the method returns "".
                  If SFehlertext = "" Then
                     Dim MyCommand As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()

                     Dim d0 As Object = Format(Now(), "yyyy.MM.dd")
                     Dim dDatumFuerBerichtString As String
                     ' DateiLesen stores this zero date when the report date could not be parsed;
                     ' it becomes NULL in datum. AlteDatenLoeschen skips rows with NULL datum when
                     ' it checks their age.
                     If sUploadDaten(Iindex).dDatumFuerBericht = CDate("00:00:00") Then
                        dDatumFuerBerichtString = " NULL "
                     Else
                        dDatumFuerBerichtString = "'" & Format(sUploadDaten(Iindex).dDatumFuerBericht, "yyyy.MM.dd") & "'"
                     End If

                     ' A new row starts with dl_counter 0, today's upload date and the random name
                     ' in f_key, with the user-supplied text fields as parameters.
                     MyCommand.CommandText = "INSERT INTO upload_file " & _
                       " (StartDok, dl_counter, U_ID, standort, file_type , datum, file_name, file_upload, f_key ,  " & _
                       "IDProjekt, IdStandort, IdEbene, IdRaum, DatumVon,U_ID_Standort, Sortierung, U_ID_Mieter )" & _
                       " values(" & Startdok & ",   0, " & IDExportdatei & ",@standort,@sortierung2" & _
                       ", " & dDatumFuerBerichtString & " ,@dateiname,'" & _
                        d0 & "',@fkey," & sUploadDaten(Iindex).IdProjekt & "," & _
                         idStandortInsert & "," & IdEbeneInsert & "," & IDRaumInsert & "," & DatumVon & "," & _
                        IDUserStandortNr & "," & sUploadDaten(Iindex).iReihenfolge & "," & IdUserMieterNr & ")"
                     MyCommand.Parameters.AddWithValue("@standort", sUploadDaten(Iindex).sStandort)
                     MyCommand.Parameters.AddWithValue("@sortierung2", sUploadDaten(Iindex).sSortierung2)
                     MyCommand.Parameters.AddWithValue("@dateiname", sUploadDaten(Iindex).sDateiname)
                     MyCommand.Parameters.AddWithValue("@fkey", sNeuerDateiname)

                     Try
                        iAnz = MyCommand.ExecuteNonQuery()
                        ' Only a single inserted row yields the key. Otherwise the return stays ""
                        ' and FileUpload does not transfer the file.
                        If iAnz = 1 Then
                           'Damit der name zurückgegeben wird...wg Benutzerverwaltung
                           sDateinameVerschlüsselt = sNeuerDateiname
                        End If
                     Catch
                        ' An insert error is reported only through SFehlertext; sStatus is set
                        ' later by FileUpload from that text.
                        SFehlertext = "Die Daten konnten nicht in die Datenkank geschrieben werden." & Err.Description
                     End Try
                  End If
               End If
               ' Both the update and the insert path close the connection here, after all commands
               ' are done.
               cMYSqlVerb.MySQLDBSchliessen()

               If frmStart.ProgBar.Value + 1 < frmStart.ProgBar.Maximum Then
                  frmStart.ProgBar.Value = frmStart.ProgBar.Value + 1
                  Application.DoEvents()
               End If


            Catch
               ' Any error in the lookup or update path ends up here. The message mentions the
               ' date whatever the cause. The connection is closed, and errors while closing are
               ' ignored.
               SFehlertext = "Das Datum des Eintrags konnte nicht aktualisiert werden. " & Err.Description
               MsgBox(Err.Description)
               sUploadDaten(Iindex).sStatus = SFehlertext
               Try
                  cMYSqlVerb.MySQLDBSchliessen()
               Catch ex As Exception

               End Try
               If frmStart.ProgBar.Value + 2 < frmStart.ProgBar.Maximum Then
                  frmStart.ProgBar.Value = frmStart.ProgBar.Value + 1
                  Application.DoEvents()
               End If
            End Try
         Else
            ' Unknown uploader: the bar moves two steps at once, matching the two steps a
            ' processed element would take.
            If frmStart.ProgBar.Value + 2 < frmStart.ProgBar.Maximum Then
               frmStart.ProgBar.Value = frmStart.ProgBar.Value + 2
               Application.DoEvents()
            End If
            SFehlertext = "Der Anmeldename wurde nicht gefunden."
            sUploadDaten(Iindex).sStatus = SFehlertext
         End If
      End If

      ' Either the existing or the new f_key, or "" on any failure path.
      Return sDateinameVerschlüsselt


   End Function

   ''' <summary>
   ''' One cryptographic random generator, shared by every call to Zufallszahl.
   ''' </summary>
   Private ReadOnly Zufallsgenerator As New System.Security.Cryptography.RNGCryptoServiceProvider()

   'Gleichverteilte Zufallszahl von 1 bis 9
   Private Function Zufallszahl() As Integer
      ' Rejection sampling: 252 = 28 × 9, so bytes 0 to 251 fall evenly on the nine results and
      ' bytes 252 to 255 are drawn again. Byte 100 gives 100 Mod 9 = 1 and returns 2.
      Dim b(0) As Byte
      Do
         Zufallsgenerator.GetBytes(b)
      Loop While b(0) >= 252
      Return (b(0) Mod 9) + 1
   End Function

   ''' <summary>
   ''' Builds a 16-character name of capital letters and digits and checks it against the existing
   ''' f_key values. It gives up with an error text after 101 names that are already taken.
   ''' </summary>
   Private Function verschluesseln(ByRef SFehler As String) As String
      'Ermittlung des verschlüsselten Dateinamens
      Dim i As Integer
      Dim lKey As Long
      Dim zähler As Integer = 0
      Dim iWert As Integer
      Dim iZeichen As Integer
      Dim Gueltigkeit As Boolean = True

      verschluesseln = ""


      Gueltigkeit = True
      lKey = 0
      Dim Sreturn As String = ""

      Do
         'Werte, Buchstaben generieren
         For i = 0 To 15
            ' Each position draws iWert. If the previous iWert was 5 or less, the digit iWert (1
            ' to 9) is appended; otherwise a second draw gives a letter from Chr(66) to Chr(74).
            ' The first position of the first attempt is a letter, because Gueltigkeit starts as
            ' True.
            iWert = Zufallszahl()
            If Gueltigkeit = False Then
               verschluesseln = verschluesseln & iWert
            Else
               iZeichen = Zufallszahl() + 65
               verschluesseln = verschluesseln & Chr(iZeichen)
            End If

            ' Example: iWert 7 makes the next character a letter, iWert 3 makes it a digit.
            ' Gueltigkeit is not reset between attempts, so a new attempt starts according to the
            ' last draw of the previous one.
            If iWert > 5 Then
               Gueltigkeit = True
            Else
               Gueltigkeit = False
            End If
         Next
         ' KeyVorhanden returns 1 on a lookup error, 0 when no row uses the name, and otherwise
         ' the F_ID of the row that does. The name is returned without ".pdf"; the caller adds it.
         lKey = KeyVorhanden(verschluesseln & ".pdf", SFehler)
         If lKey = 1 Then
            SFehler = "Es konnte nicht ermittelt werden, ob der verschlüsselte Dateiname bereits existiert."
            Return Sreturn
         ElseIf lKey = 0 Then
            If SFehler = "" Then
               Sreturn = verschluesseln
            End If
            Return Sreturn
         End If
         zähler = zähler + 1
         ' zähler rises after each taken name, so the loop ends after the 101st collision.
         If zähler > 100 Then
            Exit Do
         End If
         ' The name is cleared because each attempt builds a fresh name by appending characters.
         verschluesseln = ""
      Loop

      ' Reached only after too many collisions; the result is "" and SFehler holds the reason.
      verschluesseln = ""
      SFehler = "Die Verschlüsselung ist gescheitert."

   End Function


   ''' <summary>
   ''' Uses the connection the caller has already opened. LIKE with a parameter means % and _ in the
   ''' name act as wildcards. When several users match, the last U_ID read wins. Returns 0 when no
   ''' user matches or on error, and then SFehler holds the reason.
   ''' </summary>
   Private Function IDUserVonUser(ByVal sUser As String, ByRef SFehler As String) As Int32

      Dim iID As Int32 = 0
      Try


         Dim MyCommand As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()

         Dim Ssql As String = "SELECT U_ID FROM user WHERE user LIKE @user"
         MyCommand.CommandText = Ssql
         MyCommand.Parameters.AddWithValue("@user", sUser)

         Dim MReader As MySqlDataReader = MyCommand.ExecuteReader()
         If MReader.HasRows Then
            While MReader.Read
               iID = CInt(MReader.Item(0))
            End While
         Else
            iID = 0
         End If
         MReader.Close()
         Return iID
      Catch
         SFehler = "Fehler bei der Ermittlung des Users. " & Err.Description
         Return 0
      End Try
   End Function


   ''' <summary>
   ''' Looks up rows whose f_key is LIKE sKey, using the connection the caller opened. It returns
   ''' the last F_ID found, 0 when none exists, and 1 on an exception, with the reason in Sfehler.
   ''' </summary>
   Private Function KeyVorhanden(ByVal sKey As String, ByRef Sfehler As String) As Int64

      Dim id As Int64 = 0

      Try
         Dim MyCommand As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
         Dim Ssql As String = "SELECT  F_ID ,f_key " & _
         "FROM upload_file  " & _
         "WHERE (f_key LIKE '" & sKey & "');"
         MyCommand.CommandText = Ssql
         Dim MReader As MySqlDataReader = MyCommand.ExecuteReader()
         If MReader.HasRows Then
            While MReader.Read
               id = CLng(MReader.Item(0))
            End While
         Else
            id = 0
         End If
         MReader.Close()
         Return id
      Catch
         Sfehler = "Fehler beim Abgleich vorhandener Schlüssel. " & Err.Description
         Return 1
      End Try
   End Function


   ''' <summary>
   ''' Processes every entry whose status is not exactly "OK". The entry gets its key from
   ''' DatenSchreiben, then its bytes, login, standort, Sortierung2 and report date go to
   ''' KTLWEB.Class1.DateiHochladen. DateiLesen must have filled sUploadDaten first, because UBound
   ''' needs an array.
   ''' </summary>
   Public Sub FileUpload()

      Dim iReturn As Integer = 0
      Dim SDateiname As String = ""
      Dim SAnmeldename As String = ""
      Dim SStandort As String = ""
      Dim SSortierung2 As String = ""
      Dim Sbericht As Boolean = False
      Dim SERG() As Byte
      Dim SMeldung As String = ""
      Dim SFehlertext As String = ""
      Dim SdDatumFuerBericht As Date
      Dim klasse As New KTLWEB.Class1
      Dim lmax As Long = UBound(sUploadDaten)
      Dim Msgstring As String = ""
      Dim Sfehler As String = ""
      Dim lZaehler As Long
      Dim BFehler As Boolean = False
      Dim SFehlermeldung As String = ""

      ' This counter starts at 1 and only grows on failed transfers, so the first pass can never
      ' end the loop. The second pass runs in any case, and Sdurchgang makes it the last: exactly
      ' two passes, and the second retries only entries not yet "OK".
      Dim ireturnnachDurchgang As Integer = 1
      Dim Sdurchgang As Boolean = False
      'Datei vorhanden ?
      'Ja
      '-Daten schreiben
      'Nein
      '- Fehler 
      While True
         For lZaehler = 0 To lmax
            If sUploadDaten(lZaehler).sStatus <> "OK" Then
               If File.Exists(sUploadDaten(lZaehler).SLokalPfad) Then
                  Sfehler = ""
                  ' Sfehler is cleared for each entry so that an earlier entry's error text is not
                  ' carried over.
                  Msgstring = DatenSchreiben(lZaehler, Sfehler)
                  If Msgstring <> "" Then
                     Dim b As Boolean
                     'Datei übertragen
                     b = KTLWEB.Class1.DateiHochladen(Msgstring, sUploadDaten(lZaehler).sAnmeldename, sUploadDaten(lZaehler).sStandort, sUploadDaten(lZaehler).sSortierung2, sUploadDaten(lZaehler).dDatumFuerBericht, sUploadDaten(lZaehler).SERG, SFehlermeldung, mdTools.WebServPW)
                     If SFehlermeldung <> "" Then
                        MsgBox(SFehlermeldung)
                     End If
                     ' Success marks the entry "OK", so the second pass skips it, and
                     ' frmStart.ListefUellen runs after each one. A failure stores the returned
                     ' message as the status and counts for the loop test below.
                     If b Then
                        sUploadDaten(lZaehler).sStatus = "OK"
                        frmStart.ListefUellen()
                     Else
                        ireturnnachDurchgang = ireturnnachDurchgang + 1
                        sUploadDaten(lZaehler).sStatus = SFehlermeldung
                     End If
                     If frmStart.ProgBar.Value + 1 < frmStart.ProgBar.Maximum Then
                        frmStart.ProgBar.Value = frmStart.ProgBar.Value + 1
                        Application.DoEvents()
                     End If
                  Else
                     ' DatenSchreiben returned no key, so nothing is transferred and its error
                     ' text becomes the status.
                     sUploadDaten(lZaehler).sStatus = Sfehler
                     BFehler = True
                  End If
               Else
                  ' The local file is checked again here, because it may have disappeared since
                  ' DateiLesen ran.
                  sUploadDaten(lZaehler).sStatus = "Fehler: Die Datei " & sUploadDaten(lZaehler).SLokalPfad & "existiert nicht."
                  BFehler = True
               End If
            End If
         Next
         If ireturnnachDurchgang = 0 Then
            'Es wurden keine weiteren erfolgreichen Verarbeitungen festgestellt,
            'ein weiterer Loopdurchgang ist sinnlos
            Exit While
         Else
            ireturnnachDurchgang = 0
         End If
         If Sdurchgang Then
            Exit While
         Else
            Sdurchgang = True
         End If
      End While

   End Sub

   ''' <summary>
   ''' Reads the list file in the system's default ANSI encoding, one entry per non-empty line, and
   ''' loads each referenced local file into memory. Fields 0 to 9 are login, standort, report date
   ''' (also used as Sortierung2), file name, local path, project, location, level and room IDs, and
   ''' DatumVon. Fields 10 to 13 are optional. Returns True when the list file existed and was read,
   ''' and False when it is missing or an error occurs.
   ''' </summary>
   Public Function DateiLesen(ByVal path As String) As Boolean
      Dim bDaten() As Byte
      Dim iIndex As Integer = 0
      Dim sZeile As String
      Dim sDatum As String
      Dim sr As StreamReader
      Dim sPfad As String = ""

      sZeile = ""
      Try
         iIndex = 0
         sPfad = path
         If File.Exists(sPfad) Then
            sr = New StreamReader(sPfad, System.Text.Encoding.Default)
            Do
               sZeile = sr.ReadLine()
               ' Blank lines are skipped and do not use up an index.
               If Not sZeile Is Nothing And Not sZeile = "" Then
                  If iIndex > 0 Then
                     ' The first entry replaces the array with a new one, so each call starts the
                     ' list over. A file without any non-empty line leaves the previous array
                     ' unchanged.
                     ReDim Preserve sUploadDaten(iIndex)
                  Else
                     ReDim sUploadDaten(0)
                  End If
                  ' Fewer than ten fields, or a non-numeric ID in fields 5 to 8, raises an error,
                  ' and the Catch below then stops reading the whole file.
                  Dim sFelder As Object = Split(sZeile, ";")
                  With sUploadDaten(iIndex)
                     .sTExt = sZeile
                     .sAnmeldename = sFelder(0)
                     .sDateiname = sFelder(3)
                     ' An unparsable report date becomes the zero date, which DatenSchreiben later
                     ' writes as NULL.
                     sDatum = sFelder(2)
                     If IsDate(sDatum) Then
                        .dDatumFuerBericht = CDate(sDatum)
                     Else
                        .dDatumFuerBericht = CDate("00:00:00")
                     End If
                     .sStandort = sFelder(1)
                     .sSortierung2 = sFelder(2)
                     .SLokalPfad = sFelder(4)
                     If File.Exists(sUploadDaten(iIndex).SLokalPfad) Then
                        ' The bytes are read at load time and sent later from SERG, so changes to
                        ' the file after this point are not uploaded.
                        read(sUploadDaten(iIndex).SLokalPfad, bDaten)
                        .sStatus = "Nicht verarbeitet"
                     Else
                        .sStatus = "Pfad nicht gefunden"
                     End If
                     .SERG = bDaten
                     .IdProjekt = sFelder(5)
                     .IDStandort = sFelder(6)
                     .idEbene = sFelder(7)
                     .IDRaum = sFelder(8)
                     ' An empty DatumVon is stored as the marker "00:00:00", which DatenSchreiben
                     ' treats as NULL.
                     If sFelder(9) = "" Then
                        .dDatumVon = "00:00:00"
                     Else
                        .dDatumVon = sFelder(9)
                     End If
                     If UBound(sFelder) >= 10 Then
                        .sAnmeldename_Standort = sFelder(10)
                     Else
                        .sAnmeldename_Standort = ""
                     End If
                     If UBound(sFelder) >= 11 Then
                        If IsNumeric(sFelder(11)) Then
                           ' A non-numeric or missing order field gives 0.
                           .iReihenfolge = sFelder(11)
                        Else
                           .iReihenfolge = 0
                        End If
                     Else
                        .iReihenfolge = 0
                     End If
                     If UBound(sFelder) >= 12 Then
                        .sAnmeldeName_Mieter = sFelder(12)
                     Else
                        .sAnmeldeName_Mieter = ""
                     End If
                     If UBound(sFelder) >= 13 Then
                        ' The text is converted to Boolean: "True" or "False", or a number where 0
                        ' means False. Any other text raises an error and stops the reading.
                        .istStartDok = sFelder(13)
                     Else
                        .istStartDok = False
                     End If
                  End With
                  iIndex = iIndex + 1
               End If
            Loop Until sZeile Is Nothing
            sr.Close()
            Return True
         End If
         Return False
      Catch
         ' sr is still Nothing when the error happened before the list file was opened.
         If sr IsNot Nothing Then
            sr.Close()
         End If
         MsgBox("Die Daten konnten nicht gelesen werden. " & Err.Description)
      End Try
   End Function

   ''' <summary>
   ''' Reads the whole file into the ByRef array. CInt of the length limits it to files that fit
   ''' into Int32.
   ''' </summary>
   Private Sub read(ByVal file As String, ByRef bytes() As Byte)
      Dim br As BinaryReader
      Dim fs As Stream = New FileStream(file, FileMode.Open, FileAccess.Read)
      br = New BinaryReader(fs)
      bytes = br.ReadBytes(CInt(fs.Length))
      br.Close()
      fs.Close()
   End Sub

   ''' <summary>
   ''' One upload entry as read by DateiLesen. It carries the metadata for upload_file, the file
   ''' bytes, and the processing status shown to the user.
   ''' </summary>
   Public Structure Daten
      Public SLokalPfad As String
      'Zur Identifikation gehören neben den Standortdaten
      'auch die Anmeldenamen des Mieters, dem die Datei zugeordnet werden soll. 
      Public sAnmeldename As String
      Public sStandort As String
      Public sSortierung2 As String
      Public sLadeDatum As Date
      Public dDatumFuerBericht As Date 'Übertragen als String, entspricht das Datum, das später im pdf angezeigt werden soll.
      Public sDateiname As String
      ''' <summary>
      ''' File content, read in full by read and passed on unchanged to DateiHochladen.
      ''' </summary>
      Public SERG() As Byte
      ''' <summary>
      ''' "OK" after a successful transfer; any other text means the entry is retried or shows the
      ''' reason it failed.
      ''' </summary>
      Public sStatus As String
      Public sTExt As String

      'Zusätzlich MÜSSEN die Angaben zum Projekt im Verwaltungsprogramm übertragen werden
      Public IdProjekt As Int64
      ''' <summary>
      ''' For these three IDs, 0 means "not set" and becomes NULL in upload_file.
      ''' </summary>
      Public IDStandort As Int64
      Public idEbene As Int64
      Public IDRaum As Int64
      ''' <summary>
      ''' Kept as text so that DatenSchreiben can map "" and "00:00:00" to NULL and reject invalid
      ''' dates itself.
      ''' </summary>
      Public dDatumVon As String
      Public sAnmeldename_Standort As String
      ''' <summary>
      ''' Written to the Sortierung column.
      ''' </summary>
      Public iReihenfolge As Integer
      Public sAnmeldeName_Mieter As String
      Public istStartDok As Boolean
   End Structure

   'Daten für alle Datenbankbereinigungen, Löschen überzähliger Dokumente.
   '-Dokumente werden älter als X Monate gelöscht.
   Public Function InternetAufraeumen(ByVal Alte As Boolean, _
                                         ByVal DateienLoeschen As Boolean, _
                                         ByVal DbEintraegeLoeschen As Boolean, _
                                         ByVal NurAnzeigen As Boolean) As Boolean
      ' Runs up to three cleanups, chosen by the flags, and reports each with a message box. Alte
      ' removes rows older than the user's retention, DateienLoeschen removes server files without
      ' a row, DbEintraegeLoeschen removes rows without a server file. With NurAnzeigen the
      ' methods only count. The Function never sets its result, so it returns False.
      Dim sAlleDokumente As String = ""
      Dim l As Long = 0
      Dim iFehlerCount As Integer = 0
      Dim SFehlertext As String = ""
      Dim SFehlermeldung As String = ""
      Dim SFehlermeldungenDbBereinigung As String = ""
      Dim lGeloescht As Long = 0
      Dim lDbGeloescht As Long = 0
      Dim iAlleDatenGeloescht As Integer = 0
      Dim AnzVorhDateien As Long
      Dim bAusgeführt As Boolean = False
      AnzVorhDateien = 0
      System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


      'FirstLine: Older entries are to erase..
      If Alte Then
         ' AlteDatenLoeschen opens and closes the connection itself. A False result with empty
         ' text, such as when the user declines deletion, shows no message.
         If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
            If Not AlteDatenLoeschen(iAlleDatenGeloescht, SFehlertext, iFehlerCount, NurAnzeigen) Then
               If SFehlertext <> "" Then
                  MsgBox(SFehlertext)
               End If
               SFehlertext = ""
            ElseIf Not NurAnzeigen Then
               If iAlleDatenGeloescht = 0 Then
                  MsgBox("Es wurden keine Dateien gefunden, die älter als nötig sind.")
               Else
                  MsgBox("Es wurden " & iAlleDatenGeloescht & " Dateien gelöscht, die älter als nötig sind.")
               End If
            Else
               If iAlleDatenGeloescht = 0 Then
                  MsgBox("Es existieren keine Dateien, die älter als nötig sind.")
               Else
                  MsgBox("Es existieren " & iAlleDatenGeloescht & " Dateien, die älter als nötig sind.")
               End If
            End If
         End If
      End If
      'second line. Delete all entries, that dont´t have any file. 
      sAlleDokumente = KTLWEB.Class1.DateiListe("", mdTools.WebServPW)
      If DateienLoeschen Then
         If sAlleDokumente <> "" Then
            Dim sDateien() As String
            sDateien = Split(sAlleDokumente, ",")
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
               iFehlerCount = 0

               ' A server file is deleted, or only counted under NurAnzeigen, when DateiInDB finds
               ' no row with that f_key and reported no error. A lookup error leaves the file
               ' alone.
               While l <> UBound(sDateien) + 1
                  'Eintrag vorhanden ?
                  If DateiInDB(CStr(sDateien(l)), SFehlertext) = False Then
                     If SFehlertext = "" Then
                        'NEIN: LÖSCHMARKE setzen 
                        If Not NurAnzeigen Then
                           If Not NurAnzeigen Then
                              If Not KTLWEB.Class1.DateiLoeschen(CStr(sDateien(l)), mdTools.WebServPW) Then
                                 If SFehlermeldung = "" Then
                                    iFehlerCount = iFehlerCount + 1
                                 End If
                              Else
                                 lGeloescht = lGeloescht + 1
                              End If
                           Else
                              lGeloescht = lGeloescht + 1
                           End If
                        Else
                           lGeloescht = lGeloescht + 1
                        End If
                     End If
                  End If
                  l = l + 1
               End While

               ' The four messages cover the combinations of deleted files (none or some) and
               ' failed deletions (none or some).
               If Not NurAnzeigen Then
                  If lGeloescht > 0 And iFehlerCount = 0 Then
                     System.Windows.Forms.Application.DoEvents()
                     MessageBox.Show("Es wurden " & lGeloescht & " Dokumente gelöscht, für die kein Eintrag in der Datenbank existierte.")
                     System.Windows.Forms.Application.DoEvents()
                  ElseIf lGeloescht > 0 And iFehlerCount > 0 Then
                     System.Windows.Forms.Application.DoEvents()
                     MessageBox.Show("Es wurden " & lGeloescht & " Dokumente gelöscht, für die kein Eintrag in der Datenbank existierte." & iFehlerCount & " Dokumente konnten nicht gelöscht werden.")
                     System.Windows.Forms.Application.DoEvents()
                  ElseIf lGeloescht = 0 And iFehlerCount = 0 Then
                     System.Windows.Forms.Application.DoEvents()
                     MessageBox.Show("Es wurden keine Dokumente ohne Datenbankeintrag gefunden.")
                     System.Windows.Forms.Application.DoEvents()
                  ElseIf lGeloescht = 0 And iFehlerCount > 0 Then
                     System.Windows.Forms.Application.DoEvents()
                     MessageBox.Show(iFehlerCount & " Dokumente konnten nicht gelöscht werden.")
                     System.Windows.Forms.Application.DoEvents()
                  End If
               Else
                  If lGeloescht > 0 Then
                     System.Windows.Forms.Application.DoEvents()
                     MessageBox.Show("Es wurden " & lGeloescht & " Dokumente gefunden, für die kein Eintrag in der Datenbank existiert.")
                     System.Windows.Forms.Application.DoEvents()
                  Else
                     System.Windows.Forms.Application.DoEvents()
                     MessageBox.Show("Es wurden keine Dokumente ohne Datenbankeintrag gefunden.")
                     System.Windows.Forms.Application.DoEvents()
                  End If

               End If
            End If
            cMYSqlVerb.MySQLDBSchliessen()
         End If
      End If

      'Third line: Delete all entries in the Database, that dont´t have a dokument. 
      If DbEintraegeLoeschen Then
         If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
            ' The database rows are compared with the same list of server files. AnzVorhDateien
            ' receives the number of rows without a file, and bAusgeführt shows whether the user
            ' confirmed deletion.
            EintraginDBvorhanden(sAlleDokumente, SFehlertext, lDbGeloescht, NurAnzeigen, bAusgeführt, AnzVorhDateien)
            If SFehlertext <> "" Then
               SFehlermeldungenDbBereinigung = SFehlermeldungenDbBereinigung & "   " & SFehlertext
            End If
            cMYSqlVerb.MySQLDBSchliessen()

            If SFehlermeldungenDbBereinigung <> "" Then
               System.Windows.Forms.Application.DoEvents()
               MsgBox(SFehlermeldungenDbBereinigung)
               System.Windows.Forms.Application.DoEvents()
            End If


            If Not NurAnzeigen Then
               ' No row without a file was found. If rows were found but the user declined, no
               ' message follows.
               If AnzVorhDateien = 0 Then
                  System.Windows.Forms.Application.DoEvents()
                  MsgBox("Für alle Einträge in der Datenbank existieren Dokumente.")
                  System.Windows.Forms.Application.DoEvents()
               ElseIf bAusgeführt Then
                  If lDbGeloescht > 0 Then
                     System.Windows.Forms.Application.DoEvents()
                     MsgBox("Es wurden " & lDbGeloescht & " Einträge in der Datenbank gelöscht, für die es keine Dokumente gibt.")
                     System.Windows.Forms.Application.DoEvents()
                  Else
                     System.Windows.Forms.Application.DoEvents()
                     MsgBox("Es wurden keine Einträge in der Datenbank gelöscht, für die es keine Dokumente gibt.")
                     System.Windows.Forms.Application.DoEvents()
                  End If
               End If
            Else
               If lDbGeloescht = 0 Then
                  System.Windows.Forms.Application.DoEvents()
                  MsgBox("Für alle Einträge in der Datenbank existieren Dokumente.")
                  System.Windows.Forms.Application.DoEvents()
               Else
                  System.Windows.Forms.Application.DoEvents()
                  MsgBox("Für " & lDbGeloescht & " Einträge in der Datenbank gibt es keine Dokumente.")
                  System.Windows.Forms.Application.DoEvents()
               End If
            End If
         End If
      End If

      System.Windows.Forms.Cursor.Current = Cursors.Default

   End Function

   ''' <summary>
   ''' True when at least one upload_file row has an f_key LIKE the name. False means either that no
   ''' row exists or, with sFehler set, that the check failed, so the caller must look at sFehler to
   ''' tell the two apart.
   ''' </summary>
   Private Function DateiInDB(ByVal sName As String, ByRef sFehler As String) As Boolean

      'Wird der Dateneintrag in der DB gebraucht ??

      Try
         ' mySQLVerbOeffnen is called on every check, even though InternetAufraeumen has already
         ' opened the connection for the loop.
         If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then

            Dim MyCommand As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
            Dim Ssql As String = "SELECT upload_file.F_ID FROM(upload_file) " & _
            "WHERE (((upload_file.f_key) Like @name));"
            MyCommand.CommandText = Ssql
            MyCommand.Parameters.AddWithValue("@name", sName)

            Dim MReader As MySqlDataReader = MyCommand.ExecuteReader()
            If MReader.HasRows Then
               DateiInDB = True
            Else
               DateiInDB = False
            End If
            MReader.Close()

         Else
            sFehler = "Die Verbindung zur Datenbank konnte nicht geöffnet werden."
            DateiInDB = False
         End If
      Catch
         sFehler = "Fehler bei der Ermittlung des Eintrags in der Datenbank. " & Err.Description
         DateiInDB = False
      End Try
   End Function

   'Alle Datenbankeinträge die in der Userverwaltung vorgegebene Zahl 
   'in Monaten überschreiten. Für ALLE User, d.h. dir User kann wählen, 
   'wie lange Dateien bei ihm aufbewahrt werden.
   'In einem zweiten Durchgang werden dann die Dateien in der Datenbank gelöscht.
   Public Function AlteDatenLoeschen(ByRef lnZaehler As Int32, _
                                     ByRef sFehler As String, _
                                     ByRef iFehlerzaehler As Int32, _
                                     ByVal NurAnzeigen As Boolean) As Boolean
      ' Collects every row whose user has a retention in months (del_month) and whose datum plus
      ' del_month × 31 days lies before today. Unless NurAnzeigen is set, it asks for
      ' confirmation, with No as the default button. It then deletes each row and afterwards the
      ' server file with the same key. lnZaehler counts deleted rows and iFehlerzaehler failed
      ' ones. Declining leaves the result False with an empty sFehler.
      Dim i As Integer = 0
      Dim index As Integer = 0
      iFehlerzaehler = 0
      lnZaehler = 0
      sFehler = ""

      Try
         If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
            Dim MyCommand As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
            Dim MyCommand2 As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
            ' A month is counted as 31 days: with del_month 6, a row becomes due 186 days after
            ' its datum.
            Dim sqlstring As String = "SELECT upload_file.F_ID, upload_file.f_key, " & _
            "upload_file.datum, user.del_month, ADDDATE(upload_file.datum, user.del_month * 31)  " & _
            "from upload_file, user  where upload_file.U_ID = user.U_ID and  del_month is not null  " & _
            "and upload_file.datum is not null  and ADDDATE(upload_file.datum, user.del_month * 31) < curdate() ;"
            MyCommand.CommandText = sqlstring

            Dim reader As MySqlDataReader = MyCommand.ExecuteReader()
            Dim lID() As Int64
            Dim sID() As String
            If reader.HasRows Then
               ' Both arrays grow one element per row, so lID(n) and sID(n) describe the same row.
               ReDim lID(0) : ReDim sID(0)
               While reader.Read()
                  If i > 0 Then
                     ReDim Preserve lID(i) : ReDim Preserve sID(i)
                  End If
                  lID(i) = CLng(reader.Item("F_ID"))
                  sID(i) = CStr(reader.Item("f_key"))
                  i = i + 1
               End While
            End If
            reader.Close()

            If Not NurAnzeigen Then
               If i <> 0 Then
                  'Nachfragen, ob gelöscht werden soll
                  If MessageBox.Show("Es wurden " & i & " Einträge gefunden, die älter sind als nötig." & _
                                  " Sollen die Dateien gelöscht werden?", "Daten löschen", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) _
                                  = Windows.Forms.DialogResult.Yes Then
                     While index <> UBound(lID) + 1
                        sqlstring = " DELETE upload_file.* FROM(upload_file) WHERE (((upload_file.F_ID)=" & lID(index) & "));"
                        Dim sFehlerText As String = ""
                        Dim iAnz As Integer = 0
                        Dim ret As Integer = 0
                        If cAusfuehren.SQlExecuteAusfuehren(sqlstring, sFehlerText, iAnz, ret, False) Then
                           lnZaehler = lnZaehler + 1

                           'Datei auf den Webserver löschen
                           If KTLWEB.Class1.DateiLoeschen(sID(index), mdTools.WebServPW) = True Then

                           End If
                        Else
                           iFehlerzaehler = iFehlerzaehler + 1
                        End If
                        index = index + 1
                     End While
                     AlteDatenLoeschen = True
                  End If
               Else
                  AlteDatenLoeschen = True
               End If
            Else
               If i = 0 Then
                  lnZaehler = 0
               Else
                  ' With NurAnzeigen the counter holds the number of rows found, not deleted.
                  lnZaehler = i
               End If
               AlteDatenLoeschen = True
            End If
            ' The connection is closed here, so the caller has to open it again for later steps.
            cMYSqlVerb.MySQLDBSchliessen()
         End If
      Catch
         sFehler = "Fehler beim Löschen überzähliger Einträge in der Datenbank. " & Err.Description
         AlteDatenLoeschen = False
         Try
            cMYSqlVerb.MySQLDBSchliessen()
         Catch ex As Exception

         End Try
      End Try
   End Function
   'Einträge in der Datenbank, bei denen es keine Dateien gibt.
   Private Function EintraginDBvorhanden(ByVal sAlleDoks As String, _
                                           ByRef sFehler As String, _
                                           ByRef lnZaehler As Long, _
                                           ByVal Nuranzeigen As Boolean, _
                                           ByRef WurdeAusgefuehrt As Boolean, _
                                           ByRef AnzVorhDateien As Long) As Boolean
      ' Collects the F_ID of every upload_file row whose f_key is not found in the comma-separated
      ' server list. Unless Nuranzeigen is set, it asks for confirmation and deletes those rows
      ' one by one. lnZaehler adds one per successful delete to the value passed in, and
      ' AnzVorhDateien receives the number of rows found. Returns True unless an exception occurs.
      Dim i As Integer = 0
      Dim index As Integer = 0
      Dim splitSAlleDoks() As String
      Dim iUBound As Integer = 0
      Dim l As Long() = Nothing
      Dim sqlstring As String
      Dim FehlerString As String = ""
      Dim iAnz As Integer = 0
      Dim i1 As Integer = 0


      Try
         Dim MyCommand35 As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
         sqlstring = "SELECT upload_file.F_ID, upload_file.f_key FROM (upload_file) ;"

         MyCommand35.CommandText = sqlstring
         Dim reader As MySqlDataReader = MyCommand35.ExecuteReader()
         If reader.HasRows Then
            ReDim l(0)
            While reader.Read
               ' The test is a case-insensitive substring search in the whole list, not an exact
               ' name match: key "C1.pdf" counts as present in "ABC1.pdf,X.pdf". With an empty
               ' list, every row counts as having no file.
               If InStr(sAlleDoks, reader.Item(1), CompareMethod.Text) = 0 Then
                  If i > 0 Then
                     ReDim Preserve l(i)
                  End If
                  l(i) = CLng(reader.Item(0))
                  i = i + 1
               End If
            End While
         End If
         reader.Close()



         ' With Nuranzeigen nothing is deleted and both outputs receive the number of rows found.
         If Nuranzeigen Then
            If i = 0 Then
               lnZaehler = 0
            Else
               lnZaehler = i
            End If
            AnzVorhDateien = lnZaehler
            Return True
         Else
            AnzVorhDateien = i
            index = 0
            If i > 0 Then
               'Nachfragen, ob gelöscht werden soll
               If MessageBox.Show("Es wurden " & i & " Einträge gefunden, für die es keine Dateien gibt." _
                               & " Möchten Sie die Daten löschen?", "Daten löschen", MessageBoxButtons.YesNo) _
                                  = Windows.Forms.DialogResult.Yes Then
                  WurdeAusgefuehrt = True

                  While index <> UBound(l) + 1
                     sqlstring = " DELETE upload_file.* FROM(upload_file) WHERE (((upload_file.F_ID)=" & l(index) & "));"
                     ' A failed delete is not counted or reported; its error text stays in
                     ' FehlerString.
                     If cAusfuehren.SQlExecuteAusfuehren(sqlstring, FehlerString, iAnz, i1, False) Then
                        lnZaehler = lnZaehler + 1
                     End If
                     index = index + 1
                  End While

               Else
                  WurdeAusgefuehrt = False
               End If
            Else
               WurdeAusgefuehrt = False
            End If
         End If

         Return True
      Catch
         sFehler = "Fehler beim Löschen überzähliger Einträge in der Datenbank. " & Err.Description
         Return False
      End Try
   End Function

   'Öffnen einer Accessdatei. 
   Public Function AccessOeffnen(ByVal SAccessPfad As String) As Boolean
      ' The connection string points the Jet OLE DB provider at the file in SAccessPfad; opening
      ' it is left to cMYSqlVerb.AccessVErb.
      Dim sAccessConnectionstring As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                  "Data Source=" & _
                          SAccessPfad & ";" & _
                          "Jet OLEDB:Database Password=<ACCESS_PASSWORD>;"

      AccessOeffnen = cMYSqlVerb.AccessVErb(sAccessConnectionstring, "True")
   End Function

   'Auch hier wieder allgemeine Funktion, deshalb parameter AccessPfad 
   Public Function ChecklistenAuslesen(ByVal SAccessPfad As String, ByVal sAnzMonate As String) As Boolean
      'Öffnen der Datenbank DBInternetDaten
      'Temporäre Tabelle leeren, falls dort noch etwas steht
      'Datenbank der Checklisten öffnen.
      'Tabelle auslesen
      '   -Name der Datei optional verwenden
      '   -Dateiname der Checkliste
      'lese:  Standort, Projekt, Datum in die Datenbank schreiben
      Dim sqlstring As String = ""
      ' Copies standort, date and project of upload_file rows named 'Checkliste.pdf' into the
      ' local Access table tbInternetDaten through DatenschreibenAccess. When that table already
      ' has rows, only entries dated after a cut-off are read; otherwise all of them. Failed
      ' writes are counted in AccessFehler and reported once at the end. The Function never sets
      ' its result.
      Dim dAktuellesDatum As Date
      Dim dDatum As Date
      Dim iStandort As Long
      Dim i As Integer
      Dim sDatum As String = ""
      Dim iProjekt As Long

      ' A missing or non-numeric month count falls back to 24; "6" sets the cut-off six months
      ' before now.
      If sAnzMonate <> "" Then
         If IsNumeric(sAnzMonate) Then
            i = sAnzMonate
         Else
            i = 24 'Default 2 Jahre
         End If
      Else
         i = 24
      End If

      'Anzahl Monate abziehen
      'nur Dateien in den letzten iMonate Monaten aufnehmen
      i = i * -1
      dAktuellesDatum = DateAdd(DateInterval.Month, i, Date.Now)
      ' yyyy-MM-dd is the form MySQL compares dates in, as used in the query below.
      sDatum = Format(dAktuellesDatum, "yyyy-MM-dd")
      AccessFehler = 0


      Try
         If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
            Dim MyCommand As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
            ' The Access file is opened only for the DatenVorhanden check and closed before the
            ' MySQL read, then reopened for the writes.
            If AccessOeffnen(SAccessPfad) Then
               If DatenVorhanden() Then

                  sqlstring = "SELECT `IDStandort`,`datum`,`file_name`,`idProjekt` " & _
                                 " from upload_file where `file_name` =  'Checkliste.pdf' and `datum` > '" & sDatum & "';"
               Else
                  'Alle Dateien
                  sqlstring = "SELECT `IDStandort`,`datum`,`file_name`,`idProjekt` " & _
                                 " from upload_file where `file_name` =  'Checkliste.pdf';"
               End If
               cMYSqlVerb.AccessSchliessen()

               MyCommand.CommandText = sqlstring
               Dim reader As MySqlDataReader = MyCommand.ExecuteReader()
               If reader.HasRows Then
                  If AccessOeffnen(SAccessPfad) Then
                     While reader.Read
                        'Standort und Datum schreiben
                        If IsDBNull(reader.Item(0)) Then
                           ' A NULL IDStandort is written as 0, and DatenschreibenAccess then
                           ' checks for an existing row by project instead.
                           DatenschreibenAccess(0, CDate(reader.Item(1)), CLng(reader.Item(3)))
                        Else
                           DatenschreibenAccess(CLng(reader.Item(0)), CDate(reader.Item(1)), CLng(reader.Item(3)))
                        End If
                     End While
                  Else
                     MsgBox("Die lokale Datenbank konnten cht geöffnet werden.")
                  End If
                  cMYSqlVerb.AccessSchliessen()
               End If
               reader.Close()
            Else
               MsgBox("Die lokale Datenbank konnten cht geöffnet werden.")
            End If

         End If
         If AccessFehler > 0 Then
            MsgBox(CStr(AccessFehler) & " Daten konnten nicht in die lokale Datenbank geschrieben werden.")
         End If
         cMYSqlVerb.MySQLDBSchliessen()

      Catch
         MsgBox(Err.Description)
         cMYSqlVerb.AccessSchliessen()
         cMYSqlVerb.MySQLDBSchliessen()
      End Try
   End Function
   ''' <summary>
   ''' Inserts a row into tbInternetDaten unless one already exists for the same standort and date.
   ''' With standort 0 it checks the same project and date instead. The date goes into the query as
   ''' text converted by cdate. Errors only increase AccessFehler. The Access connection must
   ''' already be open.
   ''' </summary>
   Private Function DatenschreibenAccess(ByVal idStandort As Long, _
                                                 ByVal dDatum As Date, _
                                                 ByVal IdProjekt As Long)

      Dim myCommand As OleDb.OleDbCommand = cMYSqlVerb.SQLDatenConn.CreateCommand()
      Dim sQuery As String


      If idStandort = 0 Then
         sQuery = "SELECT idStandort, KontrollDatum " & _
         "    FROM(tbInternetDaten) " & _
         " WHERE (((IdProjekt)=" & IdProjekt & ") AND ((KontrollDatum)=cdate('" & dDatum & "'))and idStandort=0);"
      Else
         sQuery = "SELECT idStandort, KontrollDatum " & _
         "    FROM(tbInternetDaten) " & _
         " WHERE (((idStandort)=" & idStandort & ") AND ((KontrollDatum)=cdate('" & dDatum & "')));"
      End If


      myCommand.CommandText = sQuery
      Dim reader As OleDb.OleDbDataReader
      Try
         reader = myCommand.ExecuteReader()
         ' The reader is closed before the INSERT runs on the same command.
         If Not reader.HasRows Then
            reader.Close()
            sQuery = "insert into tbInternetDaten (idStandort,KontrollDatum,idProjekt  ) values (" & _
                        idStandort & ",cdate('" & dDatum & "'),  " & IdProjekt & ");"

            myCommand.CommandText = sQuery
            myCommand.ExecuteNonQuery()
            'RECORD ADDED
         Else
            reader.Close()

         End If
      Catch
         AccessFehler = AccessFehler + 1
      End Try

   End Function

   ''' <summary>
   ''' True when tbInternetDaten has at least one row. On an error the message is shown and the
   ''' result stays False, so ChecklistenAuslesen then reads all checklist entries.
   ''' </summary>
   Private Function DatenVorhanden() As Boolean
      Dim myCommand As OleDb.OleDbCommand = cMYSqlVerb.SQLDatenConn.CreateCommand()
      Dim sQuery As String = "SELECT idStandort, KontrollDatum " & _
               "    FROM (tbInternetDaten) ;"

      myCommand.CommandText = sQuery
      Try
         Dim reader As OleDb.OleDbDataReader = myCommand.ExecuteReader()
         DatenVorhanden = reader.HasRows
         reader.Close()
      Catch
         MsgBox("Es konnte nicht ermittelt werden, ob es bereits Daten in der lokalen Datenbank gibt.")
      End Try
   End Function


End Module
