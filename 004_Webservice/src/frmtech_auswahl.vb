''' <summary>
''' Lets the user pick a technician's template from a combo box and then opens frmlesen, either for
''' that template or with no template chosen. On load it counts the rows of the vorlagen table,
''' sizes four parallel arrays to that count and fills them through cAusfuehren.AlleVorlagen. It
''' then copies each entry into AlleVorlagen and the combo box in the same order, so a combo index
''' is also an array index. The chosen IdVorl and name go to the shared variables id_Vorlage and
''' sNameVorlage before frmlesen is shown modally.
''' </summary>
Public Class frmtech_auswahl
    Private Initialized As Boolean = False
    'Die Struktur vorl und das Array AlleVorlagen werden benötigt, um später zu einem 
    'ausgewählten Techniker die zugehörige Datenbank-ID zu ermitteln. Diese Id wird an die 
    'die "lesende" Klasse weitergegeben, damit sie die passende Vorlagendatenbank öffnen kann
    'und dort die Aufträge für den ausgewählten Techniker ermittelt.
    Private Structure vorl
        Dim IdVorl As Long
        Dim Anmeldename As String
        Dim Vorlagenname As String
    End Structure
    ''' <summary>
    ''' Element i belongs to combo item i because both are filled in the same loop.
    ''' </summary>
    Private AlleVorlagen() As vorl
    Private Sub frmtech_auswahl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Die Techniekiste befüllen

        Dim i As Integer = 0 'Hochzählvariable für das Befüllen der Dropdownbox
        Dim anzDS As Integer 'Anzahl der Datensätze, die die Datenbank enthält
        Dim sql As String = "" 'Die Select-Abfrage

        'Technikernamen und Ids für Anzeige und Dateinamen ab in die Arrays
        Dim br As String    'Hilfsvariable für die Filter-Bedingung im Select zum Abfragen der Id-Spalte
        Dim Ids() As Long
        Dim anmeldens() As String
        Dim namen() As String

        br = ""

        i = 0
        ' Reset to 0 so that nothing from an earlier selection is carried over; cmdWeiteralle uses
        ' the same value.
        id_Vorlage = 0
        Liste = True
        sql = "Select count(vorlagen.idvorlage) from vorlagen;"
        anzDS = cAusfuehren.AnzahlDsErmitteln(sql)

        ' With a count of 0 this becomes ReDim (-1), which gives empty arrays, and the Else branch
        ' shows the warning.
        ReDim AlleVorlagen(anzDS - 1)
        ReDim Ids(anzDS - 1)
        ReDim anmeldens(anzDS - 1)
        ReDim namen(anzDS - 1)

        'Befüllen der Listbox
        If anzDS - 1 >= 0 Then
            ' The empty filter br is passed on unchanged, and the three arrays are expected to be
            ' filled for indexes 0 to anzDS - 1.
            cAusfuehren.AlleVorlagen(Ids, anmeldens, namen, br)
            Do Until i = anzDS
                cboTechniker.Items.Insert(i, namen(i))
                AlleVorlagen(i).IdVorl = Ids(i)
                AlleVorlagen(i).Anmeldename = anmeldens(i)
                AlleVorlagen(i).Vorlagenname = namen(i)
                i = i + 1
            Loop
            ' Set only after the list exists, so the TextChanged handler does nothing while the
            ' form is still loading.
            Initialized = True
        Else
            MessageBox.Show("Es wurden noch keine Vorlagen in die Internetdatenbank exportiert.", _
                           "Fehlende Daten", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    Private Sub cboTechniker_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' SelectedIndex is -1 while the typed text matches no item, so the array must not be read
        ' then.
        If cboTechniker.SelectedIndex <> -1 Then
            id_Vorlage = AlleVorlagen(cboTechniker.SelectedIndex).IdVorl
        End If

    End Sub

    Private Sub cmdWeiteralle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWeiteralle.Click
        id_Vorlage = 0
        sNameVorlage = ""
        frmlesen.ShowDialog()
    End Sub

    Private Sub cmdWeiterID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWeiterID.Click
        ' Both checks are needed because typed text can be present without any item being
        ' selected.
        If cboTechniker.Text = "" OrElse cboTechniker.SelectedIndex = -1 Then
            MessageBox.Show("Bite wählen Sie zunächst einen Techniker aus.")
            Return
        End If
        id_Vorlage = AlleVorlagen(cboTechniker.SelectedIndex).IdVorl
        sNameVorlage = cboTechniker.Text
        frmlesen.ShowDialog()
    End Sub
    Private Sub cboTechniker_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim temp As String = ""
        ' Opens the list while the user types text that selects no item, unless it is already
        ' open.
        If Me.cboTechniker.SelectedIndex = -1 AndAlso Initialized And Not cboTechniker.DroppedDown Then
            temp = cboTechniker.Text
            ' Opening the list can change the text, so the typed text is saved before, written
            ' back after and the caret put at its end.
            cboTechniker.DroppedDown = True
            cboTechniker.Text = temp
            cboTechniker.SelectionStart = Len(temp)
        End If
    End Sub
    Private Sub cboTechniker_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim i As Integer = 0
        Dim bFound As Boolean = False
        If Not cboTechniker.Text = "" Then
            ' For empty arrays UBound is -1, so the loop ends at once with bFound False.
            Do Until i = UBound(AlleVorlagen) + 1
                ' The text is compared with Anmeldename, while the combo items show Vorlagenname.
                If cboTechniker.Text = AlleVorlagen(i).Anmeldename Then
                    bFound = True
                    Exit Do
                End If
                i = i + 1
            Loop
            If bFound = False Then
                ' Cancelling keeps the focus on the combo box until an entry matches or the text
                ' is empty.
                e.Cancel = True
                MessageBox.Show("Bitte wählen Sie einen Eintrag aus der Liste.")
            End If
        End If
    End Sub

    Private Sub SchließenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchließenToolStripMenuItem.Click
        Me.Close()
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
