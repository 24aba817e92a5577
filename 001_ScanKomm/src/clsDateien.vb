''' <summary>
''' Collects helpers for files and folders: listing the bare names of the files in a folder, telling
''' whether two files have equal content by comparing their hashes, writing and reading a list of
''' computer names kept one per line in computer.txt, and creating a subfolder. The methods share no
''' fields and can be called in any order. The writer puts the current computer on the first line,
''' and the reader joins every line with ";".
''' </summary>
Public Class clsDateien

    Public Function VorhandeneDateien(ByVal sPfad As String) As String()
        'gibt die im Ordner vorhandenen Dateinamen zurück.
        Dim nCount As Integer
        Dim SplitString() As Object
        Dim sDatei As String = ""
        Dim sDateiname As String = ""
        Dim sNamen() As String
        Dim sSuche As String = ""

        ' The array starts with one empty slot, so a folder with no files gives a one-element
        ' array whose only entry is Nothing, not an empty array.
        ReDim sNamen(0)
        ' On Windows the separator is already "\", so the path stays as it was.
        sSuche = sPfad.Replace("\", IO.Path.DirectorySeparatorChar)
        Dim files As String() = IO.Directory.GetFiles(sSuche)
        If IsNothing(files) = True Then
            sNamen(0) = ""
            'Keine Dateien im Ordner vorhanden
        Else
            For Each file As String In files
                'Splitten des Dateinamens, so kann die Verzeichnistiefe berücksichtigt werden, 
                'ohne den ganzten Pfad. 
                sDatei = file
                ' The last part after the final separator is the bare name, e.g. "C:\Scan\a.txt"
                ' gives "a.txt".
                SplitString = Split(sDatei, IO.Path.DirectorySeparatorChar)
                sDateiname = SplitString(UBound(SplitString))
                'Anfügen des Namens an das Feld
                If nCount = 0 Then
                    sNamen(nCount) = sDateiname
                Else
                    ReDim Preserve sNamen(nCount)
                    sNamen(nCount) = sDateiname
                End If

                nCount += 1
            Next
        End If
        Return sNamen
    End Function
    Public Function DateienVergleichen(sDatei1 As String, sDatei2 As String) As Boolean

        'Vergleich 2er Dateien
        'Bitte bei Änderungen im Block die Kopierfunktion der Dateien überprüfen
        Dim Hash As System.Security.Cryptography.HashAlgorithm
        Dim DateiStream1 As IO.FileStream
        Dim DateiStream2 As IO.FileStream
        Dim hash1 As Byte(), hash2 As Byte()
        ' One instance of the default algorithm hashes both files, so both digests come from the
        ' same algorithm and can be compared.
        Hash = System.Security.Cryptography.HashAlgorithm.Create()

        'Quelldatei
        DateiStream1 = New IO.FileStream(sDatei1, IO.FileMode.Open)
        hash1 = Hash.ComputeHash(DateiStream1)
        DateiStream1.Close()

        'Zieldatei
        DateiStream2 = New IO.FileStream(sDatei2, IO.FileMode.Open)
        hash2 = Hash.ComputeHash(DateiStream2)
        DateiStream2.Close()

        DateiStream2 = Nothing

        'Vergleich
        If BitConverter.ToString(hash1) = BitConverter.ToString(hash2) Then
            DateienVergleichen = True
        Else
            DateienVergleichen = False
        End If

        DateiStream1 = Nothing

    End Function
    Public Function SComputerSchreiben(sString() As String, SAktuell As String) As Boolean
        'Der Funktion werden alle gespeicherten DRAVATRO-Computer übergeben
        'sowie der aktuelle Computer

        Dim SDPfad As String = "DRAVATRO_ERG\DRAVATRO\computer.txt"
        Dim nCount As Integer = 0
        Try
            ' The old list is removed and a new one is written, so entries from an earlier run are
            ' not kept.
            If System.IO.File.Exists(SDPfad) = True Then
                IO.File.Delete(SDPfad)
            End If
            Dim SW As New System.IO.StreamWriter(SDPfad, False, System.Text.Encoding.Default)
            ' The current computer always goes first, and the loop skips every copy of it, so
            ' {"A","B","C"} with current "B" writes B, A, C.
            SW.WriteLine(SAktuell)

            Do Until nCount = UBound(sString) + 1
                If sString(nCount) = SAktuell Then
                Else
                    SW.WriteLine(sString(nCount))
                End If
                nCount += 1
            Loop
            SW.Close()
            Return True

        Catch ex As Exception
            ' On any error the message is shown, and the function leaves with its default value,
            ' False.
            MsgBox(ex.Message)

        End Try


    End Function
    Public Function SComputerLesen(ByRef sString As String) As Boolean

        Dim SDPfad As String = SDatenpfad & "\DRAVATRO\computer.txt"
        Dim ReadString As String
        If System.IO.File.Exists(SDPfad) = True Then
            Try
                Dim sr As New System.IO.StreamReader(SDPfad, System.Text.Encoding.Default)
                Do

                    ReadString = sr.ReadLine()
                    If IsNothing(ReadString) Then

                        Exit Do

                    Else
                        ' Lines are appended to what the caller passed in; starting from "" the
                        ' lines A and B give "A;B". Read errors are ignored without notice.
                        If sString = "" Then
                            'Aktuellen Computer eintragen
                            sString = ReadString
                        Else
                            sString = sString & ";" & ReadString
                        End If
                    End If

                Loop
                sr.Close()

            Catch ex As Exception

            End Try

        End If



    End Function

    Public Function OrdnerAnlegen(sPfad As String, sName As String) As Boolean

        'Ordner anlegen
        Try
            ' The same combined path is checked and created, so True means the folder exists
            ' afterwards, whether it was new or not.
            If Not System.IO.Directory.Exists(IO.Path.Combine(sPfad, sName)) Then
                System.IO.Directory.CreateDirectory(IO.Path.Combine(sPfad, sName))
            End If
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

    End Function


End Class
