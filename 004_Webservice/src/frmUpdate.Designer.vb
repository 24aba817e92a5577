<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdate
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdate))
        Me.chStart = New System.Windows.Forms.CheckBox()
        Me.chTabellen = New System.Windows.Forms.CheckBox()
        Me.chAenderungen = New System.Windows.Forms.CheckBox()
        Me.chEnde = New System.Windows.Forms.CheckBox()
        Me.txtFehler = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSchliessen = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NeuStartenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerbindungZurDatenbankToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InternetVerwaltungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chStart
        '
        Me.chStart.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.chStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chStart.Location = New System.Drawing.Point(35, 52)
        Me.chStart.Name = "chStart"
        Me.chStart.Size = New System.Drawing.Size(333, 21)
        Me.chStart.TabIndex = 0
        Me.chStart.TabStop = False
        Me.chStart.Text = "Update wurde gestartet"
        Me.chStart.UseVisualStyleBackColor = False
        '
        'chTabellen
        '
        Me.chTabellen.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.chTabellen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chTabellen.Location = New System.Drawing.Point(35, 82)
        Me.chTabellen.Name = "chTabellen"
        Me.chTabellen.Size = New System.Drawing.Size(333, 21)
        Me.chTabellen.TabIndex = 1
        Me.chTabellen.TabStop = False
        Me.chTabellen.Text = "Tabellen wurden angelegt"
        Me.chTabellen.UseVisualStyleBackColor = False
        '
        'chAenderungen
        '
        Me.chAenderungen.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.chAenderungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chAenderungen.Location = New System.Drawing.Point(35, 112)
        Me.chAenderungen.Name = "chAenderungen"
        Me.chAenderungen.Size = New System.Drawing.Size(333, 21)
        Me.chAenderungen.TabIndex = 2
        Me.chAenderungen.TabStop = False
        Me.chAenderungen.Text = "Tabellen wurden geändert"
        Me.chAenderungen.UseVisualStyleBackColor = False
        '
        'chEnde
        '
        Me.chEnde.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.chEnde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chEnde.Location = New System.Drawing.Point(35, 142)
        Me.chEnde.Name = "chEnde"
        Me.chEnde.Size = New System.Drawing.Size(333, 21)
        Me.chEnde.TabIndex = 3
        Me.chEnde.TabStop = False
        Me.chEnde.Text = "Update wurde ohne Fehler beendet"
        Me.chEnde.UseVisualStyleBackColor = False
        '
        'txtFehler
        '
        Me.txtFehler.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFehler.Location = New System.Drawing.Point(35, 200)
        Me.txtFehler.Multiline = True
        Me.txtFehler.Name = "txtFehler"
        Me.txtFehler.Size = New System.Drawing.Size(335, 236)
        Me.txtFehler.TabIndex = 4
        Me.txtFehler.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(36, 175)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 19)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Fehler:"
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSchliessen.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdSchliessen.Image = CType(resources.GetObject("cmdSchliessen.Image"), System.Drawing.Image)
        Me.cmdSchliessen.Location = New System.Drawing.Point(319, 445)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(53, 41)
        Me.cmdSchliessen.TabIndex = 0
        Me.cmdSchliessen.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.ExtrasToolStripMenuItem, Me.InfoToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(412, 24)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuStartenToolStripMenuItem, Me.ToolStripMenuItem1, Me.BeendenToolStripMenuItem})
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
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(139, 6)
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.BeendenToolStripMenuItem.Text = "&Beenden"
        '
        'ExtrasToolStripMenuItem
        '
        Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerbindungZurDatenbankToolStripMenuItem1})
        Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
        Me.ExtrasToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.ExtrasToolStripMenuItem.Text = "&Extras"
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
        'frmUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(412, 508)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFehler)
        Me.Controls.Add(Me.chEnde)
        Me.Controls.Add(Me.chAenderungen)
        Me.Controls.Add(Me.chTabellen)
        Me.Controls.Add(Me.chStart)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmUpdate"
        Me.Text = "Update der Internet - Datenbank"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chStart As System.Windows.Forms.CheckBox
    Friend WithEvents chTabellen As System.Windows.Forms.CheckBox
    Friend WithEvents chAenderungen As System.Windows.Forms.CheckBox
    Friend WithEvents chEnde As System.Windows.Forms.CheckBox
    Friend WithEvents txtFehler As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSchliessen As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeuStartenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtrasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerbindungZurDatenbankToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InternetVerwaltungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
