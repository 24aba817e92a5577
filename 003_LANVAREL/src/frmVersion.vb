''' <summary>
''' Opened from the context menu "Version": shows the version and build, as frmUhrzeit states them.
''' </summary>
Public Class frmVersion

    Private Sub frmVersion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbVersion.Text = "Version: 1.95 (Build: 104)"
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
