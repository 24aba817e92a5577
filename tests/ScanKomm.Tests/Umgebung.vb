''' <summary>
''' A fresh working folder with the device's data folder DRAVATRO_ERG, and a PC whose shares are
''' local folders: the PC name "tmp\sk_..." makes \\tmp\sk_...\Scan_List, which MONO_IOMAP maps to
''' /tmp/sk_.../Scan_List.
''' </summary>
Public MustInherit Class Umgebung
    Implements IDisposable

    Protected ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "sk_" & Guid.NewGuid.ToString("N"))
    Protected ReadOnly PC As String = Ordner.TrimStart("/"c).Replace("/", "\")
    Private ReadOnly Vorher As String = Environment.CurrentDirectory

    Protected Sub New()
        Directory.CreateDirectory(Path.Combine(Ordner, "DRAVATRO_ERG/DRAVATRO"))
        Environment.CurrentDirectory = Ordner
    End Sub

    Protected Sub Datei(name As String, Optional inhalt As String = "x")
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Ordner, name)))
        File.WriteAllText(Path.Combine(Ordner, name), inhalt)
    End Sub

    Protected Function Lesen(name As String) As String
        Return File.ReadAllText(Path.Combine(Ordner, name))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Global.Scan_Komm.My.MyProject.Forms.frmStart = Nothing
        Environment.CurrentDirectory = Vorher
        Directory.Delete(Ordner, True)
    End Sub
End Class
