Imports MySql.Data
Imports MySql.Data.Types
Imports MySql.Data.MySqlClient
#Region "STRUKTUREN Daten"


#End Region
''' <summary>
''' Gathers the program's database statements as functions on one class. Each one opens the shared
''' MySQL connection through cMYSqlVerb.mySQLVerbOeffnen with connectionString and builds its
''' command on cMYSqlVerb.cmysqlConn. Most close the connection again with MySQLDBSchliessen before
''' returning. The lookups report errors in a message box, while the writing functions hand the
''' error text and Err.Number back through ByRef arguments. A function whose result is never
''' assigned, for example when the connection does not open, returns its type's default, False or 0.
''' </summary>
Public Class clsDbStatements
    ''' <summary>
    ''' Returns True when upload_file has at least one row whose U_ID equals IDUser. Only when none
    ''' is found and MitZuordnung is True does it look again in the U_ID_Standort column. Example:
    ''' IDUser 7 with no own uploads but rows with U_ID_Standort 7 gives True only when MitZuordnung
    ''' is True. IDUser is passed ByRef but is not changed.
    ''' </summary>
    Public Function DatenVorhanden(ByRef IDUser As Integer, ByVal MitZuordnung As Boolean) As Boolean
        'prüfen ob für diese ID des Kunden Daten vorhanden sind

        Try
            Dim dtAnmeldename As DataTable
            Dim blnTechnikerIDVorhanden As Boolean
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then

                Dim cmCounter As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
                Dim strSQLCounter As String
                Dim rdCounter As MySqlDataReader
                strSQLCounter = " SELECT upload_file.U_ID From upload_file WHERE (((upload_file.U_ID)=" & IDUser & "));"
                cmCounter.CommandText = strSQLCounter
                rdCounter = cmCounter.ExecuteReader()
                ' Read moves to the first row, while HasRows tells whether the result had any row
                ' at all, so the decision below does not depend on what Read returned.
                rdCounter.Read()
                If rdCounter.HasRows = True Then
                    DatenVorhanden = True
                    rdCounter.Close()

                Else
                    ' The reader is closed before the second ExecuteReader on the same command,
                    ' because the connection allows only one open reader at a time.
                    rdCounter.Close()
                    DatenVorhanden = False
                    If MitZuordnung = True Then
                        strSQLCounter = " SELECT upload_file.U_ID_Standort From upload_file WHERE (((upload_file.U_ID_Standort)=" & IDUser & "));"
                        cmCounter.CommandText = strSQLCounter
                        rdCounter = cmCounter.ExecuteReader()
                        rdCounter.Read()
                        If rdCounter.HasRows = True Then
                            DatenVorhanden = True
                        Else
                            DatenVorhanden = False
                        End If
                        rdCounter.Close()
                    End If
                End If
                cMYSqlVerb.MySQLDBSchliessen()
            End If

        Catch ex As Exception
            ' After an exception the function returns whatever value was assigned before it, or
            ' False if none was.
            MessageBox.Show(Err.Description)
        End Try
    End Function
    ''' <summary>
    ''' Returns True when a row in user carries the login name sanmeldename. IDUser 0 means a new
    ''' login is checked against all rows. Any other value excludes that user's own row, so keeping
    ''' one's current name while editing is not counted as a duplicate. Example: user 5 named
    ''' "meier" saves "meier" again; row U_ID 5 is excluded, no row remains, and the result is
    ''' False.
    ''' </summary>
    Public Function DoppelteAnmeldenamen(ByVal IDUser As Long, ByVal sanmeldename As String) As Boolean
        '//vergleichen ob der Anmeldename nur einmal vorkommt.
        Dim strSQL As String
        Dim icounter As Integer = 0
        Dim strSQLCounter As String
        Dim cmCounter As MySqlCommand
        Dim rdCounter As MySqlDataReader
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then

                cmCounter = cMYSqlVerb.cmysqlConn.CreateCommand()
                If IDUser = 0 Then
                    '//neuen Anmeldenamen vergleichen.
                    strSQLCounter = " SELECT user.U_ID, user.user From user WHERE ((user.user) Like ?anmeldename);"
                    cmCounter.CommandText = strSQLCounter
                Else
                    '// Anmeldename ändern. 
                    strSQLCounter = " SELECT user.U_ID, user.user From user WHERE ((user.user) Like ?anmeldename) and user.U_ID <> " & IDUser & ";"
                    cmCounter.CommandText = strSQLCounter
                End If
                ' The name is bound after the statement is chosen; both statements use the same
                ' placeholder, so one AddWithValue serves both branches.
                cmCounter.Parameters.AddWithValue("?anmeldename", sanmeldename)
                rdCounter = cmCounter.ExecuteReader()
                rdCounter.Read()
                If rdCounter.HasRows = True Then
                    DoppelteAnmeldenamen = True
                Else
                    DoppelteAnmeldenamen = False
                End If
                rdCounter.Close()
                cMYSqlVerb.MySQLDBSchliessen()

            End If
        Catch ex As Exception
            MessageBox.Show(Err.Description)
        End Try

    End Function
    ''' <summary>
    ''' Looks up a template in vorlagen by login name and returns, through idVorgabe and
    ''' NameVorlage, the id and name of the first matching row, or 0 and "" when none matches. The
    ''' optional arguments pick the mode. NurNameTesten True ignores the password. Otherwise an
    ''' empty sPasswort only matches rows whose Passwort is null, and a non-empty one must equal the
    ''' stored value. Example: NurNameTesten False with sPasswort "" for a template that has a
    ''' password gives False.
    ''' </summary>
    Public Function AnmeldenameVorhanden(ByVal sAnmeldename As String, ByRef idVorgabe As Integer, ByRef NameVorlage As String, Optional ByVal sPasswort As String = "", Optional ByVal NurNameTesten As Boolean = True) As Boolean
        'oder auch PAsswort testen. 

        Dim dtAnmeldename As DataTable
        Dim blnTechnikerIDVorhanden As Boolean
        Dim icounter As Integer = 0
        Dim strSQLCounter As String
        Dim cmCounter As MySqlCommand
        Dim rdCounter As MySqlDataReader
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then

                cmCounter = cMYSqlVerb.cmysqlConn.CreateCommand()

                If NurNameTesten = True Then
                    strSQLCounter = " SELECT `vorlagen`.`idvorlage`,`vorlagenname`    FROM(vorlagen) WHERE (`vorlagen`.`Anmeldename` = ?anmeldename)"
                ElseIf sPasswort = "" Then

                    strSQLCounter = " SELECT `vorlagen`.`idvorlage` , `vorlagen`.`vorlagenname`  FROM(vorlagen) WHERE  (`vorlagen`.`Anmeldename` = ?anmeldename and Passwort is null)"
                Else
                    strSQLCounter = " SELECT `vorlagen`.`idvorlage` ,`vorlagen`.`vorlagenname`  FROM(vorlagen) WHERE  (`vorlagen`.`Anmeldename` = ?anmeldename and Passwort = ?passwort)"
                    ' A parameter may be added before CommandText is set, because parameters are
                    ' only bound when the command executes.
                    cmCounter.Parameters.AddWithValue("?passwort", sPasswort)
                End If
                cmCounter.CommandText = strSQLCounter
                cmCounter.Parameters.AddWithValue("?anmeldename", sAnmeldename)
                rdCounter = cmCounter.ExecuteReader()
                rdCounter.Read()
                If rdCounter.HasRows = True Then
                    AnmeldenameVorhanden = True
                    ' Column 0 is idvorlage in all three statements, so this index read is valid
                    ' whichever mode was chosen.
                    idVorgabe = rdCounter(0)
                    NameVorlage = rdCounter("vorlagenname")
                Else
                    AnmeldenameVorhanden = False
                    idVorgabe = 0
                    NameVorlage = ""
                End If
                rdCounter.Close()
                cMYSqlVerb.MySQLDBSchliessen()

            End If
        Catch ex As Exception
            MessageBox.Show(Err.Description)
            ' On failure the ByRef outputs keep the values they had before the call.
            AnmeldenameVorhanden = False
        End Try
        ' Runs after both the normal and the failing path, so the reader and connection are also
        ' closed when the exception came after ExecuteReader had opened the reader.
        If Not rdCounter Is Nothing Then
            rdCounter.Close()
            cMYSqlVerb.MySQLDBSchliessen()
        End If

    End Function
    ''' <summary>
    ''' Executes any SELECT passed in and returns the first column of the last row read, converted
    ''' to Integer, which suits a single-row result such as a COUNT(*). Returns 0 when the
    ''' connection does not open, the result is empty or the statement fails.
    ''' </summary>
    Public Function AnzahlDsErmitteln(ByVal SSQL As String) As Integer
        '//testen ob in der Zukunft Dateien eingereiht sind. 
        Dim command As MySqlCommand = New MySqlCommand()
        AnzahlDsErmitteln = 0
        If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
            command.Connection = cMYSqlVerb.cmysqlConn
            command.CommandText = SSQL

            Try
                Dim reader As MySqlDataReader = command.ExecuteReader()
                If reader.HasRows Then
                    ' With several rows each one overwrites the result, so only the last row's
                    ' first column is kept. Example: rows holding 3 and 8 give 8.
                    While reader.Read()
                        AnzahlDsErmitteln = reader(0)
                    End While
                End If

                reader.Close()
                command = Nothing

            Catch ex As Exception
                ' A failed statement also yields 0, so the caller sees the same value as for an
                ' empty count.
                AnzahlDsErmitteln = 0
            End Try
        End If
    End Function

