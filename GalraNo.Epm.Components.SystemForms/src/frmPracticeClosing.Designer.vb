<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPracticeClosing
#Region "Windows Form Designer generated code "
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
	Public WithEvents txtThru As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtMinDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
	Public WithEvents lblMinDate As System.Windows.Forms.Label
	Public WithEvents imgForm As System.Windows.Forms.PictureBox
	Public WithEvents lblDate As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.txtThru = New GalraNo.Epm.Components.UI.MITAREXDateCombo
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.txtMinDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo
		Me.lblMinDate = New System.Windows.Forms.Label
		Me.imgForm = New System.Windows.Forms.PictureBox
		Me.lblDate = New System.Windows.Forms.Label
		CType(Me.txtThru, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtMinDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.txtThru.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtThru.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtThru.Location = New System.Drawing.Point(8, 22)
		Me.txtThru.Name = "txtThru"
		Me.txtThru.Size = New System.Drawing.Size(84, 21)
		Me.txtThru.TabIndex = 3
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(197, 78)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(278, 78)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.txtMinDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtMinDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtMinDate.Location = New System.Drawing.Point(8, 62)
		Me.txtMinDate.Name = "txtMinDate"
		Me.txtMinDate.Size = New System.Drawing.Size(84, 21)
		Me.txtMinDate.TabIndex = 5
		Me.lblMinDate.AutoSize = True
		Me.lblMinDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblMinDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMinDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMinDate.ForeColor = System.Drawing.Color.Black
		Me.lblMinDate.Location = New System.Drawing.Point(8, 48)
		Me.lblMinDate.Name = "lblMinDate"
		Me.lblMinDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMinDate.Size = New System.Drawing.Size(158, 13)
		Me.lblMinDate.TabIndex = 4
		Me.lblMinDate.Text = "Minimum Override Process Date"
		Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgForm.Location = New System.Drawing.Point(320, 8)
		Me.imgForm.Name = "imgForm"
		Me.imgForm.Size = New System.Drawing.Size(32, 32)
		Me.imgForm.TabIndex = 6
		Me.imgForm.TabStop = False
		Me.lblDate.AutoSize = True
		Me.lblDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDate.ForeColor = System.Drawing.Color.Black
		Me.lblDate.Location = New System.Drawing.Point(8, 8)
		Me.lblDate.Name = "lblDate"
		Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDate.Size = New System.Drawing.Size(108, 13)
		Me.lblDate.TabIndex = 0
		Me.lblDate.Text = "Current Process Date"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(367, 119)
		Me.Controls.Add(txtThru)
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(txtMinDate)
		Me.Controls.Add(lblMinDate)
		Me.Controls.Add(imgForm)
		Me.Controls.Add(lblDate)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(231, 122)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPracticeClosing"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Practice Closing"
		CType(Me.txtThru, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtMinDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
