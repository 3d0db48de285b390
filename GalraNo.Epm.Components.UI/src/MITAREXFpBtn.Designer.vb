Partial Class MITAREXFpBtn

	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

	Private components As System.ComponentModel.IContainer

	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.SuspendLayout()
		'
		'MITAREXFpBtn
		'
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
		Me.TabStop = False
		Me.ResumeLayout(False)

	End Sub

End Class
