Partial Public Class frmSign

    Private bmp As Bitmap    'Bitmap zum Zeichnen
    Private gr As Graphics   'Device-Context eines Bitmaps
    Private lastpoint As Point   'letzte Mausposition
    Private stift As Pen     'Stift zum Zeichnen
    Private mybrush As SolidBrush    'Füllpinsel zum Füllen

    Private Sub Speichern()
        Dim Bild As Image
        Dim strDatei As String = ""

        ' The folder is created first because saving into a missing directory fails.
        If System.IO.Directory.Exists(SDatenpfad & "\Unterschriften") = False Then
            System.IO.Directory.CreateDirectory(SDatenpfad & "\Unterschriften")
        End If

        ' A file is written only when a job ID other than empty or "0" is linked. Otherwise the
        ' user is warned and nothing is saved.
        If Start_sIDFuerBild <> "" And Start_sIDFuerBild <> "0" Then
            ' The timestamp runs from year down to second, so names sort by time, and the job ID
            ' ties each file to its job.
            strDatei = SDatenpfad & "\Unterschriften\" & "Sign_" & Format(Now, "yyyy_MM_dd_HH_mm_ss") & "_" & Start_sIDFuerBild & ".jpg"
            Bild = Me.PictureBox1.Image
            ' Saved through a file stream, which finds the path as the other file calls do (Mono's
            ' image library would take the backslashes of a path as part of the name).
            Dim fs As New System.IO.FileStream(strDatei, System.IO.FileMode.Create)
            Bild.Save(fs, System.Drawing.Imaging.ImageFormat.Jpeg)
            fs.Close()
        Else
            MsgBox("Die Unterschrift kann nicht gespeichert werden. Es ist keine Zuordnung möglich.")
        End If
    End Sub

    Private Sub pictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        lastpoint.X = e.X
        lastpoint.Y = e.Y
    End Sub

    ''' <summary>
    ''' While the button is down each move draws a line from the last position to the new one.
    ''' </summary>
    Private Sub pictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If e.Button = MouseButtons.Left Then
            gr.DrawLine(stift, lastpoint.X, lastpoint.Y, e.X, e.Y)
            lastpoint.X = e.X
            lastpoint.Y = e.Y
            PictureBox1.Refresh()
        End If
    End Sub

    Private Sub pictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        lastpoint.X = 0
        lastpoint.Y = 0
    End Sub

    Private Sub frmSign_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Try

            'Bitmap wegräumen
            gr.Dispose()
            bmp = Nothing
            lastpoint = Nothing
            stift = Nothing
            mybrush = Nothing

        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmSign_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Aktuell As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        Dim SApp_Path As String = Aktuell.Substring(1, Aktuell.LastIndexOf(System.IO.Path.DirectorySeparatorChar))

        Dim W, H As Integer

        System.Windows.Forms.Cursor.Current = Cursors.Default

        W = Me.Width - 3
        ' The bitmap fills the space below the title and above the buttons. For example, a 240×268
        ' form gives W = 237 and H = 268 − 23 − 29 − 6 = 210.
        H = Me.Height - Me.lbUeberschrift.Height - Me.cmdSpeichern.Height - 6

        bmp = New Bitmap(W, H)
        gr = Graphics.FromImage(bmp)    'initialisert Device-Context von bmp
        mybrush = New SolidBrush(Color.White)   'weißer Hintergrund
        stift = New Pen(Color.Black, 2)     'schwarzer Stift für die Unterschrift
        PictureBox1.Image = bmp       'zeigt bmp in picturebox an
        PictureBox1.Refresh()    're-draw picturebox weil Bitmap noch schwarz
        gr.FillRectangle(mybrush, 0, 0, W, H) 'füllt bmp Rechteck

    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
        Speichern()
        ' The form closes even when saving was refused, so the drawn signature is then discarded.
        Me.Close()
    End Sub
End Class
