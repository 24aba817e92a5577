''' <summary>
''' Asks the device name at the first start (clsSchreiben.IniDatenLesen); the caller reads
''' txtMeldung after the dialog closes. An empty name ends the program there.
''' </summary>
Public Class Input_Box

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
