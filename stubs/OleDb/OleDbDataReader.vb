' Stand-in for System.Data.OleDb.OleDbDataReader (Jet OLE DB provider): reads the rows that SQLite
' returns for the command.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataReader
        Private ReadOnly Leser As SqliteDataReader

        Friend Sub New(ByVal leser As SqliteDataReader)
            Me.Leser = leser
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Leser.HasRows
            End Get
        End Property

        Public Function Read() As Boolean
            Return Leser.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                Return Leser.GetValue(index)
            End Get
        End Property

        Public Sub Close()
            Leser.Close()
        End Sub
    End Class

End Namespace
