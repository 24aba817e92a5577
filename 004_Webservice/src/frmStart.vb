' Loads an upload list from text files in the Internet folder beside the executable, shows it in a
' list, starts the upload and then writes back any entries not marked OK. On load,
' Internet_Upload.txt is merged into Internet_UploadIG.txt or renamed to it, and that file is read
' and listed. If starting automatically, a timer triggers the upload. The upload and the form's
' closing both end in Textdateibereinigen, and the flags DateiwurdeVerarbeitet and IstGeloescht
' keep that cleanup from running twice or after the data were deleted.
Imports Microsoft.Win32
Imports System.IO

Public Class frmStart
    Private path As String
    Private PathNew As String
    ''' <summary>
    ''' Set once from Autostart. It decides whether a finished upload closes the form instead of
    ''' showing a message, and whether loading enables the timer.
    ''' </summary>
    Private SofortStarten As Boolean = Autostart
    ''' <summary>
    ''' Becomes True once the cleanup has put back the unfinished entries. It then blocks further
    ''' uploads and the cleanup on closing.
    ''' </summary>
    Private DateiwurdeVerarbeitet As Boolean = False
    ''' <summary>
    ''' Counts timer ticks so the automatic upload starts only on the fifth tick.
    ''' </summary>
    Private Timerzaehler As Integer = 0
    ''' <summary>
    ''' Set after the IG file was deleted. It stops both uploading and the closing cleanup from
    ''' working on data that no longer exists.
    ''' </summary>
    Private IstGeloescht As Boolean = False
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        UploadStarten()
    End Sub

    Private Sub UploadStarten()
        ' The upload needs loaded data and must not have been cleaned up or deleted already, so
        ' repeated clicks do nothing after the first run.
        If Not sUploadDaten Is Nothing AndAlso Not DateiwurdeVerarbeitet AndAlso Not IstGeloescht Then
            Dim LetzterEintragInDenDaten As Integer = UBound(sUploadDaten) + 1
            ' Allows three steps per entry plus two for the cleanup. For example, 5 entries give a
            ' maximum of 17.
            ProgBar.Maximum = LetzterEintragInDenDaten * 3 + 2
            ProgBar.Value = 0
            FileUpload()

            ' These steps only advance while they stay below the maximum, so a value already
            ' raised by FileUpload cannot overflow. The bar is forced to full afterwards.
            If ProgBar.Value + 1 < ProgBar.Maximum Then
                ProgBar.Value = ProgBar.Value + 1
                Application.DoEvents()
            End If
            'Datei löschen und neue schreiben
            Textdateibereinigen(path, PathNew)

            If ProgBar.Value + 1 < ProgBar.Maximum Then
                ProgBar.Value = ProgBar.Value + 1
                Application.DoEvents()
            End If
            ProgBar.Value = ProgBar.Maximum
            If Not SofortStarten Then
                MsgBox("Vorgang abgeschlossen")

            Else
                Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes every entry whose status is not "OK" back to sPFad, so the next load picks it up
    ''' again. It then moves the processed IG file into the Sicherungen folder under a timestamp
    ''' name.
    ''' </summary>
    Private Sub Textdateibereinigen(ByVal sPFad As String, ByVal spfadNeu As String)
        Dim ImportNeu As Boolean = False
        ' Builds a name in the form year_month_day_hour_minute_second, so the archived files sort
        ' by time.
        Dim txtDatum As String = Format(Now, "yyyy") & "_" & Format(Now, "MM") & "_" & Format(Now, "dd") & "_" & Format(Now, "HH") & "_" & Format(Now, "mm") & "_" & Format(Now, "ss")
        Dim i As Integer
        Dim sFile As StreamWriter
        Dim sPfadsicherung As String = ""

        i = 0

        Try

            If Not sUploadDaten Is Nothing Then
                Do Until i = UBound(sUploadDaten) + 1
                    If Not sUploadDaten(i).sStatus = "OK" Then
                        If File.Exists(sPFad) Then
                            ' A new writer is opened and closed for each entry, and lines are
                            ' appended when the file already exists.
                            sFile = New StreamWriter(sPFad, True, System.Text.Encoding.Default)
                            sFile.WriteLine(sUploadDaten(i).sTExt)
                        Else
                            sFile = New StreamWriter(sPFad, False, System.Text.Encoding.Default)
                            sFile.WriteLine(sUploadDaten(i).sTExt)
                        End If
                        ImportNeu = True
                        sFile.Close()
                    End If
                    i = i + 1
                Loop

            End If
            DateiwurdeVerarbeitet = True
            Try
                'Datei ins Sicherungsverzeichnis verschieben
                sPfadsicherung = Strings.Left(spfadNeu, Len(spfadNeu) - 21)
                sPfadsicherung = sPfadsicherung & "Sicherungen\" & txtDatum & ".txt"
                If File.Exists(spfadNeu) Then
                    File.Move(spfadNeu, sPfadsicherung)
                End If
            Catch
                MsgBox("Die Datei " & spfadNeu & " konnte nicht gesichert werden.")
            End Try


        Catch
            MsgBox(Err.Description)
            ' If writing failed and no new source file exists, the IG file is moved back to the
            ' source name so its data survive. Otherwise the flag stays False, so closing retries
            ' the cleanup.
            If Not File.Exists(sPFad) Then
                If File.Exists(spfadNeu) Then
                    File.Move(spfadNeu, sPFad)
                End If
                DateiwurdeVerarbeitet = True
            Else
                MsgBox("Die Datei " & spfadNeu & " konnte nicht bearbeitet werden.")
                DateiwurdeVerarbeitet = False
            End If

        End Try

        ' Any entry written back counts as processed, even after an error in the archive step.
        If ImportNeu Then
            MsgBox("Die nicht verarbeiteten Daten wurden für die nächste Verarbeitung gespeichert.")
            DateiwurdeVerarbeitet = True
        End If
    End Sub

    ''' <summary>
    ''' Closing without an upload still runs the cleanup, so data in the IG file are never left
    ''' unarchived unless the user deleted them.
    ''' </summary>
    Private Sub frmStart_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not IstGeloescht Then
                If Not DateiwurdeVerarbeitet Then
                    Textdateibereinigen(path, PathNew)
                End If
            End If
        Catch
            MsgBox(Err.Description)
        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim UebergabeParameter As String
        UebergabeParameter = ""
        If UebergabeParameter = "" Then
            ' The file paths are derived from the executable's folder. Any "file:\" prefix is
            ' stripped so the File methods get a plain path.
            path = IO.Path.GetDirectoryName([System].Reflection.Assembly.GetExecutingAssembly.Location)
            path = path & "\Internet\Internet_Upload.txt"
            If Strings.Left(path, 6) = "file:\" Then
                path = Strings.Right(path, Len(path) - 6)
            End If
            ' Drops ".txt" and appends "IG.txt". For example, ...\Internet_Upload.txt becomes
            ' ...\Internet_UploadIG.txt.
            PathNew = Strings.Left(path, Len(path) - 4)
            PathNew = PathNew & "IG.txt"
            If File.Exists(path) Then
                If File.Exists(PathNew) Then
                    ' Both files exist, so the new lines are appended to the IG file and the
                    ' source is deleted only after the merge succeeds. On failure the load stops
                    ' before the timer is enabled.
                    If Not DateienZusammenfuehren(path, PathNew, UebergabeParameter) Then
                        MsgBox("Die Quelldaten konnten nicht aufbereitet werden. " & UebergabeParameter)
                        Return
                    End If
                    File.Delete(path)
                    DateiLesen(PathNew)
                    ListefUellen()
                    If SofortStarten Then
                        Timer1.Enabled = True
                    End If
                Else

                    Try
                        ' Only the source exists, so renaming it makes the IG file the single
                        ' working file.
                        File.Move(path, PathNew)
                        DateiLesen(PathNew)
                        ListefUellen()
                        If SofortStarten Then
                            Timer1.Enabled = True
                        End If
                    Catch
                        MsgBox("Die Datei " & path & " konnte nicht umbenannt werden. " & Err.Description)
                    End Try
                End If
            Else
                If File.Exists(PathNew) Then
                    DateiLesen(PathNew)
                    ListefUellen()
                    If SofortStarten Then
                        Timer1.Enabled = True
                    End If
                End If

            End If
            ' With Autostart the timer runs even when no file was found. UploadStarten then does
            ' nothing, because it exits when sUploadDaten is Nothing.
            If Autostart Then
                Timer1.Enabled = True
            End If
        Else
            MsgBox(UebergabeParameter, MsgBoxStyle.Critical)
            'kein Quellpfad, da kein Datensystem hinterlegt ist.
        End If

    End Sub
    ''' <summary>
    ''' Appends every non-blank line of sQuelle to sZiel. It returns False and passes the error text
    ''' back through sFEhler when reading or writing fails.
    ''' </summary>
    Public Function DateienZusammenfuehren(ByVal sQuelle As String, ByVal sZiel As String, ByRef sFEhler As String) As Boolean
        ' Diese Funktion nimmt zwei Text Dateien und führt sie zusammen.
        'durch das Anhängen der Datei an die > WRITE APPEND< nur angehängt!!!
        Dim objData As String
        'In der Ziel Datei anfügen
        Dim objStream As IO.StreamWriter = Nothing
        ' In der Quell Datei auslesen
        Dim objReader As IO.StreamReader = Nothing
        Try
            objStream = New IO.StreamWriter(sZiel, True, System.Text.Encoding.Default)
            objReader = New IO.StreamReader(sQuelle, System.Text.Encoding.Default)
            Do
                'datei auslesen
                objData = objReader.ReadLine
                ' On end of file ReadLine gives Nothing, and Trim of Nothing is an empty string,
                ' so the last read writes nothing and the loop then ends.
                If Not Trim(objData) = "" Then
                    'datei schreiben ohne leere Zeilen
                    objStream.WriteLine(objData)
                End If
            Loop Until objData Is Nothing
            objStream.Close()
            objReader.Close()
            DateienZusammenfuehren = True

        Catch ex As Exception
            sFEhler = Err.Description
            DateienZusammenfuehren = False
            'Stream und Reader sind eventluel noch offen!!!!
            Try
                objStream.Close()
                objReader.Close()
            Catch ex2 As Exception

            End Try
        End Try

    End Function
    ''' <summary>
    ''' Fills the list with one row per entry of sUploadDaten. If the array is Nothing, UBound
    ''' throws and the error message is shown instead.
    ''' </summary>
    Public Sub ListefUellen()
        Dim i As Integer = 0
        Dim itm As ListViewItem
        Try
            With lstBErichte
                .BeginUpdate()
                .Items.Clear()
                Do Until i = UBound(sUploadDaten) + 1

                    itm = .Items.Add(sUploadDaten(i).sStatus)
                    itm.SubItems.Add(sUploadDaten(i).sAnmeldename)
                    itm.SubItems.Add(sUploadDaten(i).sAnmeldename_Standort)
                    itm.SubItems.Add(sUploadDaten(i).sAnmeldeName_Mieter)
                    itm.SubItems.Add(sUploadDaten(i).sStandort)
                    itm.SubItems.Add(sUploadDaten(i).sDateiname)
                    ' A date that converts to the bare text "00:00:00" is treated as having no
                    ' report date, and the sorting value sSortierung2 is shown in its place.
                    If CStr(sUploadDaten(i).dDatumFuerBericht) = "00:00:00" Then
                        itm.SubItems.Add(sUploadDaten(i).sSortierung2)
                    Else
                        itm.SubItems.Add(CStr(sUploadDaten(i).dDatumFuerBericht))
                    End If
                    ' Stores the array index, so each row can still be matched to its entry after
                    ' the list is sorted.
                    itm.Tag = i
                    i = i + 1
                Loop

                Application.DoEvents()
                .EndUpdate()
                lstBErichte.Sort()
            End With
        Catch ex As Exception
            MsgBox(" Die Liste konnte nicht gefüllt werden. " & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click
        Me.Close()
    End Sub

    Private Sub UploadStartenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadStartenToolStripMenuItem.Click
        UploadStarten()

    End Sub

    Private Sub SchließenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchließenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub DRAVATROToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DRAVATROToolStripMenuItem.Click
        frmAdresse.ShowDialog()
    End Sub

    ''' <summary>
    ''' Deleting the IG file blocks later uploads and the closing cleanup through IstGeloescht. The
    ''' loaded array itself is left unchanged.
    ''' </summary>
    Private Sub UploadDatenLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadDatenLöschenToolStripMenuItem.Click
        Dim path As String
        path = IO.Path.GetDirectoryName([System].Reflection.Assembly.GetExecutingAssembly.Location)
        path = path & "\Internet\Internet_UploadIG.txt"
        If Strings.Left(path, 6) = "file:\" Then
            path = Strings.Right(path, Len(path) - 6)
        End If
        If File.Exists(path) Then
            Dim ergebnis
            ergebnis = MsgBox("Möchten Sie die unten dargestellten Daten löschen. Der Vorgang hat keine Auswirkung auf die erstellten pdf-Dateien.", MsgBoxStyle.OkCancel)
            If ergebnis = MsgBoxResult.Ok Then
                Try
                    File.Delete(path)
                    IstGeloescht = True
                    lstBErichte.Items.Clear()
                    MsgBox("Die Daten wurden gelöscht.")
                Catch ex As Exception
                    MsgBox("Die Datei konnte nicht gelöscht werden. " & Err.Description)
                End Try
            End If
        Else
            MsgBox("Die Datei wurde nicht gefunden")
        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Ticks 1 to 4 only raise the counter from 0 to 4. The fifth tick finds it above 3, stops
        ' the timer and starts the upload once.
        If Timerzaehler > 3 Then
            Timer1.Enabled = False
            UploadStarten()
        Else
            Timerzaehler = Timerzaehler + 1
        End If
    End Sub

    Private Sub TestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestToolStripMenuItem.Click
        frmUpdate.ShowDialog()
    End Sub
End Class
