' Redirects typing on the start form into txtHinweis while the heading contains "Barcode", and
' lets a nested message window react to one specific window message. The key handler moves focus
' on the first key that arrives outside the box. WinMsgWnd keeps the form given to its constructor
' and calls OnreadM3 on it when that message arrives.
Option Compare Text
Option Strict On
Option Explicit On

Imports Microsoft.WindowsCE.Forms

Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

    Private Sub frmStart_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' InStr returns a 1-based position or 0, so any occurrence of "Barcode" in the heading, in
        ' any case, enables the redirect.
        If (InStr(lbUeberschrift.Text, "Barcode", CompareMethod.Text) > 0) Then
            If txtHinweis.Focused = False Then
                txtHinweis.Focus()
                ' The typed character replaces whatever the box held before, so a new entry starts
                ' with that key.
                txtHinweis.Text = CStr(e.KeyChar)

                If txtHinweis.Text <> "" Then
                    ' Putting the caret after the last character lets further keys append instead
                    ' of inserting before it.
                    txtHinweis.SelectionStart = Len(txtHinweis.Text)

                End If


            End If
        End If

    End Sub


    Private Sub lbUeberschrift_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbUeberschrift.ParentChanged

    End Sub

    Private Sub chEinschraenken_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chEinschraenken.CheckStateChanged

    End Sub


    Public Class WinMsgWnd
        Inherits MessageWindow

        Private container As frmStart
        ''' <summary>
        ''' Window message number that the handler treats as the scan notification.
        ''' </summary>
        Const WM_SCANDATA As Integer = &H815E

        Public Sub New()

        End Sub

        Public Sub New(ByVal container As frmStart)
            Me.container = container
        End Sub

        Protected Overrides Sub WndProc(ByRef msg As Microsoft.WindowsCE.Forms.Message)
            If msg.Msg = WM_SCANDATA Then
                ' OnreadM3 runs before the message reaches the base handler, which still receives
                ' every message, this one included.
                container.OnreadM3()
            End If
            MyBase.WndProc(msg)
        End Sub
    End Class

End Class
