<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCapture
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdConnect As System.Windows.Forms.Button
	Public WithEvents cboDevices As System.Windows.Forms.ComboBox
	Public WithEvents cmdCapture As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents lblDevName As System.Windows.Forms.Label
	Public WithEvents lblDevVersion As System.Windows.Forms.Label
	Public WithEvents fraDevice As System.Windows.Forms.GroupBox
	Public WithEvents _barStatus_Panel1 As System.Windows.Forms.ToolStripStatusLabel
	Public WithEvents barStatus As System.Windows.Forms.StatusStrip
	Public WithEvents _lblLabel_2 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_1 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdConnect = New System.Windows.Forms.Button()
		Me.cboDevices = New System.Windows.Forms.ComboBox()
		Me.cmdCapture = New System.Windows.Forms.Button()
		Me.fraDevice = New System.Windows.Forms.GroupBox()
		Me.lblDevName = New System.Windows.Forms.Label()
		Me.lblDevVersion = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.barStatus = New System.Windows.Forms.StatusStrip()
		Me._barStatus_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
		Me._lblLabel_2 = New System.Windows.Forms.Label()
		Me._lblLabel_1 = New System.Windows.Forms.Label()
		Me._lblLabel_0 = New System.Windows.Forms.Label()
		Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.picLivePreview = New System.Windows.Forms.PictureBox()
		Me.picImage = New System.Windows.Forms.PictureBox()
		Me.pnlImage = New System.Windows.Forms.Panel()
		Me.fraDevice.SuspendLayout()
		Me.barStatus.SuspendLayout()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picLivePreview, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlImage.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(505, 375)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 15
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(586, 375)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 14
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdConnect
		'
		Me.cmdConnect.BackColor = System.Drawing.SystemColors.Control
		Me.cmdConnect.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdConnect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdConnect.Location = New System.Drawing.Point(271, 375)
		Me.cmdConnect.Name = "cmdConnect"
		Me.cmdConnect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdConnect.Size = New System.Drawing.Size(75, 27)
		Me.cmdConnect.TabIndex = 8
		Me.cmdConnect.Text = "Connect"
		Me.cmdConnect.UseVisualStyleBackColor = False
		'
		'cboDevices
		'
		Me.cboDevices.BackColor = System.Drawing.SystemColors.Window
		Me.cboDevices.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboDevices.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboDevices.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDevices.Location = New System.Drawing.Point(8, 285)
		Me.cboDevices.Name = "cboDevices"
		Me.cboDevices.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboDevices.Size = New System.Drawing.Size(200, 21)
		Me.cboDevices.TabIndex = 7
		'
		'cmdCapture
		'
		Me.cmdCapture.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCapture.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCapture.Enabled = False
		Me.cmdCapture.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCapture.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCapture.Location = New System.Drawing.Point(352, 375)
		Me.cmdCapture.Name = "cmdCapture"
		Me.cmdCapture.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCapture.Size = New System.Drawing.Size(75, 27)
		Me.cmdCapture.TabIndex = 6
		Me.cmdCapture.Text = "Capture"
		Me.cmdCapture.UseVisualStyleBackColor = False
		'
		'fraDevice
		'
		Me.fraDevice.BackColor = System.Drawing.SystemColors.Control
		Me.fraDevice.Controls.Add(Me.lblDevName)
		Me.fraDevice.Controls.Add(Me.lblDevVersion)
		Me.fraDevice.Controls.Add(Me.Label1)
		Me.fraDevice.Controls.Add(Me.Label2)
		Me.fraDevice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraDevice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraDevice.Location = New System.Drawing.Point(8, 311)
		Me.fraDevice.Name = "fraDevice"
		Me.fraDevice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraDevice.Size = New System.Drawing.Size(200, 92)
		Me.fraDevice.TabIndex = 0
		Me.fraDevice.TabStop = False
		Me.fraDevice.Text = "Driver Information"
		'
		'lblDevName
		'
		Me.lblDevName.BackColor = System.Drawing.SystemColors.Control
		Me.lblDevName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblDevName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDevName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDevName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDevName.Location = New System.Drawing.Point(10, 31)
		Me.lblDevName.Name = "lblDevName"
		Me.lblDevName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDevName.Size = New System.Drawing.Size(180, 17)
		Me.lblDevName.TabIndex = 2
		'
		'lblDevVersion
		'
		Me.lblDevVersion.BackColor = System.Drawing.SystemColors.Control
		Me.lblDevVersion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblDevVersion.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDevVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDevVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDevVersion.Location = New System.Drawing.Point(10, 67)
		Me.lblDevVersion.Name = "lblDevVersion"
		Me.lblDevVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDevVersion.Size = New System.Drawing.Size(180, 17)
		Me.lblDevVersion.TabIndex = 1
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(10, 17)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(75, 13)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = "Device Name:"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(10, 53)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(82, 13)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "Device Version:"
		'
		'barStatus
		'
		Me.barStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.barStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._barStatus_Panel1})
		Me.barStatus.Location = New System.Drawing.Point(0, 410)
		Me.barStatus.Name = "barStatus"
		Me.barStatus.Size = New System.Drawing.Size(674, 22)
		Me.barStatus.TabIndex = 13
		'
		'_barStatus_Panel1
		'
		Me._barStatus_Panel1.AutoSize = False
		Me._barStatus_Panel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
		Me._barStatus_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me._barStatus_Panel1.Margin = New System.Windows.Forms.Padding(0)
		Me._barStatus_Panel1.Name = "_barStatus_Panel1"
		Me._barStatus_Panel1.Size = New System.Drawing.Size(96, 22)
		Me._barStatus_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'_lblLabel_2
		'
		Me._lblLabel_2.AutoSize = True
		Me._lblLabel_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblLabel_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_2, CType(2, Short))
		Me._lblLabel_2.Location = New System.Drawing.Point(337, 6)
		Me._lblLabel_2.Name = "_lblLabel_2"
		Me._lblLabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_2.Size = New System.Drawing.Size(85, 13)
		Me._lblLabel_2.TabIndex = 12
		Me._lblLabel_2.Text = "Captured Image:"
		'
		'_lblLabel_1
		'
		Me._lblLabel_1.AutoSize = True
		Me._lblLabel_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblLabel_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_1, CType(1, Short))
		Me._lblLabel_1.Location = New System.Drawing.Point(8, 8)
		Me._lblLabel_1.Name = "_lblLabel_1"
		Me._lblLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_1.Size = New System.Drawing.Size(71, 13)
		Me._lblLabel_1.TabIndex = 11
		Me._lblLabel_1.Text = "Live Preview:"
		'
		'_lblLabel_0
		'
		Me._lblLabel_0.AutoSize = True
		Me._lblLabel_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_0, CType(0, Short))
		Me._lblLabel_0.Location = New System.Drawing.Point(8, 271)
		Me._lblLabel_0.Name = "_lblLabel_0"
		Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_0.Size = New System.Drawing.Size(44, 13)
		Me._lblLabel_0.TabIndex = 9
		Me._lblLabel_0.Text = "Device:"
		'
		'picLivePreview
		'
		Me.picLivePreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.picLivePreview.Location = New System.Drawing.Point(8, 25)
		Me.picLivePreview.Name = "picLivePreview"
		Me.picLivePreview.Size = New System.Drawing.Size(322, 242)
		Me.picLivePreview.TabIndex = 16
		Me.picLivePreview.TabStop = False
		'
		'picImage
		'
		Me.picImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.picImage.Location = New System.Drawing.Point(0, 0)
		Me.picImage.Name = "picImage"
		Me.picImage.Size = New System.Drawing.Size(329, 201)
		Me.picImage.TabIndex = 17
		Me.picImage.TabStop = False
		'
		'pnlImage
		'
		Me.pnlImage.AutoScroll = True
		Me.pnlImage.Controls.Add(Me.picImage)
		Me.pnlImage.Location = New System.Drawing.Point(340, 25)
		Me.pnlImage.Name = "pnlImage"
		Me.pnlImage.Size = New System.Drawing.Size(329, 201)
		Me.pnlImage.TabIndex = 18
		'
		'frmCapture
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(674, 432)
		Me.Controls.Add(Me.pnlImage)
		Me.Controls.Add(Me.picLivePreview)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdConnect)
		Me.Controls.Add(Me.cboDevices)
		Me.Controls.Add(Me.cmdCapture)
		Me.Controls.Add(Me.fraDevice)
		Me.Controls.Add(Me.barStatus)
		Me.Controls.Add(Me._lblLabel_2)
		Me.Controls.Add(Me._lblLabel_1)
		Me.Controls.Add(Me._lblLabel_0)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(73, 146)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCapture"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Digital Camera Capture"
		Me.fraDevice.ResumeLayout(False)
		Me.fraDevice.PerformLayout()
		Me.barStatus.ResumeLayout(False)
		Me.barStatus.PerformLayout()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picLivePreview, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlImage.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents picLivePreview As System.Windows.Forms.PictureBox
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
#End Region
End Class
