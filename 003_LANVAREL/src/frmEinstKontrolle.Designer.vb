<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstKontrolle
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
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
        Me.mnuUp = New System.Windows.Forms.MenuItem()
        Me.txtCont = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ch11 = New System.Windows.Forms.CheckBox()
        Me.ch10 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ch9 = New System.Windows.Forms.CheckBox()
        Me.cmdAb = New System.Windows.Forms.Button()
        Me.cmdAuf = New System.Windows.Forms.Button()
        Me.ch8 = New System.Windows.Forms.CheckBox()
        Me.ch7 = New System.Windows.Forms.CheckBox()
        Me.ch6 = New System.Windows.Forms.CheckBox()
        Me.ch5 = New System.Windows.Forms.CheckBox()
        Me.ch4 = New System.Windows.Forms.CheckBox()
        Me.ch3 = New System.Windows.Forms.CheckBox()
        Me.ch2 = New System.Windows.Forms.CheckBox()
        Me.ch1 = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chBemerkung = New System.Windows.Forms.CheckBox()
        Me.chUVFS = New System.Windows.Forms.CheckBox()
        Me.chUVFW = New System.Windows.Forms.CheckBox()
        Me.chUVKW = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chFalle = New System.Windows.Forms.CheckBox()
        Me.chKoeder = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.chFertig = New System.Windows.Forms.CheckBox()
        Me.chAufst_Kontr = New System.Windows.Forms.CheckBox()
        Me.cmdSignAktivieren = New System.Windows.Forms.Button()
        Me.chBarTest = New System.Windows.Forms.CheckBox()
        Me.chFalleVerfall = New System.Windows.Forms.CheckBox()
        Me.chKoederVerfall = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chStandortKontrolle = New System.Windows.Forms.CheckBox()
        Me.chGebaeudeKontrolle = New System.Windows.Forms.CheckBox()
        Me.chEbeneKontrolle = New System.Windows.Forms.CheckBox()
        Me.chRaumKontrolle = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.cboGeraetArt = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lstDirs = New System.Windows.Forms.ListBox()
        Me.txtSync = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtLoeschen = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lstDirDaten = New System.Windows.Forms.ListBox()
        Me.txtDSPfad = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.panNummern = New System.Windows.Forms.Panel()
        Me.opEbene = New System.Windows.Forms.RadioButton()
        Me.opGebaeude = New System.Windows.Forms.RadioButton()
        Me.opStandort = New System.Windows.Forms.RadioButton()
        Me.chNumSchaedling = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chNummern = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.chCharge = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chBedarfKoeder = New System.Windows.Forms.CheckBox()
        Me.chReihenfolgezwang = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.opStandardKWJa = New System.Windows.Forms.RadioButton()
        Me.opStandardKWNein = New System.Windows.Forms.RadioButton()
        Me.chKM = New System.Windows.Forms.CheckBox()
        Me.chMaengel = New System.Windows.Forms.CheckBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chKeineDoppeltMeldung = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ckBefallKoederwechsel = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chListeAusblenden = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chFangAusblenden = New System.Windows.Forms.CheckBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.panNummern.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.mnuUp)
        '
        'mnuUp
        '
        Me.mnuUp.Enabled = False
        Me.mnuUp.Text = "Up"
        '
        'txtCont
        '
        Me.txtCont.Location = New System.Drawing.Point(163, 111)
        Me.txtCont.Name = "txtCont"
        Me.txtCont.Size = New System.Drawing.Size(56, 21)
        Me.txtCont.TabIndex = 11
        Me.txtCont.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.None
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(240, 268)
        Me.TabControl1.TabIndex = 14
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ch11)
        Me.TabPage1.Controls.Add(Me.ch10)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.ch9)
        Me.TabPage1.Controls.Add(Me.cmdAb)
        Me.TabPage1.Controls.Add(Me.cmdAuf)
        Me.TabPage1.Controls.Add(Me.ch8)
        Me.TabPage1.Controls.Add(Me.ch7)
        Me.TabPage1.Controls.Add(Me.ch6)
        Me.TabPage1.Controls.Add(Me.ch5)
        Me.TabPage1.Controls.Add(Me.ch4)
        Me.TabPage1.Controls.Add(Me.ch3)
        Me.TabPage1.Controls.Add(Me.ch2)
        Me.TabPage1.Controls.Add(Me.ch1)
        Me.TabPage1.Location = New System.Drawing.Point(0, 0)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(240, 245)
        Me.TabPage1.Text = "EK Kontr."
        '
        'ch11
        '
        Me.ch11.BackColor = System.Drawing.Color.White
        Me.ch11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ch11.Location = New System.Drawing.Point(6, 225)
        Me.ch11.Name = "ch11"
        Me.ch11.Size = New System.Drawing.Size(159, 15)
        Me.ch11.TabIndex = 11
        Me.ch11.Tag = "11"
        Me.ch11.Text = "3. Köder"
        '
        'ch10
        '
        Me.ch10.BackColor = System.Drawing.Color.White
        Me.ch10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ch10.Location = New System.Drawing.Point(6, 205)
        Me.ch10.Name = "ch10"
        Me.ch10.Size = New System.Drawing.Size(159, 15)
        Me.ch10.TabIndex = 10
        Me.ch10.Tag = "10"
        Me.ch10.Text = "2. Köder"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(230, 20)
        Me.Label1.Text = "Reihenf., Aktivierung der Kontrolle"
        '
        'ch9
        '
        Me.ch9.BackColor = System.Drawing.Color.White
        Me.ch9.Checked = True
        Me.ch9.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ch9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ch9.Location = New System.Drawing.Point(6, 185)
        Me.ch9.Name = "ch9"
        Me.ch9.Size = New System.Drawing.Size(159, 15)
        Me.ch9.TabIndex = 9
        Me.ch9.Tag = "9"
        Me.ch9.Text = "Abw. Befall"
        '
        'cmdAb
        '
        Me.cmdAb.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdAb.Location = New System.Drawing.Point(171, 217)
        Me.cmdAb.Name = "cmdAb"
        Me.cmdAb.Size = New System.Drawing.Size(62, 23)
        Me.cmdAb.TabIndex = 13
        Me.cmdAb.Text = "ab"
        '
        'cmdAuf
        '
        Me.cmdAuf.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdAuf.Location = New System.Drawing.Point(171, 188)
        Me.cmdAuf.Name = "cmdAuf"
        Me.cmdAuf.Size = New System.Drawing.Size(62, 23)
        Me.cmdAuf.TabIndex = 12
        Me.cmdAuf.Text = "auf"
        '
        'ch8
        '
        Me.ch8.BackColor = System.Drawing.Color.White
        Me.ch8.Checked = True
        Me.ch8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ch8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ch8.Location = New System.Drawing.Point(6, 165)
        Me.ch8.Name = "ch8"
        Me.ch8.Size = New System.Drawing.Size(159, 15)
        Me.ch8.TabIndex = 8
        Me.ch8.Tag = "8"
        Me.ch8.Text = "Stationsnummer"
        '
        'ch7
        '
        Me.ch7.BackColor = System.Drawing.Color.White
        Me.ch7.Checked = True
        Me.ch7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ch7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ch7.Location = New System.Drawing.Point(6, 145)
        Me.ch7.Name = "ch7"
        Me.ch7.Size = New System.Drawing.Size(159, 15)
        Me.ch7.TabIndex = 7
        Me.ch7.Tag = "7"
        Me.ch7.Text = "Koordinaten"
        '
        'ch6
        '
        Me.ch6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ch6.Checked = True
        Me.ch6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ch6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ch6.Location = New System.Drawing.Point(6, 125)
        Me.ch6.Name = "ch6"
        Me.ch6.Size = New System.Drawing.Size(159, 15)
        Me.ch6.TabIndex = 6
        Me.ch6.Tag = "6"
        Me.ch6.Text = "Fallenwechsel"
        '
        'ch5
        '
        Me.ch5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ch5.Checked = True
        Me.ch5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ch5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ch5.Location = New System.Drawing.Point(6, 105)
        Me.ch5.Name = "ch5"
        Me.ch5.Size = New System.Drawing.Size(159, 15)
        Me.ch5.TabIndex = 5
        Me.ch5.Tag = "5"
        Me.ch5.Text = "Neuer Barcode"
        '
        'ch4
        '
        Me.ch4.BackColor = System.Drawing.Color.White
        Me.ch4.Checked = True
        Me.ch4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ch4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ch4.Location = New System.Drawing.Point(6, 85)
        Me.ch4.Name = "ch4"
        Me.ch4.Size = New System.Drawing.Size(159, 15)
        Me.ch4.TabIndex = 4
        Me.ch4.Tag = "4"
        Me.ch4.Text = "Maßnahme"
        '
        'ch3
        '
        Me.ch3.BackColor = System.Drawing.Color.White
        Me.ch3.Checked = True
        Me.ch3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ch3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ch3.Location = New System.Drawing.Point(6, 65)
        Me.ch3.Name = "ch3"
        Me.ch3.Size = New System.Drawing.Size(159, 15)
        Me.ch3.TabIndex = 3
        Me.ch3.Tag = "3"
        Me.ch3.Text = "Mangel"
        '
        'ch2
        '
        Me.ch2.BackColor = System.Drawing.Color.White
        Me.ch2.Checked = True
        Me.ch2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ch2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ch2.Location = New System.Drawing.Point(6, 45)
        Me.ch2.Name = "ch2"
        Me.ch2.Size = New System.Drawing.Size(159, 15)
        Me.ch2.TabIndex = 2
        Me.ch2.Tag = "2"
        Me.ch2.Text = "Fallenzustand"
        '
        'ch1
        '
        Me.ch1.BackColor = System.Drawing.Color.White
        Me.ch1.Checked = True
        Me.ch1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ch1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ch1.Location = New System.Drawing.Point(6, 25)
        Me.ch1.Name = "ch1"
        Me.ch1.Size = New System.Drawing.Size(159, 15)
        Me.ch1.TabIndex = 1
        Me.ch1.Tag = "1"
        Me.ch1.Text = "Köderwechsel"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chBemerkung)
        Me.TabPage2.Controls.Add(Me.chUVFS)
        Me.TabPage2.Controls.Add(Me.chUVFW)
        Me.TabPage2.Controls.Add(Me.chUVKW)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.chFalle)
        Me.TabPage2.Controls.Add(Me.chKoeder)
        Me.TabPage2.Location = New System.Drawing.Point(0, 0)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(240, 245)
        Me.TabPage2.Text = "EK Aufst./UV"
        '
        'chBemerkung
        '
        Me.chBemerkung.BackColor = System.Drawing.Color.White
        Me.chBemerkung.Checked = True
        Me.chBemerkung.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chBemerkung.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chBemerkung.Location = New System.Drawing.Point(3, 74)
        Me.chBemerkung.Name = "chBemerkung"
        Me.chBemerkung.Size = New System.Drawing.Size(229, 17)
        Me.chBemerkung.TabIndex = 2
        Me.chBemerkung.Tag = "2"
        Me.chBemerkung.Text = "Stationsbemerkung"
        '
        'chUVFS
        '
        Me.chUVFS.BackColor = System.Drawing.Color.White
        Me.chUVFS.Checked = True
        Me.chUVFS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chUVFS.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chUVFS.Location = New System.Drawing.Point(3, 161)
        Me.chUVFS.Name = "chUVFS"
        Me.chUVFS.Size = New System.Drawing.Size(229, 17)
        Me.chUVFS.TabIndex = 5
        Me.chUVFS.Tag = "2"
        Me.chUVFS.Text = "Fangschale säubern"
        '
        'chUVFW
        '
        Me.chUVFW.BackColor = System.Drawing.Color.White
        Me.chUVFW.Checked = True
        Me.chUVFW.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chUVFW.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chUVFW.Location = New System.Drawing.Point(3, 138)
        Me.chUVFW.Name = "chUVFW"
        Me.chUVFW.Size = New System.Drawing.Size(229, 17)
        Me.chUVFW.TabIndex = 4
        Me.chUVFW.Tag = "2"
        Me.chUVFW.Text = "Röhrenwechsel"
        '
        'chUVKW
        '
        Me.chUVKW.BackColor = System.Drawing.Color.White
        Me.chUVKW.Checked = True
        Me.chUVKW.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chUVKW.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chUVKW.Location = New System.Drawing.Point(3, 138)
        Me.chUVKW.Name = "chUVKW"
        Me.chUVKW.Size = New System.Drawing.Size(229, 17)
        Me.chUVKW.TabIndex = 3
        Me.chUVKW.Tag = "1"
        Me.chUVKW.Text = "Köderwechsel"
        Me.chUVKW.Visible = False
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(5, 112)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(230, 20)
        Me.Label11.Text = "Aktivierung bei UV-Lampen"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(3, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(230, 20)
        Me.Label2.Text = "Aktivierung beim Aufstellen"
        '
        'chFalle
        '
        Me.chFalle.BackColor = System.Drawing.Color.White
        Me.chFalle.Checked = True
        Me.chFalle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chFalle.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chFalle.Location = New System.Drawing.Point(3, 51)
        Me.chFalle.Name = "chFalle"
        Me.chFalle.Size = New System.Drawing.Size(229, 17)
        Me.chFalle.TabIndex = 1
        Me.chFalle.Tag = "2"
        Me.chFalle.Text = "Falle"
        '
        'chKoeder
        '
        Me.chKoeder.BackColor = System.Drawing.Color.White
        Me.chKoeder.Checked = True
        Me.chKoeder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chKoeder.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chKoeder.Location = New System.Drawing.Point(3, 29)
        Me.chKoeder.Name = "chKoeder"
        Me.chKoeder.Size = New System.Drawing.Size(229, 17)
        Me.chKoeder.TabIndex = 0
        Me.chKoeder.Tag = "1"
        Me.chKoeder.Text = "Köder"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.chFertig)
        Me.TabPage3.Controls.Add(Me.chAufst_Kontr)
        Me.TabPage3.Controls.Add(Me.cmdSignAktivieren)
        Me.TabPage3.Controls.Add(Me.chBarTest)
        Me.TabPage3.Controls.Add(Me.chFalleVerfall)
        Me.TabPage3.Controls.Add(Me.chKoederVerfall)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.chStandortKontrolle)
        Me.TabPage3.Controls.Add(Me.chGebaeudeKontrolle)
        Me.TabPage3.Controls.Add(Me.chEbeneKontrolle)
        Me.TabPage3.Controls.Add(Me.chRaumKontrolle)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Location = New System.Drawing.Point(0, 0)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(240, 245)
        Me.TabPage3.Text = "Kontr."
        '
        'chFertig
        '
        Me.chFertig.BackColor = System.Drawing.Color.White
        Me.chFertig.Checked = True
        Me.chFertig.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chFertig.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chFertig.Location = New System.Drawing.Point(2, 94)
        Me.chFertig.Name = "chFertig"
        Me.chFertig.Size = New System.Drawing.Size(231, 16)
        Me.chFertig.TabIndex = 4
        Me.chFertig.Tag = "1"
        Me.chFertig.Text = "Fertigmeldung des Raums"
        '
        'chAufst_Kontr
        '
        Me.chAufst_Kontr.BackColor = System.Drawing.Color.White
        Me.chAufst_Kontr.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chAufst_Kontr.Location = New System.Drawing.Point(3, 196)
        Me.chAufst_Kontr.Name = "chAufst_Kontr"
        Me.chAufst_Kontr.Size = New System.Drawing.Size(230, 17)
        Me.chAufst_Kontr.TabIndex = 8
        Me.chAufst_Kontr.Tag = "1"
        Me.chAufst_Kontr.Text = "Aufstellen + Kontrolle"
        '
        'cmdSignAktivieren
        '
        Me.cmdSignAktivieren.Location = New System.Drawing.Point(7, 222)
        Me.cmdSignAktivieren.Name = "cmdSignAktivieren"
        Me.cmdSignAktivieren.Size = New System.Drawing.Size(226, 16)
        Me.cmdSignAktivieren.TabIndex = 9
        Me.cmdSignAktivieren.Text = "Unterschrift aktivieren"
        '
        'chBarTest
        '
        Me.chBarTest.BackColor = System.Drawing.Color.White
        Me.chBarTest.Checked = True
        Me.chBarTest.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chBarTest.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chBarTest.Location = New System.Drawing.Point(3, 176)
        Me.chBarTest.Name = "chBarTest"
        Me.chBarTest.Size = New System.Drawing.Size(173, 17)
        Me.chBarTest.TabIndex = 7
        Me.chBarTest.Tag = "1"
        Me.chBarTest.Text = "Barcode abgleichen"
        '
        'chFalleVerfall
        '
        Me.chFalleVerfall.BackColor = System.Drawing.Color.White
        Me.chFalleVerfall.Checked = True
        Me.chFalleVerfall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chFalleVerfall.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chFalleVerfall.Location = New System.Drawing.Point(110, 152)
        Me.chFalleVerfall.Name = "chFalleVerfall"
        Me.chFalleVerfall.Size = New System.Drawing.Size(123, 17)
        Me.chFalleVerfall.TabIndex = 6
        Me.chFalleVerfall.Tag = "1"
        Me.chFalleVerfall.Text = "der Falle"
        '
        'chKoederVerfall
        '
        Me.chKoederVerfall.BackColor = System.Drawing.Color.White
        Me.chKoederVerfall.Checked = True
        Me.chKoederVerfall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chKoederVerfall.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chKoederVerfall.Location = New System.Drawing.Point(3, 152)
        Me.chKoederVerfall.Name = "chKoederVerfall"
        Me.chKoederVerfall.Size = New System.Drawing.Size(110, 17)
        Me.chKoederVerfall.TabIndex = 5
        Me.chKoederVerfall.Tag = "1"
        Me.chKoederVerfall.Text = "des Köders"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(3, 126)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(230, 20)
        Me.Label6.Text = "Kontrolle auf Verfallsdaten"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(3, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(230, 20)
        Me.Label4.Text = "beim Verlassen"
        '
        'chStandortKontrolle
        '
        Me.chStandortKontrolle.BackColor = System.Drawing.Color.White
        Me.chStandortKontrolle.Checked = True
        Me.chStandortKontrolle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chStandortKontrolle.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chStandortKontrolle.Location = New System.Drawing.Point(119, 70)
        Me.chStandortKontrolle.Name = "chStandortKontrolle"
        Me.chStandortKontrolle.Size = New System.Drawing.Size(119, 17)
        Me.chStandortKontrolle.TabIndex = 3
        Me.chStandortKontrolle.Tag = "1"
        Me.chStandortKontrolle.Text = "des StdOrts"
        '
        'chGebaeudeKontrolle
        '
        Me.chGebaeudeKontrolle.BackColor = System.Drawing.Color.White
        Me.chGebaeudeKontrolle.Checked = True
        Me.chGebaeudeKontrolle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chGebaeudeKontrolle.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chGebaeudeKontrolle.Location = New System.Drawing.Point(3, 70)
        Me.chGebaeudeKontrolle.Name = "chGebaeudeKontrolle"
        Me.chGebaeudeKontrolle.Size = New System.Drawing.Size(119, 16)
        Me.chGebaeudeKontrolle.TabIndex = 2
        Me.chGebaeudeKontrolle.Tag = "1"
        Me.chGebaeudeKontrolle.Text = "des Gebäudes"
        '
        'chEbeneKontrolle
        '
        Me.chEbeneKontrolle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chEbeneKontrolle.BackColor = System.Drawing.Color.White
        Me.chEbeneKontrolle.Checked = True
        Me.chEbeneKontrolle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chEbeneKontrolle.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chEbeneKontrolle.Location = New System.Drawing.Point(119, 45)
        Me.chEbeneKontrolle.Name = "chEbeneKontrolle"
        Me.chEbeneKontrolle.Size = New System.Drawing.Size(100, 23)
        Me.chEbeneKontrolle.TabIndex = 1
        Me.chEbeneKontrolle.Tag = "1"
        Me.chEbeneKontrolle.Text = "der Ebene"
        '
        'chRaumKontrolle
        '
        Me.chRaumKontrolle.BackColor = System.Drawing.Color.White
        Me.chRaumKontrolle.Checked = True
        Me.chRaumKontrolle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chRaumKontrolle.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chRaumKontrolle.Location = New System.Drawing.Point(3, 45)
        Me.chRaumKontrolle.Name = "chRaumKontrolle"
        Me.chRaumKontrolle.Size = New System.Drawing.Size(110, 23)
        Me.chRaumKontrolle.TabIndex = 0
        Me.chRaumKontrolle.Tag = "1"
        Me.chRaumKontrolle.Text = "des Raums"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(3, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(230, 20)
        Me.Label3.Text = "Kontrolle auf Vollständigkeit"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.cboGeraetArt)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.lstDirs)
        Me.TabPage4.Controls.Add(Me.txtSync)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.txtName)
        Me.TabPage4.Location = New System.Drawing.Point(0, 0)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(240, 245)
        Me.TabPage4.Text = "Einst."
        '
        'cboGeraetArt
        '
        Me.cboGeraetArt.Items.Add("M3")
        Me.cboGeraetArt.Items.Add("WM ohne Scanner")
        Me.cboGeraetArt.Items.Add("Nautiz X3")
        Me.cboGeraetArt.Items.Add("Nautiz X5")
        Me.cboGeraetArt.Location = New System.Drawing.Point(120, 26)
        Me.cboGeraetArt.Name = "cboGeraetArt"
        Me.cboGeraetArt.Size = New System.Drawing.Size(108, 22)
        Me.cboGeraetArt.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(120, 4)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(108, 20)
        Me.Label12.Text = "Geräteart:"
        '
        'lstDirs
        '
        Me.lstDirs.Location = New System.Drawing.Point(3, 122)
        Me.lstDirs.Name = "lstDirs"
        Me.lstDirs.Size = New System.Drawing.Size(230, 114)
        Me.lstDirs.TabIndex = 3
        '
        'txtSync
        '
        Me.txtSync.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txtSync.Location = New System.Drawing.Point(3, 93)
        Me.txtSync.Name = "txtSync"
        Me.txtSync.Size = New System.Drawing.Size(230, 23)
        Me.txtSync.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(3, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(230, 20)
        Me.Label7.Text = "Kamera (CameraNet.exe)"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(3, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 20)
        Me.Label5.Text = "Gerätename:"
        '
        'txtName
        '
        Me.txtName.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txtName.Location = New System.Drawing.Point(3, 26)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(108, 23)
        Me.txtName.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Controls.Add(Me.txtLoeschen)
        Me.TabPage5.Controls.Add(Me.Label9)
        Me.TabPage5.Controls.Add(Me.lstDirDaten)
        Me.TabPage5.Controls.Add(Me.txtDSPfad)
        Me.TabPage5.Controls.Add(Me.Label8)
        Me.TabPage5.Location = New System.Drawing.Point(0, 0)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(232, 242)
        Me.TabPage5.Text = "DS"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(36, 208)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(119, 20)
        Me.Label10.Text = "Tagen löschen"
        '
        'txtLoeschen
        '
        Me.txtLoeschen.AcceptsReturn = True
        Me.txtLoeschen.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txtLoeschen.Location = New System.Drawing.Point(3, 205)
        Me.txtLoeschen.Name = "txtLoeschen"
        Me.txtLoeschen.Size = New System.Drawing.Size(27, 23)
        Me.txtLoeschen.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(3, 182)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(152, 20)
        Me.Label9.Text = "Datensicherung nach"
        '
        'lstDirDaten
        '
        Me.lstDirDaten.Location = New System.Drawing.Point(3, 56)
        Me.lstDirDaten.Name = "lstDirDaten"
        Me.lstDirDaten.Size = New System.Drawing.Size(230, 114)
        Me.lstDirDaten.TabIndex = 26
        Me.lstDirDaten.TabStop = False
        '
        'txtDSPfad
        '
        Me.txtDSPfad.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txtDSPfad.Location = New System.Drawing.Point(3, 27)
        Me.txtDSPfad.Name = "txtDSPfad"
        Me.txtDSPfad.Size = New System.Drawing.Size(230, 23)
        Me.txtDSPfad.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(3, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(230, 20)
        Me.Label8.Text = "Pfad für Datensicherung"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.panNummern)
        Me.TabPage6.Controls.Add(Me.chNumSchaedling)
        Me.TabPage6.Controls.Add(Me.Label15)
        Me.TabPage6.Controls.Add(Me.Label13)
        Me.TabPage6.Controls.Add(Me.chNummern)
        Me.TabPage6.Controls.Add(Me.Label14)
        Me.TabPage6.Location = New System.Drawing.Point(0, 0)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(232, 242)
        Me.TabPage6.Text = "Nr.Verg."
        '
        'panNummern
        '
        Me.panNummern.Controls.Add(Me.opEbene)
        Me.panNummern.Controls.Add(Me.opGebaeude)
        Me.panNummern.Controls.Add(Me.opStandort)
        Me.panNummern.Location = New System.Drawing.Point(9, 160)
        Me.panNummern.Name = "panNummern"
        Me.panNummern.Size = New System.Drawing.Size(223, 75)
        '
        'opEbene
        '
        Me.opEbene.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.opEbene.Location = New System.Drawing.Point(3, 52)
        Me.opEbene.Name = "opEbene"
        Me.opEbene.Size = New System.Drawing.Size(100, 20)
        Me.opEbene.TabIndex = 4
        Me.opEbene.TabStop = False
        Me.opEbene.Text = "Ebene"
        '
        'opGebaeude
        '
        Me.opGebaeude.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.opGebaeude.Location = New System.Drawing.Point(3, 29)
        Me.opGebaeude.Name = "opGebaeude"
        Me.opGebaeude.Size = New System.Drawing.Size(100, 20)
        Me.opGebaeude.TabIndex = 3
        Me.opGebaeude.TabStop = False
        Me.opGebaeude.Text = "Gebäude"
        '
        'opStandort
        '
        Me.opStandort.Checked = True
        Me.opStandort.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.opStandort.Location = New System.Drawing.Point(3, 3)
        Me.opStandort.Name = "opStandort"
        Me.opStandort.Size = New System.Drawing.Size(100, 20)
        Me.opStandort.TabIndex = 2
        Me.opStandort.Text = "Standort"
        '
        'chNumSchaedling
        '
        Me.chNumSchaedling.BackColor = System.Drawing.Color.White
        Me.chNumSchaedling.Checked = True
        Me.chNumSchaedling.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chNumSchaedling.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chNumSchaedling.Location = New System.Drawing.Point(3, 135)
        Me.chNumSchaedling.Name = "chNumSchaedling"
        Me.chNumSchaedling.Size = New System.Drawing.Size(230, 17)
        Me.chNumSchaedling.TabIndex = 1
        Me.chNumSchaedling.Tag = "1"
        Me.chNumSchaedling.Text = "Schädling"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label15.Location = New System.Drawing.Point(5, 112)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(230, 20)
        Me.Label15.Text = "Nummern sind abhängig von"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.Location = New System.Drawing.Point(3, 22)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(230, 20)
        Me.Label13.Text = "Aufstellen"
        '
        'chNummern
        '
        Me.chNummern.BackColor = System.Drawing.Color.White
        Me.chNummern.Checked = True
        Me.chNummern.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chNummern.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chNummern.Location = New System.Drawing.Point(3, 46)
        Me.chNummern.Name = "chNummern"
        Me.chNummern.Size = New System.Drawing.Size(230, 17)
        Me.chNummern.TabIndex = 0
        Me.chNummern.Tag = "1"
        Me.chNummern.Text = "StationsNr. vorschlagen"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label14.Location = New System.Drawing.Point(3, 4)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(230, 20)
        Me.Label14.Text = "Nummernvergabe beim"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.chCharge)
        Me.TabPage7.Controls.Add(Me.Label17)
        Me.TabPage7.Controls.Add(Me.chBedarfKoeder)
        Me.TabPage7.Controls.Add(Me.chReihenfolgezwang)
        Me.TabPage7.Controls.Add(Me.Label16)
        Me.TabPage7.Controls.Add(Me.Panel1)
        Me.TabPage7.Controls.Add(Me.chKM)
        Me.TabPage7.Controls.Add(Me.chMaengel)
        Me.TabPage7.Location = New System.Drawing.Point(0, 0)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(232, 242)
        Me.TabPage7.Text = "Allg."
        '
        'chCharge
        '
        Me.chCharge.BackColor = System.Drawing.Color.White
        Me.chCharge.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chCharge.Location = New System.Drawing.Point(10, 209)
        Me.chCharge.Name = "chCharge"
        Me.chCharge.Size = New System.Drawing.Size(227, 28)
        Me.chCharge.TabIndex = 8
        Me.chCharge.Tag = "1"
        Me.chCharge.Text = "Chargen aufnehmen"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.Location = New System.Drawing.Point(33, 189)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(163, 17)
        Me.Label17.Text = "falls vorhanden"
        '
        'chBedarfKoeder
        '
        Me.chBedarfKoeder.BackColor = System.Drawing.Color.White
        Me.chBedarfKoeder.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chBedarfKoeder.Location = New System.Drawing.Point(13, 163)
        Me.chBedarfKoeder.Name = "chBedarfKoeder"
        Me.chBedarfKoeder.Size = New System.Drawing.Size(229, 33)
        Me.chBedarfKoeder.TabIndex = 5
        Me.chBedarfKoeder.Tag = "1"
        Me.chBedarfKoeder.Text = "2. u. 3. Köder nur darstellen,"
        '
        'chReihenfolgezwang
        '
        Me.chReihenfolgezwang.BackColor = System.Drawing.Color.White
        Me.chReihenfolgezwang.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chReihenfolgezwang.Location = New System.Drawing.Point(13, 138)
        Me.chReihenfolgezwang.Name = "chReihenfolgezwang"
        Me.chReihenfolgezwang.Size = New System.Drawing.Size(227, 28)
        Me.chReihenfolgezwang.TabIndex = 4
        Me.chReihenfolgezwang.Tag = "1"
        Me.chReihenfolgezwang.Text = "Zwangsreihenfolge"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label16.Location = New System.Drawing.Point(10, 78)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(197, 20)
        Me.Label16.Text = "Standard für Köderwechsel"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.opStandardKWJa)
        Me.Panel1.Controls.Add(Me.opStandardKWNein)
        Me.Panel1.Location = New System.Drawing.Point(10, 101)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(223, 31)
        '
        'opStandardKWJa
        '
        Me.opStandardKWJa.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.opStandardKWJa.Location = New System.Drawing.Point(67, 3)
        Me.opStandardKWJa.Name = "opStandardKWJa"
        Me.opStandardKWJa.Size = New System.Drawing.Size(153, 20)
        Me.opStandardKWJa.TabIndex = 3
        Me.opStandardKWJa.TabStop = False
        Me.opStandardKWJa.Text = "Ja (ohne Änderung)"
        '
        'opStandardKWNein
        '
        Me.opStandardKWNein.Checked = True
        Me.opStandardKWNein.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.opStandardKWNein.Location = New System.Drawing.Point(3, 3)
        Me.opStandardKWNein.Name = "opStandardKWNein"
        Me.opStandardKWNein.Size = New System.Drawing.Size(58, 20)
        Me.opStandardKWNein.TabIndex = 2
        Me.opStandardKWNein.Text = "Nein"
        '
        'chKM
        '
        Me.chKM.BackColor = System.Drawing.Color.White
        Me.chKM.Checked = True
        Me.chKM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chKM.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chKM.Location = New System.Drawing.Point(6, 49)
        Me.chKM.Name = "chKM"
        Me.chKM.Size = New System.Drawing.Size(229, 17)
        Me.chKM.TabIndex = 1
        Me.chKM.Tag = "1"
        Me.chKM.Text = "km Aufnahme"
        '
        'chMaengel
        '
        Me.chMaengel.BackColor = System.Drawing.Color.White
        Me.chMaengel.Checked = True
        Me.chMaengel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chMaengel.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chMaengel.Location = New System.Drawing.Point(6, 17)
        Me.chMaengel.Name = "chMaengel"
        Me.chMaengel.Size = New System.Drawing.Size(227, 26)
        Me.chMaengel.TabIndex = 0
        Me.chMaengel.Tag = "1"
        Me.chMaengel.Text = "Mängelbehandlung"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Label21)
        Me.TabPage8.Controls.Add(Me.chFangAusblenden)
        Me.TabPage8.Controls.Add(Me.Label20)
        Me.TabPage8.Controls.Add(Me.chKeineDoppeltMeldung)
        Me.TabPage8.Controls.Add(Me.Label19)
        Me.TabPage8.Controls.Add(Me.ckBefallKoederwechsel)
        Me.TabPage8.Controls.Add(Me.Label18)
        Me.TabPage8.Controls.Add(Me.chListeAusblenden)
        Me.TabPage8.Location = New System.Drawing.Point(0, 0)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(240, 245)
        Me.TabPage8.Text = "Allg.2"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.Location = New System.Drawing.Point(39, 196)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(180, 28)
        Me.Label20.Text = "Keine Meldung bei doppelter Datenaufnahme"
        '
        'chKeineDoppeltMeldung
        '
        Me.chKeineDoppeltMeldung.BackColor = System.Drawing.Color.White
        Me.chKeineDoppeltMeldung.Checked = True
        Me.chKeineDoppeltMeldung.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chKeineDoppeltMeldung.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chKeineDoppeltMeldung.Location = New System.Drawing.Point(10, 196)
        Me.chKeineDoppeltMeldung.Name = "chKeineDoppeltMeldung"
        Me.chKeineDoppeltMeldung.Size = New System.Drawing.Size(45, 33)
        Me.chKeineDoppeltMeldung.TabIndex = 4
        Me.chKeineDoppeltMeldung.Tag = "1"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label19.Location = New System.Drawing.Point(39, 114)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(180, 28)
        Me.Label19.Text = "Bei Befall ist Köderwechsel Standard"
        '
        'ckBefallKoederwechsel
        '
        Me.ckBefallKoederwechsel.BackColor = System.Drawing.Color.White
        Me.ckBefallKoederwechsel.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ckBefallKoederwechsel.Location = New System.Drawing.Point(7, 109)
        Me.ckBefallKoederwechsel.Name = "ckBefallKoederwechsel"
        Me.ckBefallKoederwechsel.Size = New System.Drawing.Size(227, 33)
        Me.ckBefallKoederwechsel.TabIndex = 3
        Me.ckBefallKoederwechsel.Tag = "1"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label18.Location = New System.Drawing.Point(39, 27)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(180, 28)
        Me.Label18.Text = "der Befall der Fangfallen muss gezählt werden"
        '
        'chListeAusblenden
        '
        Me.chListeAusblenden.BackColor = System.Drawing.Color.White
        Me.chListeAusblenden.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chListeAusblenden.Location = New System.Drawing.Point(10, 22)
        Me.chListeAusblenden.Name = "chListeAusblenden"
        Me.chListeAusblenden.Size = New System.Drawing.Size(227, 33)
        Me.chListeAusblenden.TabIndex = 1
        Me.chListeAusblenden.Tag = "1"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.Location = New System.Drawing.Point(38, 61)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(180, 30)
        Me.Label21.Text = "nicht relevante Einträge im Punkt Befall ausblenden"
        '
        'chFangAusblenden
        '
        Me.chFangAusblenden.BackColor = System.Drawing.Color.White
        Me.chFangAusblenden.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chFangAusblenden.Location = New System.Drawing.Point(9, 56)
        Me.chFangAusblenden.Name = "chFangAusblenden"
        Me.chFangAusblenden.Size = New System.Drawing.Size(227, 33)
        Me.chFangAusblenden.TabIndex = 2
        Me.chFangAusblenden.Tag = "1"
        '
        'frmEinstKontrolle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.txtCont)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmEinstKontrolle"
        Me.Text = "Einstellungen "
        Me.TopMost = True
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.panNummern.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCont As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ch9 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAb As System.Windows.Forms.Button
    Friend WithEvents cmdAuf As System.Windows.Forms.Button
    Friend WithEvents ch8 As System.Windows.Forms.CheckBox
    Friend WithEvents ch7 As System.Windows.Forms.CheckBox
    Friend WithEvents ch6 As System.Windows.Forms.CheckBox
    Friend WithEvents ch5 As System.Windows.Forms.CheckBox
    Friend WithEvents ch4 As System.Windows.Forms.CheckBox
    Friend WithEvents ch3 As System.Windows.Forms.CheckBox
    Friend WithEvents ch2 As System.Windows.Forms.CheckBox
    Friend WithEvents ch1 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chFalle As System.Windows.Forms.CheckBox
    Friend WithEvents chKoeder As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chStandortKontrolle As System.Windows.Forms.CheckBox
    Friend WithEvents chGebaeudeKontrolle As System.Windows.Forms.CheckBox
    Friend WithEvents chEbeneKontrolle As System.Windows.Forms.CheckBox
    Friend WithEvents chRaumKontrolle As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chFalleVerfall As System.Windows.Forms.CheckBox
    Friend WithEvents chKoederVerfall As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtSync As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lstDirs As System.Windows.Forms.ListBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents lstDirDaten As System.Windows.Forms.ListBox
    Friend WithEvents txtDSPfad As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtLoeschen As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents mnuUp As System.Windows.Forms.MenuItem
    Friend WithEvents chUVFS As System.Windows.Forms.CheckBox
    Friend WithEvents chUVFW As System.Windows.Forms.CheckBox
    Friend WithEvents chUVKW As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboGeraetArt As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdSignAktivieren As System.Windows.Forms.Button
    Friend WithEvents chBarTest As System.Windows.Forms.CheckBox
    Friend WithEvents chBemerkung As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chNummern As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents panNummern As System.Windows.Forms.Panel
    Friend WithEvents opEbene As System.Windows.Forms.RadioButton
    Friend WithEvents opGebaeude As System.Windows.Forms.RadioButton
    Friend WithEvents opStandort As System.Windows.Forms.RadioButton
    Friend WithEvents chNumSchaedling As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents chKM As System.Windows.Forms.CheckBox
    Friend WithEvents chMaengel As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents opStandardKWJa As System.Windows.Forms.RadioButton
    Friend WithEvents opStandardKWNein As System.Windows.Forms.RadioButton
    Friend WithEvents chReihenfolgezwang As System.Windows.Forms.CheckBox
    Friend WithEvents ch11 As System.Windows.Forms.CheckBox
    Friend WithEvents ch10 As System.Windows.Forms.CheckBox
    Friend WithEvents chBedarfKoeder As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents chCharge As System.Windows.Forms.CheckBox
    Friend WithEvents chAufst_Kontr As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents chListeAusblenden As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ckBefallKoederwechsel As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chKeineDoppeltMeldung As System.Windows.Forms.CheckBox
    Friend WithEvents chFertig As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents chFangAusblenden As System.Windows.Forms.CheckBox
End Class
