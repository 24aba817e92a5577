Module mdVariable
    Public SDatenpfad As String = ".\DRAVATRO_ERG"
    Public Const sbuild As String = "02"
    Public Const sVersion As String = "01"
    Structure QOCINFO
        Dim dwSize As Long
        Dim dwFlags As Long
        Dim dwInSpeed As Long
        Dim dwOutSpeed As Long
    End Structure

    ''' <summary>
    ''' The A alias names the ANSI export; Declare marshals strings as ANSI by default.
    ''' </summary>
    Declare Function IsDestinationReachable Lib "Sensapi.dll" Alias "IsDestinationReachableA" (ByVal lpszDestination As String, ByVal lpQOCInfo As QOCINFO) As Long
End Module
