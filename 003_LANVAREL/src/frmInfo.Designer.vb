<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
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
        Me.lbUeberschrift = New System.Windows.Forms.Label
        Me.txtInfo1 = New System.Windows.Forms.TextBox
        Me.txtInfo2 = New System.Windows.Forms.TextBox
        Me.txtInfo3 = New System.Windows.Forms.TextBox
        Me.txtInfo4 = New System.Windows.Forms.TextBox
        Me.txtInfo5 = New System.Windows.Forms.TextBox
        Me.txtInfo6 = New System.Windows.Forms.TextBox
        Me.txtInfo7 = New System.Windows.Forms.TextBox
        Me.txtInfo8 = New System.Windows.Forms.TextBox
        Me.txtInfo9 = New System.Windows.Forms.TextBox
        Me.cmdzurueck = New System.Windows.Forms.Button
        Me.cmdweiter = New System.Windows.Forms.Button
        Me.cmdUebernehmen = New System.Windows.Forms.Button
        Me.cmdSpeichern = New System.Windows.Forms.Button
        Me.lbOK = New System.Windows.Forms.Label
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'lbUeberschrift
        '
        Me.lbUeberschrift.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbUeberschrift.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbUeberschrift.Location = New System.Drawing.Point(4, 14)
        Me.lbUeberschrift.Name = "lbUeberschrift"
        Me.lbUeberschrift.Size = New System.Drawing.Size(201, 20)
        Me.lbUeberschrift.Text = "Aktuelle Station"
        '
        'txtInfo1
        '
        Me.txtInfo1.Location = New System.Drawing.Point(4, 37)
        Me.txtInfo1.Name = "txtInfo1"
        Me.txtInfo1.Size = New System.Drawing.Size(233, 21)
        Me.txtInfo1.TabIndex = 1
        Me.txtInfo1.TabStop = False
        '
        'txtInfo2
        '
        Me.txtInfo2.Location = New System.Drawing.Point(4, 55)
        Me.txtInfo2.Name = "txtInfo2"
        Me.txtInfo2.Size = New System.Drawing.Size(233, 21)
        Me.txtInfo2.TabIndex = 3
        Me.txtInfo2.TabStop = False
        '
        'txtInfo3
        '
        Me.txtInfo3.Location = New System.Drawing.Point(4, 73)
        Me.txtInfo3.Name = "txtInfo3"
        Me.txtInfo3.Size = New System.Drawing.Size(201, 21)
        Me.txtInfo3.TabIndex = 0
        '
        'txtInfo4
        '
        Me.txtInfo4.Location = New System.Drawing.Point(4, 91)
        Me.txtInfo4.Name = "txtInfo4"
        Me.txtInfo4.Size = New System.Drawing.Size(233, 21)
        Me.txtInfo4.TabIndex = 5
        Me.txtInfo4.TabStop = False
        '
        'txtInfo5
        '
        Me.txtInfo5.AcceptsReturn = True
        Me.txtInfo5.Location = New System.Drawing.Point(4, 109)
        Me.txtInfo5.Name = "txtInfo5"
        Me.txtInfo5.Size = New System.Drawing.Size(233, 21)
        Me.txtInfo5.TabIndex = 6
        Me.txtInfo5.TabStop = False
        '
        'txtInfo6
        '
        Me.txtInfo6.Location = New System.Drawing.Point(4, 127)
        Me.txtInfo6.Name = "txtInfo6"
        Me.txtInfo6.Size = New System.Drawing.Size(233, 21)
        Me.txtInfo6.TabIndex = 7
        Me.txtInfo6.TabStop = False
        '
        'txtInfo7
        '
        Me.txtInfo7.Location = New System.Drawing.Point(4, 145)
        Me.txtInfo7.Name = "txtInfo7"
        Me.txtInfo7.Size = New System.Drawing.Size(233, 21)
        Me.txtInfo7.TabIndex = 8
        Me.txtInfo7.TabStop = False
        '
        'txtInfo8
        '
        Me.txtInfo8.Location = New System.Drawing.Point(4, 163)
        Me.txtInfo8.Name = "txtInfo8"
        Me.txtInfo8.Size = New System.Drawing.Size(233, 21)
        Me.txtInfo8.TabIndex = 10
        Me.txtInfo8.TabStop = False
        '
        'txtInfo9
        '
        Me.txtInfo9.Location = New System.Drawing.Point(4, 181)
        Me.txtInfo9.Name = "txtInfo9"
        Me.txtInfo9.Size = New System.Drawing.Size(233, 21)
        Me.txtInfo9.TabIndex = 11
        Me.txtInfo9.TabStop = False
        '
        'cmdzurueck
        '
        Me.cmdzurueck.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdzurueck.Location = New System.Drawing.Point(4, 208)
        Me.cmdzurueck.Name = "cmdzurueck"
        Me.cmdzurueck.Size = New System.Drawing.Size(114, 24)
        Me.cmdzurueck.TabIndex = 2
        Me.cmdzurueck.Text = "Vorgänger"
        '
        'cmdweiter
        '
        Me.cmdweiter.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdweiter.Location = New System.Drawing.Point(3, 238)
        Me.cmdweiter.Name = "cmdweiter"
        Me.cmdweiter.Size = New System.Drawing.Size(115, 24)
        Me.cmdweiter.TabIndex = 3
        Me.cmdweiter.Text = "Nachfolger"
        '
        'cmdUebernehmen
        '
        Me.cmdUebernehmen.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.cmdUebernehmen.Location = New System.Drawing.Point(124, 208)
        Me.cmdUebernehmen.Name = "cmdUebernehmen"
        Me.cmdUebernehmen.Size = New System.Drawing.Size(113, 54)
        Me.cmdUebernehmen.TabIndex = 4
        Me.cmdUebernehmen.Text = "Übernehmen"
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.Location = New System.Drawing.Point(209, 73)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(28, 20)
        Me.cmdSpeichern.TabIndex = 13
        Me.cmdSpeichern.Text = "SP"
        '
        'lbOK
        '
        Me.lbOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lbOK.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbOK.Location = New System.Drawing.Point(209, 14)
        Me.lbOK.Name = "lbOK"
        Me.lbOK.Size = New System.Drawing.Size(28, 20)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Inaktive suchen"
        '
        'frmInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lbOK)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.txtInfo9)
        Me.Controls.Add(Me.txtInfo8)
        Me.Controls.Add(Me.txtInfo7)
        Me.Controls.Add(Me.txtInfo6)
        Me.Controls.Add(Me.txtInfo5)
        Me.Controls.Add(Me.txtInfo4)
        Me.Controls.Add(Me.txtInfo3)
        Me.Controls.Add(Me.txtInfo2)
        Me.Controls.Add(Me.cmdUebernehmen)
        Me.Controls.Add(Me.cmdweiter)
        Me.Controls.Add(Me.cmdzurueck)
        Me.Controls.Add(Me.txtInfo1)
        Me.Controls.Add(Me.lbUeberschrift)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.Text = "Info"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbUeberschrift As System.Windows.Forms.Label
    Friend WithEvents txtInfo1 As System.Windows.Forms.TextBox
    Friend WithEvents txtInfo2 As System.Windows.Forms.TextBox
    Friend WithEvents txtInfo3 As System.Windows.Forms.TextBox
    Friend WithEvents txtInfo4 As System.Windows.Forms.TextBox
    Friend WithEvents txtInfo5 As System.Windows.Forms.TextBox
    Friend WithEvents txtInfo6 As System.Windows.Forms.TextBox
    Friend WithEvents txtInfo7 As System.Windows.Forms.TextBox
    Friend WithEvents txtInfo8 As System.Windows.Forms.TextBox
    Friend WithEvents txtInfo9 As System.Windows.Forms.TextBox
    Friend WithEvents cmdzurueck As System.Windows.Forms.Button
    Friend WithEvents cmdweiter As System.Windows.Forms.Button
    Friend WithEvents cmdUebernehmen As System.Windows.Forms.Button
    Friend WithEvents cmdSpeichern As System.Windows.Forms.Button
    Friend WithEvents lbOK As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
End Class
