<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFehlende
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.lstFehlendes = New System.Windows.Forms.ListBox()
        Me.lbUeberschrift = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rbStandort = New System.Windows.Forms.RadioButton()
        Me.rbRaum = New System.Windows.Forms.RadioButton()
        Me.rbEbene = New System.Windows.Forms.RadioButton()
        Me.rbGebaeude = New System.Windows.Forms.RadioButton()
        Me.cmdUebernehmenK = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstFehlendes
        '
        Me.lstFehlendes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstFehlendes.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.lstFehlendes.Location = New System.Drawing.Point(3, 28)
        Me.lstFehlendes.Name = "lstFehlendes"
        Me.lstFehlendes.Size = New System.Drawing.Size(231, 162)
        Me.lstFehlendes.TabIndex = 0
        '
        'lbUeberschrift
        '
        Me.lbUeberschrift.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbUeberschrift.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbUeberschrift.Location = New System.Drawing.Point(3, 3)
        Me.lbUeberschrift.Name = "lbUeberschrift"
        Me.lbUeberschrift.Size = New System.Drawing.Size(231, 22)
        Me.lbUeberschrift.Text = "Label1"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.rbStandort)
        Me.Panel1.Controls.Add(Me.rbRaum)
        Me.Panel1.Controls.Add(Me.rbEbene)
        Me.Panel1.Controls.Add(Me.rbGebaeude)
        Me.Panel1.Location = New System.Drawing.Point(2, 196)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(232, 47)
        '
        'rbStandort
        '
        Me.rbStandort.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.rbStandort.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rbStandort.Location = New System.Drawing.Point(115, 22)
        Me.rbStandort.Name = "rbStandort"
        Me.rbStandort.Size = New System.Drawing.Size(110, 17)
        Me.rbStandort.TabIndex = 4
        Me.rbStandort.Text = "Standort"
        '
        'rbRaum
        '
        Me.rbRaum.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.rbRaum.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rbRaum.Location = New System.Drawing.Point(3, 3)
        Me.rbRaum.Name = "rbRaum"
        Me.rbRaum.Size = New System.Drawing.Size(110, 17)
        Me.rbRaum.TabIndex = 1
        Me.rbRaum.Text = "Raum"
        '
        'rbEbene
        '
        Me.rbEbene.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.rbEbene.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rbEbene.Location = New System.Drawing.Point(3, 22)
        Me.rbEbene.Name = "rbEbene"
        Me.rbEbene.Size = New System.Drawing.Size(110, 17)
        Me.rbEbene.TabIndex = 2
        Me.rbEbene.Text = "Ebene"
        '
        'rbGebaeude
        '
        Me.rbGebaeude.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.rbGebaeude.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rbGebaeude.Location = New System.Drawing.Point(115, 3)
        Me.rbGebaeude.Name = "rbGebaeude"
        Me.rbGebaeude.Size = New System.Drawing.Size(110, 17)
        Me.rbGebaeude.TabIndex = 3
        Me.rbGebaeude.Text = "Gebäude"
        '
        'cmdUebernehmenK
        '
        Me.cmdUebernehmenK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUebernehmenK.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdUebernehmenK.Location = New System.Drawing.Point(144, 243)
        Me.cmdUebernehmenK.Name = "cmdUebernehmenK"
        Me.cmdUebernehmenK.Size = New System.Drawing.Size(90, 24)
        Me.cmdUebernehmenK.TabIndex = 5
        Me.cmdUebernehmenK.Text = "Übernehmen"
        '
        'frmFehlende
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.cmdUebernehmenK)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lbUeberschrift)
        Me.Controls.Add(Me.lstFehlendes)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmFehlende"
        Me.Text = "Fehlende Daten"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstFehlendes As System.Windows.Forms.ListBox
    Friend WithEvents lbUeberschrift As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rbStandort As System.Windows.Forms.RadioButton
    Friend WithEvents rbGebaeude As System.Windows.Forms.RadioButton
    Friend WithEvents rbEbene As System.Windows.Forms.RadioButton
    Friend WithEvents rbRaum As System.Windows.Forms.RadioButton
    Friend WithEvents cmdUebernehmenK As System.Windows.Forms.Button

End Class
