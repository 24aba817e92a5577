' Stand-in for System.Data.OleDb.OleDbCommand and its parameter collection (Jet OLE DB provider):
' the SQL goes unchanged to SQLite; "?" parameters are bound by position, their names unused.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Befehl.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using c As SqliteCommand = Befehl()
                Return c.ExecuteNonQuery()
            End Using
        End Function

        Private Function Befehl() As SqliteCommand
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("Die Verbindung ist nicht geöffnet.")
            End If
            Dim c As SqliteCommand = Connection.Sqlite.CreateCommand()
            c.CommandText = CommandText
            For Each w As Object In Parameters.Werte
                ' A parameter without a name takes the next "?" of the SQL.
                Dim p As New SqliteParameter
                p.Value = w
                c.Parameters.Add(p)
            Next
            Return c
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend Werte As New List(Of Object)

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Werte.Add(value)
        End Sub
    End Class

End Namespace
