Partial Class frmStart
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuBack = New System.Windows.Forms.MenuItem
        Me.mnuWeiter = New System.Windows.Forms.MenuItem
        Me.lstauswahl = New System.Windows.Forms.ListBox
        Me.ContMenuExit = New System.Windows.Forms.ContextMenu
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuBluetooth = New System.Windows.Forms.MenuItem
        Me.mnuNeuEinlesen = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuWLAN = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.contMenu = New System.Windows.Forms.ContextMenu
        Me.mnuauswaehlen = New System.Windows.Forms.MenuItem
        Me.cmdSpeichern = New System.Windows.Forms.Button
        Me.txtHinweis = New System.Windows.Forms.TextBox
        Me.cmdInfo = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.txtEingKontrolle = New System.Windows.Forms.TextBox
        Me.cmdNachfolger = New System.Windows.Forms.Button
        Me.cmdKontrolle = New System.Windows.Forms.Button
        Me.cmdAlle = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.cmdOK = New System.Windows.Forms.Button
        Me.timerScanpiep = New System.Windows.Forms.Timer
        Me.cmdKomm = New System.Windows.Forms.Button
        Me.cmdCamera = New System.Windows.Forms.Button
        Me.lbUeberschrift = New System.Windows.Forms.Label
        Me.txtTest = New System.Windows.Forms.TextBox
        Me.Timer2 = New System.Windows.Forms.Timer
        Me.prog_Einlesen = New System.Windows.Forms.ProgressBar
        Me.cmdErgebnis = New System.Windows.Forms.Button
        Me.chErledigt = New System.Windows.Forms.CheckBox
        Me.chGenehm = New System.Windows.Forms.CheckBox
        Me.lbKM = New System.Windows.Forms.Label
        Me.txtKM = New System.Windows.Forms.TextBox
        Me.txtBemerkung = New System.Windows.Forms.TextBox
        Me.lbZeit = New System.Windows.Forms.Label
        Me.txtZeit = New System.Windows.Forms.TextBox
        Me.panBezug = New System.Windows.Forms.Panel
        Me.opStandort = New System.Windows.Forms.RadioButton
        Me.opRaum = New System.Windows.Forms.RadioButton
        Me.opStation = New System.Windows.Forms.RadioButton
        Me.cboPausendauer = New System.Windows.Forms.ComboBox
        Me.lbPause = New System.Windows.Forms.Label
        Me.cboArbeitszeit = New System.Windows.Forms.ComboBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.chEinschraenken = New System.Windows.Forms.CheckBox
        Me.lbVerfall = New System.Windows.Forms.Label
        Me.btnArtikelText = New System.Windows.Forms.Button
        Me.chGesamtProjekt = New System.Windows.Forms.CheckBox
        Me.chDeaktivieren = New System.Windows.Forms.CheckBox
        Me.panBezug.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuBack)
        Me.mnuMain.MenuItems.Add(Me.mnuWeiter)
        '
        'mnuBack
        '
        Me.mnuBack.Text = "Einstellungen"
        '
        'mnuWeiter
        '
        Me.mnuWeiter.Enabled = False
        Me.mnuWeiter.Text = "Überspringen"
        '
        'lstauswahl
        '
        Me.lstauswahl.ContextMenu = Me.ContMenuExit
        Me.lstauswahl.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lstauswahl.Location = New System.Drawing.Point(3, 27)
        Me.lstauswahl.Name = "lstauswahl"
        Me.lstauswahl.Size = New System.Drawing.Size(182, 173)
        Me.lstauswahl.TabIndex = 1
        '
        'ContMenuExit
        '
        Me.ContMenuExit.MenuItems.Add(Me.mnuExit)
        Me.ContMenuExit.MenuItems.Add(Me.MenuItem1)
        Me.ContMenuExit.MenuItems.Add(Me.MenuItem3)
        Me.ContMenuExit.MenuItems.Add(Me.mnuBluetooth)
        Me.ContMenuExit.MenuItems.Add(Me.mnuNeuEinlesen)
        Me.ContMenuExit.MenuItems.Add(Me.MenuItem4)
        Me.ContMenuExit.MenuItems.Add(Me.mnuWLAN)
        Me.ContMenuExit.MenuItems.Add(Me.MenuItem5)
        '
        'mnuExit
        '
        Me.mnuExit.Text = "Exit"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Version"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'mnuBluetooth
        '
        Me.mnuBluetooth.Text = "Bluetooth"
        '
        'mnuNeuEinlesen
        '
        Me.mnuNeuEinlesen.Text = "Ergebnisse neu einlesen"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "-"
        '
        'mnuWLAN
        '
        Me.mnuWLAN.Text = "WLAN Datenaustausch"
        '
        'MenuItem5
        '
        Me.MenuItem5.Enabled = False
        Me.MenuItem5.Text = "Daten entschlüsseln"
        '
        'contMenu
        '
        Me.contMenu.MenuItems.Add(Me.mnuauswaehlen)
        '
        'mnuauswaehlen
        '
        Me.mnuauswaehlen.Text = "OK"
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSpeichern.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdSpeichern.Enabled = False
        Me.cmdSpeichern.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.cmdSpeichern.Location = New System.Drawing.Point(75, 235)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(111, 33)
        Me.cmdSpeichern.TabIndex = KSCAN_RET_TYPE_PDF417
        Me.cmdSpeichern.Text = "Speichern"
        '
        'txtHinweis
        '
        Me.txtHinweis.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHinweis.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.txtHinweis.Location = New System.Drawing.Point(99, 2)
        Me.txtHinweis.Name = "txtHinweis"
        Me.txtHinweis.Size = New System.Drawing.Size(36, 23)
        Me.txtHinweis.TabIndex = 0
        '
        'cmdInfo
        '
        Me.cmdInfo.BackColor = System.Drawing.SystemColors.Info
        Me.cmdInfo.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.cmdInfo.Location = New System.Drawing.Point(192, 31)
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.Size = New System.Drawing.Size(45, 23)
        Me.cmdInfo.TabIndex = 5
        Me.cmdInfo.Text = "i"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Speichern"
        '
        'txtEingKontrolle
        '
        Me.txtEingKontrolle.Location = New System.Drawing.Point(142, 31)
        Me.txtEingKontrolle.Name = "txtEingKontrolle"
        Me.txtEingKontrolle.Size = New System.Drawing.Size(44, 21)
        Me.txtEingKontrolle.TabIndex = 6
        Me.txtEingKontrolle.TabStop = False
        Me.txtEingKontrolle.Visible = False
        '
        'cmdNachfolger
        '
        Me.cmdNachfolger.BackColor = System.Drawing.SystemColors.Info
        Me.cmdNachfolger.Location = New System.Drawing.Point(192, 60)
        Me.cmdNachfolger.Name = "cmdNachfolger"
        Me.cmdNachfolger.Size = New System.Drawing.Size(45, 23)
        Me.cmdNachfolger.TabIndex = 6
        Me.cmdNachfolger.Text = "Nachf."
        '
        'cmdKontrolle
        '
        Me.cmdKontrolle.BackColor = System.Drawing.SystemColors.Info
        Me.cmdKontrolle.Location = New System.Drawing.Point(192, 187)
        Me.cmdKontrolle.Name = "cmdKontrolle"
        Me.cmdKontrolle.Size = New System.Drawing.Size(45, 23)
        Me.cmdKontrolle.TabIndex = 9
        Me.cmdKontrolle.Text = "Kontr."
        '
        'cmdAlle
        '
        Me.cmdAlle.BackColor = System.Drawing.SystemColors.Info
        Me.cmdAlle.Location = New System.Drawing.Point(192, 158)
        Me.cmdAlle.Name = "cmdAlle"
        Me.cmdAlle.Size = New System.Drawing.Size(45, 23)
        Me.cmdAlle.TabIndex = 8
        Me.cmdAlle.Text = "Alle"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Info
        Me.cmdOK.Location = New System.Drawing.Point(192, 89)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(45, 63)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "OK"
        '
        'timerScanpiep
        '
        Me.timerScanpiep.Interval = 500
        '
        'cmdKomm
        '
        Me.cmdKomm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdKomm.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdKomm.Enabled = False
        Me.cmdKomm.Location = New System.Drawing.Point(4, 235)
        Me.cmdKomm.Name = "cmdKomm"
        Me.cmdKomm.Size = New System.Drawing.Size(57, 33)
        Me.cmdKomm.TabIndex = KSCAN_RET_TYPE_CODE_35
        Me.cmdKomm.Text = "Sign"
        '
        'cmdCamera
        '
        Me.cmdCamera.BackColor = System.Drawing.SystemColors.Info
        Me.cmdCamera.Location = New System.Drawing.Point(192, 3)
        Me.cmdCamera.Name = "cmdCamera"
        Me.cmdCamera.Size = New System.Drawing.Size(45, 23)
        Me.cmdCamera.TabIndex = 4
        Me.cmdCamera.Text = "Bild"
        '
        'lbUeberschrift
        '
        Me.lbUeberschrift.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbUeberschrift.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbUeberschrift.Location = New System.Drawing.Point(4, 2)
        Me.lbUeberschrift.Name = "lbUeberschrift"
        Me.lbUeberschrift.Size = New System.Drawing.Size(131, 22)
        '
        'txtTest
        '
        Me.txtTest.Location = New System.Drawing.Point(KSCAN_RET_TYPE_BOOKLAND, 209)
        Me.txtTest.Name = "txtTest"
        Me.txtTest.Size = New System.Drawing.Size(154, 21)
        Me.txtTest.TabIndex = KSCAN_RET_TYPE_MACRO_PDF417
        Me.txtTest.Text = "TextBox1"
        Me.txtTest.Visible = False
        '
        'prog_Einlesen
        '
        Me.prog_Einlesen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.prog_Einlesen.Location = New System.Drawing.Point(4, 219)
        Me.prog_Einlesen.Name = "prog_Einlesen"
        Me.prog_Einlesen.Size = New System.Drawing.Size(182, KSCAN_RET_TYPE_BOOKLAND)
        Me.prog_Einlesen.Visible = False
        '
        'cmdErgebnis
        '
        Me.cmdErgebnis.BackColor = System.Drawing.SystemColors.Info
        Me.cmdErgebnis.Location = New System.Drawing.Point(192, 216)
        Me.cmdErgebnis.Name = "cmdErgebnis"
        Me.cmdErgebnis.Size = New System.Drawing.Size(45, 23)
        Me.cmdErgebnis.TabIndex = KSCAN_RET_TYPE_CODE_93
        Me.cmdErgebnis.Text = "Erg."
        '
        'chErledigt
        '
        Me.chErledigt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chErledigt.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chErledigt.Location = New System.Drawing.Point(7, 209)
        Me.chErledigt.Name = "chErledigt"
        Me.chErledigt.Size = New System.Drawing.Size(77, 24)
        Me.chErledigt.TabIndex = 16
        Me.chErledigt.Text = "Erledigt"
        Me.chErledigt.Visible = False
        '
        'chGenehm
        '
        Me.chGenehm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chGenehm.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chGenehm.Location = New System.Drawing.Point(90, 209)
        Me.chGenehm.Name = "chGenehm"
        Me.chGenehm.Size = New System.Drawing.Size(96, 24)
        Me.chGenehm.TabIndex = 17
        Me.chGenehm.Text = "gen. pfl."
        Me.chGenehm.Visible = False
        '
        'lbKM
        '
        Me.lbKM.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbKM.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbKM.Location = New System.Drawing.Point(3, 52)
        Me.lbKM.Name = "lbKM"
        Me.lbKM.Size = New System.Drawing.Size(74, 22)
        Me.lbKM.Text = "KM-Stand"
        '
        'txtKM
        '
        Me.txtKM.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtKM.Location = New System.Drawing.Point(77, 52)
        Me.txtKM.Name = "txtKM"
        Me.txtKM.Size = New System.Drawing.Size(109, 21)
        Me.txtKM.TabIndex = 3
        '
        'txtBemerkung
        '
        Me.txtBemerkung.AcceptsReturn = True
        Me.txtBemerkung.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBemerkung.Location = New System.Drawing.Point(3, 31)
        Me.txtBemerkung.Multiline = True
        Me.txtBemerkung.Name = "txtBemerkung"
        Me.txtBemerkung.Size = New System.Drawing.Size(183, 152)
        Me.txtBemerkung.TabIndex = 1
        '
        'lbZeit
        '
        Me.lbZeit.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbZeit.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbZeit.Location = New System.Drawing.Point(3, 30)
        Me.lbZeit.Name = "lbZeit"
        Me.lbZeit.Size = New System.Drawing.Size(41, 22)
        Me.lbZeit.Text = "Zeit:"
        '
        'txtZeit
        '
        Me.txtZeit.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtZeit.Location = New System.Drawing.Point(44, 29)
        Me.txtZeit.Name = "txtZeit"
        Me.txtZeit.Size = New System.Drawing.Size(140, 21)
        Me.txtZeit.TabIndex = 2
        '
        'panBezug
        '
        Me.panBezug.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panBezug.Controls.Add(Me.opStandort)
        Me.panBezug.Controls.Add(Me.opRaum)
        Me.panBezug.Controls.Add(Me.opStation)
        Me.panBezug.Location = New System.Drawing.Point(3, 190)
        Me.panBezug.Name = "panBezug"
        Me.panBezug.Size = New System.Drawing.Size(180, KSCAN_RET_TYPE_MACRO_PDF417_ERROR)
        '
        'opStandort
        '
        Me.opStandort.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.opStandort.Location = New System.Drawing.Point(105, -1)
        Me.opStandort.Name = "opStandort"
        Me.opStandort.Size = New System.Drawing.Size(72, 21)
        Me.opStandort.TabIndex = 2
        Me.opStandort.Text = "StdOrt"
        '
        'opRaum
        '
        Me.opRaum.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.opRaum.Location = New System.Drawing.Point(59, -1)
        Me.opRaum.Name = "opRaum"
        Me.opRaum.Size = New System.Drawing.Size(48, 21)
        Me.opRaum.TabIndex = 1
        Me.opRaum.Text = "Rm."
        '
        'opStation
        '
        Me.opStation.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.opStation.Location = New System.Drawing.Point(0, -1)
        Me.opStation.Name = "opStation"
        Me.opStation.Size = New System.Drawing.Size(69, 21)
        Me.opStation.TabIndex = 0
        Me.opStation.Text = "Stat."
        '
        'cboPausendauer
        '
        Me.cboPausendauer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPausendauer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboPausendauer.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.cboPausendauer.Items.Add("5")
        Me.cboPausendauer.Items.Add("10")
        Me.cboPausendauer.Items.Add("15")
        Me.cboPausendauer.Items.Add("20")
        Me.cboPausendauer.Items.Add("25")
        Me.cboPausendauer.Items.Add("30")
        Me.cboPausendauer.Items.Add("35")
        Me.cboPausendauer.Items.Add("40")
        Me.cboPausendauer.Items.Add("45")
        Me.cboPausendauer.Items.Add("50")
        Me.cboPausendauer.Items.Add("55")
        Me.cboPausendauer.Items.Add("60")
        Me.cboPausendauer.Location = New System.Drawing.Point(77, 52)
        Me.cboPausendauer.Name = "cboPausendauer"
        Me.cboPausendauer.Size = New System.Drawing.Size(0, 25)
        Me.cboPausendauer.TabIndex = 21
        '
        'lbPause
        '
        Me.lbPause.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbPause.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbPause.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbPause.Location = New System.Drawing.Point(71, 52)
        Me.lbPause.Name = "lbPause"
        Me.lbPause.Size = New System.Drawing.Size(62, 22)
        Me.lbPause.Text = "Minuten"
        '
        'cboArbeitszeit
        '
        Me.cboArbeitszeit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboArbeitszeit.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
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
        Me.cboArbeitszeit.Location = New System.Drawing.Point(75, 101)
        Me.cboArbeitszeit.Name = "cboArbeitszeit"
        Me.cboArbeitszeit.Size = New System.Drawing.Size(57, 24)
        Me.cboArbeitszeit.TabIndex = 21
        '
        'chEinschraenken
        '
        Me.chEinschraenken.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chEinschraenken.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chEinschraenken.Location = New System.Drawing.Point(4, 212)
        Me.chEinschraenken.Name = "chEinschraenken"
        Me.chEinschraenken.Size = New System.Drawing.Size(178, KSCAN_RET_TYPE_UNKNOWN)
        Me.chEinschraenken.TabIndex = 27
        Me.chEinschraenken.Text = "Einschränken"
        Me.chEinschraenken.Visible = False
        '
        'lbVerfall
        '
        Me.lbVerfall.BackColor = System.Drawing.Color.Green
        Me.lbVerfall.ContextMenu = Me.ContMenuExit
        Me.lbVerfall.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbVerfall.Location = New System.Drawing.Point(192, 242)
        Me.lbVerfall.Name = "lbVerfall"
        Me.lbVerfall.Size = New System.Drawing.Size(45, 23)
        Me.lbVerfall.Visible = False
        '
        'btnArtikelText
        '
        Me.btnArtikelText.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnArtikelText.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.btnArtikelText.Location = New System.Drawing.Point(5, 146)
        Me.btnArtikelText.Name = "btnArtikelText"
        Me.btnArtikelText.Size = New System.Drawing.Size(177, 21)
        Me.btnArtikelText.TabIndex = 46
        '
        'chGesamtProjekt
        '
        Me.chGesamtProjekt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chGesamtProjekt.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chGesamtProjekt.Location = New System.Drawing.Point(4, 188)
        Me.chGesamtProjekt.Name = "chGesamtProjekt"
        Me.chGesamtProjekt.Size = New System.Drawing.Size(178, KSCAN_RET_TYPE_UNKNOWN)
        Me.chGesamtProjekt.TabIndex = 56
        Me.chGesamtProjekt.Text = "Gesamtes Projekt"
        Me.chGesamtProjekt.Visible = False
        '
        'chDeaktivieren
        '
        Me.chDeaktivieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chDeaktivieren.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chDeaktivieren.Location = New System.Drawing.Point(70, 242)
        Me.chDeaktivieren.Name = "chDeaktivieren"
        Me.chDeaktivieren.Size = New System.Drawing.Size(114, KSCAN_RET_TYPE_UNKNOWN)
        Me.chDeaktivieren.TabIndex = 64
        Me.chDeaktivieren.Text = "Deaktivieren"
        Me.chDeaktivieren.Visible = False
        '
        'frmStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ContextMenu = Me.ContMenuExit
        Me.Controls.Add(Me.chDeaktivieren)
        Me.Controls.Add(Me.chGesamtProjekt)
        Me.Controls.Add(Me.btnArtikelText)
        Me.Controls.Add(Me.chEinschraenken)
        Me.Controls.Add(Me.lbUeberschrift)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lbPause)
        Me.Controls.Add(Me.cboArbeitszeit)
        Me.Controls.Add(Me.cboPausendauer)
        Me.Controls.Add(Me.panBezug)
        Me.Controls.Add(Me.txtHinweis)
        Me.Controls.Add(Me.txtZeit)
        Me.Controls.Add(Me.lbZeit)
        Me.Controls.Add(Me.txtKM)
        Me.Controls.Add(Me.lbKM)
        Me.Controls.Add(Me.chGenehm)
        Me.Controls.Add(Me.chErledigt)
        Me.Controls.Add(Me.cmdErgebnis)
        Me.Controls.Add(Me.prog_Einlesen)
        Me.Controls.Add(Me.txtTest)
        Me.Controls.Add(Me.cmdCamera)
        Me.Controls.Add(Me.cmdKomm)
        Me.Controls.Add(Me.cmdAlle)
        Me.Controls.Add(Me.lbVerfall)
        Me.Controls.Add(Me.cmdKontrolle)
        Me.Controls.Add(Me.cmdNachfolger)
        Me.Controls.Add(Me.txtEingKontrolle)
        Me.Controls.Add(Me.cmdInfo)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.txtBemerkung)
        Me.Controls.Add(Me.lstauswahl)
        Me.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyPreview = True
        Me.Menu = Me.mnuMain
        Me.Name = "frmStart"
        Me.panBezug.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstauswahl As System.Windows.Forms.ListBox

End Class
