''' <summary>
''' Starts Webservice.exe as its users do: one argument, the fields separated by Chr(186) ("º"),
''' Chr(166) ("¦") for a space. Mono's trace of MessageBox.Show brings the program's messages
''' into the output. Needs the local MariaDB of 004_Webservice/db/setup.sh and a display (Xvfb).
''' </summary>
Friend Module Programmstart
    Public Const Verbindung As String = "Server=127.0.0.1;Port=3306;Database=webservice;Uid=webservice;Pwd=webservice;"

    ''' <summary>Runs the program to its end (at most a minute) and returns its output.</summary>
    Public Function Starten(ByVal sFelder As String, Optional ByVal sWeitere As String = "",
                            Optional ByVal bZugangsdatenSchliessen As Boolean = False) As String
        Dim psi As New ProcessStartInfo("mono", "--trace=M:System.Windows.Forms.MessageBox:Show Webservice.exe """ & sFelder & """ " & sWeitere)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
        Dim sAusgabe As New Text.StringBuilder
        Dim p As Process = Process.Start(psi)
        AddHandler p.OutputDataReceived, Sub(s, e)
                                             SyncLock sAusgabe
                                                 sAusgabe.AppendLine(e.Data)
                                             End SyncLock
                                         End Sub
        p.BeginOutputReadLine()
        If bZugangsdatenSchliessen Then
            ' frmZugangsdaten's "Schließen" button (DialogResult Cancel) is clicked, then the output
            ' is awaited until the program shows its message.
            Dim sFenster As String = ""
            Dim t As Date = Now.AddSeconds(60)
            While sFenster = "" And Now < t And Not p.HasExited
                Threading.Thread.Sleep(500)
                sFenster = Xdotool("search --name ^Zugangsdaten$")
            End While
            If sFenster <> "" Then
                Threading.Thread.Sleep(1000)
                Xdotool("mousemove --window " & sFenster.Split(ControlChars.Lf)(0) & " 456 240 click 1")
                While Now < t And Not p.HasExited And InStr(Ausgabe(sAusgabe), "MessageBox:Show") = 0
                    Threading.Thread.Sleep(200)
                End While
            End If
        End If
        If Not p.WaitForExit(If(bZugangsdatenSchliessen, 1000, 60000)) Then p.Kill()
        p.WaitForExit()
        Return Ausgabe(sAusgabe)
    End Function

    Private Function Ausgabe(ByVal sb As Text.StringBuilder) As String
        SyncLock sb
            Return sb.ToString
        End SyncLock
    End Function

    Private Function Xdotool(ByVal sArgumente As String) As String
        Dim psi As New ProcessStartInfo("xdotool", sArgumente)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p As Process = Process.Start(psi)
            Dim s As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s.Trim()
        End Using
    End Function

    ''' <summary>Runs sSQL with werte as its parameters @p0, @p1, ... (Nothing as NULL).</summary>
    Public Function Abfrage(ByVal sSQL As String, ByVal ParamArray werte() As Object) As Object
        Using c As New MySqlConnection(Verbindung)
            c.Open()
            Dim cmd As New MySqlCommand(sSQL, c)
            For i As Integer = 0 To werte.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(werte(i), DBNull.Value))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>The tables of the mode "update" exist (it is run once, closing itself with "Ja").</summary>
    Public Sub UpdateAusgefuehrt()
        If Abfrage("SHOW TABLES LIKE 'user_zuordnung'") Is Nothing Then Starten(Verbindung & "ºupdate", "Ja")
    End Sub
End Module
