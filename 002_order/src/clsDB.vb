' Wraps one shared OLE DB connection to Jet databases: either Lokal.mdb beside the executing
' assembly or the database at DatenPfad. Each reader method opens the connection through
' Verbindungoeffnen, runs one query, keeps the first column of the last row read and closes the
' connection again, so Verb is normally closed between calls. DS_Loeschen instead removes dated
' backup directories under DSPfad while VorgabeAnzDS stays below VorhandeneDS.
Imports System.Data.OleDb
Public Class clsDB
    Public Verb As New OleDbConnection
    Public EigPfad As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase)

    Public Function Verbindungoeffnen(ByVal sWelche As String) As Boolean
        Dim conString As String = ""
        Dim sST As String = ""
        ' An open connection is returned as is, without looking at sWelche, so each caller must
        ' close Verb before another database can be selected.
        If Verb.State = ConnectionState.Open Then Return True
        ' CodeBase is a URI, so the directory comes back as "file:\C:\App"; dropping six
        ' characters leaves "C:\App". Under Mono it is "file:/app"; dropping five leaves "/app".
        If Microsoft.VisualBasic.Left(EigPfad, 6) = "file:\" Then
            ' EigPfad itself is overwritten, so later calls find no prefix and leave it unchanged.
            EigPfad = Microsoft.VisualBasic.Right(EigPfad, Len(EigPfad) - 6)
        ElseIf Microsoft.VisualBasic.Left(EigPfad, 6) = "file:/" Then
            EigPfad = Microsoft.VisualBasic.Right(EigPfad, Len(EigPfad) - 5)
        End If
        ' Any value other than "Lokal", such as "Datenbank", selects DatenPfad.
        If sWelche = "Lokal" Then
            sST = EigPfad & "\Lokal.mdb"
        Else
            sST = DatenPfad
        End If
        conString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sST & ";Jet OLEDB:Database Password=<password>"
        Verb.ConnectionString = conString
        Try
            Verb.Open()
            Return True
        Catch
            ' A failed open is shown to the user and reported only through False; the exception is
            ' not rethrown.
            MsgBox(Err.Description)
            Return False
        End Try
    End Function

    Public Function PfadAusLokal(ByVal Swelcher As String) As String
        Dim sWelcherKopie As String = Swelcher
        Dim Lesen As OleDbCommand
        Dim sABfrage As String = ""
        Dim LerDR As OleDbDataReader
        PfadAusLokal = ""
        If Verbindungoeffnen("Lokal") = False Then Exit Function
        Lesen = Verb.CreateCommand
        sABfrage = "SELECT  tbPfade.PfadUndName  From tbPfade WHERE (((tbPfade.PfadWofuer)=?))"
        Lesen.CommandText = sABfrage
        ' OLE DB binds parameters by position, so the name "?" only has to line up with the single
        ' placeholder.
        Lesen.Parameters.AddWithValue("?", Swelcher)
        Try
            LerDR = Lesen.ExecuteReader()
            If LerDR.HasRows Then
                While LerDR.Read
                    ' Each matching row overwrites the result, so the last row read wins; no match
                    ' leaves the empty string.
                    PfadAusLokal = LerDR.Item(0)
                End While
            End If
            LerDR.Close()
        Finally
            ' Closing in Finally keeps Verb closed even when the reader throws, ready for the next
            ' Verbindungoeffnen.
            Verb.Close()
        End Try
    End Function


    Public Function DS_Loeschen(ByRef iAnz As Integer) As Boolean
        Dim dGrenze As Date
        Dim dDatum As Date
        Dim i As Integer
        Dim clsV As clsVerz

        dGrenze = Now()
        ' The cutoff includes the time of day: a backup dated 32 days ago is deleted, one dated 30
        ' days ago is kept.
        dGrenze = dGrenze.AddDays(-31)
        Do While VorgabeAnzDS < VorhandeneDS
            i = 0
            Try
                While i <> UBound(sVerzeichnisse) + 1
                    If sVerzeichnisse(i).ReihenfAnzDBSicherung = 1 AndAlso sVerzeichnisse(i).sDatum <> "" Then
                        dDatum = sVerzeichnisse(i).sDatum
                        If dDatum < dGrenze Then
                            Try
                                ' Deletes the directory with its contents; iAnz, passed by
                                ' reference, counts the deletions for the caller.
                                System.IO.Directory.Delete(DSPfad & "\" & sVerzeichnisse(i).sVerzeichnis, True)
                                iAnz += 1
                                clsV = New clsVerz
                                clsV.VerzeichnisseEinlesen(DSPfad)
                                ' Restarting the Do loop rechecks VorgabeAnzDS < VorhandeneDS and
                                ' rescans from index 0 once the directory list has been read
                                ' again.
                                Continue Do
                            Catch ex As Exception
                            End Try
                            Application.DoEvents()
                            ' A failed delete is swallowed; if the directory still exists, the
                            ' result is marked False and the scan moves on.
                            If System.IO.Directory.Exists(DSPfad & "\" & sVerzeichnisse(i).sVerzeichnis) Then
                                DS_Loeschen = False
                            End If
                        End If
                    End If
                    i += 1
                End While
            Catch ex As Exception
                ' Any error during the scan, such as an sDatum that cannot convert to Date, asks
                ' the user; Cancel closes frmStart.
                If MsgBox(ex.Message, vbOKCancel) = vbCancel Then
                    frmStart.Close()
                End If
            End Try
            ' Reached after a pass with no deletion, returning whatever DS_Loeschen holds (False
            ' unless set); True comes only from the Do condition failing.
            Exit Function
        Loop
        Return True
    End Function

    Public Function AnzahlDatensicherungen() As Integer
        Dim Tabelle As String = "Sicherung"
        Dim sql As String = ""
        Dim Lesen As OleDbCommand
        Dim LerDR As OleDbDataReader
        ' The default of 10 is returned when the database cannot be opened, the query fails or no
        ' row exists.
        Dim i As Integer = 10
        If Verbindungoeffnen("Datenbank") = False Then Return i
        Try
            Lesen = Verb.CreateCommand
            sql = "Select  Wert1 from tbParameter where Satz = 'AnzSicherung'"
            Lesen.CommandText = sql
            LerDR = Lesen.ExecuteReader()
            If LerDR.HasRows Then
                While LerDR.Read
                    i = LerDR.Item(0)
                End While
            End If
            LerDR.Close()
            Verb.Close()
        Catch
            Verb.Close()
            Return i
        End Try
        Return i
    End Function

    Public Function AnzahlImportMonate() As Integer
        Dim Tabelle As String = "Sicherung"
        Dim sql As String = ""
        Dim Lesen As OleDbCommand
        Dim LerDR As OleDbDataReader
        ' Same pattern as AnzahlDatensicherungen, with a default of 24 and the AnzImport parameter
        ' row.
        Dim i As Integer = 24
        If Verbindungoeffnen("Datenbank") = False Then Return i
        Try
            Lesen = Verb.CreateCommand
            sql = "Select  Wert1 from tbParameter where Satz = 'AnzImport'"
            Lesen.CommandText = sql
            Try
                LerDR = Lesen.ExecuteReader()
                If LerDR.HasRows Then
                    While LerDR.Read
                        i = LerDR.Item(0)
                    End While
                End If
                LerDR.Close()
                Verb.Close()
            Catch
                Verb.Close()
                Return i
            End Try
        Catch
            Verb.Close()
            Return i
        End Try
        Return i
    End Function

End Class
