<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmtech_auswahl
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmtech_auswahl))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdWeiteralle = New System.Windows.Forms.Button
        Me.cmdWeiterID = New System.Windows.Forms.Button
        Me.cboTechniker = New System.Windows.Forms.ComboBox
        Me.lbTitel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdSchliessen = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SchließenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DatenbankUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VerbindungZurDatenbankToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InternetVerwaltungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdWeiteralle)
        Me.Panel1.Controls.Add(Me.cmdWeiterID)
        Me.Panel1.Controls.Add(Me.cboTechniker)
        Me.Panel1.Controls.Add(Me.lbTitel)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(12, 38)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(337, 145)
        Me.Panel1.TabIndex = 25
        '
        'cmdWeiteralle
        '
        Me.cmdWeiteralle.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdWeiteralle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWeiteralle.Location = New System.Drawing.Point(17, 87)
        Me.cmdWeiteralle.Name = "cmdWeiteralle"
        Me.cmdWeiteralle.Size = New System.Drawing.Size(134, 44)
        Me.cmdWeiteralle.TabIndex = 1
        Me.cmdWeiteralle.Text = "&vollständige Listen herunterladen"
        Me.cmdWeiteralle.UseVisualStyleBackColor = False
        '
        'cmdWeiterID
        '
        Me.cmdWeiterID.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdWeiterID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWeiterID.Location = New System.Drawing.Point(157, 87)
        Me.cmdWeiterID.Name = "cmdWeiterID"
        Me.cmdWeiterID.Size = New System.Drawing.Size(166, 44)
        Me.cmdWeiterID.TabIndex = 2
        Me.cmdWeiterID.Text = "&Listen für gewählten Techniker herunterladen"
        Me.cmdWeiterID.UseVisualStyleBackColor = False
        '
        'cboTechniker
        '
        Me.cboTechniker.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTechniker.FormattingEnabled = True
        Me.cboTechniker.Location = New System.Drawing.Point(14, 60)
        Me.cboTechniker.Name = "cboTechniker"
        Me.cboTechniker.Size = New System.Drawing.Size(309, 21)
        Me.cboTechniker.TabIndex = 0
        '
        'lbTitel
        '
        Me.lbTitel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTitel.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.lbTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitel.Location = New System.Drawing.Point(14, 33)
        Me.lbTitel.Name = "lbTitel"
        Me.lbTitel.Padding = New System.Windows.Forms.Padding(2, 4, 0, 0)
        Me.lbTitel.Size = New System.Drawing.Size(309, 24)
        Me.lbTitel.TabIndex = 29
        Me.lbTitel.Text = "Bitte wählen Sie einen Techniker aus."
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(2, 4, 0, 0)
        Me.Label1.Size = New System.Drawing.Size(335, 24)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Listen abrufen"
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSchliessen.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdSchliessen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdSchliessen.Image = CType(resources.GetObject("cmdSchliessen.Image"), System.Drawing.Image)
        Me.cmdSchliessen.Location = New System.Drawing.Point(296, 189)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(53, 44)
        Me.cmdSchliessen.TabIndex = 3
        Me.cmdSchliessen.UseVisualStyleBackColor = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.ExtrasToolStripMenuItem, Me.InfoToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(361, 24)
        Me.MenuStrip1.TabIndex = 27
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SchließenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.DateiToolStripMenuItem.Text = "&Datei"
        '
        'SchließenToolStripMenuItem
        '
        Me.SchließenToolStripMenuItem.Name = "SchließenToolStripMenuItem"
        Me.SchließenToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.SchließenToolStripMenuItem.Text = "&Schließen"
        '
        'ExtrasToolStripMenuItem
        '
        Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DatenbankUpdateToolStripMenuItem, Me.VerbindungZurDatenbankToolStripMenuItem1})
        Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
        Me.ExtrasToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.ExtrasToolStripMenuItem.Text = "&Extras"
        '
        'DatenbankUpdateToolStripMenuItem
        '
        Me.DatenbankUpdateToolStripMenuItem.Name = "DatenbankUpdateToolStripMenuItem"
        Me.DatenbankUpdateToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.DatenbankUpdateToolStripMenuItem.Text = "&Datenbank Update"
        '
        'VerbindungZurDatenbankToolStripMenuItem1
        '
        Me.VerbindungZurDatenbankToolStripMenuItem1.Name = "VerbindungZurDatenbankToolStripMenuItem1"
        Me.VerbindungZurDatenbankToolStripMenuItem1.Size = New System.Drawing.Size(212, 22)
        Me.VerbindungZurDatenbankToolStripMenuItem1.Text = "&Verbindung zur Datenbank"
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InternetVerwaltungToolStripMenuItem})
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.InfoToolStripMenuItem.Text = "&Info"
        '
        'InternetVerwaltungToolStripMenuItem
        '
        Me.InternetVerwaltungToolStripMenuItem.Name = "InternetVerwaltungToolStripMenuItem"
        Me.InternetVerwaltungToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.InternetVerwaltungToolStripMenuItem.Text = "DRAVATRO-&Internet Verwaltung"
        '
        'frmtech_auswahl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(361, 254)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmtech_auswahl"
        Me.Text = "Techniker auswählen"
        Me.Panel1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdWeiteralle As System.Windows.Forms.Button
    Friend WithEvents cmdWeiterID As System.Windows.Forms.Button
    Friend WithEvents cboTechniker As System.Windows.Forms.ComboBox
    Friend WithEvents lbTitel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSchliessen As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchließenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtrasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatenbankUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InternetVerwaltungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerbindungZurDatenbankToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
End Class
