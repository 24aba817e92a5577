<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUhrzeit
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.txtDatum = New System.Windows.Forms.TextBox
        Me.txtUhrzeit = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbBattery = New System.Windows.Forms.Label
        Me.txtBatterie = New System.Windows.Forms.TextBox
        Me.lbVersion = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'txtDatum
        '
        Me.txtDatum.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtDatum.Location = New System.Drawing.Point(20, 16)
        Me.txtDatum.Name = "txtDatum"
        Me.txtDatum.Size = New System.Drawing.Size(90, 21)
        Me.txtDatum.TabIndex = 0
        Me.txtDatum.TabStop = False
        '
        'txtUhrzeit
        '
        Me.txtUhrzeit.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtUhrzeit.Location = New System.Drawing.Point(116, 16)
        Me.txtUhrzeit.Name = "txtUhrzeit"
        Me.txtUhrzeit.Size = New System.Drawing.Size(105, 21)
        Me.txtUhrzeit.TabIndex = 1
        Me.txtUhrzeit.TabStop = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(20, 43)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(203, 27)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(20, 76)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(203, 33)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Datum/Uhrzeit stimmt nicht"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(20, 121)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(201, 88)
        Me.Label1.Text = "Sollte das Datum oder die Uhrzeit nicht korrekt sein, ändern Sie diese unter Star" & _
            "t/Settings/Register System/Clock && Alarms"
        '
        'lbBattery
        '
        Me.lbBattery.BackColor = System.Drawing.SystemColors.Control
        Me.lbBattery.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbBattery.Location = New System.Drawing.Point(20, 209)
        Me.lbBattery.Name = "lbBattery"
        Me.lbBattery.Size = New System.Drawing.Size(63, 20)
        Me.lbBattery.Text = "Batterie"
        '
        'txtBatterie
        '
        Me.txtBatterie.AcceptsReturn = True
        Me.txtBatterie.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtBatterie.Location = New System.Drawing.Point(89, 208)
        Me.txtBatterie.Name = "txtBatterie"
        Me.txtBatterie.Size = New System.Drawing.Size(132, 21)
        Me.txtBatterie.TabIndex = 3
        '
        'lbVersion
        '
        Me.lbVersion.Location = New System.Drawing.Point(20, 232)
        Me.lbVersion.Name = "lbVersion"
        Me.lbVersion.Size = New System.Drawing.Size(201, 20)
        Me.lbVersion.Text = "Label2"
        '
        'frmUhrzeit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.txtBatterie)
        Me.Controls.Add(Me.lbBattery)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtUhrzeit)
        Me.Controls.Add(Me.txtDatum)
        Me.Menu = Me.mainMenu1
        Me.Name = "frmUhrzeit"
        Me.Text = "Uhrzeit"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtDatum As System.Windows.Forms.TextBox
    Friend WithEvents txtUhrzeit As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbBattery As System.Windows.Forms.Label
    Friend WithEvents txtBatterie As System.Windows.Forms.TextBox
    Friend WithEvents lbVersion As System.Windows.Forms.Label
End Class
