<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAllergy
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents tvwItems As System.Windows.Forms.TreeView
	Public WithEvents cboType As System.Windows.Forms.ComboBox
	Public WithEvents cmdSearch As System.Windows.Forms.Button
	Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents txtName As System.Windows.Forms.TextBox
	Public WithEvents lblLType As System.Windows.Forms.Label
	Public WithEvents lblName As System.Windows.Forms.Label
	Public WithEvents fraSrch As System.Windows.Forms.GroupBox
	Public WithEvents cmdAllToSelected As System.Windows.Forms.Button
	Public WithEvents cmdToSelected As System.Windows.Forms.Button
	Public WithEvents cmdFromSelected As System.Windows.Forms.Button
	Public WithEvents cmdAllFromSelected As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents ImageList1 As System.Windows.Forms.ImageList
	Public WithEvents _lvwSelItems_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Public WithEvents lvwSelItems As System.Windows.Forms.ListView
    Public WithEvents trvClear As System.Windows.Forms.TreeView
    Public WithEvents lblSelItmsNum As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAllergy))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.tvwItems = New System.Windows.Forms.TreeView
		Me.ImageList1 = New System.Windows.Forms.ImageList(components)
		Me.fraSrch = New System.Windows.Forms.GroupBox
		Me.cboType = New System.Windows.Forms.ComboBox
		Me.cmdSearch = New System.Windows.Forms.Button
		Me.cmdClear = New System.Windows.Forms.Button
		Me.txtName = New System.Windows.Forms.TextBox
		Me.lblLType = New System.Windows.Forms.Label
		Me.lblName = New System.Windows.Forms.Label
		Me.cmdAllToSelected = New System.Windows.Forms.Button
		Me.cmdToSelected = New System.Windows.Forms.Button
		Me.cmdFromSelected = New System.Windows.Forms.Button
		Me.cmdAllFromSelected = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.lvwSelItems = New System.Windows.Forms.ListView
		Me._lvwSelItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
		Me.trvClear = New System.Windows.Forms.TreeView
		Me.lblSelItmsNum = New System.Windows.Forms.Label
		Me.fraSrch.SuspendLayout()
		Me.SuspendLayout()
		Me.tvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.tvwItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tvwItems.HideSelection = False
		Me.tvwItems.ImageIndex = 0
		Me.tvwItems.ImageList = Me.ImageList1
		Me.tvwItems.Indent = 36
		Me.tvwItems.Location = New System.Drawing.Point(7, 94)
		Me.tvwItems.Name = "tvwItems"
		Me.tvwItems.SelectedImageIndex = 0
		Me.tvwItems.Size = New System.Drawing.Size(185, 233)
		Me.tvwItems.TabIndex = 13
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(192, 192, 192)
		Me.ImageList1.Images.SetKeyName(0, "")
		Me.ImageList1.Images.SetKeyName(1, "")
		Me.ImageList1.Images.SetKeyName(2, "")
		Me.ImageList1.Images.SetKeyName(3, "")
		Me.fraSrch.BackColor = System.Drawing.SystemColors.Control
		Me.fraSrch.Controls.Add(cboType)
		Me.fraSrch.Controls.Add(cmdSearch)
		Me.fraSrch.Controls.Add(cmdClear)
		Me.fraSrch.Controls.Add(txtName)
		Me.fraSrch.Controls.Add(lblLType)
		Me.fraSrch.Controls.Add(lblName)
		Me.fraSrch.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSrch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSrch.Location = New System.Drawing.Point(7, 2)
		Me.fraSrch.Name = "fraSrch"
		Me.fraSrch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSrch.Size = New System.Drawing.Size(485, 85)
		Me.fraSrch.TabIndex = 6
		Me.fraSrch.TabStop = False
		Me.cboType.BackColor = System.Drawing.SystemColors.Window
		Me.cboType.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboType.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboType.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboType.Location = New System.Drawing.Point(58, 17)
		Me.cboType.Name = "cboType"
		Me.cboType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboType.Size = New System.Drawing.Size(318, 22)
		Me.cboType.TabIndex = 14
		Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSearch.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSearch.Location = New System.Drawing.Point(400, 16)
		Me.cmdSearch.Name = "cmdSearch"
		Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSearch.Size = New System.Drawing.Size(75, 25)
		Me.cmdSearch.TabIndex = 9
		Me.cmdSearch.Text = "&Search"
		Me.cmdSearch.UseVisualStyleBackColor = False
		Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClear.Location = New System.Drawing.Point(400, 50)
		Me.cmdClear.Name = "cmdClear"
		Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClear.Size = New System.Drawing.Size(75, 25)
		Me.cmdClear.TabIndex = 8
		Me.cmdClear.Text = "&Clear"
		Me.cmdClear.UseVisualStyleBackColor = False
		Me.txtName.AcceptsReturn = True
		Me.txtName.BackColor = System.Drawing.SystemColors.Window
		Me.txtName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtName.Location = New System.Drawing.Point(58, 51)
		Me.txtName.MaxLength = 0
		Me.txtName.Name = "txtName"
		Me.txtName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtName.Size = New System.Drawing.Size(318, 20)
		Me.txtName.TabIndex = 7
		Me.lblLType.BackColor = System.Drawing.SystemColors.Control
		Me.lblLType.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLType.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLType.Location = New System.Drawing.Point(10, 20)
		Me.lblLType.Name = "lblLType"
		Me.lblLType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLType.Size = New System.Drawing.Size(42, 21)
		Me.lblLType.TabIndex = 11
		Me.lblLType.Text = "&Type:"
		Me.lblName.BackColor = System.Drawing.SystemColors.Control
		Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblName.Location = New System.Drawing.Point(10, 52)
		Me.lblName.Name = "lblName"
		Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblName.Size = New System.Drawing.Size(48, 21)
		Me.lblName.TabIndex = 10
		Me.lblName.Text = "&Name:"
		Me.cmdAllToSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAllToSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAllToSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAllToSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAllToSelected.Location = New System.Drawing.Point(197, 144)
		Me.cmdAllToSelected.Name = "cmdAllToSelected"
		Me.cmdAllToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAllToSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdAllToSelected.TabIndex = 5
		Me.cmdAllToSelected.Text = ">>"
		Me.cmdAllToSelected.UseVisualStyleBackColor = False
		Me.cmdToSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdToSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdToSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdToSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdToSelected.Location = New System.Drawing.Point(197, 176)
		Me.cmdToSelected.Name = "cmdToSelected"
		Me.cmdToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdToSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdToSelected.TabIndex = 4
		Me.cmdToSelected.Text = ">"
		Me.cmdToSelected.UseVisualStyleBackColor = False
		Me.cmdFromSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFromSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFromSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFromSelected.Location = New System.Drawing.Point(197, 208)
		Me.cmdFromSelected.Name = "cmdFromSelected"
		Me.cmdFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFromSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdFromSelected.TabIndex = 3
		Me.cmdFromSelected.Text = "<"
		Me.cmdFromSelected.UseVisualStyleBackColor = False
		Me.cmdAllFromSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAllFromSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAllFromSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAllFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAllFromSelected.Location = New System.Drawing.Point(197, 240)
		Me.cmdAllFromSelected.Name = "cmdAllFromSelected"
		Me.cmdAllFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAllFromSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdAllFromSelected.TabIndex = 2
		Me.cmdAllFromSelected.Text = "<<"
		Me.cmdAllFromSelected.UseVisualStyleBackColor = False
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(417, 332)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(333, 332)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 25)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.lvwSelItems.BackColor = System.Drawing.SystemColors.Window
		Me.lvwSelItems.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lvwSelItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwSelItems_ColumnHeader_1})
		Me.lvwSelItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lvwSelItems.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lvwSelItems.FullRowSelect = True
		Me.lvwSelItems.LargeImageList = Me.ImageList1
		Me.lvwSelItems.Location = New System.Drawing.Point(229, 94)
		Me.lvwSelItems.Name = "lvwSelItems"
		Me.lvwSelItems.Size = New System.Drawing.Size(263, 233)
		Me.lvwSelItems.SmallImageList = Me.ImageList1
		Me.lvwSelItems.TabIndex = 12
		Me.lvwSelItems.UseCompatibleStateImageBehavior = False
		Me.lvwSelItems.View = System.Windows.Forms.View.Details
		Me._lvwSelItems_ColumnHeader_1.Text = "Description"
		Me._lvwSelItems_ColumnHeader_1.Width = 452
		Me.trvClear.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.trvClear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trvClear.HideSelection = False
		Me.trvClear.ImageIndex = 0
		Me.trvClear.ImageList = Me.ImageList1
		Me.trvClear.Indent = 36
		Me.trvClear.Location = New System.Drawing.Point(7, 94)
		Me.trvClear.Name = "trvClear"
		Me.trvClear.SelectedImageIndex = 0
		Me.trvClear.Size = New System.Drawing.Size(185, 233)
		Me.trvClear.TabIndex = 15
		Me.trvClear.Visible = False
		Me.lblSelItmsNum.BackColor = System.Drawing.SystemColors.Control
		Me.lblSelItmsNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblSelItmsNum.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSelItmsNum.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSelItmsNum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSelItmsNum.Location = New System.Drawing.Point(228, 332)
		Me.lblSelItmsNum.Name = "lblSelItmsNum"
		Me.lblSelItmsNum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSelItmsNum.Size = New System.Drawing.Size(99, 17)
		Me.lblSelItmsNum.TabIndex = 16
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(500, 361)
		Me.Controls.Add(tvwItems)
		Me.Controls.Add(fraSrch)
		Me.Controls.Add(cmdAllToSelected)
		Me.Controls.Add(cmdToSelected)
		Me.Controls.Add(cmdFromSelected)
		Me.Controls.Add(cmdAllFromSelected)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(lvwSelItems)
		Me.Controls.Add(trvClear)
		Me.Controls.Add(lblSelItmsNum)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 29)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAllergy"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Allergy Search"
		Me.fraSrch.ResumeLayout(False)
		Me.fraSrch.PerformLayout()
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
