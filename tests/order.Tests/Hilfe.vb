Imports System.Reflection
Imports System.Windows.Forms
Imports Mono.Data.Sqlite

Friend Module Hilfe
    ' The folder of order.exe (its CodeBase), where clsDB looks for Lokal.mdb and clsVerz for
    ' Scanner_Ergebnisse; the shipped schemas are copied there too.
    Friend ReadOnly ExeOrdner As String = Path.GetDirectoryName(New Uri(GetType(order.clsDB).Assembly.CodeBase).LocalPath)

    ' Makes a SQLite .mdb from a shipped schema and fills its two-column table with value pairs.
    Friend Sub DbAnlegen(ByVal datei As String, ByVal schema As String, ByVal tabelle As String, ByVal ParamArray werte() As String)
        If File.Exists(datei) Then File.Delete(datei)
        Using c As New SqliteConnection("Data Source=" & datei)
            c.Open()
            Dim cmd As SqliteCommand = c.CreateCommand()
            cmd.CommandText = File.ReadAllText(Path.Combine(ExeOrdner, schema))
            cmd.ExecuteNonQuery()
            For i As Integer = 0 To werte.Length - 2 Step 2
                cmd = c.CreateCommand()
                cmd.CommandText = "INSERT INTO " & tabelle & " VALUES (@a, @b)"
                cmd.Parameters.AddWithValue("@a", werte(i))
                cmd.Parameters.AddWithValue("@b", werte(i + 1))
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ' Runs a job while closing every message box it shows; gives back their texts.
    Friend Function Meldungen(ByVal job As Action) As List(Of String)
        Dim texte As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType.Name = "MessageBoxForm" Then
                                       texte.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            job()
        Finally
            t.Dispose()
        End Try
        Return texte
    End Function

    Friend Function NeuerOrdner() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "order_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ' A backup folder named like the main program names them, days old, with the given files.
    Friend Sub Sicherung(ByVal ordner As String, ByVal tageAlt As Integer, ByVal ParamArray dateien() As String)
        Dim d As String = Path.Combine(ordner, Format(Now.AddDays(-tageAlt), "\D\Byyyy_MM_dd_HH_mm_ss"))
        Directory.CreateDirectory(d)
        For Each s As String In dateien
            File.WriteAllText(Path.Combine(d, s), "")
        Next
    End Sub

    Friend Function Sicherungen(ByVal ordner As String) As String()
        Return Directory.GetDirectories(ordner).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray()
    End Function
End Module
