Imports System.Security.Cryptography

''' <summary>
''' Encrypts and decrypts whole text files with AES. The stored form is Base64 of a 16-byte IV
''' followed by the ciphertext. Both directions must use the same passphrase field, or decryption
''' fails.
''' </summary>
Public Class clsCrypt

    'kann verwendet werden um ini, csv files etc zu verschlüsseln, vor allem um z.B. Rezeptoredaten zu schützen, die man uns im Rahmen von Servicearbeiten zuspielt und die wir auf der Dateibasis (weil nicht auf den Geräten rumpfuschen lassen wollen)
    'geht aber auch per code um z.B. kunden oder zertifikatsumsetzungen zu machen und zu schützen.....

    'Verschlüsselung mit IV, um bei gleichem Inhalt (plaintext) bei verschiedenen Codierungen zu unterschiedlichen Ergebnissen zu führen ( = höhere Sicherheit)

    Dim sAender As String = "<ENCRYPTION_KEY>"

    ''' <summary>
    ''' Writes the encrypted text of sDatei to a file named sDateinameNeu in the same folder and
    ''' leaves the source file in place. Errors are shown in a message box and are not passed to the
    ''' caller.
    ''' </summary>
    Public Function Dateiverschluesseln(ByVal sDatei As String, ByVal sDateinameNeu As String) As Boolean
        'schreibt den verschlüsselten Inhalt unter dem neuen Dateinamen in dasselbe Verzeichnis

        Dim letztes() As String
        Dim geliefert As String
        Dim found As Integer
        Dim iLaenge As Integer

        Dim fstr As System.IO.StreamReader
        Dim vrschlText As String

        Dim fstrW As System.IO.StreamWriter      'Krypto/Entschluesseln

        Dim i As Integer

        Dim sErgebnis As String = ""

        found = 0
        i = 0
        iLaenge = 0
        Try
            letztes = Split(sDatei, "\", , CompareMethod.Binary)
            found = UBound(letztes)
            iLaenge = Len(letztes(found))
            ' Cuts the last path segment and keeps the trailing backslash. For example
            ' "\Daten\a.csv" with "a.enc" gives "\Daten\a.enc".
            geliefert = Left(sDatei, Len(sDatei) - iLaenge)
            geliefert = geliefert & sDateinameNeu

            fstr = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)
            vrschlText = fstr.ReadToEnd()
            fstr.Close()

            Me.PVerschluesseln(vrschlText, sAender, sErgebnis)

            fstrW = New System.IO.StreamWriter(geliefert, False, System.Text.Encoding.Default)
            fstrW.Write(sErgebnis)                                                               ' verschlüsselten Text schreiben
            fstrW.Close()
            Return True

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Given a target name, this writes the plaintext there and then deletes the encrypted source.
    ''' Without a target name, the plaintext is returned through sergebnis instead.
    ''' </summary>
    Public Function DateiEntschluesseln(ByVal sDateiname_Alt As String, Optional ByVal sDateiname_Neu As String = "", Optional ByRef sergebnis As String = "") As Boolean
        'entschlüsselt die angegebene Datei und schreibt das Ergebnis (sofern angegeben) in die Datei sDateiname_Neu bzw. gibt es als sergebnis zurück

        Dim fstr As System.IO.StreamReader
        Dim sEingabe As String = ""
        Dim fstrW As System.IO.StreamWriter

        Dim i As Integer
        Dim j As Integer

        Dim sKlartext As String = ""        'enthält dann den inhalt (plaintext) der datei
        i = 0
        j = 0
        Try
            fstr = New System.IO.StreamReader(sDateiname_Alt, System.Text.Encoding.Default)
            sEingabe = fstr.ReadToEnd()
            fstr.Close()

            If Me.PEntschluesseln(sKlartext, sAender, sEingabe) = True Then
                Try
                    If sDateiname_Neu <> "" Then        'normalerweise in eine Datei ausgeben
                        fstrW = New System.IO.StreamWriter(sDateiname_Neu, False, System.Text.Encoding.Default)
                        fstrW.Write(sKlartext)                                                               ' entschlüsselten Text schreiben
                        fstrW.Close()
                        ' The delete runs only after the plaintext has been written. If the write
                        ' throws, the inner Catch skips the delete and the encrypted file stays.
                        System.IO.File.Delete(sDateiname_Alt)

                    Else    'Ergebnis als goodie zurückgeben
                        ' Strips up to two trailing non-digit characters so that a stored number
                        ' comes back bare. For example "4711" followed by CR LF becomes "4711".
                        If sKlartext <> "" Then
                            If IsNumeric(Right(sKlartext, 1)) = False Then
                                sKlartext = Left(sKlartext, Len(sKlartext) - 1)
                            End If
                            If IsNumeric(Right(sKlartext, 1)) = False Then
                                sKlartext = Left(sKlartext, Len(sKlartext) - 1)
                            End If
                        End If
                        sergebnis = sKlartext
                    End If
                    Return True
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Output layout is the 16 IV bytes, then the ciphertext, all Base64-encoded. A fresh random IV
    ''' on each call gives different output for equal plaintext.
    ''' </summary>
    Function PVerschluesseln(ByRef TextZumVerschl As String, _
         ByRef sSchluessel As String, ByRef sErgebnis As String) As Boolean
        Dim pwSalt As Byte()
        Dim rm As New RijndaelManaged
        Dim md5 As New MD5CryptoServiceProvider

        ' MD5 always yields 16 bytes, so the key is 128 bits. The same passphrase always gives the
        ' same key.
        pwSalt = md5.ComputeHash _
            (System.Text.Encoding.UTF8.GetBytes(sSchluessel))  'Kennwort zu Salt

        Try
            'Initialisierung des Verschlüsselers
            md5.Clear()
            rm.Key = pwSalt

            ' The IV is random per call. PEntschluesseln can only recover it because it is stored
            ' in front of the ciphertext.
            rm.GenerateIV()

            Dim IV As Byte()
            Dim cryptostream As CryptoStream
            'Verschlüsselung starten
            Dim writer As Byte()
            Dim Output As Byte()

            IV = rm.IV  'hole den Inizialisierungsvektor
            'Ein Memory-Stream wird erzeugt
            Dim memStream As New System.IO.MemoryStream()

            ' The IV goes into the stream before the CryptoStream is attached, so it stays
            ' unencrypted at the start.
            memStream.Write(IV, 0, IV.Length) 'kopiere die Bytes im Speicher

            'Der verschlüsselte Datenstrom wird erzeugt
            cryptostream = New CryptoStream _
                (memStream, rm.CreateEncryptor(), CryptoStreamMode.Write)

            writer = System.Text.Encoding.UTF8.GetBytes(TextZumVerschl)

            cryptostream.Write(writer, 0, writer.Length)
            ' FlushFinalBlock writes the padded last block. ToArray below must come after it, or
            ' the output is cut short.
            cryptostream.FlushFinalBlock()

            'ToArray gibt die Bytes des Stroms zurück 
            Output = memStream.ToArray()

            'es reicht aus Output zu übertragen/zu speichern, da der IV öffentlich bekannt sein kann
            sErgebnis = Convert.ToBase64String(Output)

            cryptostream.Close()
            rm.Clear()
            Return True

        Catch ex As System.Exception
            PVerschluesseln = False
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reverses PVerschluesseln. Bad Base64, a wrong passphrase or a damaged file ends in the
    ''' Catch, which shows a message and returns False.
    ''' </summary>
    Function PEntschluesseln(ByRef sErgebnis As String, ByRef sSchluessel As String, _
        ByRef TextZumEntschluesseln As String) As Boolean
        Dim memStream As System.IO.MemoryStream

        Dim pwSalt As Byte() 'var für verschlüsselten salt
        Dim IV As Byte()    'var für Inizialisierungsvektor
        Dim rm As New RijndaelManaged
        ' 16 equals the AES block size, which is also the length of the IV that PVerschluesseln
        ' stores.
        Dim IVLaenge As Integer = 16    'fixed to 16, da bei jeder Verschlüsselung gleich
        Dim md5 As New MD5CryptoServiceProvider

        'Kennwort wird zu Salt
        pwSalt = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(sSchluessel))

        Try
            'Initialisieren des Entschlüsselers
            md5.Clear()

            'String Base64 Encoded wird konvertiert
            Dim input As Byte() = Convert.FromBase64String(TextZumEntschluesseln)
            'der Puffer der den String (entschlüsselt) aufnimmt
            Dim cryptostream As CryptoStream
            Dim Output As Byte()
            Dim iGelesen As Integer

            'ein Memory-Stream wird erzeugt  - je nach userinput oder aus  datei
            memStream = New System.IO.MemoryStream(input)

            '  Erzeugt den Puffer für IV
            ReDim IV(15)

            'Kopiere die ersten 16 Bytes in den Puffer
            memStream.Read(IV, 0, IVLaenge)

            'copy the iv and password salt to the provider
            rm.IV = IV
            ' The key must be derived the same way as in PVerschluesseln, from MD5 of the UTF-8
            ' passphrase.
            rm.Key = pwSalt

            'jetzt wird ein crypter für den stream initialisiert
            cryptostream = New CryptoStream(memStream, rm.CreateDecryptor(), CryptoStreamMode.Read)

            'Der Entschluesselungsprozess wird durchgeführt
            ReDim Output(CInt(memStream.Length - IVLaenge))
            ' The buffer has one element more than the ciphertext length. For example 48 input
            ' bytes give 32 ciphertext bytes and a buffer of 33. Plaintext is never longer than
            ' the ciphertext.
            iGelesen = cryptostream.Read(Output, 0, Output.Length)

            ' Only the iGelesen bytes are decoded, so unused buffer space does not reach the
            ' string.
            sErgebnis = System.Text.Encoding.UTF8.GetString(Output, 0, iGelesen)

            cryptostream.Close()
            rm.Clear()
            Return True
        Catch ex As System.Exception
            MsgBox(ex.Message)
            Return False
        End Try

    End Function

End Class
