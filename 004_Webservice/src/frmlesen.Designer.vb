<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmlesen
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmlesen))
        Me.lbTitel = New System.Windows.Forms.Label
        Me.chVerbindung = New System.Windows.Forms.CheckBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NeuStartenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SchließenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DatenbankUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VerbindungZurDatenbankToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.txtlog = New System.Windows.Forms.TextBox
        Me.cmdNeuStarten = New System.Windows.Forms.Button
        Me.cmdSchliessen = New System.Windows.Forms.Button
        Me.ProgBar = New System.Windows.Forms.ProgressBar
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InternetVerwaltungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbTitel
        '
        Me.lbTitel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTitel.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.lbTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitel.Location = New System.Drawing.Point(19, 37)
        Me.lbTitel.Name = "lbTitel"
        Me.lbTitel.Padding = New System.Windows.Forms.Padding(2, 4, 0, 0)
        Me.lbTitel.Size = New System.Drawing.Size(586, 24)
        Me.lbTitel.TabIndex = 23
        Me.lbTitel.Text = "Ergebnisse aus der Datenbank lesen"
        '
        'chVerbindung
        '
        Me.chVerbindung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chVerbindung.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.chVerbindung.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chVerbindung.Location = New System.Drawing.Point(22, 68)
        Me.chVerbindung.Name = "chVerbindung"
        Me.chVerbindung.Size = New System.Drawing.Size(583, 24)
        Me.chVerbindung.TabIndex = 24
        Me.chVerbindung.TabStop = False
        Me.chVerbindung.Text = "Internet Datenbank ist erreichbar"
        Me.chVerbindung.UseVisualStyleBackColor = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.ExtrasToolStripMenuItem, Me.InfoToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(634, 24)
        Me.MenuStrip1.TabIndex = 25
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuStartenToolStripMenuItem, Me.SchließenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.DateiToolStripMenuItem.Text = "&Datei"
        '
        'NeuStartenToolStripMenuItem
        '
        Me.NeuStartenToolStripMenuItem.Name = "NeuStartenToolStripMenuItem"
        Me.NeuStartenToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.NeuStartenToolStripMenuItem.Text = "&Neu starten"
        '
        'SchließenToolStripMenuItem
        '
        Me.SchließenToolStripMenuItem.Name = "SchließenToolStripMenuItem"
        Me.SchließenToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.SchließenToolStripMenuItem.Text = "&Schließen"
        '
        'ExtrasToolStripMenuItem
        '
        Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DatenbankUpdateToolStripMenuItem, Me.VerbindungZurDatenbankToolStripMenuItem1})
        Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
        Me.ExtrasToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.ExtrasToolStripMenuItem.Text = "E&xtras"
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
        'txtlog
        '
        Me.txtlog.AcceptsReturn = True
        Me.txtlog.AcceptsTab = True
        Me.txtlog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtlog.Location = New System.Drawing.Point(22, 100)
        Me.txtlog.Multiline = True
        Me.txtlog.Name = "txtlog"
        Me.txtlog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtlog.Size = New System.Drawing.Size(583, 375)
        Me.txtlog.TabIndex = 26
        Me.txtlog.TabStop = False
        '
        'cmdNeuStarten
        '
        Me.cmdNeuStarten.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdNeuStarten.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdNeuStarten.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeuStarten.Location = New System.Drawing.Point(22, 481)
        Me.cmdNeuStarten.Name = "cmdNeuStarten"
        Me.cmdNeuStarten.Size = New System.Drawing.Size(102, 44)
        Me.cmdNeuStarten.TabIndex = 0
        Me.cmdNeuStarten.Text = "&Neu starten"
        Me.cmdNeuStarten.UseVisualStyleBackColor = False
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSchliessen.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdSchliessen.Image = CType(resources.GetObject("cmdSchliessen.Image"), System.Drawing.Image)
        Me.cmdSchliessen.Location = New System.Drawing.Point(552, 481)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(53, 44)
        Me.cmdSchliessen.TabIndex = 1
        Me.cmdSchliessen.UseVisualStyleBackColor = False
        '
        'ProgBar
        '
        Me.ProgBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgBar.Location = New System.Drawing.Point(22, 534)
        Me.ProgBar.Name = "ProgBar"
        Me.ProgBar.Size = New System.Drawing.Size(583, 28)
        Me.ProgBar.TabIndex = 29
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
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
        Me.InternetVerwaltungToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.InternetVerwaltungToolStripMenuItem.Text = "&Internet Verwaltung"
        '
        'frmlesen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 574)
        Me.Controls.Add(Me.ProgBar)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.cmdNeuStarten)
        Me.Controls.Add(Me.txtlog)
        Me.Controls.Add(Me.chVerbindung)
        Me.Controls.Add(Me.lbTitel)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmlesen"
        Me.Text = "Ergebnisse aus der Internetdatenbank"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbTitel As System.Windows.Forms.Label
    Friend WithEvents chVerbindung As System.Windows.Forms.CheckBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeuStartenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchließenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtrasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatenbankUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtlog As System.Windows.Forms.TextBox
    Friend WithEvents cmdNeuStarten As System.Windows.Forms.Button
    Friend WithEvents cmdSchliessen As System.Windows.Forms.Button
    Friend WithEvents ProgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents VerbindungZurDatenbankToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InternetVerwaltungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
