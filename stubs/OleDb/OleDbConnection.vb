' Stand-in for System.Data.OleDb.OleDbConnection of the Jet OLE DB provider (Access .mdb), which
' exists only on Windows. The file named by "Data Source=" in the Jet connection string is opened
' as a SQLite database through Mono.Data.Sqlite; a missing file fails to open, as with Jet.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend Sqlite As SqliteConnection
        Public Property ConnectionString As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If Sqlite Is Nothing Then Return ConnectionState.Closed
                Return Sqlite.State
            End Get
        End Property

        Public Sub Open()
            Dim b As New Common.DbConnectionStringBuilder
            b.ConnectionString = ConnectionString
            Dim sDatei As String = ""
            If b.ContainsKey("Data Source") Then sDatei = CStr(b("Data Source"))
            ' The Jet path may be written with backslashes; SQLite opens the file by its own name.
            sDatei = sDatei.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If sDatei = "" OrElse Not IO.File.Exists(sDatei) Then
                Throw New IO.FileNotFoundException("Die Datei '" & sDatei & "' wurde nicht gefunden.", sDatei)
            End If
            JetFunktionen.Anmelden()
            Dim c As New SqliteConnection("Data Source=" & sDatei & ";FailIfMissing=True")
            c.Open()
            Sqlite = c
        End Sub

        Public Sub Close()
            If Sqlite Is Nothing Then Return
            Sqlite.Dispose()
            Sqlite = Nothing
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Dim c As New OleDbCommand
            c.Connection = Me
            Return c
        End Function
    End Class

End Namespace
