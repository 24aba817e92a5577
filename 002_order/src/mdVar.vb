''' <summary>
''' Program-wide state shared by the form and other classes: backup and database paths, preset
''' counts for backups and import months, counters, and the directory and import-file lists with
''' their records.
''' </summary>
Module mdVar
	Public VerzZaehler As Integer = 0
	Public VorhandeneDS As Integer = 0

	Public VorgabeAnzDS As Integer = 0
	Public VorgabeAnzMonateImport As Integer = 0

	Public ImportZaehler As Integer
	Public Importdateien() As ImportDat

	Public DSPfad As String
	Public DatenPfad As String

	Public sVerzeichnisse() As sVerzei

	Public Structure sVerzei
		Dim sVerzeichnis As String
		Dim sDatum As String
		Dim sAnzeige As String
		Dim ReihenfAnzDBSicherung As Integer
		Dim DbVollst As Boolean
	End Structure
	Public Structure ImportDat
		Dim sPfad As String
		Dim sName As String
		Dim sDatum As String
	End Structure

End Module
