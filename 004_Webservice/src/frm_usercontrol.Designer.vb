Partial Class frm_usercontrol
#Region "Vom Windows Form-Designer generierter Code "
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_usercontrol))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.lbHilfe = New System.Windows.Forms.Label()
        Me.frm_regkd = New System.Windows.Forms.GroupBox()
        Me.cmdBenutzerLoeschen = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.colID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_Unternehmen = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_Anmeldename = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Shape1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.frm_data = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.frm_pass = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.lbl_benutzer = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lbl_benutzer_neu = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lbl_edit_pass = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lbl_edit_pass_neu = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lbl_edit_pass_repeat = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lbl_edit_pass_repeat_neu = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lbl_email = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lbl_email_neu = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lbl_header_data = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lbl_header_user_neu = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lbl_unternehmen = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lbl_unternehmen_neu = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.datei = New System.Windows.Forms.ToolStripMenuItem()
        Me.oeffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTeilung = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.BearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FehlendeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatenImINternetÜberprüfenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlteDatenLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DateienOhneDatenbankeintragLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatenbankeinträgeOhneDateienLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DatenbankUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerbindungZurDatenbankToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlleDoksLoeschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DRAVATROInternetVerwaltungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me._lbl_email_2 = New System.Windows.Forms.Label()
        Me._lbl_email_1 = New System.Windows.Forms.Label()
        Me._lbl_email_0 = New System.Windows.Forms.Label()
        Me._lbl_benutzer_0 = New System.Windows.Forms.Label()
        Me._lbl_unternehmen_0 = New System.Windows.Forms.Label()
        Me.cmd_set_pass = New System.Windows.Forms.Button()
        Me._lbl_edit_pass_0 = New System.Windows.Forms.Label()
        Me._lbl_edit_pass_repeat_0 = New System.Windows.Forms.Label()
        Me.Shape2 = New System.Windows.Forms.Label()
        Me.SSTab_data = New System.Windows.Forms.TabControl()
        Me._SSTab_data_TabPage0 = New System.Windows.Forms.TabPage()
        Me.panZuordnung = New System.Windows.Forms.Panel()
        Me.cmdBenutzerZuordnungLoeschen = New System.Windows.Forms.Button()
        Me.txtPassw_Zuordnung2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lstZuordnung = New System.Windows.Forms.ListBox()
        Me.cmdZuordnung_Neu = New System.Windows.Forms.Button()
        Me.cmdZuordnung_Speichern = New System.Windows.Forms.Button()
        Me.txtPassw_Zuordnung1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtAnm_Zuordnung = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdAdmin = New System.Windows.Forms.Button()
        Me.cmd_user_neu = New System.Windows.Forms.Button()
        Me.cmdPWSpeichern = New System.Windows.Forms.Button()
        Me._lbl_header_data_1 = New System.Windows.Forms.Label()
        Me.txtPasswort1 = New System.Windows.Forms.TextBox()
        Me.txtPasswort2 = New System.Windows.Forms.TextBox()
        Me._frm_data_0 = New System.Windows.Forms.GroupBox()
        Me.txtLoeschen = New System.Windows.Forms.TextBox()
        Me.cmd_edit_email = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.txtKunde = New System.Windows.Forms.TextBox()
        Me.txtAnmeldung = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me._SSTab_data_TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmdKnotenSchliessen = New System.Windows.Forms.Button()
        Me.cmdExpand = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.txtindex = New System.Windows.Forms.TextBox()
        Me.treeDaten = New System.Windows.Forms.TreeView()
        Me.txtTitel = New System.Windows.Forms.TextBox()
        Me.frm_kddata = New System.Windows.Forms.GroupBox()
        Me.cmdSchliessen = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.frm_regkd.SuspendLayout()
        CType(Me.Shape1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frm_data, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frm_pass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_benutzer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_benutzer_neu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_edit_pass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_edit_pass_neu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_edit_pass_repeat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_edit_pass_repeat_neu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_email, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_email_neu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_header_data, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_header_user_neu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_unternehmen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl_unternehmen_neu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainMenu1.SuspendLayout()
        Me.SSTab_data.SuspendLayout()
        Me._SSTab_data_TabPage0.SuspendLayout()
        Me.panZuordnung.SuspendLayout()
        Me._frm_data_0.SuspendLayout()
        Me._SSTab_data_TabPage1.SuspendLayout()
        Me.frm_kddata.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.lbHilfe)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(7, 682)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(753, 73)
        Me.Frame1.TabIndex = 47
        Me.Frame1.TabStop = False
        '
        'lbHilfe
        '
        Me.lbHilfe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbHilfe.BackColor = System.Drawing.SystemColors.Control
        Me.lbHilfe.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbHilfe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbHilfe.Location = New System.Drawing.Point(6, 13)
        Me.lbHilfe.Name = "lbHilfe"
        Me.lbHilfe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbHilfe.Size = New System.Drawing.Size(741, 57)
        Me.lbHilfe.TabIndex = 49
        '
        'frm_regkd
        '
        Me.frm_regkd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.frm_regkd.BackColor = System.Drawing.SystemColors.Control
        Me.frm_regkd.Controls.Add(Me.cmdBenutzerLoeschen)
        Me.frm_regkd.Controls.Add(Me.ListView1)
        Me.frm_regkd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frm_regkd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frm_regkd.Location = New System.Drawing.Point(0, 32)
        Me.frm_regkd.Name = "frm_regkd"
        Me.frm_regkd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frm_regkd.Size = New System.Drawing.Size(345, 644)
        Me.frm_regkd.TabIndex = 25
        Me.frm_regkd.TabStop = False
        Me.frm_regkd.Text = "Registrierte Benutzer"
        '
        'cmdBenutzerLoeschen
        '
        Me.cmdBenutzerLoeschen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdBenutzerLoeschen.BackColor = System.Drawing.Color.Red
        Me.cmdBenutzerLoeschen.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBenutzerLoeschen.Location = New System.Drawing.Point(7, 615)
        Me.cmdBenutzerLoeschen.Name = "cmdBenutzerLoeschen"
        Me.cmdBenutzerLoeschen.Size = New System.Drawing.Size(326, 19)
        Me.cmdBenutzerLoeschen.TabIndex = 1
        Me.cmdBenutzerLoeschen.Text = "Benutzer löschen"
        Me.cmdBenutzerLoeschen.UseVisualStyleBackColor = False
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListView1.BackColor = System.Drawing.SystemColors.Window
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colID, Me.col_Unternehmen, Me.col_Anmeldename})
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.FullRowSelect = True
        Me.ListView1.LabelEdit = True
        Me.ListView1.Location = New System.Drawing.Point(7, 24)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(325, 584)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'colID
        '
        Me.colID.DisplayIndex = 2
        Me.colID.Text = "ID"
        Me.colID.Width = 0
        '
        'col_Unternehmen
        '
        Me.col_Unternehmen.DisplayIndex = 0
        Me.col_Unternehmen.Text = "Kunde"
        Me.col_Unternehmen.Width = 170
        '
        'col_Anmeldename
        '
        Me.col_Anmeldename.DisplayIndex = 1
        Me.col_Anmeldename.Text = "Anmeldename"
        Me.col_Anmeldename.Width = 140
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.datei, Me.BearbeitenToolStripMenuItem, Me.EtrasToolStripMenuItem, Me.InfoToolStripMenuItem})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(836, 24)
        Me.MainMenu1.TabIndex = 48
        '
        'datei
        '
        Me.datei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.oeffnen, Me.mnuTeilung, Me.mnuBeenden})
        Me.datei.Name = "datei"
        Me.datei.Size = New System.Drawing.Size(44, 20)
        Me.datei.Text = "&Datei"
        '
        'oeffnen
        '
        Me.oeffnen.Name = "oeffnen"
        Me.oeffnen.Size = New System.Drawing.Size(183, 22)
        Me.oeffnen.Text = "&Internetordner Öffnen"
        Me.oeffnen.Visible = False
        '
        'mnuTeilung
        '
        Me.mnuTeilung.Name = "mnuTeilung"
        Me.mnuTeilung.Size = New System.Drawing.Size(180, 6)
        Me.mnuTeilung.Visible = False
        '
        'mnuBeenden
        '
        Me.mnuBeenden.Name = "mnuBeenden"
        Me.mnuBeenden.Size = New System.Drawing.Size(183, 22)
        Me.mnuBeenden.Text = "&Beendern"
        '
        'BearbeitenToolStripMenuItem
        '
        Me.BearbeitenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FehlendeToolStripMenuItem})
        Me.BearbeitenToolStripMenuItem.Name = "BearbeitenToolStripMenuItem"
        Me.BearbeitenToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.BearbeitenToolStripMenuItem.Text = "&Bearbeiten"
        '
        'FehlendeToolStripMenuItem
        '
        Me.FehlendeToolStripMenuItem.Name = "FehlendeToolStripMenuItem"
        Me.FehlendeToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.FehlendeToolStripMenuItem.Text = "Fehlende Standortinformationen"
        '
        'EtrasToolStripMenuItem
        '
        Me.EtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DatenImINternetÜberprüfenToolStripMenuItem, Me.ToolStripMenuItem1, Me.AlteDatenLöschenToolStripMenuItem, Me.DateienOhneDatenbankeintragLöschenToolStripMenuItem, Me.DatenbankeinträgeOhneDateienLöschenToolStripMenuItem, Me.ToolStripMenuItem2, Me.DatenbankUpdateToolStripMenuItem, Me.VerbindungZurDatenbankToolStripMenuItem1, Me.ToolStripMenuItem3, Me.AlleDoksLoeschen})
        Me.EtrasToolStripMenuItem.Name = "EtrasToolStripMenuItem"
        Me.EtrasToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.EtrasToolStripMenuItem.Text = "E&xtras"
        '
        'DatenImINternetÜberprüfenToolStripMenuItem
        '
        Me.DatenImINternetÜberprüfenToolStripMenuItem.Name = "DatenImINternetÜberprüfenToolStripMenuItem"
        Me.DatenImINternetÜberprüfenToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.DatenImINternetÜberprüfenToolStripMenuItem.Text = "Daten im &Internet überprüfen"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(291, 6)
        '
        'AlteDatenLöschenToolStripMenuItem
        '
        Me.AlteDatenLöschenToolStripMenuItem.Name = "AlteDatenLöschenToolStripMenuItem"
        Me.AlteDatenLöschenToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.AlteDatenLöschenToolStripMenuItem.Text = "&Alte Daten löschen"
        '
        'DateienOhneDatenbankeintragLöschenToolStripMenuItem
        '
        Me.DateienOhneDatenbankeintragLöschenToolStripMenuItem.Name = "DateienOhneDatenbankeintragLöschenToolStripMenuItem"
        Me.DateienOhneDatenbankeintragLöschenToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.DateienOhneDatenbankeintragLöschenToolStripMenuItem.Text = "&Dateien ohne Datenbankeintrag löschen"
        '
        'DatenbankeinträgeOhneDateienLöschenToolStripMenuItem
        '
        Me.DatenbankeinträgeOhneDateienLöschenToolStripMenuItem.Name = "DatenbankeinträgeOhneDateienLöschenToolStripMenuItem"
        Me.DatenbankeinträgeOhneDateienLöschenToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.DatenbankeinträgeOhneDateienLöschenToolStripMenuItem.Text = "Datenbankeinträge &ohne Dateien löschen"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(291, 6)
        '
        'DatenbankUpdateToolStripMenuItem
        '
        Me.DatenbankUpdateToolStripMenuItem.Name = "DatenbankUpdateToolStripMenuItem"
        Me.DatenbankUpdateToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.DatenbankUpdateToolStripMenuItem.Text = "Datenbank &Update"
        '
        'VerbindungZurDatenbankToolStripMenuItem1
        '
        Me.VerbindungZurDatenbankToolStripMenuItem1.Name = "VerbindungZurDatenbankToolStripMenuItem1"
        Me.VerbindungZurDatenbankToolStripMenuItem1.Size = New System.Drawing.Size(294, 22)
        Me.VerbindungZurDatenbankToolStripMenuItem1.Text = "&Verbindung zur Datenbank"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(291, 6)
        '
        'AlleDoksLoeschen
        '
        Me.AlleDoksLoeschen.Name = "AlleDoksLoeschen"
        Me.AlleDoksLoeschen.Size = New System.Drawing.Size(294, 22)
        Me.AlleDoksLoeschen.Text = "Alle Dokumente mit demselben Namen löschen"
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DRAVATROInternetVerwaltungToolStripMenuItem})
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.InfoToolStripMenuItem.Text = "&Info"
        '
        'DRAVATROInternetVerwaltungToolStripMenuItem
        '
        Me.DRAVATROInternetVerwaltungToolStripMenuItem.Name = "DRAVATROInternetVerwaltungToolStripMenuItem"
        Me.DRAVATROInternetVerwaltungToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.DRAVATROInternetVerwaltungToolStripMenuItem.Text = "DRAVATRO-&Internet Verwaltung"
        '
        'txtUserID
        '
        Me.txtUserID.AcceptsReturn = True
        Me.txtUserID.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserID.Location = New System.Drawing.Point(0, 0)
        Me.txtUserID.MaxLength = 0
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.ReadOnly = True
        Me.txtUserID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserID.Size = New System.Drawing.Size(73, 20)
        Me.txtUserID.TabIndex = 45
        Me.txtUserID.Visible = False
        '
        '_lbl_email_2
        '
        Me._lbl_email_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me._lbl_email_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_email_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_email_2.Location = New System.Drawing.Point(248, 96)
        Me._lbl_email_2.Name = "_lbl_email_2"
        Me._lbl_email_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_email_2.Size = New System.Drawing.Size(121, 21)
        Me._lbl_email_2.TabIndex = 50
        Me._lbl_email_2.Text = "Monaten"
        '
        '_lbl_email_1
        '
        Me._lbl_email_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me._lbl_email_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_email_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_email_1.Location = New System.Drawing.Point(8, 96)
        Me._lbl_email_1.Name = "_lbl_email_1"
        Me._lbl_email_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_email_1.Size = New System.Drawing.Size(169, 21)
        Me._lbl_email_1.TabIndex = 49
        Me._lbl_email_1.Text = "Berichte löschen nach"
        Me._lbl_email_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lbl_email_0
        '
        Me._lbl_email_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me._lbl_email_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_email_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_email_0.Location = New System.Drawing.Point(8, 72)
        Me._lbl_email_0.Name = "_lbl_email_0"
        Me._lbl_email_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_email_0.Size = New System.Drawing.Size(169, 21)
        Me._lbl_email_0.TabIndex = 31
        Me._lbl_email_0.Text = "Kontakt-Email-Adresse"
        Me._lbl_email_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lbl_benutzer_0
        '
        Me._lbl_benutzer_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me._lbl_benutzer_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_benutzer_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_benutzer_0.Location = New System.Drawing.Point(8, 48)
        Me._lbl_benutzer_0.Name = "_lbl_benutzer_0"
        Me._lbl_benutzer_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_benutzer_0.Size = New System.Drawing.Size(169, 21)
        Me._lbl_benutzer_0.TabIndex = 32
        Me._lbl_benutzer_0.Text = "Anmeldename"
        Me._lbl_benutzer_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lbl_unternehmen_0
        '
        Me._lbl_unternehmen_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me._lbl_unternehmen_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_unternehmen_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_unternehmen_0.Location = New System.Drawing.Point(8, 24)
        Me._lbl_unternehmen_0.Name = "_lbl_unternehmen_0"
        Me._lbl_unternehmen_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_unternehmen_0.Size = New System.Drawing.Size(169, 21)
        Me._lbl_unternehmen_0.TabIndex = 33
        Me._lbl_unternehmen_0.Text = "Unternehmen"
        Me._lbl_unternehmen_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_set_pass
        '
        Me.cmd_set_pass.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_set_pass.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd_set_pass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_set_pass.Location = New System.Drawing.Point(8, 64)
        Me.cmd_set_pass.Name = "cmd_set_pass"
        Me.cmd_set_pass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmd_set_pass.Size = New System.Drawing.Size(169, 25)
        Me.cmd_set_pass.TabIndex = 10
        Me.cmd_set_pass.Text = "Passwort &zurücksetzen"
        Me.cmd_set_pass.UseVisualStyleBackColor = False
        Me.cmd_set_pass.Visible = False
        '
        '_lbl_edit_pass_0
        '
        Me._lbl_edit_pass_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me._lbl_edit_pass_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_edit_pass_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_edit_pass_0.Location = New System.Drawing.Point(8, 16)
        Me._lbl_edit_pass_0.Name = "_lbl_edit_pass_0"
        Me._lbl_edit_pass_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_edit_pass_0.Size = New System.Drawing.Size(169, 21)
        Me._lbl_edit_pass_0.TabIndex = 29
        Me._lbl_edit_pass_0.Text = "Passwort"
        Me._lbl_edit_pass_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lbl_edit_pass_repeat_0
        '
        Me._lbl_edit_pass_repeat_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me._lbl_edit_pass_repeat_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_edit_pass_repeat_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_edit_pass_repeat_0.Location = New System.Drawing.Point(8, 40)
        Me._lbl_edit_pass_repeat_0.Name = "_lbl_edit_pass_repeat_0"
        Me._lbl_edit_pass_repeat_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_edit_pass_repeat_0.Size = New System.Drawing.Size(169, 21)
        Me._lbl_edit_pass_repeat_0.TabIndex = 28
        Me._lbl_edit_pass_repeat_0.Text = "Passwortwiederholung"
        Me._lbl_edit_pass_repeat_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Shape2
        '
        Me.Shape2.BackColor = System.Drawing.Color.Transparent
        Me.Shape2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Shape2.Location = New System.Drawing.Point(153, 12)
        Me.Shape2.Name = "Shape2"
        Me.Shape2.Size = New System.Drawing.Size(409, 113)
        Me.Shape2.TabIndex = 36
        '
        'SSTab_data
        '
        Me.SSTab_data.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab_data.Controls.Add(Me._SSTab_data_TabPage0)
        Me.SSTab_data.Controls.Add(Me._SSTab_data_TabPage1)
        Me.SSTab_data.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_data.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab_data.Location = New System.Drawing.Point(6, 45)
        Me.SSTab_data.Name = "SSTab_data"
        Me.SSTab_data.SelectedIndex = 0
        Me.SSTab_data.Size = New System.Drawing.Size(453, 593)
        Me.SSTab_data.TabIndex = 0
        Me.SSTab_data.TabStop = False
        '
        '_SSTab_data_TabPage0
        '
        Me._SSTab_data_TabPage0.Controls.Add(Me.panZuordnung)
        Me._SSTab_data_TabPage0.Controls.Add(Me.cmdAdmin)
        Me._SSTab_data_TabPage0.Controls.Add(Me.cmd_user_neu)
        Me._SSTab_data_TabPage0.Controls.Add(Me.cmdPWSpeichern)
        Me._SSTab_data_TabPage0.Controls.Add(Me._lbl_header_data_1)
        Me._SSTab_data_TabPage0.Controls.Add(Me.txtPasswort1)
        Me._SSTab_data_TabPage0.Controls.Add(Me.txtPasswort2)
        Me._SSTab_data_TabPage0.Controls.Add(Me._frm_data_0)
        Me._SSTab_data_TabPage0.Controls.Add(Me.Label7)
        Me._SSTab_data_TabPage0.Controls.Add(Me.Label6)
        Me._SSTab_data_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_data_TabPage0.Name = "_SSTab_data_TabPage0"
        Me._SSTab_data_TabPage0.Size = New System.Drawing.Size(445, 567)
        Me._SSTab_data_TabPage0.TabIndex = 0
        Me._SSTab_data_TabPage0.Text = "Benutzerdatenverwaltung"
        '
        'panZuordnung
        '
        Me.panZuordnung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panZuordnung.BackColor = System.Drawing.SystemColors.ControlLight
        Me.panZuordnung.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panZuordnung.Controls.Add(Me.cmdBenutzerZuordnungLoeschen)
        Me.panZuordnung.Controls.Add(Me.txtPassw_Zuordnung2)
        Me.panZuordnung.Controls.Add(Me.Label10)
        Me.panZuordnung.Controls.Add(Me.lstZuordnung)
        Me.panZuordnung.Controls.Add(Me.cmdZuordnung_Neu)
        Me.panZuordnung.Controls.Add(Me.cmdZuordnung_Speichern)
        Me.panZuordnung.Controls.Add(Me.txtPassw_Zuordnung1)
        Me.panZuordnung.Controls.Add(Me.Label9)
        Me.panZuordnung.Controls.Add(Me.txtAnm_Zuordnung)
        Me.panZuordnung.Controls.Add(Me.Label8)
        Me.panZuordnung.Controls.Add(Me.Label3)
        Me.panZuordnung.Location = New System.Drawing.Point(18, 292)
        Me.panZuordnung.Name = "panZuordnung"
        Me.panZuordnung.Size = New System.Drawing.Size(386, 268)
        Me.panZuordnung.TabIndex = 42
        '
        'cmdBenutzerZuordnungLoeschen
        '
        Me.cmdBenutzerZuordnungLoeschen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBenutzerZuordnungLoeschen.BackColor = System.Drawing.Color.Red
        Me.cmdBenutzerZuordnungLoeschen.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBenutzerZuordnungLoeschen.Location = New System.Drawing.Point(204, 245)
        Me.cmdBenutzerZuordnungLoeschen.Name = "cmdBenutzerZuordnungLoeschen"
        Me.cmdBenutzerZuordnungLoeschen.Size = New System.Drawing.Size(158, 19)
        Me.cmdBenutzerZuordnungLoeschen.TabIndex = 52
        Me.cmdBenutzerZuordnungLoeschen.Text = "Benutzer löschen"
        Me.cmdBenutzerZuordnungLoeschen.UseVisualStyleBackColor = False
        '
        'txtPassw_Zuordnung2
        '
        Me.txtPassw_Zuordnung2.AcceptsReturn = True
        Me.txtPassw_Zuordnung2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassw_Zuordnung2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassw_Zuordnung2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassw_Zuordnung2.Location = New System.Drawing.Point(16, 181)
        Me.txtPassw_Zuordnung2.MaxLength = 0
        Me.txtPassw_Zuordnung2.Name = "txtPassw_Zuordnung2"
        Me.txtPassw_Zuordnung2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassw_Zuordnung2.Size = New System.Drawing.Size(167, 20)
        Me.txtPassw_Zuordnung2.TabIndex = 12
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(16, 157)
        Me.Label10.Name = "Label10"
        Me.Label10.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(167, 21)
        Me.Label10.TabIndex = 51
        Me.Label10.Text = "Passwort Wiederholung"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstZuordnung
        '
        Me.lstZuordnung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstZuordnung.FormattingEnabled = True
        Me.lstZuordnung.Location = New System.Drawing.Point(204, 16)
        Me.lstZuordnung.Name = "lstZuordnung"
        Me.lstZuordnung.Size = New System.Drawing.Size(156, 225)
        Me.lstZuordnung.TabIndex = 9
        '
        'cmdZuordnung_Neu
        '
        Me.cmdZuordnung_Neu.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cmdZuordnung_Neu.Location = New System.Drawing.Point(100, 217)
        Me.cmdZuordnung_Neu.Name = "cmdZuordnung_Neu"
        Me.cmdZuordnung_Neu.Size = New System.Drawing.Size(83, 24)
        Me.cmdZuordnung_Neu.TabIndex = 14
        Me.cmdZuordnung_Neu.Text = "Ne&u"
        Me.cmdZuordnung_Neu.UseVisualStyleBackColor = True
        '
        'cmdZuordnung_Speichern
        '
        Me.cmdZuordnung_Speichern.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cmdZuordnung_Speichern.Location = New System.Drawing.Point(16, 217)
        Me.cmdZuordnung_Speichern.Name = "cmdZuordnung_Speichern"
        Me.cmdZuordnung_Speichern.Size = New System.Drawing.Size(83, 24)
        Me.cmdZuordnung_Speichern.TabIndex = 13
        Me.cmdZuordnung_Speichern.Text = "Spe&ichern"
        Me.cmdZuordnung_Speichern.UseVisualStyleBackColor = True
        '
        'txtPassw_Zuordnung1
        '
        Me.txtPassw_Zuordnung1.AcceptsReturn = True
        Me.txtPassw_Zuordnung1.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassw_Zuordnung1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassw_Zuordnung1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassw_Zuordnung1.Location = New System.Drawing.Point(16, 134)
        Me.txtPassw_Zuordnung1.MaxLength = 0
        Me.txtPassw_Zuordnung1.Name = "txtPassw_Zuordnung1"
        Me.txtPassw_Zuordnung1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassw_Zuordnung1.Size = New System.Drawing.Size(167, 20)
        Me.txtPassw_Zuordnung1.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(16, 110)
        Me.Label9.Name = "Label9"
        Me.Label9.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(167, 21)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "Passwort"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAnm_Zuordnung
        '
        Me.txtAnm_Zuordnung.AcceptsReturn = True
        Me.txtAnm_Zuordnung.BackColor = System.Drawing.SystemColors.Window
        Me.txtAnm_Zuordnung.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAnm_Zuordnung.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAnm_Zuordnung.Location = New System.Drawing.Point(16, 87)
        Me.txtAnm_Zuordnung.MaxLength = 0
        Me.txtAnm_Zuordnung.Name = "txtAnm_Zuordnung"
        Me.txtAnm_Zuordnung.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAnm_Zuordnung.Size = New System.Drawing.Size(167, 20)
        Me.txtAnm_Zuordnung.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(16, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(167, 21)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Anmeldename"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(167, 32)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "weitere Anmeldedaten für den gewählten Eintrag"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdAdmin
        '
        Me.cmdAdmin.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdmin.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdmin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdmin.Location = New System.Drawing.Point(18, 230)
        Me.cmdAdmin.Name = "cmdAdmin"
        Me.cmdAdmin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdmin.Size = New System.Drawing.Size(169, 56)
        Me.cmdAdmin.TabIndex = 8
        Me.cmdAdmin.Text = "&Administrator Passwort erstellen"
        Me.cmdAdmin.UseVisualStyleBackColor = False
        '
        'cmd_user_neu
        '
        Me.cmd_user_neu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_user_neu.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_user_neu.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd_user_neu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_user_neu.Location = New System.Drawing.Point(209, 261)
        Me.cmd_user_neu.Name = "cmd_user_neu"
        Me.cmd_user_neu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmd_user_neu.Size = New System.Drawing.Size(169, 25)
        Me.cmd_user_neu.TabIndex = 7
        Me.cmd_user_neu.Text = "&Neuen Benutzer registrieren"
        Me.cmd_user_neu.UseVisualStyleBackColor = False
        '
        'cmdPWSpeichern
        '
        Me.cmdPWSpeichern.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPWSpeichern.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPWSpeichern.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPWSpeichern.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPWSpeichern.Location = New System.Drawing.Point(209, 230)
        Me.cmdPWSpeichern.Name = "cmdPWSpeichern"
        Me.cmdPWSpeichern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPWSpeichern.Size = New System.Drawing.Size(169, 25)
        Me.cmdPWSpeichern.TabIndex = 6
        Me.cmdPWSpeichern.Text = "&Passwort speichern"
        Me.cmdPWSpeichern.UseVisualStyleBackColor = False
        '
        '_lbl_header_data_1
        '
        Me._lbl_header_data_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._lbl_header_data_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me._lbl_header_data_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_header_data_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_header_data_1.ForeColor = System.Drawing.Color.Black
        Me._lbl_header_data_1.Location = New System.Drawing.Point(7, 11)
        Me._lbl_header_data_1.Name = "_lbl_header_data_1"
        Me._lbl_header_data_1.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me._lbl_header_data_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_header_data_1.Size = New System.Drawing.Size(407, 22)
        Me._lbl_header_data_1.TabIndex = 35
        Me._lbl_header_data_1.Text = "  Benutzerdaten"
        '
        'txtPasswort1
        '
        Me.txtPasswort1.AcceptsReturn = True
        Me.txtPasswort1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPasswort1.BackColor = System.Drawing.SystemColors.Window
        Me.txtPasswort1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPasswort1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPasswort1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPasswort1.Location = New System.Drawing.Point(185, 179)
        Me.txtPasswort1.MaxLength = 0
        Me.txtPasswort1.Name = "txtPasswort1"
        Me.txtPasswort1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswort1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPasswort1.Size = New System.Drawing.Size(193, 20)
        Me.txtPasswort1.TabIndex = 4
        '
        'txtPasswort2
        '
        Me.txtPasswort2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPasswort2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPasswort2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPasswort2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPasswort2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPasswort2.Location = New System.Drawing.Point(185, 204)
        Me.txtPasswort2.MaxLength = 0
        Me.txtPasswort2.Name = "txtPasswort2"
        Me.txtPasswort2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswort2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPasswort2.Size = New System.Drawing.Size(193, 20)
        Me.txtPasswort2.TabIndex = 5
        '
        '_frm_data_0
        '
        Me._frm_data_0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._frm_data_0.BackColor = System.Drawing.SystemColors.Control
        Me._frm_data_0.Controls.Add(Me.txtLoeschen)
        Me._frm_data_0.Controls.Add(Me.cmd_edit_email)
        Me._frm_data_0.Controls.Add(Me.TextBox2)
        Me._frm_data_0.Controls.Add(Me.txtKunde)
        Me._frm_data_0.Controls.Add(Me.txtAnmeldung)
        Me._frm_data_0.Controls.Add(Me.Label1)
        Me._frm_data_0.Controls.Add(Me.Label2)
        Me._frm_data_0.Controls.Add(Me.Label4)
        Me._frm_data_0.Controls.Add(Me.Label5)
        Me._frm_data_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frm_data_0.Location = New System.Drawing.Point(7, 39)
        Me._frm_data_0.Name = "_frm_data_0"
        Me._frm_data_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frm_data_0.Size = New System.Drawing.Size(407, 134)
        Me._frm_data_0.TabIndex = 0
        Me._frm_data_0.TabStop = False
        '
        'txtLoeschen
        '
        Me.txtLoeschen.AcceptsReturn = True
        Me.txtLoeschen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLoeschen.BackColor = System.Drawing.SystemColors.Window
        Me.txtLoeschen.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLoeschen.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLoeschen.Location = New System.Drawing.Point(165, 78)
        Me.txtLoeschen.MaxLength = 0
        Me.txtLoeschen.Name = "txtLoeschen"
        Me.txtLoeschen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLoeschen.Size = New System.Drawing.Size(88, 20)
        Me.txtLoeschen.TabIndex = 2
        '
        'cmd_edit_email
        '
        Me.cmd_edit_email.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cmd_edit_email.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_edit_email.Location = New System.Drawing.Point(310, 102)
        Me.cmd_edit_email.Name = "cmd_edit_email"
        Me.cmd_edit_email.Size = New System.Drawing.Size(83, 24)
        Me.cmd_edit_email.TabIndex = 3
        Me.cmd_edit_email.Text = "&Speichern"
        Me.cmd_edit_email.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.AcceptsReturn = True
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox2.Location = New System.Drawing.Point(16, 16)
        Me.TextBox2.MaxLength = 0
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox2.Size = New System.Drawing.Size(73, 20)
        Me.TextBox2.TabIndex = 45
        Me.TextBox2.TabStop = False
        Me.TextBox2.Visible = False
        '
        'txtKunde
        '
        Me.txtKunde.AcceptsReturn = True
        Me.txtKunde.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKunde.BackColor = System.Drawing.SystemColors.Window
        Me.txtKunde.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtKunde.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtKunde.Location = New System.Drawing.Point(165, 24)
        Me.txtKunde.MaxLength = 0
        Me.txtKunde.Name = "txtKunde"
        Me.txtKunde.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtKunde.Size = New System.Drawing.Size(228, 20)
        Me.txtKunde.TabIndex = 0
        '
        'txtAnmeldung
        '
        Me.txtAnmeldung.AcceptsReturn = True
        Me.txtAnmeldung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAnmeldung.BackColor = System.Drawing.SystemColors.Window
        Me.txtAnmeldung.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAnmeldung.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAnmeldung.Location = New System.Drawing.Point(165, 52)
        Me.txtAnmeldung.MaxLength = 0
        Me.txtAnmeldung.Name = "txtAnmeldung"
        Me.txtAnmeldung.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAnmeldung.Size = New System.Drawing.Size(228, 20)
        Me.txtAnmeldung.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(259, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(134, 21)
        Me.Label1.TabIndex = 50
        Me.Label1.Text = "Monaten"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(151, 21)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "Berichte löschen nach"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(151, 21)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Anmeldename"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(151, 21)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Unternehmen"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(15, 204)
        Me.Label7.Name = "Label7"
        Me.Label7.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(169, 21)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Passwortwiederholung"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(15, 180)
        Me.Label6.Name = "Label6"
        Me.Label6.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(169, 21)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Passwort"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTab_data_TabPage1
        '
        Me._SSTab_data_TabPage1.Controls.Add(Me.cmdKnotenSchliessen)
        Me._SSTab_data_TabPage1.Controls.Add(Me.cmdExpand)
        Me._SSTab_data_TabPage1.Controls.Add(Me.cmdDelete)
        Me._SSTab_data_TabPage1.Controls.Add(Me.txtindex)
        Me._SSTab_data_TabPage1.Controls.Add(Me.treeDaten)
        Me._SSTab_data_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_data_TabPage1.Name = "_SSTab_data_TabPage1"
        Me._SSTab_data_TabPage1.Size = New System.Drawing.Size(445, 567)
        Me._SSTab_data_TabPage1.TabIndex = 1
        Me._SSTab_data_TabPage1.Text = "Dokumentenverwaltung"
        '
        'cmdKnotenSchliessen
        '
        Me.cmdKnotenSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKnotenSchliessen.Location = New System.Drawing.Point(279, 403)
        Me.cmdKnotenSchliessen.Name = "cmdKnotenSchliessen"
        Me.cmdKnotenSchliessen.Size = New System.Drawing.Size(163, 28)
        Me.cmdKnotenSchliessen.TabIndex = 2
        Me.cmdKnotenSchliessen.Text = "Alle Knoten schließen"
        Me.cmdKnotenSchliessen.UseVisualStyleBackColor = True
        '
        'cmdExpand
        '
        Me.cmdExpand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdExpand.Location = New System.Drawing.Point(9, 402)
        Me.cmdExpand.Name = "cmdExpand"
        Me.cmdExpand.Size = New System.Drawing.Size(163, 28)
        Me.cmdExpand.TabIndex = 1
        Me.cmdExpand.Text = "Alle Knoten öffnen"
        Me.cmdExpand.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.BackColor = System.Drawing.Color.Red
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(3, 437)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(439, 16)
        Me.cmdDelete.TabIndex = 3
        Me.cmdDelete.Text = "Eintrag &löschen"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'txtindex
        '
        Me.txtindex.AcceptsReturn = True
        Me.txtindex.BackColor = System.Drawing.SystemColors.Window
        Me.txtindex.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtindex.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtindex.Location = New System.Drawing.Point(312, 6)
        Me.txtindex.MaxLength = 0
        Me.txtindex.Name = "txtindex"
        Me.txtindex.ReadOnly = True
        Me.txtindex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtindex.Size = New System.Drawing.Size(105, 20)
        Me.txtindex.TabIndex = 46
        Me.txtindex.Visible = False
        '
        'treeDaten
        '
        Me.treeDaten.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treeDaten.HotTracking = True
        Me.treeDaten.Indent = 42
        Me.treeDaten.Location = New System.Drawing.Point(3, 3)
        Me.treeDaten.Name = "treeDaten"
        Me.treeDaten.Size = New System.Drawing.Size(439, 393)
        Me.treeDaten.TabIndex = 0
        '
        'txtTitel
        '
        Me.txtTitel.AcceptsReturn = True
        Me.txtTitel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTitel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTitel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTitel.Location = New System.Drawing.Point(6, 19)
        Me.txtTitel.MaxLength = 0
        Me.txtTitel.Name = "txtTitel"
        Me.txtTitel.ReadOnly = True
        Me.txtTitel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTitel.Size = New System.Drawing.Size(453, 20)
        Me.txtTitel.TabIndex = 43
        Me.txtTitel.TabStop = False
        '
        'frm_kddata
        '
        Me.frm_kddata.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frm_kddata.BackColor = System.Drawing.SystemColors.Control
        Me.frm_kddata.Controls.Add(Me.txtTitel)
        Me.frm_kddata.Controls.Add(Me.SSTab_data)
        Me.frm_kddata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frm_kddata.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frm_kddata.Location = New System.Drawing.Point(362, 32)
        Me.frm_kddata.Name = "frm_kddata"
        Me.frm_kddata.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frm_kddata.Size = New System.Drawing.Size(465, 644)
        Me.frm_kddata.TabIndex = 2
        Me.frm_kddata.TabStop = False
        Me.frm_kddata.Text = "ausgewählter Benutzer"
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSchliessen.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdSchliessen.Image = CType(resources.GetObject("cmdSchliessen.Image"), System.Drawing.Image)
        Me.cmdSchliessen.Location = New System.Drawing.Point(768, 711)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(53, 44)
        Me.cmdSchliessen.TabIndex = 49
        Me.cmdSchliessen.UseVisualStyleBackColor = False
        '
        'frm_usercontrol
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(836, 767)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.frm_kddata)
        Me.Controls.Add(Me.frm_regkd)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(11, 57)
        Me.Name = "frm_usercontrol"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Benutzerverwaltung"
        Me.Frame1.ResumeLayout(False)
        Me.frm_regkd.ResumeLayout(False)
        CType(Me.Shape1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frm_data, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frm_pass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_benutzer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_benutzer_neu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_edit_pass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_edit_pass_neu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_edit_pass_repeat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_edit_pass_repeat_neu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_email, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_email_neu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_header_data, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_header_user_neu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_unternehmen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl_unternehmen_neu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.SSTab_data.ResumeLayout(False)
        Me._SSTab_data_TabPage0.ResumeLayout(False)
        Me._SSTab_data_TabPage0.PerformLayout()
        Me.panZuordnung.ResumeLayout(False)
        Me.panZuordnung.PerformLayout()
        Me._frm_data_0.ResumeLayout(False)
        Me._frm_data_0.PerformLayout()
        Me._SSTab_data_TabPage1.ResumeLayout(False)
        Me._SSTab_data_TabPage1.PerformLayout()
        Me.frm_kddata.ResumeLayout(False)
        Me.frm_kddata.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
