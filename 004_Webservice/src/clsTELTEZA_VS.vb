''' <summary>
''' Shifts each character code of a string by digits taken from the fixed digit string Anders, with
''' one method serving both directions. The constructor splits Anders into one-character entries in
''' sSch; Eigen_VS_VErschl then repeats those digits cyclically into sSchNeu to cover the input,
''' subtracting each digit from the matching character code when BEntschluesseln is False and adding
''' it when True.
''' </summary>
Public Class clsTELTEZA_VS
    Private Anders As String = "357896759076787556"

    Private sSch() As String

    Private sSchNeu() As String
    Private iW As Integer = 1
    Private iLenSch As Integer

    Public Function Eigen_VS_VErschl(ByVal SWas As String, ByVal BEntschluesseln As Boolean) As String
        Dim iV As Integer
        Dim iNr As Integer = 0
        Dim iZ As Integer = 0
        Dim sL As String
        Dim sK As String = ""
        Dim iErg As Single
        Dim iPF As Integer

        ' With Anders at 18 digits iLenSch starts at 17; a 40-character input gives iErg about
        ' 2.35, which converts into iPF as 2, so iW becomes 3 and sSchNeu gets indexes 0 to 40.
        If Len(SWas) > (iLenSch + 1) Then
            iErg = (Len(SWas) / iLenSch)
            iPF = iErg

            If iErg = iPF Then

                iW = iPF
            Else
                iW = iPF + 1
            End If
            iLenSch = iLenSch * iW
            ReDim sSchNeu(0 To Len(SWas)) 'als waagerechter Vektor, Zeile =1
        Else
            ReDim sSchNeu(0 To (iLenSch))
        End If

        iZ = 0
        iNr = 0

        ' Fills sSchNeu by cycling through sSch and wrapping iNr back to 0 after the last digit,
        ' so sSchNeu(18) repeats sSch(0).
        Do Until iZ = UBound(sSchNeu) + 1
            If iNr > UBound(sSch) Then
                iNr = 0
            End If
            sSchNeu(iZ) = sSch(iNr)
            iZ = iZ + 1
            iNr = iNr + 1
        Loop

        iZ = 0
        Dim sMeld(0 To Len(SWas)) As String
        ' An empty input skips this loop and the function returns an empty string.
        Do While iZ <> Len(SWas)
            sL = Mid(SWas, iZ + 1, 1)

            If BEntschluesseln = False Then
                iV = Asc(sL) - sSchNeu(iZ)
            Else
                iV = Asc(sL) + sSchNeu(iZ)
            End If

            sL = Chr(iV)

            sK = sK & sL
            iZ = iZ + 1

        Loop
        Eigen_VS_VErschl = sK
    End Function


    Public Sub New()


        iLenSch = Len(Anders) - 1 'weil Indizierung bei null
        ReDim sSch(0 To (iLenSch)) 'als waagerechter Vektor, Zeile =1
        Dim i As Integer
        Do Until i = iLenSch + 1
            sSch(i) = Mid(Anders, i + 1, 1)
            i = i + 1
        Loop

    End Sub

End Class
