<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStart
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStart))
		Me.cmdStart = New System.Windows.Forms.Button()
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.cmdSchliessen = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'cmdStart
		'
		Me.cmdStart.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
		Me.cmdStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdStart.Location = New System.Drawing.Point(12, 12)
		Me.cmdStart.Name = "cmdStart"
		Me.cmdStart.Size = New System.Drawing.Size(119, 46)
		Me.cmdStart.TabIndex = 0
		Me.cmdStart.Text = "Löschen starten"
		Me.cmdStart.UseVisualStyleBackColor = False
		'
		'cmdSchliessen
		'
		Me.cmdSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSchliessen.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(209, Byte), Integer))
		Me.cmdSchliessen.Image = CType(resources.GetObject("cmdSchliessen.Image"), System.Drawing.Image)
		Me.cmdSchliessen.Location = New System.Drawing.Point(221, 12)
		Me.cmdSchliessen.Name = "cmdSchliessen"
		Me.cmdSchliessen.Size = New System.Drawing.Size(53, 44)
		Me.cmdSchliessen.TabIndex = 2
		Me.cmdSchliessen.UseVisualStyleBackColor = False
		'
		'frmStart
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(286, 70)
		Me.Controls.Add(Me.cmdSchliessen)
		Me.Controls.Add(Me.cmdStart)
		Me.Name = "frmStart"
		Me.Text = "Sicherungsdateien löschen"
		Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents cmdStart As System.Windows.Forms.Button
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents cmdSchliessen As System.Windows.Forms.Button

End Class
