''' <summary>
''' Runs a data export into a MySQL database once, shortly after the form opens, and again whenever
''' the button or the restart menu item is used. A timer delays the first run by a few ticks.
''' Starten then locks the controls, probes the connection, and passes the log box and progress bar
''' to clsBilderSpeichern for either the list export or the general upload. The Liste flag chooses
''' both the export path and the window title, and autoSchliessen closes the form after each run.
''' </summary>
Public Class frmdb_schreiben
    Dim cBild As New clsBilderSpeichern
    Dim Timerzaehler As Integer = 0

    Private Sub frmdb_schreiben_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Timer1.Enabled = True
        If Liste Then
            Me.Text = "Export der Scanner Listen in die Internetdatenbank (" & sNameVorlage & ")"
            lbTitel.Text = "Export der Scanner Listen in die Internetdatenbank (" & sNameVorlage & ")"
        End If
    End Sub

    Private Sub Starten()
        Dim Fehler As Boolean = False
        ProgBar.Maximum = 100
        ProgBar.Value = 1
        txtlog.Text = ""

        Dim menus As New System.Windows.Forms.Menu.MenuItemCollection(Me.Menu)
        Application.DoEvents()
        ' Disables every control while the export runs so it cannot be started twice. The DoEvents
        ' calls around it let the form repaint before the long call blocks the UI thread.
        AlleSteuerlementeAktivieren(Me, False)
        Application.DoEvents()
        ' Opens the connection only to show its state in the checkbox and closes it straight away;
        ' the export calls open their own.
        If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) Then
            chVerbindung.CheckState = CheckState.Checked
            cMYSqlVerb.MySQLDBSchliessen()
        Else
            chVerbindung.CheckState = CheckState.Unchecked
        End If

        If Liste Then
            cBild.Listenschreiben(Fehler, id_Vorlage, txtlog, ProgBar, Pid_techniker)
        Else
            cBild.DatenInsInternetSchreiben(Fehler, txtlog, ProgBar)
        End If

        ' Fehler starts False, so the warning appears only if the export call leaves it True.
        If Fehler = True Then
            MessageBox.Show("Achtung! es sind Fehler aufgetreten. Beachten Sie das Statusfenster.", "Datenübermittlung", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        AlleSteuerlementeAktivieren(Me, True)
        cmdSchliessen.Select()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The counter goes 0 to 4 on the first four ticks, so the export starts on the fifth tick.
        If Timerzaehler > 3 Then
            ' The timer is stopped before Starten so the automatic export runs only once.
            Timer1.Enabled = False
            Starten()
            If autoSchliessen Then
                Me.Close()
            End If
        Else
            Timerzaehler += 1
        End If
    End Sub

    Private Sub cmdSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Starten()
        If autoSchliessen Then Me.Close()
    End Sub

    Private Sub SchließenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchließenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub NeuStartenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuStartenToolStripMenuItem.Click
        Starten()
        If autoSchliessen Then Me.Close()
    End Sub

    Private Sub txtlog_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtlog.KeyDown
        ' Swallowing the keys keeps the log box from being edited while still allowing text
        ' selection.
        e.Handled = True
    End Sub

    Private Sub txtlog_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtlog.KeyPress
        e.Handled = True
    End Sub

    Private Sub DatenbankUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatenbankUpdateToolStripMenuItem.Click
        frmUpdate.ShowDialog()
    End Sub

    Private Sub InternetVerwaltungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InternetVerwaltungToolStripMenuItem.Click
        frmAdresse.ShowDialog()
    End Sub

    Private Sub VerbindungZurDatenbankToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerbindungZurDatenbankToolStripMenuItem1.Click
        frmZugangsdaten.ShowDialog()
    End Sub
End Class
