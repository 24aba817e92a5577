<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErgebnis
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtVorh = New System.Windows.Forms.TextBox()
        Me.txtKontr = New System.Windows.Forms.TextBox()
        Me.txtNeu = New System.Windows.Forms.TextBox()
        Me.txtBef = New System.Windows.Forms.TextBox()
        Me.txtOhne = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lstKoeder = New System.Windows.Forms.ListBox()
        Me.lstFallen = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Ges.  Projekt"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Nur Standort"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(8, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 20)
        Me.Label1.Text = "vorh. Stationen:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(8, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 20)
        Me.Label2.Text = "Kontr."
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(115, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 20)
        Me.Label3.Text = "Neu:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(8, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 20)
        Me.Label4.Text = "befallen"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(115, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 20)
        Me.Label5.Text = "ohne Daten"
        '
        'txtVorh
        '
        Me.txtVorh.Location = New System.Drawing.Point(161, 6)
        Me.txtVorh.Name = "txtVorh"
        Me.txtVorh.Size = New System.Drawing.Size(75, 21)
        Me.txtVorh.TabIndex = 9
        '
        'txtKontr
        '
        Me.txtKontr.Location = New System.Drawing.Point(65, 30)
        Me.txtKontr.Name = "txtKontr"
        Me.txtKontr.Size = New System.Drawing.Size(47, 21)
        Me.txtKontr.TabIndex = 10
        '
        'txtNeu
        '
        Me.txtNeu.Location = New System.Drawing.Point(161, 30)
        Me.txtNeu.Name = "txtNeu"
        Me.txtNeu.Size = New System.Drawing.Size(75, 21)
        Me.txtNeu.TabIndex = 11
        '
        'txtBef
        '
        Me.txtBef.Location = New System.Drawing.Point(65, 53)
        Me.txtBef.Name = "txtBef"
        Me.txtBef.Size = New System.Drawing.Size(47, 21)
        Me.txtBef.TabIndex = 12
        '
        'txtOhne
        '
        Me.txtOhne.Location = New System.Drawing.Point(193, 52)
        Me.txtOhne.Name = "txtOhne"
        Me.txtOhne.Size = New System.Drawing.Size(46, 21)
        Me.txtOhne.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(8, 77)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(229, 20)
        Me.Label6.Text = "benötigtes Material / Fallen"
        '
        'lstKoeder
        '
        Me.lstKoeder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstKoeder.Location = New System.Drawing.Point(8, 100)
        Me.lstKoeder.Name = "lstKoeder"
        Me.lstKoeder.Size = New System.Drawing.Size(228, 86)
        Me.lstKoeder.TabIndex = 16
        '
        'lstFallen
        '
        Me.lstFallen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstFallen.Location = New System.Drawing.Point(9, 192)
        Me.lstFallen.Name = "lstFallen"
        Me.lstFallen.Size = New System.Drawing.Size(228, 72)
        Me.lstFallen.TabIndex = 18
        '
        'frmErgebnis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lstFallen)
        Me.Controls.Add(Me.lstKoeder)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtOhne)
        Me.Controls.Add(Me.txtBef)
        Me.Controls.Add(Me.txtNeu)
        Me.Controls.Add(Me.txtKontr)
        Me.Controls.Add(Me.txtVorh)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.mainMenu1
        Me.Name = "frmErgebnis"
        Me.Text = "Ergebnis"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtVorh As System.Windows.Forms.TextBox
    Friend WithEvents txtKontr As System.Windows.Forms.TextBox
    Friend WithEvents txtNeu As System.Windows.Forms.TextBox
    Friend WithEvents txtBef As System.Windows.Forms.TextBox
    Friend WithEvents txtOhne As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lstKoeder As System.Windows.Forms.ListBox
    Friend WithEvents lstFallen As System.Windows.Forms.ListBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
End Class
