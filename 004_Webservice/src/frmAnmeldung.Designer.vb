<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnmeldung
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnmeldung))
        Me.cmdPWAnzeigen = New System.Windows.Forms.Button
        Me.txtAnmeldename = New System.Windows.Forms.TextBox
        Me.txtPasswort = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbKoeder = New System.Windows.Forms.Label
        Me.cmdSpeichern = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdPWAnzeigen
        '
        Me.cmdPWAnzeigen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPWAnzeigen.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPWAnzeigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPWAnzeigen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPWAnzeigen.Image = CType(resources.GetObject("cmdPWAnzeigen.Image"), System.Drawing.Image)
        Me.cmdPWAnzeigen.Location = New System.Drawing.Point(256, 117)
        Me.cmdPWAnzeigen.Name = "cmdPWAnzeigen"
        Me.cmdPWAnzeigen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPWAnzeigen.Size = New System.Drawing.Size(26, 26)
        Me.cmdPWAnzeigen.TabIndex = 2
        Me.cmdPWAnzeigen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPWAnzeigen.UseVisualStyleBackColor = False
        '
        'txtAnmeldename
        '
        Me.txtAnmeldename.AcceptsReturn = True
        Me.txtAnmeldename.BackColor = System.Drawing.SystemColors.Window
        Me.txtAnmeldename.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAnmeldename.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAnmeldename.Location = New System.Drawing.Point(157, 91)
        Me.txtAnmeldename.MaxLength = 255
        Me.txtAnmeldename.Name = "txtAnmeldename"
        Me.txtAnmeldename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAnmeldename.Size = New System.Drawing.Size(97, 20)
        Me.txtAnmeldename.TabIndex = 0
        '
        'txtPasswort
        '
        Me.txtPasswort.BackColor = System.Drawing.SystemColors.Window
        Me.txtPasswort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPasswort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPasswort.Location = New System.Drawing.Point(157, 120)
        Me.txtPasswort.MaxLength = 255
        Me.txtPasswort.Name = "txtPasswort"
        Me.txtPasswort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPasswort.Size = New System.Drawing.Size(97, 20)
        Me.txtPasswort.TabIndex = 1
        Me.txtPasswort.Tag = "crypt"
        Me.txtPasswort.UseSystemPasswordChar = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(26, 90)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.TabIndex = 80
        Me.Label8.Text = "Anmeldename"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(26, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.TabIndex = 82
        Me.Label1.Text = "Passwort"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbKoeder
        '
        Me.lbKoeder.BackColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.lbKoeder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbKoeder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbKoeder.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbKoeder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbKoeder.Location = New System.Drawing.Point(26, 19)
        Me.lbKoeder.Name = "lbKoeder"
        Me.lbKoeder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbKoeder.Size = New System.Drawing.Size(256, 53)
        Me.lbKoeder.TabIndex = 83
        Me.lbKoeder.Text = "Anmeldung für den Datenaustausch mit dem Internet"
        Me.lbKoeder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.AccessibleRole = System.Windows.Forms.AccessibleRole.IpAddress
        Me.cmdSpeichern.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSpeichern.Image = CType(resources.GetObject("cmdSpeichern.Image"), System.Drawing.Image)
        Me.cmdSpeichern.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSpeichern.Location = New System.Drawing.Point(176, 156)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(106, 31)
        Me.cmdSpeichern.TabIndex = 5
        Me.cmdSpeichern.Text = "An&melden"
        Me.cmdSpeichern.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSpeichern.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.IpAddress
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.Location = New System.Drawing.Point(26, 156)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(106, 31)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Abbrechen"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmAnmeldung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 209)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.lbKoeder)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdPWAnzeigen)
        Me.Controls.Add(Me.txtAnmeldename)
        Me.Controls.Add(Me.txtPasswort)
        Me.Controls.Add(Me.Label8)
        Me.Name = "frmAnmeldung"
        Me.Text = "Anmeldung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdPWAnzeigen As System.Windows.Forms.Button
    Public WithEvents txtAnmeldename As System.Windows.Forms.TextBox
    Public WithEvents txtPasswort As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lbKoeder As System.Windows.Forms.Label
    Friend WithEvents cmdSpeichern As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
