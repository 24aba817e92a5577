' Stand-in for Microsoft.WindowsCE.Forms.MessageWindow and Message, the window that receives
' messages posted by the scanner driver on Windows CE, which is not to be had here. Only what
' 003_LANVAREL calls: a MessageWindow to inherit, its overridable WndProc and Message.Msg.
' No driver posts messages here, so WndProc is reached only when a caller hands a message on.

Namespace Global.Microsoft.WindowsCE.Forms

    Public Structure Message
        Public Msg As Integer
    End Structure

    Public Class MessageWindow

        Protected Overridable Sub WndProc(ByRef m As Message)
        End Sub
    End Class

End Namespace