#Region "SQL neu"
    ''' <summary>
    ''' Runs one statement without a result set, such as INSERT, UPDATE or DELETE, and reports the
    ''' affected row count through AnzBetroffen. On failure sFehler and iFehlernummer receive the
    ''' exception message and Err.Number, and False is returned. DBNichtSchliessen only matters on
    ''' that failure path; after success the connection is always closed.
    ''' </summary>
    Public Function SQlExecuteAusfuehren(ByVal sSQl As String, ByRef sFehler As String, ByRef AnzBetroffen As Integer, ByRef iFehlernummer As Integer, Optional ByVal DBNichtSchliessen As Boolean = False) As Boolean
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                Dim commandDB As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
                commandDB.CommandText = sSQl
                ' ExecuteNonQuery returns the number of affected rows, for example 3 for an UPDATE
                ' that changed three rows.
                AnzBetroffen = commandDB.ExecuteNonQuery
                SQlExecuteAusfuehren = True
                cMYSqlVerb.MySQLDBSchliessen()
            End If
        Catch ex As Exception
            sFehler = ex.Message
            iFehlernummer = Err.Number
            SQlExecuteAusfuehren = False
            ' Closing is wrapped in its own Try so that an error while closing cannot replace the
            ' error already stored in sFehler.
            Try
                If Not DBNichtSchliessen Then
                    cMYSqlVerb.MySQLDBSchliessen()
                End If
            Catch
            End Try
        End Try
    End Function
    ''' <summary>
    ''' Inserts or updates the technician with id idTechniker. An existing row gets the new first
    ''' and last name; otherwise a new row with that id is created. An empty sVorname is stored as
    ''' NULL in both cases. Returns True on success; on failure the error text and number come back
    ''' through sFehler and iFehlernummer.
    ''' </summary>
    Public Function SQL_Techniker(idTechniker As Long, sVorname As String, sNachname As String, ByRef sFehler As String, ByRef iFehlernummer As Integer) As Boolean
        Dim sSQL As String = ""
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                sSQL = "SELECT idtechniker FROM techniker WHERE idtechniker = " & idTechniker & ";"
                Dim commandDB As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
                commandDB.CommandText = sSQL
                ' The reader only serves as an existence check. It is closed in both branches
                ' before ExecuteNonQuery, because the connection cannot run another statement
                ' while it is open.
                Dim reader = commandDB.ExecuteReader()
                If reader.HasRows Then
                    reader.Close()
                    ' Only the update with a first name uses ?vorn; the other update writes NULL
                    ' directly, so no parameter is added for it.
                    If sVorname <> "" Then
                        sSQL = "UPDATE techniker SET vorname = ?vorn, nachname = ?nachn WHERE idtechniker = " & idTechniker & ";"
                        commandDB.Parameters.AddWithValue("?vorn", sVorname)
                    Else
                        sSQL = "UPDATE techniker SET vorname = NULL, nachname = ?nachn WHERE idtechniker = " & idTechniker & ";"
                    End If
                    commandDB.CommandText = sSQL
                    commandDB.Connection = cMYSqlVerb.cmysqlConn
                    ' The same command object is reused, so each branch adds exactly the
                    ' parameters its own statement refers to.
                    commandDB.Parameters.AddWithValue("?nachn", sNachname)
                    commandDB.ExecuteNonQuery()
                Else
                    reader.Close()
                    sSQL = "insert into techniker ( idtechniker, vorname, nachname)  Values (?idtech, ?vorn, ?nachn)"
                    commandDB.CommandText = sSQL
                    commandDB.Connection = cMYSqlVerb.cmysqlConn
                    ' The key is inserted as given by the caller; the statement supplies
                    ' idtechniker itself.
                    commandDB.Parameters.AddWithValue("?idtech", idTechniker)
                    If sVorname = "" Then
                        ' DBNull.Value makes the column NULL rather than an empty string, matching
                        ' the update branch.
                        commandDB.Parameters.AddWithValue("?vorn", DBNull.Value)
                    Else
                        commandDB.Parameters.AddWithValue("?vorn", sVorname)
                    End If
                    commandDB.Parameters.AddWithValue("?nachn", sNachname)
                    commandDB.ExecuteNonQuery()
                End If
                ' True is set only after the write succeeded. If the connection does not open, the
                ' function returns False with sFehler unchanged.
                SQL_Techniker = True
                cMYSqlVerb.MySQLDBSchliessen()
            End If
        Catch ex As Exception
            sFehler = ex.Message
            iFehlernummer = Err.Number
            SQL_Techniker = False
            Try
                cMYSqlVerb.MySQLDBSchliessen()
            Catch

            End Try
            SQL_Techniker = False
        End Try
    End Function
    ''' <summary>
    ''' Deletes rows from listen by technician. idTechniker -1 empties the whole table, 0 removes
    ''' only rows with id_techniker 0, and any other id removes that technician's rows. True is
    ''' returned even when no row matched.
    ''' </summary>
    Public Function SQL_Techniker_Loeschen(ByVal idTechniker As Long, ByRef sFehler As String, ByRef iFehlernummer As Integer) As Boolean
        '//Technikerdaten aus Liste löschen.
        Dim sSQL As String = ""
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                If idTechniker = -1 Then
                    sSQL = "DELETE FROM listen;"
                ElseIf idTechniker = 0 Then
                    sSQL = "DELETE FROM listen WHERE id_techniker = 0;"
                Else
                    sSQL = "delete FROM listen WHERE id_techniker = " & idTechniker & ";"

                End If
                Dim commandDB As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
                commandDB.CommandText = sSQL
                commandDB.ExecuteNonQuery()
                SQL_Techniker_Loeschen = True
                cMYSqlVerb.MySQLDBSchliessen()
            End If
        Catch ex As Exception
            sFehler = ex.Message
            iFehlernummer = Err.Number
            SQL_Techniker_Loeschen = False
            Try
                cMYSqlVerb.MySQLDBSchliessen()
            Catch
            End Try
            SQL_Techniker_Loeschen = False
        End Try
    End Function
    ''' <summary>
    ''' Writes one row of vorlagen: it updates the row when idVorlage already exists and otherwise
    ''' inserts it with that id. sIdTechniker "0" stores NULL as the technician, and an empty
    ''' sPasswort stores NULL as the password. A template saved without a password is therefore the
    ''' one AnmeldenameVorhanden finds with an empty password. Returns True on success; errors come
    ''' back through sFehler and iFehlernummer.
    ''' </summary>
    Public Function TechnikerVorlage_Verarbeiten(ByVal idVorlage As Integer, ByVal sAnmeldename As String, ByVal sPasswort As String, ByVal sIdTechniker As String, ByVal sVorlagenBez As String, ByRef sFehler As String, ByRef iFehlernummer As Integer) As Boolean
        '//Daten in die Tabelle Vorlagen aktualisieren. 
        Dim PWD As Object
        Dim IdTechnikerInsert As Object
        Dim sSQL As String = ""
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                '//prüfen ob der DS bereits vorhanden ist. 
                sSQL = "SELECT idVorlage FROM vorlagen WHERE idvorlage = " & idVorlage & ";"
                Dim commandDB As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
                commandDB.CommandText = sSQL
                Dim reader = commandDB.ExecuteReader()
                If reader.HasRows Then
                    reader.Close()
                    If sIdTechniker = "0" Then
                        IdTechnikerInsert = DBNull.Value
                    Else
                        ' In the update the id is passed on as the string given; in the insert it
                        ' goes through CInt first.
                        IdTechnikerInsert = sIdTechniker
                    End If
                    If sPasswort = "" Then
                        PWD = DBNull.Value
                    Else
                        PWD = sPasswort
                    End If
                    '//Update
                    sSQL = "UPDATE vorlagen SET idtechniker = ?idtech, Anmeldename = ?Anmeld, Vorlagenname = ?VorlageBez, Passwort = ?PWD WHERE idvorlage = " & idVorlage & ";"
                    commandDB.CommandText = sSQL
                    commandDB.Connection = cMYSqlVerb.cmysqlConn
                    commandDB.Parameters.AddWithValue("?idtech", IdTechnikerInsert)
                    commandDB.Parameters.AddWithValue("?Anmeld", sAnmeldename)
                    commandDB.Parameters.AddWithValue("?VorlageBez", sVorlagenBez)
                    commandDB.Parameters.AddWithValue("?PWD", PWD)
                    commandDB.ExecuteNonQuery()
                Else
                    reader.Close()
                    sSQL = "insert into vorlagen (idvorlage, idtechniker, Anmeldename, Passwort, Vorlagenname)  Values (?idVorl, ?idtech, ?Anmeld, ?PWD, ?VorlageBez)"
                    commandDB.CommandText = sSQL
                    commandDB.Connection = cMYSqlVerb.cmysqlConn
                    commandDB.Parameters.AddWithValue("?idVorl", idVorlage)
                    If sIdTechniker = "0" Then
                        commandDB.Parameters.AddWithValue("?idtech", DBNull.Value)
                    Else
                        ' CInt turns "12" into 12 but raises for text that is not a number, such
                        ' as "abc". The Catch then returns False with the message in sFehler.
                        commandDB.Parameters.AddWithValue("?idtech", CInt(sIdTechniker))
                    End If
                    If sPasswort = "" Then
                        commandDB.Parameters.AddWithValue("?PWD", DBNull.Value)
                    Else
                        commandDB.Parameters.AddWithValue("?PWD", sPasswort)
                    End If
                    commandDB.Parameters.AddWithValue("?VorlageBez", sVorlagenBez)
                    commandDB.Parameters.AddWithValue("?Anmeld", sAnmeldename)
                    commandDB.ExecuteNonQuery()
                End If
                TechnikerVorlage_Verarbeiten = True
                cMYSqlVerb.MySQLDBSchliessen()
            End If
        Catch ex As Exception
            sFehler = ex.Message
            iFehlernummer = Err.Number
            TechnikerVorlage_Verarbeiten = False
            Try
                cMYSqlVerb.MySQLDBSchliessen()
            Catch
            End Try
            TechnikerVorlage_Verarbeiten = False
        End Try

    End Function
    ''' <summary>
    ''' Removes the template with the given login name together with its entries in listen. The name
    ''' is trimmed first, so " meier " and "meier" find the same row. The id of the first matching
    ''' template is read, then the row in vorlagen and every row in listen with that idVorlage are
    ''' deleted.
    ''' </summary>
    Public Function Vorlagen_Loeschen(ByVal sAnmeldename As String, ByRef sFehler As String, ByRef iFehlernummer As Integer) As Boolean
        '//Vorlagen Daten löschen. findet auch Verwendung in der frmListenliste und in der frmTechnikerEditor
        Dim sSQL As String = ""
        Dim idVorlage As Integer
        Dim idTech As Integer = 0
        sAnmeldename = Trim(sAnmeldename)
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then

                ' *** 1. den idVorlage ermitteln. 
                sSQL = "Select vorlagen.Anmeldename, vorlagen.idVorlage FROM vorlagen WHERE Anmeldename = ?anmeldename"
                Dim commandDB As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
                commandDB.CommandText = sSQL
                commandDB.Connection = cMYSqlVerb.cmysqlConn
                commandDB.Parameters.AddWithValue("?anmeldename", sAnmeldename)
                Dim reader As MySqlDataReader = commandDB.ExecuteReader()
                If reader.HasRows Then
                    ' Only this first row's id is used, so a second template with the same login
                    ' name would stay.
                    reader.Read()
                    idVorlage = reader("idVorlage")
                    ' Closed before the deletes, because the connection cannot execute another
                    ' statement while the reader is open.
                    reader.Close()
                    '*** 2. aus der Tabelle "Vorlagen" löschen. 
                    sSQL = "Delete from vorlagen where idvorlage = " & idVorlage
                    commandDB.CommandText = sSQL
                    commandDB.Connection = cMYSqlVerb.cmysqlConn
                    commandDB.ExecuteNonQuery()
                    '*** 3. den DS aus der Tabelle "Listen" löschen. 
                    sSQL = "Delete from listen where idVorlage = " & idVorlage
                    commandDB.CommandText = sSQL
                    commandDB.Connection = cMYSqlVerb.cmysqlConn
                    commandDB.ExecuteNonQuery()
                End If
                cMYSqlVerb.MySQLDBSchliessen()

            End If
            ' Placed after the If, so True is also returned when no template matched and nothing
            ' was deleted, and when the connection did not open.
            Vorlagen_Loeschen = True

        Catch ex As Exception
            sFehler = ex.Message
            iFehlernummer = Err.Number
            Vorlagen_Loeschen = False
            Try
                cMYSqlVerb.MySQLDBSchliessen()
            Catch
            End Try
            Vorlagen_Loeschen = False
        End Try
    End Function
    ''' <summary>
    ''' Empties the techniker table completely; no condition is applied.
    ''' </summary>
    Public Function Liste_Techniker_Loeschen(ByRef sFehler As String, ByRef iFehlernummer As Integer) As Boolean
        '//Alle Tchnikerdaten löschen. 
        Dim sSQL As String = ""
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                sSQL = "DELETE FROM techniker;"
                Dim commandDB As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
                commandDB.CommandText = sSQL
                commandDB.ExecuteNonQuery()
                Liste_Techniker_Loeschen = True
                cMYSqlVerb.MySQLDBSchliessen()
            End If
        Catch ex As Exception
            sFehler = ex.Message
            iFehlernummer = Err.Number
            Liste_Techniker_Loeschen = False
            Try
                cMYSqlVerb.MySQLDBSchliessen()
            Catch
            End Try
            Liste_Techniker_Loeschen = False
        End Try
    End Function
    ''' <summary>
    ''' Empties the listen table completely, the same delete that SQL_Techniker_Loeschen runs for
    ''' idTechniker -1.
    ''' </summary>
    Public Function AlleListen_Loeschen(ByRef sFehler As String, ByRef iFehlernummer As Integer) As Boolean
        '//alle Daten in der Tabelle "Listen" löschen. 
        Dim sSQL As String = ""
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                sSQL = "DELETE FROM listen;"
                Dim commandDB As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
                commandDB.CommandText = sSQL
                commandDB.ExecuteNonQuery()
                AlleListen_Loeschen = True
                cMYSqlVerb.MySQLDBSchliessen()
            End If
        Catch ex As Exception
            sFehler = ex.Message
            iFehlernummer = Err.Number
            AlleListen_Loeschen = False
            Try
                cMYSqlVerb.MySQLDBSchliessen()
            Catch
            End Try
            AlleListen_Loeschen = False
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Sets pass_admin of every row in user to sPAsswort, or to NULL when Loeschen is True. With
    ''' MitZuordnung True it also writes sPAsswort into pass_admin of every row of user_zuordnung.
    ''' The user ids are read into an array first and then updated one by one. Returns True only
    ''' when user has at least one row; errors come back through sFehler.
    ''' </summary>
    Public Function Admin_PasswortSetzenFuerAlle(ByVal sPAsswort As String, ByVal Loeschen As Boolean, ByRef sFehler As String, ByVal MitZuordnung As Boolean) As Boolean
        Dim icounter As Integer = 0

        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then

                Dim cmCounter As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand
                Dim strSQLCounter As String

                Dim strSQL As String
                '//1. Passwort in der Tabelle User setzen
                cmCounter.CommandText = "Select U_ID, pass_admin from user;"
                Dim rdCounter As MySqlDataReader = cmCounter.ExecuteReader()
                If rdCounter.HasRows Then
                    ' The array starts with one element, index 0, and grows by one for each
                    ' further row, so after the loop its upper bound is the row count minus one.
                    ' Example: three users give indices 0 to 2.
                    Dim lArrUserID(icounter) As Object
                    While rdCounter.Read()
                        If icounter <> 0 Then ReDim Preserve lArrUserID(icounter)
                        lArrUserID(icounter) = rdCounter("U_ID")
                        icounter = icounter + 1
                    End While
                    ' The reader must be closed before the updates, because the connection runs no
                    ' other statement while a reader is open; that is why the ids are collected
                    ' first.
                    rdCounter.Close()


                    Dim cmUpdate As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand
                    If Loeschen = False Then
                        ' The ?pass parameter is added once and reused for every update; the NULL
                        ' statement does not refer to it.
                        cmUpdate.Parameters.AddWithValue("?pass", sPAsswort)
                    End If

                    icounter = 0
                    ' Loops until icounter passes the upper bound: with UBound 2 it runs for 0, 1
                    ' and 2 and stops at 3.
                    Do Until icounter = UBound(lArrUserID) + 1
                        If Loeschen = False Then
                            cmUpdate.CommandText = " update user set pass_Admin = ?pass where U_ID = " & lArrUserID(icounter) & ";"
                        Else
                            cmUpdate.CommandText = " update user set pass_Admin = NULL where U_ID = " & lArrUserID(icounter) & ";"
                        End If
                        cmUpdate.ExecuteNonQuery()
                        icounter = icounter + 1
                    Loop
                    '//2. Wenn MitZuordnung = True dann auch hier setzen. 

                    If MitZuordnung = True Then
                        ' This step uses sPAsswort as given, also when Loeschen is True, and
                        ' covers every row of user_zuordnung in one statement.
                        strSQL = "UPDATE user_zuordnung SET user_zuordnung.pass_admin = '" & sPAsswort & "';"
                        cmUpdate.CommandText = strSQL
                        cmUpdate.ExecuteNonQuery()
                    End If

                    cMYSqlVerb.MySQLDBSchliessen()
                    Admin_PasswortSetzenFuerAlle = True
                Else
                End If
            End If
        Catch ex As Exception
            sFehler = Err.Description
            Admin_PasswortSetzenFuerAlle = False
            Try
                cMYSqlVerb.MySQLDBSchliessen()
            Catch
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Returns the U_ID of the user whose login matches UserName. An EigeneU_ID other than 0
    ''' excludes that user's own row, for checking a name while editing. When no user matches and
    ''' MitZuordnung is True, it looks in user_zuordnung by anm_zuordnung and returns
    ''' U_ID_zuordnung; with EigeneU_ID set, only rows with ISt_Master 0 count there. Returns 0 when
    ''' nothing is found.
    ''' </summary>
    Public Function IDUser_von_Username(ByRef UserName As String, ByVal MitZuordnung As Boolean, Optional EigeneU_ID As Long = 0) As Integer
        'suchen nach User_ID und feststellen ob "Standort" zugeordnet ist.   ("EigeneU_ID" beim Ändern vergleichen)

        Dim dtAnmeldename As DataTable
        Dim blnTechnikerIDVorhanden As Boolean
        Dim strSQL As String


        Dim icounter As Integer = 0
        Dim strSQLCounter As String
        Dim cmCounter As MySqlCommand
        Dim rdCounter As MySqlDataReader

        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then

                cmCounter = cMYSqlVerb.cmysqlConn.CreateCommand()
                If EigeneU_ID = 0 Then
                    strSQLCounter = " SELECT user.U_ID From user WHERE (((user.user) Like ?username));"
                Else
                    strSQLCounter = " SELECT user.U_ID From user WHERE (((user.user) Like ?username and U_ID <> " & EigeneU_ID & "));"
                End If
                cmCounter.CommandText = strSQLCounter
                ' The ?username parameter stays on the command and is reused by the second query
                ' on user_zuordnung.
                cmCounter.Parameters.AddWithValue("?username", UserName)
                rdCounter = cmCounter.ExecuteReader()
                rdCounter.Read()
                If rdCounter.HasRows = True Then
                    IDUser_von_Username = rdCounter("U_ID")
                    rdCounter.Close()
                Else
                    rdCounter.Close()
                    ' The lookup in user_zuordnung has its own Try, so a failure there shows its
                    ' message and the connection is still closed below. With MitZuordnung False
                    ' the result stays at its default of 0.
                    Try
                        '//mit "EigeneU_ID" Wenn im Ändern ein Standort zugeordnet ist. 
                        If MitZuordnung = True Then
                            If EigeneU_ID = 0 Then
                                strSQLCounter = " SELECT user_zuordnung.U_ID_zuordnung From user_zuordnung WHERE (((user_zuordnung.anm_zuordnung) Like ?username));"
                            Else
                                strSQLCounter = " SELECT user_zuordnung.U_ID_zuordnung From user_zuordnung WHERE (((user_zuordnung.anm_zuordnung) Like ?username and ISt_Master = 0));"

                            End If
                            cmCounter.CommandText = strSQLCounter
                            rdCounter = cmCounter.ExecuteReader()
                            rdCounter.Read()
                            If rdCounter.HasRows = True Then
                                IDUser_von_Username = rdCounter("U_ID_zuordnung")
                                rdCounter.Close()
                            Else
                                IDUser_von_Username = 0
                            End If
                            rdCounter.Close()
                        End If

                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End If
                cMYSqlVerb.MySQLDBSchliessen()
            End If

        Catch ex As Exception
            MessageBox.Show(Err.Description)
        End Try
    End Function
    ''' <summary>
    ''' Checks whether UserName exists as a login in user or, failing that, as anm_zuordnung in
    ''' user_zuordnung. Both queries share the ?username parameter added once on the command.
    ''' </summary>
    Public Function IDUserZuordnungVorhanden(ByRef UserName As String, ByVal U_ID As Long) As Boolean
        'Prüfen, ob der Standort bereits vorhanden ist, wenn ja muss er verändert werden. 
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then


                Dim cmCounter As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand
                Dim strSQLCounter As String

                strSQLCounter = " SELECT user.U_ID From user WHERE (((user.user) Like ?username));"
                cmCounter.CommandText = strSQLCounter
                cmCounter.Parameters.AddWithValue("?username", UserName)
                Dim rdCounter As MySqlDataReader = cmCounter.ExecuteReader()
                rdCounter.Read()
                If rdCounter.HasRows = True Then
                    IDUserZuordnungVorhanden = True
                    rdCounter.Close()
                Else
                    rdCounter.Close()
                    Try
                        strSQLCounter = " SELECT user_zuordnung.U_ID_zuordnung From user_zuordnung WHERE (((user_zuordnung.anm_zuordnung) Like ?username ));"
                        cmCounter.CommandText = strSQLCounter
                        rdCounter = cmCounter.ExecuteReader()
                        rdCounter.Read()
                        If rdCounter.HasRows = True Then
                            ' The U_ID_zuordnung value is converted to Boolean: any nonzero id
                            ' gives True and 0 gives False.
                            IDUserZuordnungVorhanden = rdCounter("U_ID_zuordnung")
                            rdCounter.Close()
                        Else
                            IDUserZuordnungVorhanden = False
                        End If
                        rdCounter.Close()

                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End If
                cMYSqlVerb.MySQLDBSchliessen()
            End If

        Catch ex As Exception
            MessageBox.Show(Err.Description)
        End Try
    End Function
    ''' <summary>
    ''' Reads the row whose login is 'administrator', returns its U_ID and passes its pass column
    ''' back through SPasswort. Without such a row it returns 0 and sets SPasswort to "".
    ''' </summary>
    Public Function IDUser_Admin(ByRef SPasswort As String) As Long
        'Admin des Benutzers aussuchen. 
        Dim dtAnmeldename As DataTable
        Dim blnTechnikerIDVorhanden As Boolean
        Dim strSQL As String
        Dim icounter As Integer = 0
        Dim strSQLCounter As String
        Dim cmCounter As MySqlCommand
        Dim rdCounter As MySqlDataReader

        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then


                cmCounter = cMYSqlVerb.cmysqlConn.CreateCommand()

                strSQLCounter = " SELECT user.U_ID, user.pass From user WHERE ((user.user) like 'administrator');"
                cmCounter.CommandText = strSQLCounter
                rdCounter = cmCounter.ExecuteReader()
                rdCounter.Read()
                If rdCounter.HasRows = True Then
                    IDUser_Admin = rdCounter("U_ID")
                    SPasswort = rdCounter("pass")
                Else
                    IDUser_Admin = 0
                    SPasswort = ""
                End If
                rdCounter.Close()
                cMYSqlVerb.MySQLDBSchliessen()
            End If

        Catch ex As Exception
            MessageBox.Show(Err.Description)
        End Try
    End Function
    ''' <summary>
    ''' Reloads the uploads of user IDUser into the shared array sDaten and then redraws the tree
    ''' with TreeviewFuellen. TreeZaehler counts the filled entries and is reset together with the
    ''' array, so TreeviewFuellen gets a matching array and count. Rows are sorted by site, then
    ''' newest date, file type descending and file name.
    ''' </summary>
    Public Sub Dateneinlesen(ByRef IDUser As Integer)
        '//Aktualisiert den Treeview

        Dim strSQL As String

        ' Starts with a single empty element so that index 0 exists for the first row, and after
        ' the loop TreeZaehler holds the row count. Example: three rows fill indices 0 to 2 and
        ' leave TreeZaehler at 3. No rows leave one empty element with TreeZaehler 0.
        sDaten = New sDate(0) {}

        TreeZaehler = 0

        If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
            Dim command As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()

            strSQL = "SELECT upload_file.F_ID, upload_file.U_ID, upload_file.standort, upload_file.datum,  upload_file.file_type,  upload_file.file_name, upload_file.filesize, upload_file.file_upload,  upload_file.dl_counter,  upload_file.f_key, upload_file.IdProjekt, upload_file.IDStandort,  upload_file.IDEbene,  upload_file.IDGebaeude, upload_file.IDRaum,  upload_file.DatumVon From upload_file  Where (((upload_file.U_ID) = " & IDUser & "))  ORDER BY upload_file.standort, upload_file.datum DESC ,  upload_file.file_type DESC , upload_file.file_name;"
            command.CommandText = strSQL
            Dim reader As MySqlDataReader = command.ExecuteReader()

            If reader.HasRows Then
                While reader.Read()
                    If TreeZaehler > 0 Then
                        ' Grows the array by one before each row except the first, which uses
                        ' element 0 created above.
                        ReDim Preserve sDaten(TreeZaehler)
                    End If
                    With sDaten(TreeZaehler)
                        .lnID = CInt(reader("F_ID").ToString)
                        .s_F_Key = reader("f_key").ToString
                        ' Rows without a datum go to the group "Dokumente", and rows with one go
                        ' to "Berichte".
                        If IsDBNull(reader("datum")) Then
                            .BerichtDokuemt = "Dokumente"
                        Else
                            .BerichtDokuemt = "Berichte"
                        End If
                        .Filetype = reader("file_type").ToString
                        If Not IsDBNull(reader("DatumVon")) Then
                            .ddatumVOn = CDate(reader("DatumVon").ToString)
                        Else
                            ' A missing DatumVon is stored as OADate 0, because a Date field
                            ' cannot hold null.
                            .ddatumVOn = DateTime.FromOADate(0)
                        End If
                        .dUploadDatum = CDate(reader("file_upload").ToString)
                        .sName = reader("file_name").ToString
                        .sStandort = reader("standort").ToString
                    End With
                    TreeZaehler = TreeZaehler + 1
                End While
            End If
            reader.Close()
            cMYSqlVerb.MySQLDBSchliessen()
            ' The tree is filled only after the reader and connection are closed, from the data
            ' now held in sDaten.
            TreeviewFuellen()
        Else
            ' Without a connection, sDaten and TreeZaehler have still been reset, but the tree is
            ' not refilled.
            MsgBox("Die Verbindung zur Datenbank wurde getrennt.")
        End If
    End Sub
    ''' <summary>
    ''' Loads the user with U_ID item into the fields of frm_usercontrol. The form is cleared first,
    ''' so when no row matches, the fields stay empty.
    ''' </summary>
    Public Sub Select_Anmeldename(ByRef item As Long)
        '//Anmeldenamen aus der DB aufnehmen
        If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
            frm_usercontrol.FelderLEeren()
            Dim command As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
            Dim strListe As String = "SELECT unternehmen,email,user, U_ID, del_month FROM user WHERE U_ID = " & item & " ORDER BY user"
            command.CommandText = strListe
            Dim reader As MySqlDataReader = command.ExecuteReader()
            If reader.HasRows Then
                With frm_usercontrol
                    reader.Read()
                    .txtKunde.Text = reader("unternehmen").ToString
                    .txtAnmeldung.Text = reader("user").ToString
                    ' Keeps the login name as loaded, separately from the editable text box.
                    .sAnmeldenameMerken = reader("user").ToString
                    .txtUserID.Text = reader("U_ID").ToString
                    If Not IsDBNull(reader("del_month")) Then
                        .txtLoeschen.Text = reader("del_month").ToString
                    Else
                        ' A user without del_month shows 36 as the default.
                        .txtLoeschen.Text = 36
                    End If
                    ' Resets the change marker, since the fields now only hold what was just
                    ' loaded.
                    .IstGeandert = False
                    .cmd_edit_email.Visible = True
                    .cmdPWSpeichern.Text = "Passwort speichern"
                End With
            End If
            reader.Close()
            cMYSqlVerb.MySQLDBSchliessen()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when upload_file has a row with F_ID equal to ID_DS. It returns False
    ''' otherwise, or when the connection does not open.
    ''' </summary>
    Public Function DSVorhanden(ByRef ID_DS As Integer) As Boolean
        'prüfen ob D5S in der Tabelle upload_file vorhanden ist. 
        Dim strSQL As String

        If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then

            Dim command As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand()
            strSQL = "Select  upload_file.F_ID From upload_file  WHERE (((upload_file.F_ID)=" & ID_DS & "));"

            command.CommandText = strSQL
            Dim reader As MySqlDataReader = command.ExecuteReader()

            reader.Read()
            If reader.HasRows Then
                DSVorhanden = True
            Else
                DSVorhanden = False
            End If
            reader.Close()
        End If
        cMYSqlVerb.MySQLDBSchliessen()
    End Function
    ''' <summary>
    ''' Fills the caller's arrays IDS, sAnmeldeNamen and sVorlagennamen with all templates ordered
    ''' by login name, one index per row starting at 0. The arrays are written by index and never
    ''' resized, so the caller must size them to at least the number of rows in vorlagen. Returns
    ''' True when rows were found; otherwise sFehler explains why and False is returned.
    ''' </summary>
    Public Function AlleVorlagen(ByRef IDS As Long(), ByRef sAnmeldeNamen As String(), ByRef sVorlagennamen As String(), ByRef sFehler As String) As Boolean
        'Alle Vorlagen aufnehmen
        Dim sListe As String = ""
        Dim iCount As Integer = 0
        Dim icounter As Integer = 0
        sListe = "Select idvorlage, Anmeldename , Vorlagenname from vorlagen order by Anmeldename;"

        If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then

            Dim cmAnmeldname As MySqlCommand = cMYSqlVerb.cmysqlConn.CreateCommand
            Dim dtAnmeldnamen As DataTable
            Dim rdAnmeldenamen As MySqlDataReader
            cmAnmeldname.CommandText = sListe
            rdAnmeldenamen = cmAnmeldname.ExecuteReader
            If rdAnmeldenamen.HasRows = True Then
                icounter = 0
                While rdAnmeldenamen.Read()
                    ' Row n goes to index n of all three arrays, so the same index links id, login
                    ' name and template name.
                    IDS(icounter) = rdAnmeldenamen("idvorlage")
                    sAnmeldeNamen(icounter) = rdAnmeldenamen("Anmeldename")
                    sVorlagennamen(icounter) = rdAnmeldenamen("Vorlagenname")
                    icounter = icounter + 1
                End While
                AlleVorlagen = True
            Else
                sFehler = "Es wurden keine Vorlagen in der Datenbank gefunden."
            End If
            rdAnmeldenamen.Close()
            cmAnmeldname = Nothing

        Else
            sFehler = "Die Internet Datenbank konnte nicht geöffnet werden."
        End If
    End Function




End Class
