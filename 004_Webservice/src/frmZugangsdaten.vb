''' <summary>
''' Edits the database access settings stored under the ZGDT/Daten registry keys. On load, the
''' stored values are read, the password is passed through Eigen_VS_VErschl with True, and the
''' results are shown in the text boxes. On save, the fields are checked and a MySQL connection is
''' test-opened with the typed values. All five values are written back only if that connection
''' opens, with the password stored after Eigen_VS_VErschl with False.
''' </summary>
Public Class frmZugangsdaten

    Private Sub cmdSpeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
        Dim sPasswort As String
        Dim sConnectionString As String = ""
        Dim sNewConnectionString As String
        Dim newSConnectionString As String
        Dim CPKTL As New classTELTEZA.clsTELTEZA_VS
        Dim sCon As String = ""

        sPasswort = ""
        sConnectionString = connectionString
        sNewConnectionString = ""

        If txtDBName.Text = "" Then
            MessageBox.Show("Bitte füllen Sie das Feld 'Datenbankname'")
            Exit Sub
        ElseIf txtAnmeldung.Text = "" Then
            MessageBox.Show("Bitte füllen Sie das Feld 'Anmeldename'")
            Exit Sub
        ElseIf txtPasswort.Text = "" Then
            MessageBox.Show("Bitte füllen Sie das Feld 'Passwort'")
            Exit Sub
        Else
            sPasswort = Me.txtPasswort.Text
            ' The value saved later is this Eigen_VS_VErschl output, not the typed text.
            newSConnectionString = CPKTL.Eigen_VS_VErschl(sPasswort, False)
            sPasswort = newSConnectionString
        End If

        If txtIDPadresse.Text = "" Then
            MessageBox.Show("Bitte füllen Sie das Feld 'IP-Adresse'")
            Exit Sub
        End If

        If txtPort.Text = "" Then
            ' An empty port falls back to 3306, the MySQL default, and the box is updated so the
            ' same value is saved.
            Me.txtPort.Text = "3306"
        End If

        ' The test connection uses the password exactly as typed, not sPasswort.
        sCon = "Server=" & txtIDPadresse.Text & ";" & _
                      "Port=" & txtPort.Text & ";" & _
                      "Database=" & txtDBName.Text & ";" & _
                      "Uid=" & txtAnmeldung.Text & ";" & _
                      "Pwd=" & txtPasswort.Text & ";"
        ' Settings are written only if the test connection opens, and it is closed at once because
        ' it only serves as a check.
        If cMYSqlVerb.mySQLVerbOeffnen(sCon, True) Then
            cMYSqlVerb.MySQLDBSchliessen()
            SaveSetting("ZGDT", "Daten", "DBName", txtDBName.Text)
            SaveSetting("ZGDT", "Daten", "IPAdresse", txtIDPadresse.Text)
            SaveSetting("ZGDT", "Daten", "Anmeldung", txtAnmeldung.Text)
            SaveSetting("ZGDT", "Daten", "Passwort", sPasswort)
            SaveSetting("ZGDT", "Daten", "Port", txtPort.Text)
        Else
            MsgBox("Das Testen der Verbindung ist fehlgeschlagen. Die Daten wurden nicht gespeichert.")
        End If

    End Sub

    Private Sub Zugangsdaten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sDBName As String = ""
        Dim sAnmeldename As String = ""
        Dim sPasswort As String = ""
        Dim sIPAdresse As String = ""
        Dim sPort As String = ""
        Dim CPKTL As New classTELTEZA.clsTELTEZA_VS
        Dim sNewConnectionString As String = ""

        sDBName = GetSetting("ZGDT", "Daten", "DBName", "")
        sIPAdresse = GetSetting("ZGDT", "Daten", "IPAdresse", "")
        sAnmeldename = GetSetting("ZGDT", "Daten", "Anmeldung", "")
        sPasswort = GetSetting("ZGDT", "Daten", "Passwort", "")
        sPort = GetSetting("ZGDT", "Daten", "Port", "")

        ' When Zugangstest returns True, the stored password is run through Eigen_VS_VErschl with
        ' False and saved again before the display step below.
        If Zugangstest(sIPAdresse, sPort, sDBName, sAnmeldename, sPasswort) Then
            sNewConnectionString = CPKTL.Eigen_VS_VErschl(sPasswort, False)
            sPasswort = sNewConnectionString
            SaveSetting("ZGDT", "Daten", "Passwort", sNewConnectionString)
        End If

        ' This runs on every load, so the password box shows the stored value after
        ' Eigen_VS_VErschl with True.
        sNewConnectionString = CPKTL.Eigen_VS_VErschl(sPasswort, True)
        sPasswort = sNewConnectionString

        txtAnmeldung.Text = sAnmeldename
        txtDBName.Text = sDBName
        txtIDPadresse.Text = sIPAdresse
        txtPasswort.Text = sPasswort
        txtPort.Text = sPort
        ' This matches the save default, so an unset port shows 3306.
        If txtPort.Text = "" Then
            txtPort.Text = "3306"
        End If

    End Sub

End Class
