''' <summary>
''' Info > "DRAVATRO-Internet Verwaltung": the program's name and version, as the user
''' administration states them in its title.
''' </summary>
Public Class frmAdresse

    Private Sub cmdSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click
        Me.Close()
    End Sub

End Class
