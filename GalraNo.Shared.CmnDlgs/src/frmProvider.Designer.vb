<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProvider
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents ImageList1 As System.Windows.Forms.ImageList
	Public WithEvents cmdAllFromSelected As System.Windows.Forms.Button
	Public WithEvents cmdFromSelected As System.Windows.Forms.Button
	Public WithEvents cmdToSelected As System.Windows.Forms.Button
	Public WithEvents cmdAllToSelected As System.Windows.Forms.Button
	Public WithEvents chkRendering As System.Windows.Forms.CheckBox
	Public WithEvents chkReferring As System.Windows.Forms.CheckBox
	Public WithEvents chkExcludeExisting As System.Windows.Forms.CheckBox
	Public WithEvents cboPract As System.Windows.Forms.ComboBox
	Public WithEvents cboEnterpr As System.Windows.Forms.ComboBox
	Public WithEvents txtSpec As System.Windows.Forms.TextBox
	Public WithEvents txtDesc As System.Windows.Forms.TextBox
	Public WithEvents txtFName As System.Windows.Forms.TextBox
	Public WithEvents cboLocation As System.Windows.Forms.ComboBox
	Public WithEvents txtLName As System.Windows.Forms.TextBox
	Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents cmdSearch As System.Windows.Forms.Button
	Public WithEvents lblRendRef As System.Windows.Forms.Label
	Public WithEvents lblPract As System.Windows.Forms.Label
	Public WithEvents lblEnterpr As System.Windows.Forms.Label
	Public WithEvents lblSpec As System.Windows.Forms.Label
	Public WithEvents lblDesc As System.Windows.Forms.Label
	Public WithEvents lblFName As System.Windows.Forms.Label
	Public WithEvents lblLocations As System.Windows.Forms.Label
	Public WithEvents lblLName As System.Windows.Forms.Label
	Public WithEvents fraSrch As System.Windows.Forms.GroupBox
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProvider))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.ImageList1 = New System.Windows.Forms.ImageList(components)
		Me.cmdAllFromSelected = New System.Windows.Forms.Button
		Me.cmdFromSelected = New System.Windows.Forms.Button
		Me.cmdToSelected = New System.Windows.Forms.Button
		Me.cmdAllToSelected = New System.Windows.Forms.Button
		Me.fraSrch = New System.Windows.Forms.GroupBox
		Me.chkRendering = New System.Windows.Forms.CheckBox
		Me.chkReferring = New System.Windows.Forms.CheckBox
		Me.chkExcludeExisting = New System.Windows.Forms.CheckBox
		Me.cboPract = New System.Windows.Forms.ComboBox
		Me.cboEnterpr = New System.Windows.Forms.ComboBox
		Me.txtSpec = New System.Windows.Forms.TextBox
		Me.txtDesc = New System.Windows.Forms.TextBox
		Me.txtFName = New System.Windows.Forms.TextBox
		Me.cboLocation = New System.Windows.Forms.ComboBox
		Me.txtLName = New System.Windows.Forms.TextBox
		Me.cmdClear = New System.Windows.Forms.Button
		Me.cmdSearch = New System.Windows.Forms.Button
		Me.lblRendRef = New System.Windows.Forms.Label
		Me.lblPract = New System.Windows.Forms.Label
		Me.lblEnterpr = New System.Windows.Forms.Label
		Me.lblSpec = New System.Windows.Forms.Label
		Me.lblDesc = New System.Windows.Forms.Label
		Me.lblFName = New System.Windows.Forms.Label
		Me.lblLocations = New System.Windows.Forms.Label
		Me.lblLName = New System.Windows.Forms.Label
		Me.lvwItems = New System.Windows.Forms.ListView
		Me._lvwItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
		Me.lvwSelItems = New System.Windows.Forms.ListView
		Me._lvwSelItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
		Me.lblSelItmsNum = New System.Windows.Forms.Label
		Me.fraSrch.SuspendLayout()
		Me.SuspendLayout()
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(422, 360)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 22
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(512, 360)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 21
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.ImageList1.Images.SetKeyName(0, "")
		Me.cmdAllFromSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAllFromSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAllFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAllFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAllFromSelected.Location = New System.Drawing.Point(270, 274)
		Me.cmdAllFromSelected.Name = "cmdAllFromSelected"
		Me.cmdAllFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAllFromSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdAllFromSelected.TabIndex = 13
		Me.cmdAllFromSelected.Text = "<<"
		Me.cmdAllFromSelected.UseVisualStyleBackColor = False
		Me.cmdFromSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFromSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFromSelected.Location = New System.Drawing.Point(270, 242)
		Me.cmdFromSelected.Name = "cmdFromSelected"
		Me.cmdFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFromSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdFromSelected.TabIndex = 12
		Me.cmdFromSelected.Text = "<"
		Me.cmdFromSelected.UseVisualStyleBackColor = False
		Me.cmdToSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdToSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdToSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdToSelected.Location = New System.Drawing.Point(270, 210)
		Me.cmdToSelected.Name = "cmdToSelected"
		Me.cmdToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdToSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdToSelected.TabIndex = 11
		Me.cmdToSelected.Text = ">"
		Me.cmdToSelected.UseVisualStyleBackColor = False
		Me.cmdAllToSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAllToSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAllToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAllToSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAllToSelected.Location = New System.Drawing.Point(270, 178)
		Me.cmdAllToSelected.Name = "cmdAllToSelected"
		Me.cmdAllToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAllToSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdAllToSelected.TabIndex = 10
		Me.cmdAllToSelected.Text = ">>"
		Me.cmdAllToSelected.UseVisualStyleBackColor = False
		Me.fraSrch.BackColor = System.Drawing.SystemColors.Control
		Me.fraSrch.Controls.Add(Me.chkRendering)
		Me.fraSrch.Controls.Add(Me.chkReferring)
		Me.fraSrch.Controls.Add(Me.chkExcludeExisting)
		Me.fraSrch.Controls.Add(Me.cboPract)
		Me.fraSrch.Controls.Add(Me.cboEnterpr)
		Me.fraSrch.Controls.Add(Me.txtSpec)
		Me.fraSrch.Controls.Add(Me.txtDesc)
		Me.fraSrch.Controls.Add(Me.txtFName)
		Me.fraSrch.Controls.Add(Me.cboLocation)
		Me.fraSrch.Controls.Add(Me.txtLName)
		Me.fraSrch.Controls.Add(Me.cmdClear)
		Me.fraSrch.Controls.Add(Me.cmdSearch)
		Me.fraSrch.Controls.Add(Me.lblRendRef)
		Me.fraSrch.Controls.Add(Me.lblPract)
		Me.fraSrch.Controls.Add(Me.lblEnterpr)
		Me.fraSrch.Controls.Add(Me.lblSpec)
		Me.fraSrch.Controls.Add(Me.lblDesc)
		Me.fraSrch.Controls.Add(Me.lblFName)
		Me.fraSrch.Controls.Add(Me.lblLocations)
		Me.fraSrch.Controls.Add(Me.lblLName)
		Me.fraSrch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSrch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSrch.Location = New System.Drawing.Point(8, 2)
		Me.fraSrch.Name = "fraSrch"
		Me.fraSrch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSrch.Size = New System.Drawing.Size(581, 123)
		Me.fraSrch.TabIndex = 0
		Me.fraSrch.TabStop = False
		Me.chkRendering.BackColor = System.Drawing.SystemColors.Control
		Me.chkRendering.Checked = True
		Me.chkRendering.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkRendering.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRendering.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRendering.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRendering.Location = New System.Drawing.Point(332, 90)
		Me.chkRendering.Name = "chkRendering"
		Me.chkRendering.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRendering.Size = New System.Drawing.Size(80, 18)
		Me.chkRendering.TabIndex = 27
		Me.chkRendering.Text = "Re&ndering"
		Me.chkRendering.UseVisualStyleBackColor = False
		Me.chkReferring.BackColor = System.Drawing.SystemColors.Control
		Me.chkReferring.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReferring.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReferring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReferring.Location = New System.Drawing.Point(332, 107)
		Me.chkReferring.Name = "chkReferring"
		Me.chkReferring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReferring.Size = New System.Drawing.Size(80, 17)
		Me.chkReferring.TabIndex = 26
		Me.chkReferring.Text = "Refe&rring"
		Me.chkReferring.UseVisualStyleBackColor = False
		Me.chkExcludeExisting.BackColor = System.Drawing.SystemColors.Control
		Me.chkExcludeExisting.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkExcludeExisting.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExcludeExisting.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExcludeExisting.Location = New System.Drawing.Point(72, 104)
		Me.chkExcludeExisting.Name = "chkExcludeExisting"
		Me.chkExcludeExisting.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkExcludeExisting.Size = New System.Drawing.Size(224, 20)
		Me.chkExcludeExisting.TabIndex = 25
		Me.chkExcludeExisting.Text = "E&xclude Existing NextMD Providers"
		Me.chkExcludeExisting.UseVisualStyleBackColor = False
		Me.cboPract.BackColor = System.Drawing.SystemColors.Window
		Me.cboPract.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboPract.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPract.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboPract.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPract.Location = New System.Drawing.Point(332, 64)
		Me.cboPract.Name = "cboPract"
		Me.cboPract.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboPract.Size = New System.Drawing.Size(153, 22)
		Me.cboPract.TabIndex = 20
		Me.cboEnterpr.BackColor = System.Drawing.SystemColors.Window
		Me.cboEnterpr.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboEnterpr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboEnterpr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboEnterpr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboEnterpr.Location = New System.Drawing.Point(332, 39)
		Me.cboEnterpr.Name = "cboEnterpr"
		Me.cboEnterpr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboEnterpr.Size = New System.Drawing.Size(153, 22)
		Me.cboEnterpr.TabIndex = 19
		Me.txtSpec.AcceptsReturn = True
		Me.txtSpec.BackColor = System.Drawing.SystemColors.Window
		Me.txtSpec.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSpec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSpec.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSpec.Location = New System.Drawing.Point(72, 82)
		Me.txtSpec.MaxLength = 0
		Me.txtSpec.Name = "txtSpec"
		Me.txtSpec.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSpec.Size = New System.Drawing.Size(191, 20)
		Me.txtSpec.TabIndex = 18
		Me.txtDesc.AcceptsReturn = True
		Me.txtDesc.BackColor = System.Drawing.SystemColors.Window
		Me.txtDesc.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDesc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDesc.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDesc.Location = New System.Drawing.Point(72, 60)
		Me.txtDesc.MaxLength = 0
		Me.txtDesc.Name = "txtDesc"
		Me.txtDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDesc.Size = New System.Drawing.Size(191, 20)
		Me.txtDesc.TabIndex = 17
		Me.txtFName.AcceptsReturn = True
		Me.txtFName.BackColor = System.Drawing.SystemColors.Window
		Me.txtFName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFName.Location = New System.Drawing.Point(72, 37)
		Me.txtFName.MaxLength = 0
		Me.txtFName.Name = "txtFName"
		Me.txtFName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFName.Size = New System.Drawing.Size(191, 20)
		Me.txtFName.TabIndex = 16
		Me.cboLocation.BackColor = System.Drawing.SystemColors.Window
		Me.cboLocation.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboLocation.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboLocation.Location = New System.Drawing.Point(332, 14)
		Me.cboLocation.Name = "cboLocation"
		Me.cboLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboLocation.Size = New System.Drawing.Size(153, 22)
		Me.cboLocation.TabIndex = 15
		Me.txtLName.AcceptsReturn = True
		Me.txtLName.BackColor = System.Drawing.SystemColors.Window
		Me.txtLName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLName.Location = New System.Drawing.Point(72, 14)
		Me.txtLName.MaxLength = 0
		Me.txtLName.Name = "txtLName"
		Me.txtLName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLName.Size = New System.Drawing.Size(191, 20)
		Me.txtLName.TabIndex = 14
		Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClear.Location = New System.Drawing.Point(490, 46)
		Me.cmdClear.Name = "cmdClear"
		Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClear.Size = New System.Drawing.Size(80, 27)
		Me.cmdClear.TabIndex = 9
		Me.cmdClear.Text = "&Clear"
		Me.cmdClear.UseVisualStyleBackColor = False
		Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSearch.Location = New System.Drawing.Point(490, 14)
		Me.cmdSearch.Name = "cmdSearch"
		Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSearch.Size = New System.Drawing.Size(80, 27)
		Me.cmdSearch.TabIndex = 8
		Me.cmdSearch.Text = "&Search"
		Me.cmdSearch.UseVisualStyleBackColor = False
		Me.lblRendRef.BackColor = System.Drawing.SystemColors.Control
		Me.lblRendRef.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRendRef.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRendRef.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRendRef.Location = New System.Drawing.Point(297, 88)
		Me.lblRendRef.Name = "lblRendRef"
		Me.lblRendRef.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRendRef.Size = New System.Drawing.Size(33, 15)
		Me.lblRendRef.TabIndex = 28
		Me.lblRendRef.Text = "Type:"
		Me.lblPract.BackColor = System.Drawing.SystemColors.Control
		Me.lblPract.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPract.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPract.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPract.Location = New System.Drawing.Point(267, 66)
		Me.lblPract.Name = "lblPract"
		Me.lblPract.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPract.Size = New System.Drawing.Size(65, 17)
		Me.lblPract.TabIndex = 7
		Me.lblPract.Text = "&Practices:"
		Me.lblEnterpr.BackColor = System.Drawing.SystemColors.Control
		Me.lblEnterpr.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEnterpr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEnterpr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEnterpr.Location = New System.Drawing.Point(267, 39)
		Me.lblEnterpr.Name = "lblEnterpr"
		Me.lblEnterpr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEnterpr.Size = New System.Drawing.Size(65, 17)
		Me.lblEnterpr.TabIndex = 6
		Me.lblEnterpr.Text = "&Enterprise:"
		Me.lblSpec.BackColor = System.Drawing.SystemColors.Control
		Me.lblSpec.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSpec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSpec.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSpec.Location = New System.Drawing.Point(2, 82)
		Me.lblSpec.Name = "lblSpec"
		Me.lblSpec.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSpec.Size = New System.Drawing.Size(65, 17)
		Me.lblSpec.TabIndex = 5
		Me.lblSpec.Text = "Spe&cialty:"
		Me.lblDesc.BackColor = System.Drawing.SystemColors.Control
		Me.lblDesc.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDesc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDesc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDesc.Location = New System.Drawing.Point(2, 60)
		Me.lblDesc.Name = "lblDesc"
		Me.lblDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDesc.Size = New System.Drawing.Size(65, 17)
		Me.lblDesc.TabIndex = 4
		Me.lblDesc.Text = "&Description:"
		Me.lblFName.BackColor = System.Drawing.SystemColors.Control
		Me.lblFName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFName.Location = New System.Drawing.Point(2, 37)
		Me.lblFName.Name = "lblFName"
		Me.lblFName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFName.Size = New System.Drawing.Size(65, 17)
		Me.lblFName.TabIndex = 3
		Me.lblFName.Text = "&First Name:"
		Me.lblLocations.BackColor = System.Drawing.SystemColors.Control
		Me.lblLocations.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLocations.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLocations.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLocations.Location = New System.Drawing.Point(267, 14)
		Me.lblLocations.Name = "lblLocations"
		Me.lblLocations.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLocations.Size = New System.Drawing.Size(65, 17)
		Me.lblLocations.TabIndex = 2
		Me.lblLocations.Text = "L&ocations:"
		Me.lblLName.BackColor = System.Drawing.SystemColors.Control
		Me.lblLName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLName.Location = New System.Drawing.Point(2, 14)
		Me.lblLName.Name = "lblLName"
		Me.lblLName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLName.Size = New System.Drawing.Size(65, 17)
		Me.lblLName.TabIndex = 1
		Me.lblLName.Text = "&Last Name:"
		Me.lvwItems.BackColor = System.Drawing.SystemColors.Window
		Me.lvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwItems_ColumnHeader_1})
		Me.lvwItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lvwItems.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lvwItems.FullRowSelect = True
		Me.lvwItems.HideSelection = False
		Me.lvwItems.LargeImageList = Me.ImageList1
		Me.lvwItems.Location = New System.Drawing.Point(7, 130)
		Me.lvwItems.Name = "lvwItems"
		Me.lvwItems.Size = New System.Drawing.Size(257, 225)
		Me.lvwItems.SmallImageList = Me.ImageList1
		Me.lvwItems.TabIndex = 23
		Me.lvwItems.UseCompatibleStateImageBehavior = False
		Me.lvwItems.View = System.Windows.Forms.View.Details
		Me._lvwItems_ColumnHeader_1.Text = "Provider Data"
		Me._lvwItems_ColumnHeader_1.Width = 412
		Me.lvwSelItems.BackColor = System.Drawing.SystemColors.Window
		Me.lvwSelItems.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lvwSelItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwSelItems_ColumnHeader_1})
		Me.lvwSelItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lvwSelItems.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lvwSelItems.FullRowSelect = True
		Me.lvwSelItems.HideSelection = False
		Me.lvwSelItems.LargeImageList = Me.ImageList1
		Me.lvwSelItems.Location = New System.Drawing.Point(303, 130)
		Me.lvwSelItems.Name = "lvwSelItems"
		Me.lvwSelItems.Size = New System.Drawing.Size(287, 225)
		Me.lvwSelItems.SmallImageList = Me.ImageList1
		Me.lvwSelItems.TabIndex = 24
		Me.lvwSelItems.UseCompatibleStateImageBehavior = False
		Me.lvwSelItems.View = System.Windows.Forms.View.Details
		Me._lvwSelItems_ColumnHeader_1.Text = "Provider Data"
		Me._lvwSelItems_ColumnHeader_1.Width = 412
		Me.lblSelItmsNum.BackColor = System.Drawing.SystemColors.Control
		Me.lblSelItmsNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblSelItmsNum.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSelItmsNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSelItmsNum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSelItmsNum.Location = New System.Drawing.Point(304, 360)
		Me.lblSelItmsNum.Name = "lblSelItmsNum"
		Me.lblSelItmsNum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSelItmsNum.Size = New System.Drawing.Size(95, 17)
		Me.lblSelItmsNum.TabIndex = 29
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(598, 396)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdAllFromSelected)
		Me.Controls.Add(Me.cmdFromSelected)
		Me.Controls.Add(Me.cmdToSelected)
		Me.Controls.Add(Me.cmdAllToSelected)
		Me.Controls.Add(Me.fraSrch)
		Me.Controls.Add(Me.lvwItems)
		Me.Controls.Add(Me.lvwSelItems)
		Me.Controls.Add(Me.lblSelItmsNum)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(181, 122)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmProvider"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Provider Search "
		Me.fraSrch.ResumeLayout(False)
		Me.fraSrch.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
