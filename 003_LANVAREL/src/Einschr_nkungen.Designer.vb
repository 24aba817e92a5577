<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Einschränkungen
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
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chZielorg8 = New System.Windows.Forms.CheckBox
        Me.chZielorg9 = New System.Windows.Forms.CheckBox
        Me.chZielorg5 = New System.Windows.Forms.CheckBox
        Me.chZielorg6 = New System.Windows.Forms.CheckBox
        Me.chZielorg7 = New System.Windows.Forms.CheckBox
        Me.chZielorg3 = New System.Windows.Forms.CheckBox
        Me.chZielorg4 = New System.Windows.Forms.CheckBox
        Me.chZielorg2 = New System.Windows.Forms.CheckBox
        Me.chZielorg1 = New System.Windows.Forms.CheckBox
        Me.cmdweiter = New System.Windows.Forms.Button
        Me.btnAbbrechen = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(4, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(235, 25)
        Me.Label1.Text = "Einschränkung der Kontrolle"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chZielorg8)
        Me.Panel1.Controls.Add(Me.chZielorg9)
        Me.Panel1.Controls.Add(Me.chZielorg5)
        Me.Panel1.Controls.Add(Me.chZielorg6)
        Me.Panel1.Controls.Add(Me.chZielorg7)
        Me.Panel1.Controls.Add(Me.chZielorg3)
        Me.Panel1.Controls.Add(Me.chZielorg4)
        Me.Panel1.Controls.Add(Me.chZielorg2)
        Me.Panel1.Controls.Add(Me.chZielorg1)
        Me.Panel1.Location = New System.Drawing.Point(0, 37)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(238, 202)
        '
        'chZielorg8
        '
        Me.chZielorg8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chZielorg8.Location = New System.Drawing.Point(13, 150)
        Me.chZielorg8.Name = "chZielorg8"
        Me.chZielorg8.Size = New System.Drawing.Size(194, 25)
        Me.chZielorg8.TabIndex = 7
        Me.chZielorg8.Text = "CheckBox1"
        '
        'chZielorg9
        '
        Me.chZielorg9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chZielorg9.Location = New System.Drawing.Point(13, 172)
        Me.chZielorg9.Name = "chZielorg9"
        Me.chZielorg9.Size = New System.Drawing.Size(194, 25)
        Me.chZielorg9.TabIndex = 8
        Me.chZielorg9.Text = "CheckBox1"
        '
        'chZielorg5
        '
        Me.chZielorg5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chZielorg5.Location = New System.Drawing.Point(13, 85)
        Me.chZielorg5.Name = "chZielorg5"
        Me.chZielorg5.Size = New System.Drawing.Size(194, 25)
        Me.chZielorg5.TabIndex = 4
        Me.chZielorg5.Text = "CheckBox1"
        '
        'chZielorg6
        '
        Me.chZielorg6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chZielorg6.Location = New System.Drawing.Point(13, 107)
        Me.chZielorg6.Name = "chZielorg6"
        Me.chZielorg6.Size = New System.Drawing.Size(194, 25)
        Me.chZielorg6.TabIndex = 5
        Me.chZielorg6.Text = "CheckBox1"
        '
        'chZielorg7
        '
        Me.chZielorg7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chZielorg7.Location = New System.Drawing.Point(13, 128)
        Me.chZielorg7.Name = "chZielorg7"
        Me.chZielorg7.Size = New System.Drawing.Size(194, 25)
        Me.chZielorg7.TabIndex = 6
        Me.chZielorg7.Text = "CheckBox1"
        '
        'chZielorg3
        '
        Me.chZielorg3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chZielorg3.Location = New System.Drawing.Point(13, 43)
        Me.chZielorg3.Name = "chZielorg3"
        Me.chZielorg3.Size = New System.Drawing.Size(194, 25)
        Me.chZielorg3.TabIndex = 2
        Me.chZielorg3.Text = "CheckBox1"
        '
        'chZielorg4
        '
        Me.chZielorg4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chZielorg4.Location = New System.Drawing.Point(13, 63)
        Me.chZielorg4.Name = "chZielorg4"
        Me.chZielorg4.Size = New System.Drawing.Size(194, 25)
        Me.chZielorg4.TabIndex = 3
        Me.chZielorg4.Text = "CheckBox1"
        '
        'chZielorg2
        '
        Me.chZielorg2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chZielorg2.Location = New System.Drawing.Point(13, 21)
        Me.chZielorg2.Name = "chZielorg2"
        Me.chZielorg2.Size = New System.Drawing.Size(194, 25)
        Me.chZielorg2.TabIndex = 1
        Me.chZielorg2.Text = "CheckBox1"
        '
        'chZielorg1
        '
        Me.chZielorg1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chZielorg1.Location = New System.Drawing.Point(13, 0)
        Me.chZielorg1.Name = "chZielorg1"
        Me.chZielorg1.Size = New System.Drawing.Size(194, 25)
        Me.chZielorg1.TabIndex = 0
        Me.chZielorg1.Text = "CheckBox1"
        '
        'cmdweiter
        '
        Me.cmdweiter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdweiter.BackColor = System.Drawing.SystemColors.Info
        Me.cmdweiter.Location = New System.Drawing.Point(127, 240)
        Me.cmdweiter.Name = "cmdweiter"
        Me.cmdweiter.Size = New System.Drawing.Size(110, 28)
        Me.cmdweiter.TabIndex = 10
        Me.cmdweiter.Text = "Weiter"
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAbbrechen.BackColor = System.Drawing.SystemColors.Info
        Me.btnAbbrechen.Location = New System.Drawing.Point(0, 240)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(110, 28)
        Me.btnAbbrechen.TabIndex = 9
        Me.btnAbbrechen.Text = "Abbrechen"
        '
        'Einschränkungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Controls.Add(Me.cmdweiter)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.mainMenu1
        Me.Name = "Einschränkungen"
        Me.Text = "frmEinschraenken"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chZielorg8 As System.Windows.Forms.CheckBox
    Friend WithEvents chZielorg9 As System.Windows.Forms.CheckBox
    Friend WithEvents chZielorg5 As System.Windows.Forms.CheckBox
    Friend WithEvents chZielorg6 As System.Windows.Forms.CheckBox
    Friend WithEvents chZielorg7 As System.Windows.Forms.CheckBox
    Friend WithEvents chZielorg3 As System.Windows.Forms.CheckBox
    Friend WithEvents chZielorg4 As System.Windows.Forms.CheckBox
    Friend WithEvents chZielorg2 As System.Windows.Forms.CheckBox
    Friend WithEvents chZielorg1 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdweiter As System.Windows.Forms.Button
    Friend WithEvents btnAbbrechen As System.Windows.Forms.Button
End Class
