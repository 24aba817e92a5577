' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the soft keyboard (SIP) of Windows CE, which
' is not to be had here. Only what 003_LANVAREL calls: New, Enabled, Bounds and EnabledChanged.
' A desktop has no soft keyboard: Enabled is kept and reported, and the panel covers no space.
Imports System.ComponentModel
Imports System.Drawing

Namespace Global.Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Inherits Component

        Private bEnabled As Boolean

        Public Event EnabledChanged As EventHandler

        Public Property Enabled() As Boolean
            Get
                Return bEnabled
            End Get
            Set(ByVal value As Boolean)
                If value = bEnabled Then Exit Property
                bEnabled = value
                RaiseEvent EnabledChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ' The screen area the keyboard covers: none, as no soft keyboard is shown here.
        Public ReadOnly Property Bounds() As Rectangle
            Get
                Return Rectangle.Empty
            End Get
        End Property
    End Class

End Namespace
