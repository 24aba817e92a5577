<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdresse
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbProgramm = New System.Windows.Forms.Label
        Me.lbVersion = New System.Windows.Forms.Label
        Me.cmdSchliessen = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbProgramm
        '
        Me.lbProgramm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbProgramm.Location = New System.Drawing.Point(12, 15)
        Me.lbProgramm.Name = "lbProgramm"
        Me.lbProgramm.Size = New System.Drawing.Size(286, 20)
        Me.lbProgramm.TabIndex = 0
        Me.lbProgramm.Text = "DRAVATRO-Internet Verwaltung"
        '
        'lbVersion
        '
        Me.lbVersion.Location = New System.Drawing.Point(12, 42)
        Me.lbVersion.Name = "lbVersion"
        Me.lbVersion.Size = New System.Drawing.Size(286, 20)
        Me.lbVersion.TabIndex = 1
        Me.lbVersion.Text = "Version: 4.02 (Build: 28)"
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.Location = New System.Drawing.Point(192, 75)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(106, 31)
        Me.cmdSchliessen.TabIndex = 2
        Me.cmdSchliessen.Text = "&Schließen"
        '
        'frmAdresse
        '
        Me.AcceptButton = Me.cmdSchliessen
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 118)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.lbProgramm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdresse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Info"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbProgramm As System.Windows.Forms.Label
    Friend WithEvents lbVersion As System.Windows.Forms.Label
    Friend WithEvents cmdSchliessen As System.Windows.Forms.Button
End Class
