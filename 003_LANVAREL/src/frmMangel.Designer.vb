<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMangel
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private mainMenu1 As System.Windows.Forms.MainMenu
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.lbTitel = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDatum = New System.Windows.Forms.TextBox
        Me.txtBez = New System.Windows.Forms.TextBox
        Me.chGenehm = New System.Windows.Forms.CheckBox
        Me.chGenehmigt = New System.Windows.Forms.CheckBox
        Me.cmdErledigt = New System.Windows.Forms.Button
        Me.cmdGenehm = New System.Windows.Forms.Button
        Me.cmdVoriger = New System.Windows.Forms.Button
        Me.cmdNaechster = New System.Windows.Forms.Button
        Me.lbBezug = New System.Windows.Forms.Label
        Me.cboArbeitszeit = New System.Windows.Forms.ComboBox
        Me.txtMenge = New System.Windows.Forms.TextBox
        Me.lbMenge = New System.Windows.Forms.Label
        Me.lbArtikel = New System.Windows.Forms.Label
        Me.lbZeit = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.cmdAbrrechen = New System.Windows.Forms.Button
        Me.btnArtikel_Bez = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbTitel
        '
        Me.lbTitel.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbTitel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbTitel.Location = New System.Drawing.Point(12, 4)
        Me.lbTitel.Name = "lbTitel"
        Me.lbTitel.Size = New System.Drawing.Size(208, 20)
        Me.lbTitel.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(11, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 20)
        Me.Label2.Text = "vom"
        '
        'txtDatum
        '
        Me.txtDatum.BackColor = System.Drawing.SystemColors.Info
        Me.txtDatum.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txtDatum.Location = New System.Drawing.Point(73, 51)
        Me.txtDatum.Name = "txtDatum"
        Me.txtDatum.Size = New System.Drawing.Size(146, 23)
        Me.txtDatum.TabIndex = 3
        Me.txtDatum.TabStop = False
        Me.txtDatum.Text = "TextBox1"
        '
        'txtBez
        '
        Me.txtBez.BackColor = System.Drawing.SystemColors.Info
        Me.txtBez.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txtBez.Location = New System.Drawing.Point(11, 77)
        Me.txtBez.Name = "txtBez"
        Me.txtBez.Size = New System.Drawing.Size(208, 23)
        Me.txtBez.TabIndex = 4
        Me.txtBez.TabStop = False
        Me.txtBez.Text = "TextBox1"
        '
        'chGenehm
        '
        Me.chGenehm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chGenehm.BackColor = System.Drawing.SystemColors.Info
        Me.chGenehm.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chGenehm.Location = New System.Drawing.Point(11, 150)
        Me.chGenehm.Name = "chGenehm"
        Me.chGenehm.Size = New System.Drawing.Size(208, 24)
        Me.chGenehm.TabIndex = 5
        Me.chGenehm.Text = "Genehmigungspflichtig"
        '
        'chGenehmigt
        '
        Me.chGenehmigt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chGenehmigt.BackColor = System.Drawing.SystemColors.Info
        Me.chGenehmigt.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chGenehmigt.Location = New System.Drawing.Point(12, 175)
        Me.chGenehmigt.Name = "chGenehmigt"
        Me.chGenehmigt.Size = New System.Drawing.Size(208, 25)
        Me.chGenehmigt.TabIndex = 4
        Me.chGenehmigt.Text = "Genehmigt"
        '
        'cmdErledigt
        '
        Me.cmdErledigt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdErledigt.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdErledigt.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cmdErledigt.Location = New System.Drawing.Point(138, 204)
        Me.cmdErledigt.Name = "cmdErledigt"
        Me.cmdErledigt.Size = New System.Drawing.Size(82, 33)
        Me.cmdErledigt.TabIndex = 6
        Me.cmdErledigt.Text = "Erledigt"
        '
        'cmdGenehm
        '
        Me.cmdGenehm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdGenehm.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdGenehm.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cmdGenehm.Location = New System.Drawing.Point(11, 204)
        Me.cmdGenehm.Name = "cmdGenehm"
        Me.cmdGenehm.Size = New System.Drawing.Size(120, 33)
        Me.cmdGenehm.TabIndex = 5
        Me.cmdGenehm.Text = "Genehmigt"
        '
        'cmdVoriger
        '
        Me.cmdVoriger.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdVoriger.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdVoriger.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cmdVoriger.Location = New System.Drawing.Point(11, 243)
        Me.cmdVoriger.Name = "cmdVoriger"
        Me.cmdVoriger.Size = New System.Drawing.Size(57, 22)
        Me.cmdVoriger.TabIndex = 7
        Me.cmdVoriger.Text = "<<"
        '
        'cmdNaechster
        '
        Me.cmdNaechster.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdNaechster.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdNaechster.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cmdNaechster.Location = New System.Drawing.Point(74, 243)
        Me.cmdNaechster.Name = "cmdNaechster"
        Me.cmdNaechster.Size = New System.Drawing.Size(56, 22)
        Me.cmdNaechster.TabIndex = 8
        Me.cmdNaechster.Text = ">>"
        '
        'lbBezug
        '
        Me.lbBezug.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbBezug.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbBezug.Location = New System.Drawing.Point(11, 27)
        Me.lbBezug.Name = "lbBezug"
        Me.lbBezug.Size = New System.Drawing.Size(208, 20)
        Me.lbBezug.Text = "Label1"
        '
        'cboArbeitszeit
        '
        Me.cboArbeitszeit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboArbeitszeit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cboArbeitszeit.Items.Add("0:15")
        Me.cboArbeitszeit.Items.Add("0:30")
        Me.cboArbeitszeit.Items.Add("0:45")
        Me.cboArbeitszeit.Items.Add("1:00")
        Me.cboArbeitszeit.Items.Add("1:15")
        Me.cboArbeitszeit.Items.Add("1:30")
        Me.cboArbeitszeit.Items.Add("1:45")
        Me.cboArbeitszeit.Items.Add("2:00")
        Me.cboArbeitszeit.Items.Add("2:15")
        Me.cboArbeitszeit.Items.Add("2:30")
        Me.cboArbeitszeit.Items.Add("2:45")
        Me.cboArbeitszeit.Items.Add("3:00")
        Me.cboArbeitszeit.Items.Add("3:15")
        Me.cboArbeitszeit.Items.Add("3:30")
        Me.cboArbeitszeit.Items.Add("3:45")
        Me.cboArbeitszeit.Items.Add("4:00")
        Me.cboArbeitszeit.Location = New System.Drawing.Point(79, 152)
        Me.cboArbeitszeit.Name = "cboArbeitszeit"
        Me.cboArbeitszeit.Size = New System.Drawing.Size(65, 27)
        Me.cboArbeitszeit.TabIndex = 3
        '
        'txtMenge
        '
        Me.txtMenge.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtMenge.Location = New System.Drawing.Point(79, 102)
        Me.txtMenge.Name = "txtMenge"
        Me.txtMenge.Size = New System.Drawing.Size(65, 26)
        Me.txtMenge.TabIndex = 1
        '
        'lbMenge
        '
        Me.lbMenge.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbMenge.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbMenge.Location = New System.Drawing.Point(11, 102)
        Me.lbMenge.Name = "lbMenge"
        Me.lbMenge.Size = New System.Drawing.Size(58, 24)
        Me.lbMenge.Text = "Menge:"
        '
        'lbArtikel
        '
        Me.lbArtikel.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbArtikel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbArtikel.Location = New System.Drawing.Point(150, 102)
        Me.lbArtikel.Name = "lbArtikel"
        Me.lbArtikel.Size = New System.Drawing.Size(69, 24)
        '
        'lbZeit
        '
        Me.lbZeit.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbZeit.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbZeit.Location = New System.Drawing.Point(11, 153)
        Me.lbZeit.Name = "lbZeit"
        Me.lbZeit.Size = New System.Drawing.Size(58, 24)
        Me.lbZeit.Text = "Zeit:"
        '
        'cmdAbrrechen
        '
        Me.cmdAbrrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAbrrechen.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdAbrrechen.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.cmdAbrrechen.Location = New System.Drawing.Point(138, 243)
        Me.cmdAbrrechen.Name = "cmdAbrrechen"
        Me.cmdAbrrechen.Size = New System.Drawing.Size(82, 22)
        Me.cmdAbrrechen.TabIndex = 9
        Me.cmdAbrrechen.Text = "Besteht noch"
        '
        'btnArtikel_Bez
        '
        Me.btnArtikel_Bez.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.btnArtikel_Bez.Location = New System.Drawing.Point(11, 128)
        Me.btnArtikel_Bez.Name = "btnArtikel_Bez"
        Me.btnArtikel_Bez.Size = New System.Drawing.Size(208, 21)
        Me.btnArtikel_Bez.TabIndex = 2
        '
        'frmMangel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.btnArtikel_Bez)
        Me.Controls.Add(Me.cmdAbrrechen)
        Me.Controls.Add(Me.lbZeit)
        Me.Controls.Add(Me.lbArtikel)
        Me.Controls.Add(Me.lbMenge)
        Me.Controls.Add(Me.txtMenge)
        Me.Controls.Add(Me.cboArbeitszeit)
        Me.Controls.Add(Me.lbBezug)
        Me.Controls.Add(Me.cmdNaechster)
        Me.Controls.Add(Me.cmdVoriger)
        Me.Controls.Add(Me.cmdGenehm)
        Me.Controls.Add(Me.cmdErledigt)
        Me.Controls.Add(Me.chGenehmigt)
        Me.Controls.Add(Me.chGenehm)
        Me.Controls.Add(Me.txtBez)
        Me.Controls.Add(Me.txtDatum)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbTitel)
        Me.Menu = Me.mainMenu1
        Me.Name = "frmMangel"
        Me.Text = "Mängel und Maßnahmen"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lbTitel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDatum As System.Windows.Forms.TextBox
    Friend WithEvents txtBez As System.Windows.Forms.TextBox
    Friend WithEvents chGenehm As System.Windows.Forms.CheckBox
    Friend WithEvents chGenehmigt As System.Windows.Forms.CheckBox
    Friend WithEvents cmdErledigt As System.Windows.Forms.Button
    Friend WithEvents cmdGenehm As System.Windows.Forms.Button
    Friend WithEvents cmdVoriger As System.Windows.Forms.Button
    Friend WithEvents cmdNaechster As System.Windows.Forms.Button
    Friend WithEvents lbBezug As System.Windows.Forms.Label
    Friend WithEvents cboArbeitszeit As System.Windows.Forms.ComboBox
    Friend WithEvents txtMenge As System.Windows.Forms.TextBox
    Friend WithEvents lbMenge As System.Windows.Forms.Label
    Friend WithEvents lbArtikel As System.Windows.Forms.Label
    Friend WithEvents lbZeit As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cmdAbrrechen As System.Windows.Forms.Button
    Friend WithEvents btnArtikel_Bez As System.Windows.Forms.Button
End Class
