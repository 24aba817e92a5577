<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStart
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.cboIP = New System.Windows.Forms.ComboBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.cmdHinzu = New System.Windows.Forms.Button()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chErgebnisse = New System.Windows.Forms.CheckBox()
        Me.chList = New System.Windows.Forms.CheckBox()
        Me.lbVersion = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lbUpdate = New System.Windows.Forms.Label()
        Me.lbKD = New System.Windows.Forms.Label()
        Me.lbOK = New System.Windows.Forms.Label()
        Me.lbFehler = New System.Windows.Forms.Label()
        Me.lbErg = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cboIP
        '
        Me.cboIP.Items.Add("station-a.example")
        Me.cboIP.Items.Add("station-b.example")
        Me.cboIP.Location = New System.Drawing.Point(17, 28)
        Me.cboIP.Name = "cboIP"
        Me.cboIP.Size = New System.Drawing.Size(137, 22)
        Me.cboIP.TabIndex = 0
        '
        'btnDelete
        '
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnDelete.ForeColor = System.Drawing.Color.Red
        Me.btnDelete.Location = New System.Drawing.Point(192, 28)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(21, 21)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "-"
        '
        'cmdHinzu
        '
        Me.cmdHinzu.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.cmdHinzu.ForeColor = System.Drawing.Color.Green
        Me.cmdHinzu.Location = New System.Drawing.Point(165, 28)
        Me.cmdHinzu.Name = "cmdHinzu"
        Me.cmdHinzu.Size = New System.Drawing.Size(21, 21)
        Me.cmdHinzu.TabIndex = 1
        Me.cmdHinzu.Text = "+"
        '
        'cmdStart
        '
        Me.cmdStart.BackColor = System.Drawing.SystemColors.Info
        Me.cmdStart.Location = New System.Drawing.Point(22, 117)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(190, 30)
        Me.cmdStart.TabIndex = 5
        Me.cmdStart.Text = "Austausch starten"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(14, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(127, 16)
        Me.Label1.Text = "Computername:"
        '
        'chErgebnisse
        '
        Me.chErgebnisse.Checked = True
        Me.chErgebnisse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chErgebnisse.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chErgebnisse.Location = New System.Drawing.Point(18, 55)
        Me.chErgebnisse.Name = "chErgebnisse"
        Me.chErgebnisse.Size = New System.Drawing.Size(195, 19)
        Me.chErgebnisse.TabIndex = 3
        Me.chErgebnisse.Text = "Ergebnis Export"
        '
        'chList
        '
        Me.chList.Checked = True
        Me.chList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chList.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.chList.Location = New System.Drawing.Point(18, 75)
        Me.chList.Name = "chList"
        Me.chList.Size = New System.Drawing.Size(195, 19)
        Me.chList.TabIndex = 4
        Me.chList.Text = "Listen Import"
        '
        'lbVersion
        '
        Me.lbVersion.Location = New System.Drawing.Point(0, 230)
        Me.lbVersion.Name = "lbVersion"
        Me.lbVersion.Size = New System.Drawing.Size(237, 20)
        Me.lbVersion.Text = "Label2"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 253)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(240, 14)
        '
        'lbUpdate
        '
        Me.lbUpdate.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbUpdate.Location = New System.Drawing.Point(18, 95)
        Me.lbUpdate.Name = "lbUpdate"
        Me.lbUpdate.Size = New System.Drawing.Size(195, 19)
        Me.lbUpdate.Text = "Updates verarbeitet"
        '
        'lbKD
        '
        Me.lbKD.Location = New System.Drawing.Point(22, 193)
        Me.lbKD.Name = "lbKD"
        Me.lbKD.Size = New System.Drawing.Size(58, 30)
        Me.lbKD.Text = "keine Daten"
        Me.lbKD.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbOK
        '
        Me.lbOK.Location = New System.Drawing.Point(86, 193)
        Me.lbOK.Name = "lbOK"
        Me.lbOK.Size = New System.Drawing.Size(58, 30)
        Me.lbOK.Text = "OK"
        Me.lbOK.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbFehler
        '
        Me.lbFehler.Location = New System.Drawing.Point(150, 193)
        Me.lbFehler.Name = "lbFehler"
        Me.lbFehler.Size = New System.Drawing.Size(58, 30)
        Me.lbFehler.Text = "Fehler"
        Me.lbFehler.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbErg
        '
        Me.lbErg.Location = New System.Drawing.Point(22, 171)
        Me.lbErg.Name = "lbErg"
        Me.lbErg.Size = New System.Drawing.Size(190, 19)
        Me.lbErg.Text = "0"
        Me.lbErg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(22, 153)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(190, 21)
        Me.Label2.Text = "Erg./Bilder/Unterschr."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbErg)
        Me.Controls.Add(Me.lbFehler)
        Me.Controls.Add(Me.lbOK)
        Me.Controls.Add(Me.lbKD)
        Me.Controls.Add(Me.lbUpdate)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.chList)
        Me.Controls.Add(Me.chErgebnisse)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.cmdHinzu)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.cboIP)
        Me.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.KeyPreview = True
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmStart"
        Me.Text = "Datenaustausch per WLAN"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboIP As System.Windows.Forms.ComboBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents cmdHinzu As System.Windows.Forms.Button
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chErgebnisse As System.Windows.Forms.CheckBox
    Friend WithEvents chList As System.Windows.Forms.CheckBox
    Friend WithEvents lbVersion As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lbUpdate As System.Windows.Forms.Label
    Friend WithEvents lbKD As System.Windows.Forms.Label
    Friend WithEvents lbOK As System.Windows.Forms.Label
    Friend WithEvents lbFehler As System.Windows.Forms.Label
    Friend WithEvents lbErg As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
