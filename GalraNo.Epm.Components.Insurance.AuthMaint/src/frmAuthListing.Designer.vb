<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmAuthListing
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
	Public WithEvents lstListing As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdDrill As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents lblPayerName As System.Windows.Forms.Label
	Public WithEvents lblInsured As System.Windows.Forms.Label
	Public WithEvents lblPatient As System.Windows.Forms.Label
	Public WithEvents lblInsuredLabel As System.Windows.Forms.Label
	Public WithEvents lblPayerLabel As System.Windows.Forms.Label
	Public WithEvents lblPatientLabel As System.Windows.Forms.Label
	Public WithEvents pnlPanel As System.Windows.Forms.Panel
	Public WithEvents imgAuth As System.Windows.Forms.PictureBox
	Public WithEvents lblSelectionNotice As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lstListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdClose = New System.Windows.Forms.Button()
		Me.cmdDrill = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
		Me.pnlPanel = New System.Windows.Forms.Panel()
		Me.lblPayerName = New System.Windows.Forms.Label()
		Me.lblInsured = New System.Windows.Forms.Label()
		Me.lblPatient = New System.Windows.Forms.Label()
		Me.lblInsuredLabel = New System.Windows.Forms.Label()
		Me.lblPayerLabel = New System.Windows.Forms.Label()
		Me.lblPatientLabel = New System.Windows.Forms.Label()
		Me.imgAuth = New System.Windows.Forms.PictureBox()
		Me.lblSelectionNotice = New System.Windows.Forms.Label()
		Me.pnlPanel.SuspendLayout()
		CType(Me.imgAuth, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lstListing
		'
		Me.lstListing.Appearance = CType(1, Short)
		Me.lstListing.AutoRespond = False
		Me.lstListing.BulkUpdate = False
		Me.lstListing.ButtonStyle = GalraNo.Epm.Components.ListBox.ListboxButtonStyle.buttonsAll
		Me.lstListing.ColHeaderAppearance = CType(2, GalraNo.Epm.Components.ListBox.ListBoxHeaderAppearance)
		Me.lstListing.Columns = 0
		Me.lstListing.FlybyHighlight = False
		Me.lstListing.HorizontalExtent = 483.0!
		Me.lstListing.ItemLines = -1
		Me.lstListing.ItemStyle = GalraNo.Epm.Components.ListBox.ListBoxItemStyles.itemStyleVariable
		Me.lstListing.ListIndex = -1
		Me.lstListing.Location = New System.Drawing.Point(32, 8)
		Me.lstListing.MultiBand = False
		Me.lstListing.MultiSelect = False
		Me.lstListing.Name = "lstListing"
		Me.lstListing.NoFocusStyle = CType(1, GalraNo.Epm.Components.ListBox.ListboxNoFocusStyle)
		Me.lstListing.ResizeHeader = True
		Me.lstListing.SelectStyle = CType(1, GalraNo.Epm.Components.ListBox.ListboxSelectStyle)
		Me.lstListing.Size = New System.Drawing.Size(483, 101)
		Me.lstListing.TabIndex = 1
		Me.lstListing.TreeLineStyle = CType(1, GalraNo.Epm.Components.ListBox.ListboxTreeLineStyle)
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(305, 259)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 4
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(386, 228)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(440, 117)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(75, 27)
		Me.cmdClose.TabIndex = 0
		Me.cmdClose.Text = "Close"
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'cmdDrill
		'
		Me.cmdDrill.AlignPictureH = GalraNo.Epm.Components.UI.MITAREXFpBtn.AlignPictureHConstants.fpAlignPictureHCenter
		Me.cmdDrill.AlignTextH = GalraNo.Epm.Components.UI.MITAREXFpBtn.AlignTextHConstants.fpAlignTextHCenter
		Me.cmdDrill.Location = New System.Drawing.Point(8, 8)
		Me.cmdDrill.Name = "cmdDrill"
		Me.cmdDrill.Size = New System.Drawing.Size(20, 20)
		Me.cmdDrill.TabIndex = 2
		'
		'pnlPanel
		'
		Me.pnlPanel.Controls.Add(Me.lblPayerName)
		Me.pnlPanel.Controls.Add(Me.lblInsured)
		Me.pnlPanel.Controls.Add(Me.lblPatient)
		Me.pnlPanel.Controls.Add(Me.lblInsuredLabel)
		Me.pnlPanel.Controls.Add(Me.lblPayerLabel)
		Me.pnlPanel.Controls.Add(Me.lblPatientLabel)
		Me.pnlPanel.Location = New System.Drawing.Point(34, 8)
		Me.pnlPanel.Name = "pnlPanel"
		Me.pnlPanel.Size = New System.Drawing.Size(306, 61)
		Me.pnlPanel.TabIndex = 6
		'
		'lblPayerName
		'
		Me.lblPayerName.AutoSize = True
		Me.lblPayerName.BackColor = System.Drawing.Color.Transparent
		Me.lblPayerName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPayerName.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPayerName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblPayerName.Location = New System.Drawing.Point(56, 42)
		Me.lblPayerName.Name = "lblPayerName"
		Me.lblPayerName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPayerName.Size = New System.Drawing.Size(134, 14)
		Me.lblPayerName.TabIndex = 12
		Me.lblPayerName.Text = "Contact Technical Support"
		'
		'lblInsured
		'
		Me.lblInsured.AutoSize = True
		Me.lblInsured.BackColor = System.Drawing.Color.Transparent
		Me.lblInsured.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInsured.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInsured.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInsured.Location = New System.Drawing.Point(56, 24)
		Me.lblInsured.Name = "lblInsured"
		Me.lblInsured.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInsured.Size = New System.Drawing.Size(134, 14)
		Me.lblInsured.TabIndex = 11
		Me.lblInsured.Text = "Contact Technical Support"
		'
		'lblPatient
		'
		Me.lblPatient.AutoSize = True
		Me.lblPatient.BackColor = System.Drawing.Color.Transparent
		Me.lblPatient.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPatient.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPatient.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblPatient.Location = New System.Drawing.Point(56, 6)
		Me.lblPatient.Name = "lblPatient"
		Me.lblPatient.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPatient.Size = New System.Drawing.Size(134, 14)
		Me.lblPatient.TabIndex = 10
		Me.lblPatient.Text = "Contact Technical Support"
		'
		'lblInsuredLabel
		'
		Me.lblInsuredLabel.AutoSize = True
		Me.lblInsuredLabel.BackColor = System.Drawing.Color.Transparent
		Me.lblInsuredLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInsuredLabel.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInsuredLabel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInsuredLabel.Location = New System.Drawing.Point(6, 24)
		Me.lblInsuredLabel.Name = "lblInsuredLabel"
		Me.lblInsuredLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInsuredLabel.Size = New System.Drawing.Size(46, 14)
		Me.lblInsuredLabel.TabIndex = 9
		Me.lblInsuredLabel.Text = "Insured:"
		'
		'lblPayerLabel
		'
		Me.lblPayerLabel.AutoSize = True
		Me.lblPayerLabel.BackColor = System.Drawing.Color.Transparent
		Me.lblPayerLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPayerLabel.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPayerLabel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblPayerLabel.Location = New System.Drawing.Point(14, 42)
		Me.lblPayerLabel.Name = "lblPayerLabel"
		Me.lblPayerLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPayerLabel.Size = New System.Drawing.Size(38, 14)
		Me.lblPayerLabel.TabIndex = 8
		Me.lblPayerLabel.Text = "Payer:"
		'
		'lblPatientLabel
		'
		Me.lblPatientLabel.AutoSize = True
		Me.lblPatientLabel.BackColor = System.Drawing.Color.Transparent
		Me.lblPatientLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPatientLabel.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPatientLabel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblPatientLabel.Location = New System.Drawing.Point(7, 6)
		Me.lblPatientLabel.Name = "lblPatientLabel"
		Me.lblPatientLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPatientLabel.Size = New System.Drawing.Size(42, 14)
		Me.lblPatientLabel.TabIndex = 7
		Me.lblPatientLabel.Text = "Patient:"
		'
		'imgAuth
		'
		Me.imgAuth.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgAuth.Location = New System.Drawing.Point(427, 8)
		Me.imgAuth.Name = "imgAuth"
		Me.imgAuth.Size = New System.Drawing.Size(32, 32)
		Me.imgAuth.TabIndex = 7
		Me.imgAuth.TabStop = False
		'
		'lblSelectionNotice
		'
		Me.lblSelectionNotice.AutoSize = True
		Me.lblSelectionNotice.BackColor = System.Drawing.Color.Transparent
		Me.lblSelectionNotice.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSelectionNotice.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSelectionNotice.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblSelectionNotice.Location = New System.Drawing.Point(36, 16)
		Me.lblSelectionNotice.Name = "lblSelectionNotice"
		Me.lblSelectionNotice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSelectionNotice.Size = New System.Drawing.Size(258, 14)
		Me.lblSelectionNotice.TabIndex = 5
		Me.lblSelectionNotice.Text = "Please select one of the valid authorization numbers"
		'
		'frmAuthListing
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(521, 148)
		Me.Controls.Add(Me.lstListing)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.cmdDrill)
		Me.Controls.Add(Me.pnlPanel)
		Me.Controls.Add(Me.imgAuth)
		Me.Controls.Add(Me.lblSelectionNotice)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(101, 175)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAuthListing"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Authorization Listing"
		Me.pnlPanel.ResumeLayout(False)
		Me.pnlPanel.PerformLayout()
		CType(Me.imgAuth, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
