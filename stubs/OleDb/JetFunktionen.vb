' Part of the stand-in for the Jet OLE DB provider: the Jet SQL functions that the programs' SQL
' uses and SQLite lacks, supplied to SQLite so that the given SQL runs unchanged.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Module JetFunktionen
        Private bAngemeldet As Boolean

        Friend Sub Anmelden()
            If bAngemeldet Then Return
            SqliteFunction.RegisterFunction(GetType(JetCDate))
            bAngemeldet = True
        End Sub
    End Module

    ' cdate('31.01.2024 10:00:00'): a date text in the current culture becomes a date, stored by
    ' SQLite in one fixed form, so that written and compared dates agree.
    <SqliteFunction(Name:="cdate", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetCDate
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return DBNull.Value
            Return CDate(args(0))
        End Function
    End Class

End Namespace
