' Stand-in for KTLWEB, the web portal's client library, which can't be had here. The portal's
' document store is a local folder: the appSettings entry "KTLWEB.Ordner" of the program's .config
' names it (relative to the program's folder; without the entry the folder "Portal" beside it).
' A file is stored under its f_key. The password is handed on by the callers; the folder asks none.
Imports System.Configuration
Imports System.IO

Namespace Global.KTLWEB

    Public Class Class1

        Private Shared Function Ordner() As String
            Dim sOrdner As String = ConfigurationManager.AppSettings("KTLWEB.Ordner")
            If sOrdner = "" Then sOrdner = "Portal"
            sOrdner = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sOrdner)
            Directory.CreateDirectory(sOrdner)
            Return sOrdner
        End Function

        ''' <summary>Stores the bytes as the file fKey; a failure comes back in fehler.</summary>
        Public Shared Function DateiHochladen(ByVal fKey As String, ByVal anmeldename As String, ByVal standort As String, ByVal sortierung2 As String, ByVal datum As Date, ByVal bytes() As Byte, ByRef fehler As String, ByVal passwort As String) As Boolean
            fehler = ""
            Try
                File.WriteAllBytes(Path.Combine(Ordner(), fKey), bytes)
                Return True
            Catch ex As Exception
                fehler = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>The names of all stored files, separated by commas (called with the filter "" only).</summary>
        Public Shared Function DateiListe(ByVal filter As String, ByVal passwort As String) As String
            Dim sNamen As New List(Of String)
            For Each sDatei As String In Directory.GetFiles(Ordner())
                sNamen.Add(Path.GetFileName(sDatei))
            Next
            Return String.Join(",", sNamen)
        End Function

        ''' <summary>Deletes the stored file; False when there is none.</summary>
        Public Shared Function DateiLoeschen(ByVal name As String, ByVal passwort As String) As Boolean
            Dim sDatei As String = Path.Combine(Ordner(), name)
            If name = "" OrElse Not File.Exists(sDatei) Then Return False
            File.Delete(sDatei)
            Return True
        End Function

    End Class

End Namespace
