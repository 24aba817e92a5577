''' <summary>
''' Plays a wave file, as frmStart.PiepSpielen does with Beep.wav beside the program.
''' </summary>
Public Class clssound

    ''' <summary>
    ''' Starts sPfad and returns without waiting for its end. A missing file or a machine without
    ''' sound stays silent, as PlaySound on the device does. The file is loaded before Play, so a
    ''' fault in it lands here and not in the thread that plays.
    ''' </summary>
    Public Sub Play(ByVal sPfad As String)
        Try
            Dim oPlayer As New System.Media.SoundPlayer(sPfad)
            oPlayer.Load()
            oPlayer.Play()
        Catch
        End Try
    End Sub
End Class
