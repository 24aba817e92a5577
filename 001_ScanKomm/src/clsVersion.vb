''' <summary>
''' Fills ByRef strings with build details. VersionAufScannerErmitteln reads the first line of three
''' text files under SDatenpfad, and VersionAufRechner reads tab-separated key/value lines from a
''' given file. Each method first sets all of its outputs to "", so a missing file or an empty first
''' line leaves "" in that output.
''' </summary>
Public Class clsVersion

    'Dient zur Ermittlung des Versionsstandes der Scandaten
    Public Sub VersionAufScannerErmitteln(ByRef sBuildLANVAREL As String, ByRef KameraPfad As String, ByRef sKameraBuild As String, ByRef sBlueBuild As String)

        Dim SDPfad As String
        Dim sString As String
        Dim sString1() As String
        sBuildLANVAREL = ""
        KameraPfad = ""
        sKameraBuild = ""
        sBlueBuild = ""
        Dim bExists As Boolean

        'Version
        'In dieser Datei befindet sich der DRAVATRO-Build
        SDPfad = SDatenpfad & "\Version.txt"
        bExists = System.IO.File.Exists(SDPfad)
        If bExists = True Then
            Dim SR As New System.IO.StreamReader(SDPfad, System.Text.Encoding.Default)
            sString = SR.ReadLine()
            If sString = "" Then
                'nichts
            Else
                ' Split with no delimiter splits on spaces, so "123 D:\Cam" gives build "123" and
                ' camera path "D:\Cam", and a line with a single token leaves KameraPfad empty.
                sString1 = Split(sString)
                sBuildLANVAREL = sString1(0)
                If UBound(sString1) >= 1 Then
                    KameraPfad = sString1(1)
                End If
            End If

            SR.Close()
        End If

        'Kamera
        SDPfad = SDatenpfad & "\Version_Kamera.txt"
        bExists = System.IO.File.Exists(SDPfad)
        If bExists = True Then
            Dim SR As New System.IO.StreamReader(SDPfad, System.Text.Encoding.Default)
            ' Only the first line is read, and the whole line is taken as the camera build.
            sString = SR.ReadLine()
            If sString = "" Then
                'nichts
            Else
                sKameraBuild = sString
            End If

            SR.Close()

        End If

        'Blue
        SDPfad = SDatenpfad & "\Blue.txt"
        bExists = System.IO.File.Exists(SDPfad)
        If bExists = True Then
            Dim SR As New System.IO.StreamReader(SDPfad, System.Text.Encoding.Default)
            ' As with the camera file, only the first line is used, and it is taken unchanged.
            sString = SR.ReadLine()
            If sString = "" Then
                'nichts
            Else
                sBlueBuild = sString
            End If

            SR.Close()
        End If

    End Sub
    Public Sub VersionAufRechner(EigPfad As String, ByRef sBuildLANVAREL_Comp As String, ByRef sKameraBuild_Comp As String, ByRef sBlueBuild_Comp As String, ByRef sBuldWLAN_Comp As String)

        sBuildLANVAREL_Comp = ""
        sKameraBuild_Comp = ""
        sBlueBuild_Comp = ""
        sBuldWLAN_Comp = ""
        If System.IO.File.Exists(EigPfad) Then
            Dim sString As String
            Dim SR As New System.IO.StreamReader(EigPfad, System.Text.Encoding.Default)
            Do
                sString = SR.ReadLine()
                Try


                    ' At end of file ReadLine returns Nothing, which VB treats as equal to "", so
                    ' that last pass does nothing before the loop stops.
                    If sString = "" Then
                    Else
                        Dim sString1() As String
                        ' A line such as "Kamera<Tab>4.2" sets the camera build to "4.2". Keys
                        ' other than the four below are ignored, and a later line with the same
                        ' key overwrites the earlier one.
                        sString1 = Split(sString, vbTab)
                        If sString1(0) = "LANVAREL" Then
                            sBuildLANVAREL_Comp = sString1(1)
                        ElseIf sString1(0) = "Kamera" Then
                            sKameraBuild_Comp = sString1(1)
                        ElseIf sString1(0) = "Blue" Then
                            sBlueBuild_Comp = sString1(1)
                        ElseIf sString1(0) = "WLAN" Then
                            sBuldWLAN_Comp = sString1(1)
                        End If
                    End If
                Catch ex As Exception

                End Try
            Loop While IsNothing(sString) = False
            SR.Close()
        End If
    End Sub

End Class
