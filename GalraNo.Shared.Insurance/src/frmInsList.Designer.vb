<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsList
#Region "Windows Form Designer generated code "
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
	Public WithEvents lstRelations As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents cmdDrill As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents cmdPromote As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents cmdDemote As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents imgIns As System.Windows.Forms.PictureBox
	Public WithEvents _picResize_0 As System.Windows.Forms.Panel
	Public WithEvents picConvert As System.Windows.Forms.PictureBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents _picResize_1 As System.Windows.Forms.Panel
	Public WithEvents _lblInfo_1 As System.Windows.Forms.Label
	Public WithEvents lblPatName As System.Windows.Forms.Label
	Public WithEvents _lblInfo_0 As System.Windows.Forms.Label
	Public WithEvents lblInfo As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents picResize As Microsoft.VisualBasic.Compatibility.VB6.PanelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsList))
		Me.lstRelations = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.cmdDrill = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._picResize_0 = New System.Windows.Forms.Panel
		Me.cmdPromote = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.cmdDemote = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.imgIns = New System.Windows.Forms.PictureBox
		Me._picResize_1 = New System.Windows.Forms.Panel
		Me.picConvert = New System.Windows.Forms.PictureBox
		Me.cmdClose = New System.Windows.Forms.Button
		Me._lblInfo_1 = New System.Windows.Forms.Label
		Me.lblPatName = New System.Windows.Forms.Label
		Me._lblInfo_0 = New System.Windows.Forms.Label
		Me.lblInfo = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.picResize = New Microsoft.VisualBasic.Compatibility.VB6.PanelArray(Me.components)
		CType(Me.lstRelations, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._picResize_0.SuspendLayout()
		CType(Me.cmdPromote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdDemote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgIns, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._picResize_1.SuspendLayout()
		CType(Me.picConvert, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblInfo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picResize, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		''
		'lstRelations
		''
		Me.lstRelations.AutoKeySearch = False
		Me.lstRelations.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstRelations.IgnoreSearchEvents = False
		Me.lstRelations.IsSizing = False
		Me.lstRelations.Location = New System.Drawing.Point(34, 40)
		Me.lstRelations.Name = "lstRelations"
		Me.lstRelations.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
		Me.lstRelations.Size = New System.Drawing.Size(626, 146)
		Me.lstRelations.TabIndex = 4
		''
		'cmdDrill
		''
		Me.cmdDrill.Image = CType(resources.GetObject("cmdDrill.Image"), System.Drawing.Image)
		Me.cmdDrill.Location = New System.Drawing.Point(8, 40)
		Me.cmdDrill.Name = "cmdDrill"
		Me.cmdDrill.Size = New System.Drawing.Size(20, 20)
		Me.cmdDrill.TabIndex = 3
		Me.cmdDrill.ToolTipText = ""
		''
		'_picResize_0
		''
		Me._picResize_0.BackColor = System.Drawing.SystemColors.Control
		Me._picResize_0.Controls.Add(Me.cmdPromote)
		Me._picResize_0.Controls.Add(Me.cmdDemote)
		Me._picResize_0.Controls.Add(Me.imgIns)
		Me._picResize_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._picResize_0.Dock = System.Windows.Forms.DockStyle.Right
		Me._picResize_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._picResize_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picResize.SetIndex(Me._picResize_0, CType(0, Short))
		Me._picResize_0.Location = New System.Drawing.Point(650, 0)
		Me._picResize_0.Name = "_picResize_0"
		Me._picResize_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._picResize_0.Size = New System.Drawing.Size(71, 191)
		Me._picResize_0.TabIndex = 5
		Me._picResize_0.TabStop = True
		''
		'cmdPromote
		''
		Me.cmdPromote.Image = CType(resources.GetObject("cmdPromote.Image"), System.Drawing.Image)
		Me.cmdPromote.Location = New System.Drawing.Point(32, 67)
		Me.cmdPromote.Name = "cmdPromote"
		Me.cmdPromote.Size = New System.Drawing.Size(27, 27)
		Me.cmdPromote.TabIndex = 8
		Me.cmdPromote.ToolTipText = ""
		''
		'cmdDemote
		''
		Me.cmdDemote.Image = CType(resources.GetObject("cmdDemote.Image"), System.Drawing.Image)
		Me.cmdDemote.Location = New System.Drawing.Point(32, 93)
		Me.cmdDemote.Name = "cmdDemote"
		Me.cmdDemote.Size = New System.Drawing.Size(27, 27)
		Me.cmdDemote.TabIndex = 9
		Me.cmdDemote.ToolTipText = ""
		''
		'imgIns
		''
		Me.imgIns.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgIns.Location = New System.Drawing.Point(29, 8)
		Me.imgIns.Name = "imgIns"
		Me.imgIns.Size = New System.Drawing.Size(32, 32)
		Me.imgIns.TabIndex = 10
		Me.imgIns.TabStop = False
		''
		'_picResize_1
		''
		Me._picResize_1.BackColor = System.Drawing.SystemColors.Control
		Me._picResize_1.Controls.Add(Me.picConvert)
		Me._picResize_1.Controls.Add(Me.cmdClose)
		Me._picResize_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._picResize_1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me._picResize_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._picResize_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picResize.SetIndex(Me._picResize_1, CType(1, Short))
		Me._picResize_1.Location = New System.Drawing.Point(0, 191)
		Me._picResize_1.Name = "_picResize_1"
		Me._picResize_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._picResize_1.Size = New System.Drawing.Size(721, 40)
		Me._picResize_1.TabIndex = 6
		Me._picResize_1.TabStop = True
		''
		'picConvert
		''
		Me.picConvert.BackColor = System.Drawing.SystemColors.Window
		Me.picConvert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.picConvert.Cursor = System.Windows.Forms.Cursors.Default
		Me.picConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picConvert.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picConvert.Location = New System.Drawing.Point(14, 16)
		Me.picConvert.Name = "picConvert"
		Me.picConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picConvert.Size = New System.Drawing.Size(19, 17)
		Me.picConvert.TabIndex = 10
		Me.picConvert.TabStop = False
		Me.picConvert.Visible = False
		''
		'cmdClose
		''
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(640, 8)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(75, 27)
		Me.cmdClose.TabIndex = 7
		Me.cmdClose.Text = "Close"
		Me.cmdClose.UseVisualStyleBackColor = False
		''
		'_lblInfo_1
		''
		Me._lblInfo_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblInfo_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblInfo_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblInfo_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblInfo_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo.SetIndex(Me._lblInfo_1, CType(1, Short))
		Me._lblInfo_1.Location = New System.Drawing.Point(34, 26)
		Me._lblInfo_1.Name = "_lblInfo_1"
		Me._lblInfo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblInfo_1.Size = New System.Drawing.Size(100, 13)
		Me._lblInfo_1.TabIndex = 2
		Me._lblInfo_1.Text = "Available Insurance"
		''
		'lblPatName
		''
		Me.lblPatName.BackColor = System.Drawing.SystemColors.Control
		Me.lblPatName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPatName.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblPatName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPatName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblPatName.Location = New System.Drawing.Point(51, 8)
		Me.lblPatName.Name = "lblPatName"
		Me.lblPatName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPatName.Size = New System.Drawing.Size(316, 13)
		Me.lblPatName.TabIndex = 1
		Me.lblPatName.Text = "Patient Name"
		''
		'_lblInfo_0
		''
		Me._lblInfo_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblInfo_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblInfo_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblInfo_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblInfo_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInfo.SetIndex(Me._lblInfo_0, CType(0, Short))
		Me._lblInfo_0.Location = New System.Drawing.Point(8, 8)
		Me._lblInfo_0.Name = "_lblInfo_0"
		Me._lblInfo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblInfo_0.Size = New System.Drawing.Size(53, 13)
		Me._lblInfo_0.TabIndex = 0
		Me._lblInfo_0.Text = "Patient:"
		''
		'frmInsList
		''
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(721, 231)
		Me.Controls.Add(Me.lstRelations)
		Me.Controls.Add(Me.cmdDrill)
		Me.Controls.Add(Me._picResize_0)
		Me.Controls.Add(Me._picResize_1)
		Me.Controls.Add(Me._lblInfo_1)
		Me.Controls.Add(Me.lblPatName)
		Me.Controls.Add(Me._lblInfo_0)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(289, 238)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmInsList"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Insurance Listing"
		CType(Me.lstRelations, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).EndInit()
		Me._picResize_0.ResumeLayout(False)
		CType(Me.cmdPromote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdDemote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgIns, System.ComponentModel.ISupportInitialize).EndInit()
		Me._picResize_1.ResumeLayout(False)
		CType(Me.picConvert, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblInfo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picResize, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
