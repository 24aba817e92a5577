<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Input_Box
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbMeldung = New System.Windows.Forms.Label()
        Me.txtMeldung = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbMeldung
        '
        Me.lbMeldung.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbMeldung.Location = New System.Drawing.Point(10, 10)
        Me.lbMeldung.Name = "lbMeldung"
        Me.lbMeldung.Size = New System.Drawing.Size(212, 36)
        Me.lbMeldung.Text = "Bitte geben Sie den Namen dieses Gerätes ein."
        '
        'txtMeldung
        '
        Me.txtMeldung.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtMeldung.Location = New System.Drawing.Point(10, 52)
        Me.txtMeldung.Name = "txtMeldung"
        Me.txtMeldung.Size = New System.Drawing.Size(212, 21)
        Me.txtMeldung.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(10, 82)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(212, 27)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        '
        'Input_Box
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 120)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtMeldung)
        Me.Controls.Add(Me.lbMeldung)
        Me.MinimizeBox = False
        Me.Name = "Input_Box"
        Me.Text = "Gerätename"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbMeldung As System.Windows.Forms.Label
    Friend WithEvents txtMeldung As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
