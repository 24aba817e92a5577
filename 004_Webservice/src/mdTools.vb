' Start-up module: it reads the connection data and an action verb from one packed command-line
' argument, falling back to registry settings, opens the shared MySQL connection, and then opens
' the form or runs the database job that the verb names. ConStringErmitteln fills the shared
' connectionString and the public fields that the forms read, then calls DatenbanknameSetzen, and
' Main works from what it leaves behind. If connecting fails, Main shows the access dialog once,
' parses again and quits if it still fails. TreeviewFuellen turns the rows in sDaten into a
' four-level tree on frm_usercontrol and records every node in Knoteninfo, indexed by the number
' stored in its Tag.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO

Module mdTools

    Private Const ODBC_ADD_SYS_DSN As Short = 4        ' Add data source
    Private Const ODBC_CONFIG_SYS_DSN As Short = 5     ' Configure (edit) data source
    Private Const ODBC_REMOVE_SYS_DSN As Short = 6     ' Remove data source

    ' vbAPINull: Passing Null in an API call
    Private Const vbAPINull As Int32 = 0 ' For passing Null
    ''' <summary>
    ''' Shared connection helper. Main opens it with connectionString, and Zugangstest opens and
    ''' closes it while testing registry credentials.
    ''' </summary>
    Public cMYSqlVerb As New clsVerbindungOeffnen
    Public cAusfuehren As New clsDbStatements
    ''' <summary>
    ''' Taken from the sixth separator field of the packed argument, and set again by Main after the
    ''' access dialog.
    ''' </summary>
    Public WebServPW As String = ""
    ''' <summary>
    ''' True only for the "liste_in_db" and "liste_aus_db" verbs; the other verbs that open
    ''' frmdb_schreiben or frmlesen leave it False.
    ''' </summary>
    Public Liste As Boolean
    ''' <summary>
    ''' Filled from the seventh packed field, which also goes into sNameVorlage.
    ''' </summary>
    Public psAccessPfad As String = ""
    ''' <summary>
    ''' Numeric value of Main's second field; 0 when that field is empty or not numeric.
    ''' </summary>
    Public id_Vorlage As Integer
    ''' <summary>
    ''' Set from the third plain command-line argument, if there is one.
    ''' </summary>
    Public sPfadVErschl As String = ""
    ''' <summary>
    ''' Set from the fourth plain command-line argument, if there is one.
    ''' </summary>
    Public sNeuerDateiname As String = ""
    Public sAnmeldename As String
    Public Pid_techniker As Integer
    Public sNameVorlage As String
    Public sBuildLANVAREL As String
    ''' <summary>
    ''' Database name: read from the "Database=" part of connectionString, or from the registry when
    ''' ConStrAusRegistry builds the string.
    ''' </summary>
    Public SBNAme As String
    ''' <summary>
    ''' True only when the second plain command-line argument is exactly "Ja".
    ''' </summary>
    Public autoSchliessen As Boolean
    Public Autostart As Boolean
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' Works only on the form's top-level Controls collection, so buttons inside panels or group
    ''' boxes keep their state; besides buttons, it switches any control whose name contains
    ''' "Strip".
    ''' </summary>
    Public Sub AlleSteuerlementeAktivieren(ByVal frm As Form, ByVal Aktiv As Boolean)
        Dim Al As Control

        For Each Al In frm.Controls

            If TypeOf Al Is Button Then
                Al.Enabled = Aktiv
            ElseIf InStr(Al.Name, "Strip") > 0 Then

                Al.Enabled = Aktiv
            End If

        Next Al

    End Sub


    ''' <summary>
    ''' The forms and dialogs below are opened in order, each modal, on this single-threaded
    ''' apartment.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Dim sStandardPruefung As String = ""
        Dim sArg1 As String = ""
        Dim sArg2 As String = ""
        Dim sArg3 As String = ""
        Dim sArg4 As String = ""
        Dim sArg5 As String = ""
        Dim id_Vorl_Ins As Int32
        Dim iVorlage As Int32
        Dim Fehler As Boolean = False
        Dim sFehler As String = ""
        Dim PfadExistiert As Boolean = False
        Dim sPFadSperre As String = ""


        ' The result is stored and not used again in Main.
        PfadExistiert = PfadVorhanden(sPFadSperre)
        ' ByRef mapping: the callee's sArg2..sArg6 are Main's sArg1..sArg5, so separator field 1
        ' becomes the verb in sArg1, and fields 2 to 5 become sArg2 to sArg5.
        ConStringErmitteln(sFehler, sArg1, sArg2, sArg3, sArg4, sArg5)

        If cMYSqlVerb.mySQLVerbOeffnen(connectionString, True) = False Then
            Fehler = True
        End If
        If sFehler <> "" And connectionString = "ohne" Then
            Fehler = True
        End If
        ' Only one retry: after the access dialog the command line and registry are read again,
        ' and a second failure shows the message and ends the process.
        If Fehler = True Then

            frmZugangsdaten.ShowDialog()
            Fehler = False
            sFehler = ""

            ConStringErmitteln(sFehler, sArg1, sArg2, sArg3, sArg4, sArg5)
            WebServPW = sArg5
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, True) = False Then
                Fehler = True
                sFehler = "falsche Verbindungsdaten"
            End If
            If sFehler <> "" Then
                Fehler = True
            End If
            If Fehler = True Then

                MessageBox.Show(sFehler)
                End
            End If
        End If

        ' id_Vorl_Ins is assigned only in the numeric case and otherwise keeps its default 0,
        ' which the technician verbs below then pass on.
        If sArg2 = "" Then

            id_Vorlage = 0

        ElseIf IsNumeric(sArg2) = True Then
            id_Vorlage = CInt(sArg2)

            id_Vorl_Ins = CInt(sArg2)
        Else
            id_Vorlage = 0


        End If
        Liste = False

        ' With no verb, the user form opens, seeded with fields 2 to 4 as name, company and change
        ' marker.
        If sArg1 = "" Then
            sArg1 = "user"
        End If
        If sArg1 = "user" Then
            frm_usercontrol.sNameVorgabe = sArg2
            frm_usercontrol.sFirmaVorgabe = sArg3
            frm_usercontrol.SnameVorgabeGeaendert = sArg4
            frm_usercontrol.ShowDialog()
        ElseIf sArg1 = "erg_ins_internet" Then
            ' For this verb, field 2 is a yes/no switch ("Ja" turns on Autostart), not a template
            ' id.
            If sArg2 = "Ja" Then
                Autostart = True
            End If
            frmStart.ShowDialog()
        ElseIf sArg1 = "update" Then
            frmUpdate.ShowDialog()
        ElseIf sArg1 = "erg_in_db" Then
            Liste = False
            frmdb_schreiben.ShowDialog()
        ElseIf sArg1 = "liste_in_db" Then
            Liste = True
            sAnmeldename = sArg3
            sBuildLANVAREL = sArg4
            ' Field 2 is the technician id here; if it is not numeric, Pid_techniker keeps its
            ' previous value.
            If IsNumeric(sArg2) = True Then
                Pid_techniker = CType(sArg2, Int32)
            End If
            frmdb_schreiben.ShowDialog()

        ElseIf sArg1 = "erg_aus_db" Then
            Liste = False
            frmlesen.ShowDialog()
        ElseIf sArg1 = "techliste_Loeschen" Then
            Dim Al As New clsDbStatements
            sFehler = ""
            If Al.Liste_Techniker_Loeschen(sFehler, 0) = False Then
                If sFehler <> "" Then
                    MessageBox.Show(sFehler)
                End If

            End If

        ElseIf sArg1 = "Listen_Loeschen" Then
            Dim Al As New clsDbStatements
            sFehler = ""
            If Al.AlleListen_Loeschen(sFehler, 0) = False Then
                If sFehler <> "" Then
                    MessageBox.Show(sFehler)
                End If

            End If
        ElseIf sArg1 = "technik_liste_schreiben" Then
            Dim Al As New clsDbStatements
            sFehler = ""
            ' Passes field 4 before field 3, the reverse of their order on the command line.
            If Al.SQL_Techniker(id_Vorl_Ins, sArg4, sArg3, sFehler, 0) = False Then
                If sFehler <> "" Then
                    MessageBox.Show(sFehler)
                End If
            End If
        ElseIf sArg1 = "loeschenTech" Then
            Dim Al As New clsDbStatements
            sFehler = ""
            If Al.SQL_Techniker_Loeschen(id_Vorl_Ins, sFehler, 0) = False Then
                If sFehler <> "" Then
                    MessageBox.Show(sFehler)
                End If
            End If
        ElseIf sArg1 = "DB_Abgleich" Then
            ChecklistenAuslesen(sArg2, sArg3)
        ElseIf sArg1 = "techVorlage_Verarbeiten" Then
            Dim al As New clsDbStatements
            ' Field 2 must be numeric for this verb; CInt raises an exception otherwise, and
            ' nothing here catches it.
            iVorlage = CInt(sArg2)
            al.TechnikerVorlage_Verarbeiten(iVorlage, sArg3, sArg4, sArg5, sNameVorlage, sFehler, 0)
            al = Nothing
        ElseIf sArg1 = "TechvorlagenLoeschen" Then
            Dim al As New clsDbStatements

            al.Vorlagen_Loeschen(sArg2, sFehler, 0)
        ElseIf sArg1 = "liste_aus_db" Then
            Liste = True
            frmlesen.ShowDialog()

        End If

        End

    End Sub
    ''' <summary>
    ''' Returns the first line of ini.txt in the folder of the running assembly. It returns "" when
    ''' the file is missing or reading fails, and Nothing when the file is empty, because ReadLine
    ''' yields Nothing at end of stream.
    ''' </summary>
    Public Function IniLesen() As String
        Dim i As Integer = 0
        Dim sSprache As String
        Dim sBerichtnummer As String = ""
        sSprache = ""


        Dim tempReader As StreamReader
        'Geben Sie den Pfad und den Dateinamen der Datei, die Sie laden wollen, an

        Dim pfad As String = System.IO.Path.GetDirectoryName( _
          System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' Strips a leading "file:\" so the rest can be used as a plain directory path.
        If VB.Left(pfad, 6) = "file:\" Then
            pfad = Right(pfad, Len(pfad) - 6)
        End If
        pfad = pfad & "\ini.txt"

        Try
            If File.Exists(pfad) Then

                tempReader = New StreamReader(pfad, System.Text.Encoding.Default)


                'Mit Hilfe der Methode ReadLine() des StreamReaders lassen
                'sich die gesamten Daten, die sich in diesem Stream befinden
                'auslesen
                sSprache = tempReader.ReadLine()

                tempReader.Close()
            Else
                sSprache = ""
            End If
        Catch
            sSprache = ""
        End Try
        Return sSprache
    End Function
    ''' <summary>
    ''' Two layers of input: Environment.GetCommandLineArgs puts the program path at index 0, so
    ''' index 1 is the packed parameter string, index 2 the auto-close flag, index 3 the
    ''' sPfadVErschl path and index 4 the new file name. The packed string is then split into up to
    ''' seven fields. Example: "Server=h;Database=crm;Uid=u;Pwd=p;" + sep + "user" + sep + "Meier"
    ''' gives connectionString, verb "user" and sArg2 "Meier".
    ''' </summary>
    Public Sub ConStringErmitteln(ByRef SFehler As String, ByRef sArg2 As String, ByRef sArg3 As String, ByRef sArg4 As String, ByRef sArg5 As String, ByRef sArg6 As String)

        Dim CLT() As String
        Dim sKomandzeilenparameter As String = ""
        Dim i As Int32 = 0

        Try
            autoSchliessen = False
            CLT = Environment.GetCommandLineArgs()
            If Not CLT Is Nothing Then

                ' UBound is 0 when only the program path is present, so the packed string stays
                ' empty and the registry is used.
                If UBound(CLT) = 0 Then
                    sKomandzeilenparameter = ""
                ElseIf UBound(CLT) >= 1 Then
                    sKomandzeilenparameter = CLT(1)
                    If UBound(CLT) >= 2 Then
                        If CLT(2) = "Ja" Then
                            autoSchliessen = True
                        End If


                        If UBound(CLT) >= 3 Then

                            sPfadVErschl = CLT(3)
                            If UBound(CLT) >= 4 Then
                                sNeuerDateiname = CLT(4)

                            End If
                        End If
                    End If
                End If
            End If
            ' Character code 166 stands in for spaces inside the packed argument, so it is turned
            ' back into a space before splitting.
            sKomandzeilenparameter = Replace(sKomandzeilenparameter, Chr(166), " ")

            If sKomandzeilenparameter <> "" Then
                ' Character code 186 separates the fields. Fields that are absent leave the
                ' caller's ByRef variables unchanged, so a second call keeps values from the
                ' first.
                CLT = Split(sKomandzeilenparameter, Chr(186))
                If UBound(CLT) >= 0 Then
                    connectionString = CLT(0)
                    ' "ohne" or an empty first field means no connection string was supplied, so
                    ' the registry settings are used.
                    If connectionString = "ohne" Or connectionString = "" Then
                        connectionString = ConStrAusRegistry()
                    End If
                    If UBound(CLT) >= 1 Then
                        sArg2 = CLT(1)
                    End If
                    If UBound(CLT) >= 2 Then
                        sArg3 = CLT(2)
                        If UBound(CLT) >= 3 Then
                            sArg4 = CLT(3)
                            If UBound(CLT) >= 4 Then
                                sArg5 = CLT(4)

                                If UBound(CLT) >= 5 Then
                                    sArg6 = CLT(5)

                                    WebServPW = sArg6
                                    If UBound(CLT) >= 6 Then
                                        psAccessPfad = CLT(6)
                                        sNameVorlage = CLT(6)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' An empty result here comes from the registry having no database name, and it is
                ' the only error text this routine sets.
                If connectionString = "" Then
                    SFehler = "Die Verbindungseinstellungen zur Datenbank konnten nicht ermittelt werden."
                End If
            Else
                connectionString = ConStrAusRegistry()


            End If
            ' Runs on every path so that SBNAme always matches the connection string that was
            ' finally chosen.
            DatenbanknameSetzen()
        Catch ex As Exception

            MsgBox(ex.Message)

        End Try


    End Sub
    ''' <summary>
    ''' Takes the name from the part of connectionString that starts with "database" or "Database",
    ''' dropping its first 9 characters ("Database=" is 9 long). Example: "Server=h;Database=crm;"
    ''' gives "crm". If several parts match, the last one wins, and a part with a leading space is
    ''' not recognised.
    ''' </summary>
    Private Sub DatenbanknameSetzen()
        Dim i As Int32 = 0
        Dim CLT As String()
        Try
            If connectionString <> "ohne" And connectionString <> "" Then
                CLT = Split(connectionString, ";")
                While i <> UBound(CLT) + 1
                    If Left(CLT(i), 8) = "database" Or Left(CLT(i), 8) = "Database" Then
                        SBNAme = Right(CLT(i), Len(CLT(i)) - 9)

                    End If
                    i = i + 1
                End While

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Builds a connection string from the values stored under application "ZGDT", section "Daten",
    ''' in the VB program settings area of the registry. It returns "" when no database name is
    ''' stored.
    ''' </summary>
    Private Function ConStrAusRegistry() As String
        Dim sDBname As String = ""
        Dim sIP As String = ""
        Dim sUSERMysql As String = ""
        Dim sPWMysql As String = ""
        Dim sPortMysql As String = ""
        Dim sPWEntschlüsselt As String = ""
        Dim sPWVerschl As String = ""
        Dim CVS As New clsTELTEZA_VS


        sDBname = GetSetting("ZGDT", "Daten", "DBName", "")
        SBNAme = sDBname

        sIP = GetSetting("ZGDT", "Daten", "IPAdresse", "")
        sUSERMysql = GetSetting("ZGDT", "Daten", "Anmeldung", "")
        sPWMysql = GetSetting("ZGDT", "Daten", "Passwort", "")
        sPortMysql = GetSetting("ZGDT", "Daten", "Port", "")
        ' If the stored password works as plain text, it is run through Eigen_VS_VErschl with
        ' False and the result is written back. Later runs then read that stored form, which the
        ' call with True below turns back into the password that goes into the string.
        If sPWMysql <> "" Then

            If Zugangstest(sIP, sPortMysql, sDBname, sUSERMysql, sPWMysql) = True Then
                sPWVerschl = CVS.Eigen_VS_VErschl(sPWMysql, False)
                sPWMysql = sPWVerschl
                SaveSetting("ZGDT", "Daten", "Passwort", sPWVerschl)
            End If
        End If


        sPWEntschlüsselt = CVS.Eigen_VS_VErschl(sPWMysql, True)
        sPWMysql = sPWEntschlüsselt


        If sDBname = "" Then
            ConStrAusRegistry = ""

        Else
            ConStrAusRegistry = "Server=" & sIP & ";" & "Port=" & sPortMysql & ";" & "Database=" & _
            sDBname & ";" & "Uid=" & sUSERMysql & ";Pwd=" & sPWMysql & ";"
        End If
        CVS = Nothing
    End Function
    ''' <summary>
    ''' Builds a string in the same format as ConStrAusRegistry and tries it on the shared
    ''' cMYSqlVerb. On success it closes that connection again, so callers must open their own
    ''' connection afterwards.
    ''' </summary>
    Public Function Zugangstest(ByVal sIP As String, ByVal sPort As String, ByVal sDBName As String, ByVal sUser As String, ByVal sPW As String) As Boolean

        Dim constring As String

        constring = "Server=" & sIP & ";" & "Port=" & sPort & ";" & "Database=" & _
            sDBName & ";" & "Uid=" & sUser & ";Pwd=" & sPW & ";"
        Zugangstest = cMYSqlVerb.mySQLVerbOeffnen(constring, True)
        If Zugangstest = True Then
            cMYSqlVerb.MySQLDBSchliessen()
        End If

    End Function

    ''' <summary>
    ''' One tree node's record in Knoteninfo. Hierarchie is 1 to 4, and the index fields hold the
    ''' Knoteninfo indices of its location, report/document and file-type ancestors, with 0 for
    ''' levels it does not have.
    ''' </summary>
    Public Structure Knoten
        Dim lnID As Integer
        Dim sStandort As String
        Dim BerichtDokuemt As String
        Dim Filetype As String
        Dim ddatumVOn As Date
        Dim dUploadDatum As Date
        Dim sName As String
        Dim iIndexTree As Short
        Dim IndexStandort As Short
        Dim indexBericht_Dok As Short
        Dim indexFile_Type As Short
        Dim indexDaten As Short
        Dim Hierarchie As Short
        Dim s_F_Key As String
    End Structure
    ''' <summary>
    ''' One flat input row. The tree is grouped by sStandort, then BerichtDokuemt, then Filetype,
    ''' and each row becomes one leaf under those groups.
    ''' </summary>
    Public Structure sDate
        Dim lnID As Integer
        Dim sStandort As String
        Dim BerichtDokuemt As String
        Dim Filetype As String
        Dim ddatumVOn As Date
        Dim dUploadDatum As Date
        Dim sName As String
        Dim s_F_Key As String
        Dim iIndexTree As Short
    End Structure
    'Globale Variablen für den neuen Treeview
    Public Knoteninfo() As Knoten
    ''' <summary>
    ''' Short counters: indices are Short, so more than 32767 nodes would overflow the running index
    ''' in the fill routines.
    ''' </summary>
    Public Knotenzaehler As Short
    ' Globale Variable, in der die übergebenen Daten zwischengespeichert werden
    Public sDaten() As sDate
    Public TreeZaehler As Short
    ''' <summary>
    ''' A new root node starts only when sStandort differs from the previous row, so rows with the
    ''' same location must be next to each other in sDaten, or that location shows up as several
    ''' roots. sDaten must be filled first, since UBound on an unset array raises an exception.
    ''' </summary>
    Private Sub Ebene1Fuellen(ByRef LfdIndex As Short)
        Dim i As Integer = 0


        Dim Mutterknoten As TreeNode
        Dim SStandort As String = ""


        frm_usercontrol.treeDaten.Nodes.Clear()
        While i <> UBound(sDaten) + 1

            If SStandort <> sDaten(i).sStandort Then
                'Einen neuen Knoten einfügen...


                Mutterknoten = frm_usercontrol.treeDaten.Nodes.Add(CStr(LfdIndex), sDaten(i).sStandort)
                Mutterknoten.Tag = CStr(LfdIndex)

                ' ReDim Preserve grows Knoteninfo one slot per node, so Knoteninfo(n) always
                ' belongs to the node whose Tag is n.
                ReDim Preserve Knoteninfo(LfdIndex)
                Knoteninfo(LfdIndex).BerichtDokuemt = sDaten(i).BerichtDokuemt
                Knoteninfo(LfdIndex).ddatumVOn = sDaten(i).ddatumVOn
                Knoteninfo(LfdIndex).dUploadDatum = sDaten(i).dUploadDatum
                Knoteninfo(LfdIndex).Filetype = sDaten(i).Filetype
                Knoteninfo(LfdIndex).lnID = sDaten(i).lnID
                Knoteninfo(LfdIndex).sName = sDaten(i).sName
                Knoteninfo(LfdIndex).sStandort = sDaten(i).sStandort
                Knoteninfo(LfdIndex).s_F_Key = sDaten(i).s_F_Key
                Knoteninfo(LfdIndex).indexBericht_Dok = 0
                Knoteninfo(LfdIndex).indexFile_Type = 0
                Knoteninfo(LfdIndex).indexDaten = 0
                Knoteninfo(LfdIndex).IndexStandort = LfdIndex
                Knoteninfo(LfdIndex).Hierarchie = 1

                LfdIndex = LfdIndex + 1
                ' Rekursiver Aufruf, um die Ebene 2 zu füllen.
                Ebene2Fuellen(Mutterknoten, LfdIndex, sDaten(i).sStandort)
                SStandort = sDaten(i).sStandort
            End If

            i = i + 1

        End While

    End Sub
    ''' <summary>
    ''' Scans every row of sDaten again for the given location. Repeats are skipped by keeping a
    ''' "#name#" list of report/document values already added, and each new one gets its own subtree
    ''' built right away, depending on the shared running index.
    ''' </summary>
    Private Sub Ebene2Fuellen(ByVal Mutterknoten As TreeNode, ByRef lfdindex As Short, ByVal SStandort As String)
        Dim tempNode As TreeNode
        Dim i As Integer = 0
        Dim sBerichtDokument As String = ""
        While i <> UBound(sDaten) + 1
            If sDaten(i).sStandort = SStandort Then
                If InStr(sBerichtDokument, "#" & sDaten(i).BerichtDokuemt & "#") <= 0 Then
                    ' This level adds nodes by text only, without a key, unlike the other three
                    ' levels, but the Tag still carries the index.
                    tempNode = Mutterknoten.Nodes.Add(sDaten(i).BerichtDokuemt)
                    tempNode.Tag = CStr(lfdindex)

                    sBerichtDokument = sBerichtDokument & "#" & sDaten(i).BerichtDokuemt & "#"
                    ReDim Preserve Knoteninfo(lfdindex)
                    Knoteninfo(lfdindex).BerichtDokuemt = sDaten(i).BerichtDokuemt
                    Knoteninfo(lfdindex).ddatumVOn = sDaten(i).ddatumVOn
                    Knoteninfo(lfdindex).dUploadDatum = sDaten(i).dUploadDatum
                    Knoteninfo(lfdindex).Filetype = sDaten(i).Filetype
                    Knoteninfo(lfdindex).lnID = sDaten(i).lnID
                    Knoteninfo(lfdindex).sName = sDaten(i).sName
                    Knoteninfo(lfdindex).sStandort = sDaten(i).sStandort
                    Knoteninfo(lfdindex).s_F_Key = sDaten(i).s_F_Key
                    Knoteninfo(lfdindex).indexBericht_Dok = lfdindex
                    Knoteninfo(lfdindex).indexFile_Type = 0
                    Knoteninfo(lfdindex).indexDaten = 0
                    Knoteninfo(lfdindex).IndexStandort = CShort(Mutterknoten.Tag)
                    Knoteninfo(lfdindex).Hierarchie = 2
                    lfdindex = lfdindex + 1
                    Ebene3Fuellen(tempNode, lfdindex, CShort(Mutterknoten.Tag), SStandort, sDaten(i).BerichtDokuemt, CShort(tempNode.Tag))

                End If

            End If
            i = i + 1
        End While
    End Sub
    ''' <summary>
    ''' Works like level 2, one node per distinct Filetype under the given location and
    ''' report/document, and it passes its own index on so the leaves can point back to it.
    ''' </summary>
    Private Sub Ebene3Fuellen(ByVal Mutterknoten As TreeNode, ByRef lfdindex As Short, _
        ByVal IndexStandort As Integer, ByVal SStandort As String, ByVal SBerichtDokument As String, ByVal IndexBericht As Integer)
        Dim tempNode As TreeNode
        Dim i As Integer = 0
        Dim sdateityp As String = ""
        While i <> UBound(sDaten) + 1
            If sDaten(i).sStandort = SStandort AndAlso sDaten(i).BerichtDokuemt = SBerichtDokument Then
                If InStr(sdateityp, "#" & sDaten(i).Filetype & "#") <= 0 Then
                    tempNode = Mutterknoten.Nodes.Add(CStr(lfdindex), sDaten(i).Filetype)
                    tempNode.Tag = CStr(lfdindex)
                    sdateityp = sdateityp & "#" & sDaten(i).Filetype & "#"
                    ReDim Preserve Knoteninfo(lfdindex)
                    Knoteninfo(lfdindex).BerichtDokuemt = sDaten(i).BerichtDokuemt
                    Knoteninfo(lfdindex).ddatumVOn = sDaten(i).ddatumVOn
                    Knoteninfo(lfdindex).dUploadDatum = sDaten(i).dUploadDatum
                    Knoteninfo(lfdindex).Filetype = sDaten(i).Filetype
                    Knoteninfo(lfdindex).lnID = sDaten(i).lnID
                    Knoteninfo(lfdindex).sName = sDaten(i).sName
                    Knoteninfo(lfdindex).sStandort = sDaten(i).sStandort
                    Knoteninfo(lfdindex).s_F_Key = sDaten(i).s_F_Key
                    Knoteninfo(lfdindex).indexBericht_Dok = CShort(IndexBericht)
                    Knoteninfo(lfdindex).indexFile_Type = lfdindex
                    Knoteninfo(lfdindex).indexDaten = 0
                    Knoteninfo(lfdindex).IndexStandort = CShort(IndexStandort)
                    Knoteninfo(lfdindex).Hierarchie = 3
                    lfdindex = lfdindex + 1
                    Ebene4Fuellen(tempNode, lfdindex, IndexStandort, SStandort, sDaten(i).BerichtDokuemt, IndexBericht, CShort(tempNode.Tag), sDaten(i).Filetype)
                End If

            End If
            i = i + 1
        End While
    End Sub
    ''' <summary>
    ''' Adds one leaf per matching row with no duplicate check, so two rows with the same name give
    ''' two leaves. Example: rows (A, Bericht, pdf, n1) and (A, Bericht, pdf, n2) give indices 0 A,
    ''' 1 Bericht, 2 pdf, 3 n1, 4 n2.
    ''' </summary>
    Private Sub Ebene4Fuellen(ByVal Mutterknoten As TreeNode, ByRef lfdindex As Short, _
        ByVal IndexStandort As Integer, ByVal SStandort As String, ByVal SBerichtDokument As String, ByVal IndexBericht As Integer, _
        ByVal indexFile_Type As Integer, ByVal sfiletype As String)
        Dim tempNode As TreeNode
        Dim i As Integer = 0
        Dim sName As String = ""
        While i <> UBound(sDaten) + 1
            If sDaten(i).sStandort = SStandort AndAlso sDaten(i).BerichtDokuemt = SBerichtDokument AndAlso sDaten(i).Filetype = sfiletype Then

                tempNode = Mutterknoten.Nodes.Add(CStr(lfdindex), sDaten(i).sName)
                tempNode.Tag = CStr(lfdindex)
                ReDim Preserve Knoteninfo(lfdindex)
                Knoteninfo(lfdindex).BerichtDokuemt = sDaten(i).BerichtDokuemt
                Knoteninfo(lfdindex).ddatumVOn = sDaten(i).ddatumVOn
                Knoteninfo(lfdindex).dUploadDatum = sDaten(i).dUploadDatum
                Knoteninfo(lfdindex).Filetype = sDaten(i).Filetype
                Knoteninfo(lfdindex).lnID = sDaten(i).lnID
                Knoteninfo(lfdindex).sName = sDaten(i).sName
                Knoteninfo(lfdindex).sStandort = sDaten(i).sStandort
                Knoteninfo(lfdindex).s_F_Key = sDaten(i).s_F_Key
                Knoteninfo(lfdindex).indexBericht_Dok = CShort(IndexBericht)
                Knoteninfo(lfdindex).indexFile_Type = CShort(indexFile_Type)
                Knoteninfo(lfdindex).indexDaten = lfdindex
                Knoteninfo(lfdindex).IndexStandort = CShort(IndexStandort)
                Knoteninfo(lfdindex).Hierarchie = 4

                lfdindex = lfdindex + 1

            End If
            i = i + 1
        End While
    End Sub


    ''' <summary>
    ''' Resets Knoteninfo to a single slot and the index to 0 before rebuilding. Ebene1Fuellen
    ''' clears the tree nodes, so the tree and Knoteninfo are always rebuilt together from sDaten.
    ''' </summary>
    Public Sub TreeviewFuellen()
        Dim Lfdindex As Short

        ReDim Knoteninfo(0)
        Lfdindex = CShort(0)
        Ebene1Fuellen(Lfdindex)

    End Sub
    ''' <summary>
    ''' Asks the shell to open the "Internet" subfolder of the application directory. Passing
    ''' Nothing as the operation uses the default verb.
    ''' </summary>
    Public Sub Ordneröffnen(ByRef lnhwnd As Integer)
        Dim hwnd As Integer = lnhwnd

        Dim strParams As String = Nothing
        Dim strDir As String = My.Application.Info.DirectoryPath & "\" & "Internet"
        Dim strOperation As String = Nothing
        Dim strFile As String = My.Application.Info.DirectoryPath
        Dim sstatus As Integer
        sstatus = ShellExecute(hwnd, strOperation, strDir, _
                         strParams, strFile, ODBC_ADD_SYS_DSN)
        ' ShellExecute returns a value of 32 or below on failure, so anything under 33 is shown as
        ' a folder that could not be found.
        If sstatus < 33 Then
            MsgBox("Der Ordner konnte nicht gefunden werden. Eventuell wurde er verschoben oder gelöscht.")
        End If
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
End Module
