<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdresse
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
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtVorname = New System.Windows.Forms.TextBox()
        Me.lbVorname = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lbNachname = New System.Windows.Forms.Label()
        Me.txtStrasse = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPLZ = New System.Windows.Forms.TextBox()
        Me.lbPLZ = New System.Windows.Forms.Label()
        Me.txtOrt = New System.Windows.Forms.TextBox()
        Me.lbOrt = New System.Windows.Forms.Label()
        Me.lbAnrede = New System.Windows.Forms.Label()
        Me.cboAnrede = New System.Windows.Forms.ComboBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.cmdNeu = New System.Windows.Forms.Button()
        Me.cmdLetzteAdresse = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Info
        Me.cmdOK.Location = New System.Drawing.Point(127, 158)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(110, 24)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "OK"
        '
        'txtVorname
        '
        Me.txtVorname.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtVorname.Location = New System.Drawing.Point(86, 50)
        Me.txtVorname.Name = "txtVorname"
        Me.txtVorname.Size = New System.Drawing.Size(151, 21)
        Me.txtVorname.TabIndex = 3
        '
        'lbVorname
        '
        Me.lbVorname.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbVorname.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbVorname.Location = New System.Drawing.Point(3, 50)
        Me.lbVorname.Name = "lbVorname"
        Me.lbVorname.Size = New System.Drawing.Size(77, 18)
        Me.lbVorname.Text = "Vorname"
        '
        'txtName
        '
        Me.txtName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtName.Location = New System.Drawing.Point(86, 71)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(151, 21)
        Me.txtName.TabIndex = 4
        '
        'lbNachname
        '
        Me.lbNachname.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbNachname.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbNachname.Location = New System.Drawing.Point(3, 71)
        Me.lbNachname.Name = "lbNachname"
        Me.lbNachname.Size = New System.Drawing.Size(77, 18)
        Me.lbNachname.Text = "Nachname*"
        '
        'txtStrasse
        '
        Me.txtStrasse.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtStrasse.Location = New System.Drawing.Point(86, 92)
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New System.Drawing.Size(151, 21)
        Me.txtStrasse.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 18)
        Me.Label1.Text = "Straße*"
        '
        'txtPLZ
        '
        Me.txtPLZ.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtPLZ.Location = New System.Drawing.Point(86, 113)
        Me.txtPLZ.Name = "txtPLZ"
        Me.txtPLZ.Size = New System.Drawing.Size(151, 21)
        Me.txtPLZ.TabIndex = 6
        '
        'lbPLZ
        '
        Me.lbPLZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbPLZ.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbPLZ.Location = New System.Drawing.Point(3, 113)
        Me.lbPLZ.Name = "lbPLZ"
        Me.lbPLZ.Size = New System.Drawing.Size(77, 19)
        Me.lbPLZ.Text = "PLZ*"
        '
        'txtOrt
        '
        Me.txtOrt.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtOrt.Location = New System.Drawing.Point(86, 134)
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New System.Drawing.Size(151, 21)
        Me.txtOrt.TabIndex = 7
        '
        'lbOrt
        '
        Me.lbOrt.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbOrt.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbOrt.Location = New System.Drawing.Point(3, 134)
        Me.lbOrt.Name = "lbOrt"
        Me.lbOrt.Size = New System.Drawing.Size(77, 18)
        Me.lbOrt.Text = "Ort*"
        '
        'lbAnrede
        '
        Me.lbAnrede.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbAnrede.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbAnrede.Location = New System.Drawing.Point(3, 30)
        Me.lbAnrede.Name = "lbAnrede"
        Me.lbAnrede.Size = New System.Drawing.Size(77, 18)
        Me.lbAnrede.Text = "Anrede"
        '
        'cboAnrede
        '
        Me.cboAnrede.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboAnrede.Location = New System.Drawing.Point(86, 28)
        Me.cboAnrede.Name = "cboAnrede"
        Me.cboAnrede.Size = New System.Drawing.Size(151, 22)
        Me.cboAnrede.TabIndex = 2
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Info
        Me.cmdCancel.Location = New System.Drawing.Point(0, 158)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(110, 24)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Abbrechen"
        '
        'cmdNeu
        '
        Me.cmdNeu.BackColor = System.Drawing.SystemColors.Info
        Me.cmdNeu.Location = New System.Drawing.Point(1, 1)
        Me.cmdNeu.Name = "cmdNeu"
        Me.cmdNeu.Size = New System.Drawing.Size(110, 24)
        Me.cmdNeu.TabIndex = 0
        Me.cmdNeu.Text = "Felder leeren"
        '
        'cmdLetzteAdresse
        '
        Me.cmdLetzteAdresse.BackColor = System.Drawing.SystemColors.Info
        Me.cmdLetzteAdresse.Location = New System.Drawing.Point(128, 1)
        Me.cmdLetzteAdresse.Name = "cmdLetzteAdresse"
        Me.cmdLetzteAdresse.Size = New System.Drawing.Size(110, 24)
        Me.cmdLetzteAdresse.TabIndex = 1
        Me.cmdLetzteAdresse.Text = "Letzte Adresse"
        '
        'frmAdresse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.cmdNeu)
        Me.Controls.Add(Me.cmdLetzteAdresse)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cboAnrede)
        Me.Controls.Add(Me.lbAnrede)
        Me.Controls.Add(Me.txtOrt)
        Me.Controls.Add(Me.lbOrt)
        Me.Controls.Add(Me.txtPLZ)
        Me.Controls.Add(Me.lbPLZ)
        Me.Controls.Add(Me.txtStrasse)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lbNachname)
        Me.Controls.Add(Me.txtVorname)
        Me.Controls.Add(Me.lbVorname)
        Me.Controls.Add(Me.cmdOK)
        Me.Menu = Me.mainMenu1
        Me.Name = "frmAdresse"
        Me.Text = "frmAdresse"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtVorname As System.Windows.Forms.TextBox
    Friend WithEvents lbVorname As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lbNachname As System.Windows.Forms.Label
    Friend WithEvents txtStrasse As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPLZ As System.Windows.Forms.TextBox
    Friend WithEvents lbPLZ As System.Windows.Forms.Label
    Friend WithEvents txtOrt As System.Windows.Forms.TextBox
    Friend WithEvents lbOrt As System.Windows.Forms.Label
    Friend WithEvents lbAnrede As System.Windows.Forms.Label
    Friend WithEvents cboAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cmdNeu As System.Windows.Forms.Button
    Friend WithEvents cmdLetzteAdresse As System.Windows.Forms.Button
End Class
