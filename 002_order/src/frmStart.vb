' Cleans up old backup data, either from the start button or automatically on the third timer tick
' after loading when the program gets the single argument "Ja". Starten reads the backup and
' database paths through clsDB into the shared module variables, together with the preset counts.
' It then has clsVerz read the backup folder and the import-backup and log subfolders, calling a
' delete method after each successful read. The reported counts become one message, shown only
' when started by hand; in automatic mode the form just closes.
Imports System.IO

Public Class frmStart

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Private Timerzaehler As Integer = 0
	''' <summary>
	''' True only when started with the argument "Ja"; decides whether Starten ends by closing the
	''' form or by showing a message.
	''' </summary>
	Private Sofort As Boolean

	Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
		Starten()
	End Sub

	Private Sub Starten()
		Dim myDB As New clsDB
		Dim VerzStruk As clsVerz
		Dim Meldung As String = ""
		Dim Anzahl As Integer = 0

		DSPfad = myDB.PfadAusLokal("Sicherung")
		' A path that does not exist counts as no path, so nothing is deleted and only the error
		' message is built.
		If Not System.IO.Directory.Exists(DSPfad) Then
			DSPfad = ""
		End If
		If DSPfad <> "" Then
			DatenPfad = myDB.PfadAusLokal("Datenbank")
			If DatenPfad <> "" Then

				VorgabeAnzDS = myDB.AnzahlDatensicherungen()
				VorgabeAnzMonateImport = myDB.AnzahlImportMonate()

				VerzStruk = New clsVerz

				If VerzStruk.VerzeichnisseEinlesen(DSPfad) Then
					myDB.DS_Loeschen(Anzahl)
					Meldung = "Es wurden " & Anzahl & " Datensicherungen der Datenbank entfernt."
				End If

				If VerzStruk.DateienEinlesenImportSicherung("Sicherungen") Then
					' Reset before each delete so each message line reports only its own count.
					Anzahl = 0
					VerzStruk.DateienLoeschen(Anzahl)
					If Meldung <> "" Then
						Meldung &= vbLf & vbCr
					End If
					Meldung &= "Es wurden " & Anzahl & " Importsicherungsdateien entfernt."
				End If
				If VerzStruk.DateienEinlesenImportSicherung("Log_Dateien") Then
					Anzahl = 0
					VerzStruk.DateienLoeschen(Anzahl)
					If Meldung <> "" Then
						Meldung &= vbLf & vbCr
					End If
					Meldung &= "Es wurden " & Anzahl & " Log-Dateien entfernt."
				End If

			Else
				Meldung = "Der Pfad der Hauptdatenbank konnte nicht ermittelt werden."
			End If
		Else
			Meldung = "Der Pfad für die Datensicherung des DRAVATRO-Monitors konnte nicht ermittelt werden."
		End If

		If Sofort Then
			' wenn gleich gestartet wird, Form schließen
			Close()
		Else
			If Meldung = "" Then
				MsgBox("Vorgang beendet")
			Else
				MsgBox(Meldung)
			End If
		End If
	End Sub

	Private Sub frmStart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		AufrufPara(Sofort)
		If Sofort Then
			Timer1.Enabled = True
		Else
			WindowState = FormWindowState.Normal
		End If
	End Sub

	Private Sub AufrufPara(ByRef bSofortstarten As Boolean)
		Dim strArr() As Object
		Try
			bSofortstarten = False
			' Parameterliste
			' ersten Parameter ermitteln
			strArr = Environment.GetCommandLineArgs()

			If Not strArr Is Nothing Then
				' Index 0 holds the program path, so UBound 1 means exactly one argument; any
				' other count leaves automatic mode off.
				If UBound(strArr) = 1 Then
					If strArr(1) = "Ja" Then
						bSofortstarten = True
					End If
				End If
			End If

		Catch ex As Exception
			If MsgBox(ex.Message, vbOKCancel) = vbCancel Then
				Me.Close()
			End If
		End Try
	End Sub

	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		Try
			' Counting 0, 1, 2, the test first passes on the third tick; the timer is stopped
			' before Starten so it runs only once.
			If Timerzaehler > 1 Then
				Timer1.Enabled = False
				Starten()
			Else
				Timerzaehler = Timerzaehler + 1
			End If
		Catch ex As Exception
			If MsgBox(ex.Message, vbOKCancel) = vbCancel Then
				Me.Close()
			End If
		End Try
	End Sub

	Private Sub cmdSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click
		Close()
	End Sub

End Class
