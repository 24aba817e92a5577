''' <summary>
''' Runs an import, shortly after the form loads, through a clsBilderSpeichern instance. When the
''' shared flag Liste is set, it reads scanner lists for id_Vorlage, optionally filtered by
''' technician; otherwise it reads images. Progress goes to ProgBar and messages to txtlog. A timer
''' triggers the first run, and the restart button and menu item repeat it. Other menu items open
''' dialogs for connection data, database update and address management.
''' </summary>
Public Class frmlesen

#Region "Eigenschaften"

    Private cBild As New clsBilderSpeichern
    ''' <summary>
    ''' Counts timer ticks before the automatic start. Ticks one to four raise it from 0 to 4, and
    ''' the fifth tick sees 4 &gt; 3 and calls Starten.
    ''' </summary>
    Private Timerzaehler As Integer = 0

#End Region

#Region "Events"

    Private Sub frmlesen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The import is started from the timer rather than here, so Load returns and the form is
        ' shown before the long-running work begins.
        Timer1.Enabled = True

        If Liste Then
            Me.Text = "Scannerlisten aus der Datenbank lesen"
            lbTitel.Text = "Scannerlisten aus der Datenbank lesen"
        End If


    End Sub

    Private Sub Starten()


        Dim bError As Boolean = False
        Dim strTechniker As String = ""

        ProgBar.Maximum = 100
        ProgBar.Value = 1
        txtlog.Text = ""


        strTechniker = IniLesen()

        ' A non-empty IniLesen value such as 5 becomes the filter "id_techniker = 5". An empty
        ' value stays empty and is passed on unchanged.
        If strTechniker <> "" Then
            strTechniker = "id_techniker = " & strTechniker
        End If

        AlleSteuerlementeAktivieren(Me, False)

        ' Lets the form repaint its disabled controls before the blocking connection attempt and
        ' import.
        Application.DoEvents()

        If cMYSqlVerb.mySQLVerbOeffnen(mdConnection.connectionString, False) Then
            ' The checkbox only reports the connection result. The import below runs whether or
            ' not opening succeeded.
            chVerbindung.CheckState = CheckState.Checked
        Else
            chVerbindung.CheckState = CheckState.Unchecked
        End If


        If Liste Then
            cBild.Listenlesen(id_Vorlage, bError, ProgBar, txtlog, strTechniker)
        Else
            cBild.Bilderlesen(bError, ProgBar, txtlog)
        End If

        ' bError is handed to the read method and checked here after it returns.
        If bError = True Then MessageBox.Show("Achtung! es sind Fehler aufgetreten. Beachten Sie das Statusfenster.", "Datenimport", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        AlleSteuerlementeAktivieren(Me, True)

        cmdSchliessen.Select()

    End Sub

    Private Sub NeuStartenToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) Handles NeuStartenToolStripMenuItem.Click
        Starten()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If Me.Timerzaehler > 3 Then
            ' The timer is switched off before starting, so the import runs only once
            ' automatically.
            Me.Timer1.Enabled = False
            Starten()
        Else
            Me.Timerzaehler += 1
        End If

    End Sub

    Private Sub cmdNeuStarten_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles cmdNeuStarten.Click
        Starten()
    End Sub


    Private Sub cmdSchliessen_Click(ByVal sender As System.Object,
                                    ByVal e As System.EventArgs) Handles cmdSchliessen.Click
        Me.Close()
    End Sub

    Private Sub DatenbankUpdateToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                       ByVal e As System.EventArgs) Handles DatenbankUpdateToolStripMenuItem.Click
        frmUpdate.ShowDialog()
    End Sub

    Private Sub SchließenToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) Handles SchließenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub VerbindungZurDatenbankToolStripMenuItem1_Click(ByVal sender As System.Object, _
                                                               ByVal e As System.EventArgs) Handles VerbindungZurDatenbankToolStripMenuItem1.Click
        frmZugangsdaten.ShowDialog()

    End Sub

    Private Sub InternetVerwaltungToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) Handles InternetVerwaltungToolStripMenuItem.Click

        frmAdresse.ShowDialog()
    End Sub

#End Region


End Class
