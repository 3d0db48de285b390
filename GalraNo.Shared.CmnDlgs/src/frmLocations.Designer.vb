<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLocations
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
	Public WithEvents txtZip As System.Windows.Forms.TextBox
	Public WithEvents cmdSearch As System.Windows.Forms.Button
	Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents txtName As System.Windows.Forms.TextBox
	Public WithEvents txtAddr As System.Windows.Forms.TextBox
	Public WithEvents txtCity As System.Windows.Forms.TextBox
	Public WithEvents txtState As System.Windows.Forms.TextBox
	Public WithEvents lblName As System.Windows.Forms.Label
	Public WithEvents lblZip As System.Windows.Forms.Label
	Public WithEvents lblAddr As System.Windows.Forms.Label
	Public WithEvents lbCity As System.Windows.Forms.Label
	Public WithEvents lblState As System.Windows.Forms.Label
	Public WithEvents fraSrch As System.Windows.Forms.GroupBox
	Public WithEvents cmdAllToSelected As System.Windows.Forms.Button
	Public WithEvents cmdToSelected As System.Windows.Forms.Button
	Public WithEvents cmdFromSelected As System.Windows.Forms.Button
	Public WithEvents cmdAllFromSelected As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents ImageList1 As System.Windows.Forms.ImageList
	Public WithEvents _lvwItems_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
	Public WithEvents lvwItems As System.Windows.Forms.ListView
	Public WithEvents _lvwSelItems_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
	Public WithEvents lvwSelItems As System.Windows.Forms.ListView
	Public WithEvents lblSelItmsNum As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLocations))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraSrch = New System.Windows.Forms.GroupBox
        Me.txtZip = New System.Windows.Forms.TextBox
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtAddr = New System.Windows.Forms.TextBox
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.txtState = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.lblZip = New System.Windows.Forms.Label
        Me.lblAddr = New System.Windows.Forms.Label
        Me.lbCity = New System.Windows.Forms.Label
        Me.lblState = New System.Windows.Forms.Label
        Me.cmdAllToSelected = New System.Windows.Forms.Button
        Me.cmdToSelected = New System.Windows.Forms.Button
        Me.cmdFromSelected = New System.Windows.Forms.Button
        Me.cmdAllFromSelected = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvwItems = New System.Windows.Forms.ListView
        Me._lvwItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
        Me.lvwSelItems = New System.Windows.Forms.ListView
        Me._lvwSelItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
        Me.lblSelItmsNum = New System.Windows.Forms.Label
        Me.fraSrch.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraSrch
        '
        Me.fraSrch.BackColor = System.Drawing.SystemColors.Control
        Me.fraSrch.Controls.Add(Me.txtZip)
        Me.fraSrch.Controls.Add(Me.cmdSearch)
        Me.fraSrch.Controls.Add(Me.cmdClear)
        Me.fraSrch.Controls.Add(Me.txtName)
        Me.fraSrch.Controls.Add(Me.txtAddr)
        Me.fraSrch.Controls.Add(Me.txtCity)
        Me.fraSrch.Controls.Add(Me.txtState)
        Me.fraSrch.Controls.Add(Me.lblName)
        Me.fraSrch.Controls.Add(Me.lblZip)
        Me.fraSrch.Controls.Add(Me.lblAddr)
        Me.fraSrch.Controls.Add(Me.lbCity)
        Me.fraSrch.Controls.Add(Me.lblState)
        Me.fraSrch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSrch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSrch.Location = New System.Drawing.Point(7, 0)
        Me.fraSrch.Name = "fraSrch"
        Me.fraSrch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSrch.Size = New System.Drawing.Size(469, 105)
        Me.fraSrch.TabIndex = 6
        Me.fraSrch.TabStop = False
        '
        'txtZip
        '
        Me.txtZip.AcceptsReturn = True
        Me.txtZip.BackColor = System.Drawing.SystemColors.Window
        Me.txtZip.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtZip.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZip.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZip.Location = New System.Drawing.Point(274, 76)
        Me.txtZip.MaxLength = 5
        Me.txtZip.Name = "txtZip"
        Me.txtZip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZip.Size = New System.Drawing.Size(37, 19)
        Me.txtZip.TabIndex = 20
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearch.Location = New System.Drawing.Point(384, 12)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSearch.Size = New System.Drawing.Size(75, 27)
        Me.cmdSearch.TabIndex = 12
        Me.cmdSearch.Text = "&Search"
        Me.cmdSearch.UseVisualStyleBackColor = False
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(384, 46)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(75, 27)
        Me.cmdClear.TabIndex = 11
        Me.cmdClear.Text = "&Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtName.Location = New System.Drawing.Point(58, 14)
        Me.txtName.MaxLength = 0
        Me.txtName.Name = "txtName"
        Me.txtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtName.Size = New System.Drawing.Size(311, 19)
        Me.txtName.TabIndex = 10
        '
        'txtAddr
        '
        Me.txtAddr.AcceptsReturn = True
        Me.txtAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddr.Location = New System.Drawing.Point(58, 46)
        Me.txtAddr.MaxLength = 0
        Me.txtAddr.Name = "txtAddr"
        Me.txtAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddr.Size = New System.Drawing.Size(311, 19)
        Me.txtAddr.TabIndex = 9
        '
        'txtCity
        '
        Me.txtCity.AcceptsReturn = True
        Me.txtCity.BackColor = System.Drawing.SystemColors.Window
        Me.txtCity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCity.Location = New System.Drawing.Point(58, 76)
        Me.txtCity.MaxLength = 0
        Me.txtCity.Name = "txtCity"
        Me.txtCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCity.Size = New System.Drawing.Size(117, 19)
        Me.txtCity.TabIndex = 8
        '
        'txtState
        '
        Me.txtState.AcceptsReturn = True
        Me.txtState.BackColor = System.Drawing.SystemColors.Window
        Me.txtState.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtState.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtState.Location = New System.Drawing.Point(216, 76)
        Me.txtState.MaxLength = 2
        Me.txtState.Name = "txtState"
        Me.txtState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtState.Size = New System.Drawing.Size(21, 19)
        Me.txtState.TabIndex = 7
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.SystemColors.Control
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(3, 14)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(41, 17)
        Me.lblName.TabIndex = 17
        Me.lblName.Text = "&Name:"
        '
        'lblZip
        '
        Me.lblZip.BackColor = System.Drawing.SystemColors.Control
        Me.lblZip.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblZip.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblZip.Location = New System.Drawing.Point(243, 78)
        Me.lblZip.Name = "lblZip"
        Me.lblZip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZip.Size = New System.Drawing.Size(29, 17)
        Me.lblZip.TabIndex = 16
        Me.lblZip.Text = "&Zip:"
        '
        'lblAddr
        '
        Me.lblAddr.BackColor = System.Drawing.SystemColors.Control
        Me.lblAddr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAddr.Location = New System.Drawing.Point(3, 46)
        Me.lblAddr.Name = "lblAddr"
        Me.lblAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddr.Size = New System.Drawing.Size(53, 14)
        Me.lblAddr.TabIndex = 15
        Me.lblAddr.Text = "&Address:"
        '
        'lbCity
        '
        Me.lbCity.BackColor = System.Drawing.SystemColors.Control
        Me.lbCity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbCity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbCity.Location = New System.Drawing.Point(3, 76)
        Me.lbCity.Name = "lbCity"
        Me.lbCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbCity.Size = New System.Drawing.Size(45, 17)
        Me.lbCity.TabIndex = 14
        Me.lbCity.Text = "Ci&ty:"
        '
        'lblState
        '
        Me.lblState.BackColor = System.Drawing.SystemColors.Control
        Me.lblState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblState.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblState.Location = New System.Drawing.Point(175, 78)
        Me.lblState.Name = "lblState"
        Me.lblState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblState.Size = New System.Drawing.Size(37, 17)
        Me.lblState.TabIndex = 13
        Me.lblState.Text = "&State:"
        '
        'cmdAllToSelected
        '
        Me.cmdAllToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllToSelected.Location = New System.Drawing.Point(227, 146)
        Me.cmdAllToSelected.Name = "cmdAllToSelected"
        Me.cmdAllToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllToSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdAllToSelected.TabIndex = 5
        Me.cmdAllToSelected.Text = ">>"
        Me.cmdAllToSelected.UseVisualStyleBackColor = False
        '
        'cmdToSelected
        '
        Me.cmdToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdToSelected.Location = New System.Drawing.Point(227, 178)
        Me.cmdToSelected.Name = "cmdToSelected"
        Me.cmdToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdToSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdToSelected.TabIndex = 4
        Me.cmdToSelected.Text = ">"
        Me.cmdToSelected.UseVisualStyleBackColor = False
        '
        'cmdFromSelected
        '
        Me.cmdFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFromSelected.Location = New System.Drawing.Point(227, 210)
        Me.cmdFromSelected.Name = "cmdFromSelected"
        Me.cmdFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFromSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdFromSelected.TabIndex = 3
        Me.cmdFromSelected.Text = "<"
        Me.cmdFromSelected.UseVisualStyleBackColor = False
        '
        'cmdAllFromSelected
        '
        Me.cmdAllFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllFromSelected.Location = New System.Drawing.Point(227, 242)
        Me.cmdAllFromSelected.Name = "cmdAllFromSelected"
        Me.cmdAllFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllFromSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdAllFromSelected.TabIndex = 2
        Me.cmdAllFromSelected.Text = "<<"
        Me.cmdAllFromSelected.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(403, 338)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(319, 338)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'lvwItems
        '
        Me.lvwItems.BackColor = System.Drawing.SystemColors.Window
        Me.lvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwItems_ColumnHeader_1})
        Me.lvwItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwItems.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwItems.FullRowSelect = True
        Me.lvwItems.HideSelection = False
        Me.lvwItems.LargeImageList = Me.ImageList1
        Me.lvwItems.Location = New System.Drawing.Point(6, 114)
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.Size = New System.Drawing.Size(215, 197)
        Me.lvwItems.SmallImageList = Me.ImageList1
        Me.lvwItems.TabIndex = 18
        Me.lvwItems.UseCompatibleStateImageBehavior = False
        Me.lvwItems.View = System.Windows.Forms.View.Details
        '
        '_lvwItems_ColumnHeader_1
        '
        Me._lvwItems_ColumnHeader_1.Text = "Provider Data"
        Me._lvwItems_ColumnHeader_1.Width = 341
        '
        'lvwSelItems
        '
        Me.lvwSelItems.BackColor = System.Drawing.SystemColors.Window
        Me.lvwSelItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwSelItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwSelItems_ColumnHeader_1})
        Me.lvwSelItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwSelItems.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwSelItems.FullRowSelect = True
        Me.lvwSelItems.HideSelection = False
        Me.lvwSelItems.LargeImageList = Me.ImageList1
        Me.lvwSelItems.Location = New System.Drawing.Point(260, 114)
        Me.lvwSelItems.Name = "lvwSelItems"
        Me.lvwSelItems.Size = New System.Drawing.Size(215, 197)
        Me.lvwSelItems.SmallImageList = Me.ImageList1
        Me.lvwSelItems.TabIndex = 19
        Me.lvwSelItems.UseCompatibleStateImageBehavior = False
        Me.lvwSelItems.View = System.Windows.Forms.View.Details
        '
        '_lvwSelItems_ColumnHeader_1
        '
        Me._lvwSelItems_ColumnHeader_1.Text = "Provider Data"
        Me._lvwSelItems_ColumnHeader_1.Width = 341
        '
        'lblSelItmsNum
        '
        Me.lblSelItmsNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelItmsNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSelItmsNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelItmsNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelItmsNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelItmsNum.Location = New System.Drawing.Point(262, 316)
        Me.lblSelItmsNum.Name = "lblSelItmsNum"
        Me.lblSelItmsNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelItmsNum.Size = New System.Drawing.Size(101, 17)
        Me.lblSelItmsNum.TabIndex = 21
        '
        'frmLocations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(483, 368)
        Me.Controls.Add(Me.fraSrch)
        Me.Controls.Add(Me.cmdAllToSelected)
        Me.Controls.Add(Me.cmdToSelected)
        Me.Controls.Add(Me.cmdFromSelected)
        Me.Controls.Add(Me.cmdAllFromSelected)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lvwItems)
        Me.Controls.Add(Me.lvwSelItems)
        Me.Controls.Add(Me.lblSelItmsNum)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLocations"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Location Search"
        Me.fraSrch.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
