<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmployerLookup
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
	Public WithEvents picConvert As System.Windows.Forms.PictureBox
	Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents cmdFind As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents chkCurrentEmp As System.Windows.Forms.CheckBox
	Public WithEvents txtEmployer As System.Windows.Forms.TextBox
	Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
	Public WithEvents imgEmployer As System.Windows.Forms.PictureBox
	Public WithEvents fraEmpSearch As System.Windows.Forms.GroupBox
	Public WithEvents lstListing As Epm.Components.ListBox.MITAREXListBox
	Public WithEvents cmdMenu As Epm.Components.UI.MITAREXFpBtn
	Public WithEvents lblNumRecs As System.Windows.Forms.Label
	Public WithEvents lblSearchResults As System.Windows.Forms.Label
	Public WithEvents fraSearchResults As System.Windows.Forms.GroupBox
	Public WithEvents imgOtherEmployer As System.Windows.Forms.PictureBox
	Public WithEvents imgMyEmployer As System.Windows.Forms.PictureBox
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmployerLookup))
		Me.picConvert = New System.Windows.Forms.PictureBox()
		Me.cmdClear = New System.Windows.Forms.Button()
		Me.cmdFind = New System.Windows.Forms.Button()
		Me.cmdClose = New System.Windows.Forms.Button()
		Me.fraEmpSearch = New System.Windows.Forms.GroupBox()
		Me.chkCurrentEmp = New System.Windows.Forms.CheckBox()
		Me.txtEmployer = New System.Windows.Forms.TextBox()
		Me.imgEmployer = New System.Windows.Forms.PictureBox()
		Me._lblLabel_0 = New System.Windows.Forms.Label()
		Me.fraSearchResults = New System.Windows.Forms.GroupBox()
		Me.lstListing = New Epm.Components.ListBox.MITAREXListBox()
		Me.cmdMenu = New Epm.Components.UI.MITAREXFpBtn()
		Me.lblNumRecs = New System.Windows.Forms.Label()
		Me.lblSearchResults = New System.Windows.Forms.Label()
		Me.imgOtherEmployer = New System.Windows.Forms.PictureBox()
		Me.imgMyEmployer = New System.Windows.Forms.PictureBox()
		Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		CType(Me.picConvert, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraEmpSearch.SuspendLayout()
		CType(Me.imgEmployer, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraSearchResults.SuspendLayout()
		CType(Me.lstListing, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgOtherEmployer, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgMyEmployer, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'picConvert
		'
		Me.picConvert.BackColor = System.Drawing.SystemColors.Window
		Me.picConvert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.picConvert.Cursor = System.Windows.Forms.Cursors.Default
		Me.picConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picConvert.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picConvert.Location = New System.Drawing.Point(192, 390)
		Me.picConvert.Name = "picConvert"
		Me.picConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picConvert.Size = New System.Drawing.Size(19, 17)
		Me.picConvert.TabIndex = 11
		Me.picConvert.TabStop = False
		Me.picConvert.Visible = False
		'
		'cmdClear
		'
		Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClear.Location = New System.Drawing.Point(8, 360)
		Me.cmdClear.Name = "cmdClear"
		Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClear.Size = New System.Drawing.Size(75, 27)
		Me.cmdClear.TabIndex = 8
		Me.cmdClear.Text = "Clear"
		Me.cmdClear.UseVisualStyleBackColor = False
		'
		'cmdFind
		'
		Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFind.Location = New System.Drawing.Point(89, 360)
		Me.cmdFind.Name = "cmdFind"
		Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFind.Size = New System.Drawing.Size(75, 27)
		Me.cmdFind.TabIndex = 7
		Me.cmdFind.Text = "Find"
		Me.cmdFind.UseVisualStyleBackColor = False
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(487, 360)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(75, 27)
		Me.cmdClose.TabIndex = 6
		Me.cmdClose.Text = "&Close"
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'fraEmpSearch
		'
		Me.fraEmpSearch.BackColor = System.Drawing.SystemColors.Control
		Me.fraEmpSearch.Controls.Add(Me.chkCurrentEmp)
		Me.fraEmpSearch.Controls.Add(Me.txtEmployer)
		Me.fraEmpSearch.Controls.Add(Me.imgEmployer)
		Me.fraEmpSearch.Controls.Add(Me._lblLabel_0)
		Me.fraEmpSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraEmpSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraEmpSearch.Location = New System.Drawing.Point(8, 8)
		Me.fraEmpSearch.Name = "fraEmpSearch"
		Me.fraEmpSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraEmpSearch.Size = New System.Drawing.Size(554, 63)
		Me.fraEmpSearch.TabIndex = 4
		Me.fraEmpSearch.TabStop = False
		Me.fraEmpSearch.Text = "Search Criteria"
		'
		'chkCurrentEmp
		'
		Me.chkCurrentEmp.BackColor = System.Drawing.SystemColors.Control
		Me.chkCurrentEmp.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCurrentEmp.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkCurrentEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCurrentEmp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCurrentEmp.Location = New System.Drawing.Point(218, 37)
		Me.chkCurrentEmp.Name = "chkCurrentEmp"
		Me.chkCurrentEmp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCurrentEmp.Size = New System.Drawing.Size(129, 16)
		Me.chkCurrentEmp.TabIndex = 10
		Me.chkCurrentEmp.Text = "Current Employers"
		Me.chkCurrentEmp.UseVisualStyleBackColor = False
		'
		'txtEmployer
		'
		Me.txtEmployer.AcceptsReturn = True
		Me.txtEmployer.BackColor = System.Drawing.SystemColors.Window
		Me.txtEmployer.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtEmployer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtEmployer.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtEmployer.Location = New System.Drawing.Point(10, 31)
		Me.txtEmployer.MaxLength = 0
		Me.txtEmployer.Name = "txtEmployer"
		Me.txtEmployer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtEmployer.Size = New System.Drawing.Size(200, 20)
		Me.txtEmployer.TabIndex = 9
		'
		'imgEmployer
		'
		Me.imgEmployer.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgEmployer.Location = New System.Drawing.Point(512, 17)
		Me.imgEmployer.Name = "imgEmployer"
		Me.imgEmployer.Size = New System.Drawing.Size(32, 32)
		Me.imgEmployer.TabIndex = 11
		Me.imgEmployer.TabStop = False
		'
		'_lblLabel_0
		'
		Me._lblLabel_0.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblLabel.SetIndex(Me._lblLabel_0, CType(0, Short))
		Me._lblLabel_0.Location = New System.Drawing.Point(7, 17)
		Me._lblLabel_0.Margin = New System.Windows.Forms.Padding(0)
		Me._lblLabel_0.Name = "_lblLabel_0"
		Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_0.Size = New System.Drawing.Size(90, 13)
		Me._lblLabel_0.TabIndex = 5
		Me._lblLabel_0.Text = "Employer Name"
		'
		'fraSearchResults
		'
		Me.fraSearchResults.BackColor = System.Drawing.SystemColors.Control
		Me.fraSearchResults.Controls.Add(Me.lstListing)
		Me.fraSearchResults.Controls.Add(Me.cmdMenu)
		Me.fraSearchResults.Controls.Add(Me.lblNumRecs)
		Me.fraSearchResults.Controls.Add(Me.lblSearchResults)
		Me.fraSearchResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSearchResults.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSearchResults.Location = New System.Drawing.Point(8, 76)
		Me.fraSearchResults.Name = "fraSearchResults"
		Me.fraSearchResults.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSearchResults.Size = New System.Drawing.Size(554, 276)
		Me.fraSearchResults.TabIndex = 0
		Me.fraSearchResults.TabStop = False
		Me.fraSearchResults.Text = "Matching Records"
		'
		'lstListing
		'
		Me.lstListing.AutoKeySearch = False
		Me.lstListing.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstListing.IgnoreSearchEvents = False
		Me.lstListing.Location = New System.Drawing.Point(36, 17)
		Me.lstListing.Name = "lstListing"
		Me.lstListing.RowColTextStyle = Epm.Components.ListBox.AlignConstants.Left
		Me.lstListing.Size = New System.Drawing.Size(509, 232)
		Me.lstListing.TabIndex = 1
		'
		'cmdMenu
		'
		Me.cmdMenu.Image = CType(resources.GetObject("cmdMenu.Image"), System.Drawing.Image)
		Me.cmdMenu.Location = New System.Drawing.Point(10, 17)
		Me.cmdMenu.Name = "cmdMenu"
		Me.cmdMenu.Size = New System.Drawing.Size(20, 20)
		Me.cmdMenu.TabIndex = 12
		Me.cmdMenu.ToolTipText = ""
		'
		'lblNumRecs
		'
		Me.lblNumRecs.BackColor = System.Drawing.Color.Transparent
		Me.lblNumRecs.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNumRecs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNumRecs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNumRecs.Location = New System.Drawing.Point(519, 256)
		Me.lblNumRecs.Name = "lblNumRecs"
		Me.lblNumRecs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNumRecs.Size = New System.Drawing.Size(25, 13)
		Me.lblNumRecs.TabIndex = 3
		Me.lblNumRecs.Text = "0"
		'
		'lblSearchResults
		'
		Me.lblSearchResults.BackColor = System.Drawing.Color.Transparent
		Me.lblSearchResults.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSearchResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSearchResults.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSearchResults.Location = New System.Drawing.Point(399, 256)
		Me.lblSearchResults.Name = "lblSearchResults"
		Me.lblSearchResults.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSearchResults.Size = New System.Drawing.Size(107, 13)
		Me.lblSearchResults.TabIndex = 2
		Me.lblSearchResults.Text = "Records Found:"
		Me.lblSearchResults.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'imgOtherEmployer
		'
		Me.imgOtherEmployer.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgOtherEmployer.Location = New System.Drawing.Point(0, 177)
		Me.imgOtherEmployer.Name = "imgOtherEmployer"
		Me.imgOtherEmployer.Size = New System.Drawing.Size(13, 13)
		Me.imgOtherEmployer.TabIndex = 12
		Me.imgOtherEmployer.TabStop = False
		Me.imgOtherEmployer.Visible = False
		'
		'imgMyEmployer
		'
		Me.imgMyEmployer.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgMyEmployer.Location = New System.Drawing.Point(1, 198)
		Me.imgMyEmployer.Name = "imgMyEmployer"
		Me.imgMyEmployer.Size = New System.Drawing.Size(13, 13)
		Me.imgMyEmployer.TabIndex = 13
		Me.imgMyEmployer.TabStop = False
		Me.imgMyEmployer.Visible = False
		'
		'frmEmployerLookup
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(574, 393)
		Me.Controls.Add(Me.picConvert)
		Me.Controls.Add(Me.cmdClear)
		Me.Controls.Add(Me.cmdFind)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.fraEmpSearch)
		Me.Controls.Add(Me.fraSearchResults)
		Me.Controls.Add(Me.imgOtherEmployer)
		Me.Controls.Add(Me.imgMyEmployer)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(226, 295)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmEmployerLookup"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Employer Lookup"
		CType(Me.picConvert, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraEmpSearch.ResumeLayout(False)
		Me.fraEmpSearch.PerformLayout()
		CType(Me.imgEmployer, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraSearchResults.ResumeLayout(False)
		CType(Me.lstListing, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgOtherEmployer, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgMyEmployer, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
