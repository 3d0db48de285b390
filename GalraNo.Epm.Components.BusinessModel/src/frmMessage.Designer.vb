<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessage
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents _cmdAction_3 As System.Windows.Forms.Button
	Public WithEvents _cmdAction_2 As System.Windows.Forms.Button
	Public WithEvents _cmdAction_1 As System.Windows.Forms.Button
	Public WithEvents _cmdAction_0 As System.Windows.Forms.Button
	Public WithEvents lblmessage As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me._cmdAction_3 = New System.Windows.Forms.Button
		Me._cmdAction_2 = New System.Windows.Forms.Button
		Me._cmdAction_1 = New System.Windows.Forms.Button
		Me._cmdAction_0 = New System.Windows.Forms.Button
		Me.lblmessage = New System.Windows.Forms.Label
		Me.cmdAction = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(components)
		CType(Me.cmdAction, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me._cmdAction_3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me._cmdAction_3.BackColor = System.Drawing.SystemColors.Control
		Me._cmdAction_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdAction_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdAction_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAction.SetIndex(_cmdAction_3, CType(3, Short))
		Me._cmdAction_3.Location = New System.Drawing.Point(257, 50)
		Me._cmdAction_3.Name = "_cmdAction_3"
		Me._cmdAction_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdAction_3.Size = New System.Drawing.Size(75, 27)
		Me._cmdAction_3.TabIndex = 3
		Me._cmdAction_3.Text = "OK"
		Me._cmdAction_3.UseVisualStyleBackColor = False
		Me._cmdAction_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me._cmdAction_2.BackColor = System.Drawing.SystemColors.Control
		Me._cmdAction_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdAction_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdAction_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAction.SetIndex(_cmdAction_2, CType(2, Short))
		Me._cmdAction_2.Location = New System.Drawing.Point(176, 50)
		Me._cmdAction_2.Name = "_cmdAction_2"
		Me._cmdAction_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdAction_2.Size = New System.Drawing.Size(75, 27)
		Me._cmdAction_2.TabIndex = 2
		Me._cmdAction_2.Text = "OK"
		Me._cmdAction_2.UseVisualStyleBackColor = False
		Me._cmdAction_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me._cmdAction_1.BackColor = System.Drawing.SystemColors.Control
		Me._cmdAction_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdAction_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdAction_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAction.SetIndex(_cmdAction_1, CType(1, Short))
		Me._cmdAction_1.Location = New System.Drawing.Point(93, 50)
		Me._cmdAction_1.Name = "_cmdAction_1"
		Me._cmdAction_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdAction_1.Size = New System.Drawing.Size(75, 27)
		Me._cmdAction_1.TabIndex = 1
		Me._cmdAction_1.Text = "OK"
		Me._cmdAction_1.UseVisualStyleBackColor = False
		Me._cmdAction_0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me._cmdAction_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdAction_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdAction_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdAction_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAction.SetIndex(_cmdAction_0, CType(0, Short))
		Me._cmdAction_0.Location = New System.Drawing.Point(12, 50)
		Me._cmdAction_0.Name = "_cmdAction_0"
		Me._cmdAction_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdAction_0.Size = New System.Drawing.Size(75, 27)
		Me._cmdAction_0.TabIndex = 0
		Me._cmdAction_0.Text = "OK"
		Me._cmdAction_0.UseVisualStyleBackColor = False
		Me.lblmessage.BackColor = System.Drawing.Color.Transparent
		Me.lblmessage.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblmessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblmessage.ForeColor = System.Drawing.Color.Black
		Me.lblmessage.Location = New System.Drawing.Point(12, 9)
		Me.lblmessage.Name = "lblmessage"
		Me.lblmessage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblmessage.Size = New System.Drawing.Size(318, 26)
		Me.lblmessage.TabIndex = 4
		Me.lblmessage.Text = "Source"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(342, 89)
		Me.ControlBox = False
		Me.Controls.Add(_cmdAction_3)
		Me.Controls.Add(_cmdAction_2)
		Me.Controls.Add(_cmdAction_1)
		Me.Controls.Add(_cmdAction_0)
		Me.Controls.Add(lblmessage)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(4, 25)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmMessage"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Unapplied Payment"
		CType(Me.cmdAction, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
    Public WithEvents cmdAction As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
#End Region 
End Class
