<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportCopy
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lstCopy As GalraNo.Epm.Components.ListBox.MITAREXListBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lstCopy = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.imgIcon = New System.Windows.Forms.PictureBox()
		Me.txtReportName = New System.Windows.Forms.TextBox()
		Me.lblReportName = New System.Windows.Forms.Label()
		CType(Me.lstCopy, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lstCopy
		'
		Me.lstCopy.AutoKeySearch = False
		Me.lstCopy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstCopy.CellEditLimit = 0
		Me.lstCopy.HotTracking = False
		Me.lstCopy.IgnoreSearchEvents = False
		Me.lstCopy.IsSizing = False
		Me.lstCopy.Location = New System.Drawing.Point(8, 48)
		Me.lstCopy.Name = "lstCopy"
		Me.lstCopy.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
		Me.lstCopy.ScrollTips = False
		Me.lstCopy.Size = New System.Drawing.Size(504, 181)
		Me.lstCopy.TabIndex = 0
		Me.lstCopy.UseManualScrolls = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(358, 237)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 7
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(438, 237)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'imgIcon
		'
		Me.imgIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.imgIcon.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgIcon.Location = New System.Drawing.Point(480, 8)
		Me.imgIcon.Name = "imgIcon"
		Me.imgIcon.Size = New System.Drawing.Size(32, 32)
		Me.imgIcon.TabIndex = 8
		Me.imgIcon.TabStop = False
		'
		'txtReportName
		'
		Me.txtReportName.Location = New System.Drawing.Point(8, 22)
		Me.txtReportName.Name = "txtReportName"
		Me.txtReportName.Size = New System.Drawing.Size(370, 20)
		Me.txtReportName.TabIndex = 9
		'
		'lblReportName
		'
		Me.lblReportName.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblReportName.Location = New System.Drawing.Point(8, 8)
		Me.lblReportName.Name = "lblReportName"
		Me.lblReportName.Size = New System.Drawing.Size(132, 13)
		Me.lblReportName.TabIndex = 10
		Me.lblReportName.Text = "Report Name"
		'
		'frmReportCopy
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(525, 270)
		Me.Controls.Add(Me.lblReportName)
		Me.Controls.Add(Me.txtReportName)
		Me.Controls.Add(Me.imgIcon)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.lstCopy)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmReportCopy"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = ""
		CType(Me.lstCopy, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents imgIcon As System.Windows.Forms.PictureBox
	Friend WithEvents txtReportName As System.Windows.Forms.TextBox
    Friend WithEvents lblReportName As System.Windows.Forms.Label
#End Region 
End Class
