' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6), which is
' not to be had here. Only what 004_Webservice calls: the control arrays LabelArray and
' GroupBoxArray (made by frm_usercontrol's designer), PixelsToTwipsX/Y and Format.
Imports System.ComponentModel

Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        ' A twip is 1/1440 inch; the screen is taken at 96 pixels per inch, 15 twips a pixel.
        Private Const TwipsJePixel As Double = 1440 / 96

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsJePixel
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * TwipsJePixel
        End Function

        ' Called with the format "<" only: the text in lower case.
        Public Function Format(ByVal Expression As Object, ByVal Style As String) As String
            Return LCase(CStr(Expression))
        End Function
    End Module

    ''' <summary>A control array of the designer: created with the form's components and initialised.</summary>
    Public MustInherit Class ControlArrayBase
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(ByVal Container As IContainer)
            If Container IsNot Nothing Then Container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class LabelArray
        Inherits ControlArrayBase
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class GroupBoxArray
        Inherits ControlArrayBase
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

End Namespace
