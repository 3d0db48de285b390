<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeEmail
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtLoginID1 As System.Windows.Forms.TextBox
	Public WithEvents lblLabel3 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.txtLoginID1 = New System.Windows.Forms.TextBox
		Me.lblLabel3 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(149, 58)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(68, 58)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 6
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'txtLoginID1
		'
		Me.txtLoginID1.AcceptsReturn = True
		Me.txtLoginID1.BackColor = System.Drawing.SystemColors.Window
		Me.txtLoginID1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLoginID1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLoginID1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLoginID1.Location = New System.Drawing.Point(8, 26)
		Me.txtLoginID1.MaxLength = 254
		Me.txtLoginID1.Name = "txtLoginID1"
		Me.txtLoginID1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLoginID1.Size = New System.Drawing.Size(216, 20)
		Me.txtLoginID1.TabIndex = 5
		'
		'lblLabel3
		'
		Me.lblLabel3.AutoSize = True
		Me.lblLabel3.BackColor = System.Drawing.Color.Transparent
		Me.lblLabel3.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabel3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel3.Location = New System.Drawing.Point(6, 10)
		Me.lblLabel3.Name = "lblLabel3"
		Me.lblLabel3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLabel3.Size = New System.Drawing.Size(39, 13)
		Me.lblLabel3.TabIndex = 4
		Me.lblLabel3.Text = "Profile:"
		'
		'frmChangeEmail
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(236, 96)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.txtLoginID1)
		Me.Controls.Add(Me.lblLabel3)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(575, 424)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmChangeEmail"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Change E-Mail Profile"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
