Imports System.Reflection

''' <summary>
''' Answers the message boxes and input boxes that the form opens while a test clicks: records
''' each message (Mono's message box keeps it in msgbox_text), types the given entry into an
''' input box, and confirms with OK.
''' </summary>
Public Class Dialoge
    Implements IDisposable

    Public ReadOnly Texte As New List(Of String)
    Private ReadOnly Eingaben As Queue(Of String)
    Private WithEvents Uhr As New Timer With {.Interval = 100}

    Public Sub New(ParamArray eingaben As String())
        Me.Eingaben = New Queue(Of String)(eingaben)
        Uhr.Start()
    End Sub

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf f Is Scan_Komm.frmStart OrElse Not f.Visible Then Continue For
            Dim feld = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If feld IsNot Nothing Then
                Texte.Add(CStr(feld.GetValue(f)))
            Else
                f.Controls.OfType(Of TextBox).First().Text = Eingaben.Dequeue()
            End If
            f.DialogResult = DialogResult.OK
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub
End Class
