' Finds dated files older than a set number of months in the Scanner_Ergebnisse folder beside the
' running assembly and deletes them, and lists backup subfolders of a given path with a readable
' timestamp and a completeness flag. Results go into shared arrays: DateienEinlesenImportSicherung
' fills Importdateien, which DateienLoeschen then walks, so the scan must run before the delete.
' VerzeichnisseEinlesen fills sVerzeichnisse and asks ALleDBsVorhanden whether each folder is
' complete. Both scans reset their array to one empty slot and use a non-empty slot 0 as the sign
' that later entries need a new slot.
Option Strict Off
Option Explicit On
Imports System.IO
Public Class clsVerz
    ''' <summary>
    ''' CodeBase is a file URI, so the directory built from it starts with "file:\" (Mono:
    ''' "file:/"), which is stripped before use.
    ''' </summary>
    Public PfadImportDS As String = IO.Path.GetDirectoryName _
                              (System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase) & "\Scanner_Ergebnisse\"

    ''' <summary>
    ''' Records files whose name starts with a date before the cutoff and returns True if at least
    ''' one was recorded.
    ''' </summary>
    Function DateienEinlesenImportSicherung(ByVal SUnterordner As String) As Boolean
        Dim PfadImportSich As String = PfadImportDS & SUnterordner
        Dim D As Date = Now
        ' The cutoff is today minus VorgabeAnzMonateImport months, and only files dated strictly
        ' before it are kept.
        Dim DAktuell As Date = D.AddMonths(VorgabeAnzMonateImport * (-1))
        Dim SVerzName As String = ""
        Dim Datum As String = ""
        Dim bVorhanden As Boolean = False
        ' "file:\" is removed whole, but for "file:/" only five characters go, so the leading "/"
        ' of an absolute Mono path stays.
        If Left(PfadImportSich, 6) = "file:\" Then
            PfadImportSich = Right(PfadImportSich, Len(PfadImportSich) - 6)
        ElseIf Left(PfadImportSich, 6) = "file:/" Then
            PfadImportSich = Right(PfadImportSich, Len(PfadImportSich) - 5)
        End If
        Dim Dir As DirectoryInfo = New DirectoryInfo(PfadImportSich)
        ReDim Importdateien(0)
        ImportZaehler = 0
        Importdateien(0).sPfad = ""
        For Each F As FileInfo In Dir.GetFiles()
            ' Once slot 0 holds a path, every further file adds a slot even if the previous slot
            ' stayed unused, so entries with an empty sPfad can occur; DateienLoeschen skips them.
            If Not Importdateien(0).sPfad = "" Then
                ImportZaehler += 1
                ReDim Preserve Importdateien(ImportZaehler)
            End If

            If File.Exists(F.FullName) Then
                SVerzName = F.Name
                If Len(SVerzName) >= 10 Then
                    Dim pos = Split(SVerzName, "_")
                    ' A name such as yyyy_MM_dd_rest becomes "dd.MM.yyyy". Fewer than three
                    ' underscore parts give an empty string, which IsDate rejects.
                    If UBound(pos) >= 2 Then Datum = pos(2) & "." & pos(1) & "." & pos(0) Else Datum = ""
                    ' IsDate and CDate parse with the current culture, so the dotted
                    ' day-month-year order must suit it.
                    If IsDate(Datum) Then
                        Dim Dat As Date = CDate(Datum)
                        If Dat < DAktuell Then
                            Importdateien(ImportZaehler).sPfad = F.FullName
                            Importdateien(ImportZaehler).sName = F.Name
                            Importdateien(ImportZaehler).sDatum = Datum
                            bVorhanden = True
                        End If
                    End If
                End If
            End If
        Next

        Return bVorhanden
    End Function

    ''' <summary>
    ''' Deletes each recorded file that still exists and adds one to iAn for each deletion. Delete
    ''' errors are swallowed, so iAn counts only the files actually removed.
    ''' </summary>
    Function DateienLoeschen(ByRef iAn As Integer) As Boolean
        For i As Integer = 0 To UBound(Importdateien)

            If Not Importdateien(i).sPfad = "" Then
                If File.Exists(Importdateien(i).sPfad) Then
                    Try
                        File.Delete(Importdateien(i).sPfad)
                        iAn += 1
                    Catch
                    End Try
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Lists the subfolders of sDatenSichPfad that contain DRAVATRO.mdb and returns True if any
    ''' were found. Any error shows a message box and returns False.
    ''' </summary>
    Function VerzeichnisseEinlesen(ByVal sDatenSichPfad As String) As Boolean

        On Error GoTo Fehler
        ReDim sVerzeichnisse(0)
        Dim Dir As DirectoryInfo = New DirectoryInfo(sDatenSichPfad)
        ReDim sVerzeichnisse(0)
        sVerzeichnisse(0).sVerzeichnis = ""
        Dim bMitVorhandenenDateien As Boolean = False
        VerzZaehler = 0
        VorhandeneDS = 0
        ' The case-insensitive ordinal sort fixes the list order, and the ReihenfAnzDBSicherung
        ' numbers follow that order.
        For Each d As DirectoryInfo In Dir.GetDirectories().OrderBy(Function(x) x.Name, StringComparer.OrdinalIgnoreCase)
            Dim sVerz As String = d.FullName
            Dim sVerzName As String = d.Name
            If File.Exists(sDatenSichPfad & "\" & sVerzName & "\" & "DRAVATRO.mdb") Then

                ' Slot 0 is empty only before the first match, so the array grows by one slot for
                ' each later match.
                If Not sVerzeichnisse(0).sVerzeichnis = "" Then
                    VerzZaehler += 1
                    ReDim Preserve sVerzeichnisse(VerzZaehler)
                End If

                Dim _pos = Split(sVerzName, "_")
                ' A timestamp name yyyy_MM_dd_HH_mm_ss has 19 characters and six parts, and a
                ' two-letter prefix such as DB makes it 21.
                If ((Len(sVerzName) = 19) Or (Len(sVerzName) = 21)) And (UBound(_pos) = 5) Then
                    sVerzeichnisse(VerzZaehler).sVerzeichnis = sVerzName

                    If Left(sVerzName, 2) = "DB" Then
                        sVerzName = Right(sVerzName, Len(sVerzName) - 2)
                        _pos = Split(sVerzName, "_")
                        ' The prefix is stripped first so the parts line up again. The text reads
                        ' "dd.MM.yyyy HH:mm:ss" followed by the content label.
                        sVerzeichnisse(VerzZaehler).sAnzeige = _pos(2) & "." & _pos(1) & "." & _pos(0) & " " & _pos(3) & ":" & _pos(4) & ":" & _pos(5) & " (Datenbanken)"
                        sVerzeichnisse(VerzZaehler).sDatum = _pos(2) & "." & _pos(1) & "." & _pos(0) & " " & _pos(3) & ":" & _pos(4) & ":" & _pos(5)
                    ElseIf Left(sVerzName, 2) = "WO" Then
                        sVerzName = Right(sVerzName, Len(sVerzName) - 2)
                        _pos = Split(sVerzName, "_")
                        sVerzeichnisse(VerzZaehler).sAnzeige = _pos(2) & "." & _pos(1) & "." & _pos(0) & " " & _pos(3) & ":" & _pos(4) & ":" & _pos(5) & " (Word-Dateien)"
                        sVerzeichnisse(VerzZaehler).sDatum = _pos(2) & "." & _pos(1) & "." & _pos(0) & " " & _pos(3) & ":" & _pos(4) & ":" & _pos(5)
                    ElseIf Left(sVerzName, 2) = "DW" Then
                        sVerzName = Right(sVerzName, Len(sVerzName) - 2)
                        _pos = Split(sVerzName, "_")
                        sVerzeichnisse(VerzZaehler).sAnzeige = _pos(2) & "." & _pos(1) & "." & _pos(0) & " " & _pos(3) & ":" & _pos(4) & ":" & _pos(5) & " (Word-Dateien und Datenbanken)"
                        sVerzeichnisse(VerzZaehler).sDatum = _pos(2) & "." & _pos(1) & "." & _pos(0) & " " & _pos(3) & ":" & _pos(4) & ":" & _pos(5)
                    Else
                        _pos = Split(sVerzName, "_")
                        sVerzeichnisse(VerzZaehler).sAnzeige = _pos(2) & "." & _pos(1) & "." & _pos(0) & " " & _pos(3) & ":" & _pos(4) & ":" & _pos(5)
                        sVerzeichnisse(VerzZaehler).sDatum = _pos(2) & "." & _pos(1) & "." & _pos(0) & " " & _pos(3) & ":" & _pos(4) & ":" & _pos(5)

                    End If
                Else
                    ' Names that do not fit the timestamp pattern are shown as they are, with no
                    ' date.
                    sVerzeichnisse(VerzZaehler).sVerzeichnis = sVerzName
                    sVerzeichnisse(VerzZaehler).sAnzeige = sVerzName
                    sVerzeichnisse(VerzZaehler).sDatum = ""

                End If
                bMitVorhandenenDateien = True
                ' Complete backups are numbered 1, 2, 3 in list order and incomplete ones get 0,
                ' so the number counts only complete backups.
                If Me.ALleDBsVorhanden(sDatenSichPfad & "\" & sVerzeichnisse(VerzZaehler).sVerzeichnis) Then
                    VorhandeneDS += 1
                    sVerzeichnisse(VerzZaehler).ReihenfAnzDBSicherung = VorhandeneDS
                    sVerzeichnisse(VerzZaehler).DbVollst = True
                Else
                    sVerzeichnisse(VerzZaehler).DbVollst = False
                    sVerzeichnisse(VerzZaehler).ReihenfAnzDBSicherung = 0

                End If
            End If

        Next

        Return bMitVorhandenenDateien
' Reached only through On Error, because the Return above leaves the function on success.
Fehler:

        MsgBox(Err.Description)
        Return False
    End Function
    ''' <summary>
    ''' sPfad is a folder path without a trailing separator, since each file name is appended after
    ''' a backslash.
    ''' </summary>
    Public Function ALleDBsVorhanden(ByVal sPfad As String) As Boolean
        Dim bVorhDRAVATRO As Boolean
        Dim bVorhLok As Boolean

        If File.Exists(sPfad & "\" & "DRAVATRO.mdb") Then bVorhDRAVATRO = True
        If File.Exists(sPfad & "\" & "Lokal.mdb") Then bVorhLok = True
        ' A backup counts as complete only when both DRAVATRO.mdb and Lokal.mdb exist.
        If (bVorhDRAVATRO And bVorhLok) Then Return True

        Return False
    End Function

End Class
