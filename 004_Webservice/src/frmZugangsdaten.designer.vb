<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZugangsdaten
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZugangsdaten))
        Me.txtDBName = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAnmeldung = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPasswort = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtIDPadresse = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdSpeichern = New System.Windows.Forms.Button
        Me.cmdSchliessen = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtDBName
        '
        Me.txtDBName.AcceptsReturn = True
        Me.txtDBName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBName.BackColor = System.Drawing.SystemColors.Window
        Me.txtDBName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDBName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDBName.Location = New System.Drawing.Point(169, 44)
        Me.txtDBName.MaxLength = 0
        Me.txtDBName.Name = "txtDBName"
        Me.txtDBName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDBName.Size = New System.Drawing.Size(248, 20)
        Me.txtDBName.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(12, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(151, 20)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Datenbankname"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(405, 21)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Zugangsdaten für die Internetdatenbank"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAnmeldung
        '
        Me.txtAnmeldung.AcceptsReturn = True
        Me.txtAnmeldung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAnmeldung.BackColor = System.Drawing.SystemColors.Window
        Me.txtAnmeldung.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAnmeldung.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAnmeldung.Location = New System.Drawing.Point(169, 70)
        Me.txtAnmeldung.MaxLength = 0
        Me.txtAnmeldung.Name = "txtAnmeldung"
        Me.txtAnmeldung.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAnmeldung.Size = New System.Drawing.Size(248, 20)
        Me.txtAnmeldung.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(151, 20)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "Anmeldename"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPasswort
        '
        Me.txtPasswort.AcceptsReturn = True
        Me.txtPasswort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPasswort.BackColor = System.Drawing.SystemColors.Window
        Me.txtPasswort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPasswort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPasswort.Location = New System.Drawing.Point(169, 96)
        Me.txtPasswort.MaxLength = 0
        Me.txtPasswort.Name = "txtPasswort"
        Me.txtPasswort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPasswort.Size = New System.Drawing.Size(248, 20)
        Me.txtPasswort.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(151, 20)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "Passwort"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtIDPadresse
        '
        Me.txtIDPadresse.AcceptsReturn = True
        Me.txtIDPadresse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIDPadresse.BackColor = System.Drawing.SystemColors.Window
        Me.txtIDPadresse.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIDPadresse.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtIDPadresse.Location = New System.Drawing.Point(169, 122)
        Me.txtIDPadresse.MaxLength = 0
        Me.txtIDPadresse.Name = "txtIDPadresse"
        Me.txtIDPadresse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIDPadresse.Size = New System.Drawing.Size(248, 20)
        Me.txtIDPadresse.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(151, 20)
        Me.Label4.TabIndex = 42
        Me.Label4.Text = "IP-Adresse"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPort
        '
        Me.txtPort.AcceptsReturn = True
        Me.txtPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPort.BackColor = System.Drawing.SystemColors.Window
        Me.txtPort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPort.Location = New System.Drawing.Point(169, 148)
        Me.txtPort.MaxLength = 0
        Me.txtPort.Name = "txtPort"
        Me.txtPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPort.Size = New System.Drawing.Size(248, 20)
        Me.txtPort.TabIndex = 4
        Me.txtPort.Text = "3306"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(12, 147)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(151, 20)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Port"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cmdSpeichern.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSpeichern.Location = New System.Drawing.Point(334, 174)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(83, 24)
        Me.cmdSpeichern.TabIndex = 5
        Me.cmdSpeichern.Text = "&Speichern"
        Me.cmdSpeichern.UseVisualStyleBackColor = True
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSchliessen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSchliessen.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSchliessen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdSchliessen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSchliessen.Image = CType(resources.GetObject("cmdSchliessen.Image"), System.Drawing.Image)
        Me.cmdSchliessen.Location = New System.Drawing.Point(366, 204)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSchliessen.Size = New System.Drawing.Size(51, 39)
        Me.cmdSchliessen.TabIndex = 6
        Me.cmdSchliessen.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdSchliessen.UseVisualStyleBackColor = False
        '
        'frmZugangsdaten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(429, 253)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtIDPadresse)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtPasswort)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtAnmeldung)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtDBName)
        Me.Controls.Add(Me.Label5)
        Me.Name = "frmZugangsdaten"
        Me.Text = "Zugangsdaten"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtDBName As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtAnmeldung As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtPasswort As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtIDPadresse As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents txtPort As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdSpeichern As System.Windows.Forms.Button
    Public WithEvents cmdSchliessen As System.Windows.Forms.Button
End Class
