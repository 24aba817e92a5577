Module mdVariable
    ''' <summary>
    ''' Relative path, resolved against the current working directory.
    ''' </summary>
    Public SDatenpfad As String = ".\DRAVATRO_ERG"
    Public Const sbuild As String = "02"
    Public Const sVersion As String = "01"
    Structure QOCINFO
        Dim dwSize As Integer
        Dim dwFlags As Integer
        Dim dwInSpeed As Integer
        Dim dwOutSpeed As Integer
    End Structure

    ''' <summary>
    ''' Sensapi's ANSI entry point; nonzero means reachable, with connection speeds written into
    ''' QOCINFO.
    ''' </summary>
    Declare Function IsDestinationReachable Lib "Sensapi.dll" Alias "IsDestinationReachableA" (ByVal lpszDestination As String, ByRef lpQOCInfo As QOCINFO) As Integer
End Module
