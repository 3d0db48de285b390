<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOutlook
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
	Public WithEvents chkDeleteApptsInd As System.Windows.Forms.CheckBox
	Public WithEvents cboResource As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmdLoadData As System.Windows.Forms.Button
	Public WithEvents cboSchedule As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents lblDays As System.Windows.Forms.Label
	Public WithEvents lblResource As System.Windows.Forms.Label
	Public WithEvents imgFormImage As System.Windows.Forms.PictureBox
	Public WithEvents lblResourceID As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.chkDeleteApptsInd = New System.Windows.Forms.CheckBox
		Me.cboResource = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cmdExit = New System.Windows.Forms.Button
		Me.cmdLoadData = New System.Windows.Forms.Button
		Me.cboSchedule = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblDays = New System.Windows.Forms.Label
		Me.lblResource = New System.Windows.Forms.Label
		Me.imgFormImage = New System.Windows.Forms.PictureBox
		Me.lblResourceID = New System.Windows.Forms.Label
		Me.chkDeleteHistory = New System.Windows.Forms.CheckBox
		CType(Me.cboResource, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgFormImage, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.chkDeleteApptsInd.BackColor = System.Drawing.SystemColors.Control
		Me.chkDeleteApptsInd.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDeleteApptsInd.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkDeleteApptsInd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDeleteApptsInd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDeleteApptsInd.Location = New System.Drawing.Point(8, 88)
		Me.chkDeleteApptsInd.Name = "chkDeleteApptsInd"
		Me.chkDeleteApptsInd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDeleteApptsInd.Size = New System.Drawing.Size(257, 18)
		Me.chkDeleteApptsInd.TabIndex = 7
		Me.chkDeleteApptsInd.Text = "Overwrite/Delete Previously Downloaded Appts"
		Me.chkDeleteApptsInd.UseVisualStyleBackColor = False
		Me.cboResource.AddSelectedItemTextToCombo = True
		Me.cboResource.AutoKeySearch = True
		Me.cboResource.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboResource.BulkUpdate = False
		Me.cboResource.CheckList = False
		Me.cboResource.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboResource.Indented = False
		Me.cboResource.Location = New System.Drawing.Point(8, 22)
		Me.cboResource.MaxDropDownLines = 8
		Me.cboResource.MaxListItems = 2147483647
		Me.cboResource.MultiSelect = False
		Me.cboResource.Name = "cboResource"
		Me.cboResource.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboResource.Separator = ";"
		Me.cboResource.Size = New System.Drawing.Size(212, 21)
		Me.cboResource.TabIndex = 5
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(190, 131)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExit.Size = New System.Drawing.Size(75, 27)
		Me.cmdExit.TabIndex = 1
		Me.cmdExit.Text = "&Close"
		Me.cmdExit.UseVisualStyleBackColor = False
		Me.cmdLoadData.BackColor = System.Drawing.SystemColors.Control
		Me.cmdLoadData.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdLoadData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdLoadData.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdLoadData.Location = New System.Drawing.Point(8, 131)
		Me.cmdLoadData.Name = "cmdLoadData"
		Me.cmdLoadData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdLoadData.Size = New System.Drawing.Size(75, 27)
		Me.cmdLoadData.TabIndex = 0
		Me.cmdLoadData.Text = "&Load Data"
		Me.cmdLoadData.UseVisualStyleBackColor = False
		Me.cboSchedule.AddSelectedItemTextToCombo = True
		Me.cboSchedule.AutoKeySearch = True
		Me.cboSchedule.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboSchedule.BulkUpdate = False
		Me.cboSchedule.CheckList = False
		Me.cboSchedule.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboSchedule.Indented = False
		Me.cboSchedule.Location = New System.Drawing.Point(8, 62)
		Me.cboSchedule.MaxDropDownLines = 8
		Me.cboSchedule.MaxListItems = 2147483647
		Me.cboSchedule.MultiSelect = False
		Me.cboSchedule.Name = "cboSchedule"
		Me.cboSchedule.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboSchedule.Separator = ";"
		Me.cboSchedule.Size = New System.Drawing.Size(212, 21)
		Me.cboSchedule.TabIndex = 6
		Me.lblDays.AutoSize = True
		Me.lblDays.BackColor = System.Drawing.SystemColors.Control
		Me.lblDays.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDays.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDays.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDays.Location = New System.Drawing.Point(8, 48)
		Me.lblDays.Name = "lblDays"
		Me.lblDays.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDays.Size = New System.Drawing.Size(100, 13)
		Me.lblDays.TabIndex = 4
		Me.lblDays.Text = "Length of Schedule"
		Me.lblResource.AutoSize = True
		Me.lblResource.BackColor = System.Drawing.SystemColors.Control
		Me.lblResource.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblResource.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblResource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblResource.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblResource.Location = New System.Drawing.Point(8, 8)
		Me.lblResource.Name = "lblResource"
		Me.lblResource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblResource.Size = New System.Drawing.Size(53, 13)
		Me.lblResource.TabIndex = 3
		Me.lblResource.Text = "Resource"
		Me.imgFormImage.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgFormImage.Location = New System.Drawing.Point(233, 8)
		Me.imgFormImage.Name = "imgFormImage"
		Me.imgFormImage.Size = New System.Drawing.Size(32, 32)
		Me.imgFormImage.TabIndex = 8
		Me.imgFormImage.TabStop = False
		Me.lblResourceID.AutoSize = True
		Me.lblResourceID.BackColor = System.Drawing.SystemColors.Control
		Me.lblResourceID.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblResourceID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblResourceID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblResourceID.Location = New System.Drawing.Point(64, 0)
		Me.lblResourceID.Name = "lblResourceID"
		Me.lblResourceID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblResourceID.Size = New System.Drawing.Size(0, 13)
		Me.lblResourceID.TabIndex = 2
		Me.lblResourceID.Visible = False
		Me.chkDeleteHistory.BackColor = System.Drawing.SystemColors.Control
		Me.chkDeleteHistory.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDeleteHistory.Enabled = False
		Me.chkDeleteHistory.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkDeleteHistory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDeleteHistory.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDeleteHistory.Location = New System.Drawing.Point(8, 106)
		Me.chkDeleteHistory.Name = "chkDeleteHistory"
		Me.chkDeleteHistory.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDeleteHistory.Size = New System.Drawing.Size(257, 18)
		Me.chkDeleteHistory.TabIndex = 9
		Me.chkDeleteHistory.Text = "Overwrite/Delete Appointments in the Past"
		Me.chkDeleteHistory.UseVisualStyleBackColor = False
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdExit
		Me.ClientSize = New System.Drawing.Size(275, 165)
		Me.Controls.Add(Me.chkDeleteHistory)
		Me.Controls.Add(Me.chkDeleteApptsInd)
		Me.Controls.Add(Me.cboResource)
		Me.Controls.Add(Me.cmdExit)
		Me.Controls.Add(Me.cmdLoadData)
		Me.Controls.Add(Me.cboSchedule)
		Me.Controls.Add(Me.lblDays)
		Me.Controls.Add(Me.lblResource)
		Me.Controls.Add(Me.imgFormImage)
		Me.Controls.Add(Me.lblResourceID)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(283, 293)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmOutlook"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Load Schedule and User Tasks"
		CType(Me.cboResource, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboSchedule, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgFormImage, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents chkDeleteHistory As System.Windows.Forms.CheckBox
#End Region
End Class
