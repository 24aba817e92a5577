<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChargen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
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
        Me.cboKoeder = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.opAlle = New System.Windows.Forms.RadioButton()
        Me.opAuswahl = New System.Windows.Forms.RadioButton()
        Me.txtChargennr = New System.Windows.Forms.TextBox()
        Me.cmdSpeichern = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboKoeder
        '
        Me.cboKoeder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboKoeder.Location = New System.Drawing.Point(10, 88)
        Me.cboKoeder.Name = "cboKoeder"
        Me.cboKoeder.Size = New System.Drawing.Size(212, 22)
        Me.cboKoeder.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.opAlle)
        Me.Panel1.Controls.Add(Me.opAuswahl)
        Me.Panel1.Location = New System.Drawing.Point(10, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(213, 62)
        '
        'opAlle
        '
        Me.opAlle.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.opAlle.Location = New System.Drawing.Point(13, 35)
        Me.opAlle.Name = "opAlle"
        Me.opAlle.Size = New System.Drawing.Size(170, 18)
        Me.opAlle.TabIndex = 1
        Me.opAlle.TabStop = False
        Me.opAlle.Text = "Alle Köder"
        '
        'opAuswahl
        '
        Me.opAuswahl.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.opAuswahl.Checked = True
        Me.opAuswahl.Location = New System.Drawing.Point(13, 10)
        Me.opAuswahl.Name = "opAuswahl"
        Me.opAuswahl.Size = New System.Drawing.Size(170, 19)
        Me.opAuswahl.TabIndex = 0
        Me.opAuswahl.Text = "Köder des Auftrags"
        '
        'txtChargennr
        '
        Me.txtChargennr.Location = New System.Drawing.Point(11, 133)
        Me.txtChargennr.Name = "txtChargennr"
        Me.txtChargennr.Size = New System.Drawing.Size(125, 21)
        Me.txtChargennr.TabIndex = 4
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSpeichern.BackColor = System.Drawing.SystemColors.Info
        Me.cmdSpeichern.Location = New System.Drawing.Point(143, 118)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(80, 36)
        Me.cmdSpeichern.TabIndex = 5
        Me.cmdSpeichern.Text = "Speichern"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(10, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 17)
        Me.Label1.Text = "Köder"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(11, 113)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 17)
        Me.Label2.Text = "Charge"
        '
        'frmChargen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.txtChargennr)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cboKoeder)
        Me.Menu = Me.mainMenu1
        Me.Name = "frmChargen"
        Me.Text = "Chargen"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboKoeder As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents opAlle As System.Windows.Forms.RadioButton
    Friend WithEvents opAuswahl As System.Windows.Forms.RadioButton
    Friend WithEvents txtChargennr As System.Windows.Forms.TextBox
    Friend WithEvents cmdSpeichern As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
