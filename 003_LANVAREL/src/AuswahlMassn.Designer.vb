<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuswahlMassn
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.lstArtikel = New System.Windows.Forms.ListBox()
        Me.cmdSpeichern = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lbUeberschrift = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstArtikel
        '
        Me.lstArtikel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lstArtikel.Location = New System.Drawing.Point(3, 35)
        Me.lstArtikel.Name = "lstArtikel"
        Me.lstArtikel.Size = New System.Drawing.Size(234, 173)
        Me.lstArtikel.TabIndex = 2
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdSpeichern.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cmdSpeichern.Location = New System.Drawing.Point(126, 227)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(111, 33)
        Me.cmdSpeichern.TabIndex = 13
        Me.cmdSpeichern.Text = "Speichern"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Location = New System.Drawing.Point(3, 227)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(111, 33)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Abbrechen"
        '
        'lbUeberschrift
        '
        Me.lbUeberschrift.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbUeberschrift.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbUeberschrift.Location = New System.Drawing.Point(3, 9)
        Me.lbUeberschrift.Name = "lbUeberschrift"
        Me.lbUeberschrift.Size = New System.Drawing.Size(234, 23)
        '
        'AuswahlMassn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lbUeberschrift)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.lstArtikel)
        Me.Menu = Me.mainMenu1
        Me.Name = "AuswahlMassn"
        Me.Text = "Artikel zuordnen"
        Me.ResumeLayout(False)

    End Sub
    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents lstArtikel As System.Windows.Forms.ListBox
    Friend WithEvents cmdSpeichern As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lbUeberschrift As System.Windows.Forms.Label
End Class
