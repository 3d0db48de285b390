<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUser
    Inherits System.Windows.Forms.Form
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
    Public WithEvents cmdAllFromSelected As System.Windows.Forms.Button
    Public WithEvents cmdFromSelected As System.Windows.Forms.Button
	Public WithEvents cmdToSelected As System.Windows.Forms.Button
	Public WithEvents cmdAllToSelected As System.Windows.Forms.Button
	Public WithEvents chkExcludeExisting As System.Windows.Forms.CheckBox
	Public WithEvents cboEnterpr As System.Windows.Forms.ComboBox
	Public WithEvents txtLogin As System.Windows.Forms.TextBox
	Public WithEvents txtMI As System.Windows.Forms.TextBox
	Public WithEvents txtFName As System.Windows.Forms.TextBox
	Public WithEvents txtLName As System.Windows.Forms.TextBox
	Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents cmdSearch As System.Windows.Forms.Button
	Public WithEvents txtEmplNum As System.Windows.Forms.TextBox
	Public WithEvents cboPract As System.Windows.Forms.ComboBox
	Public WithEvents lblEnterpr As System.Windows.Forms.Label
	Public WithEvents lblLogin As System.Windows.Forms.Label
	Public WithEvents lblMI As System.Windows.Forms.Label
	Public WithEvents lblFName As System.Windows.Forms.Label
	Public WithEvents lblLName As System.Windows.Forms.Label
	Public WithEvents lblEmplNum As System.Windows.Forms.Label
	Public WithEvents lblPract As System.Windows.Forms.Label
    Public WithEvents fraSrch As System.Windows.Forms.GroupBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUser))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdAllFromSelected = New System.Windows.Forms.Button
        Me.cmdFromSelected = New System.Windows.Forms.Button
        Me.cmdToSelected = New System.Windows.Forms.Button
        Me.cmdAllToSelected = New System.Windows.Forms.Button
        Me.fraSrch = New System.Windows.Forms.GroupBox
        Me.chkExcludeExisting = New System.Windows.Forms.CheckBox
        Me.cboEnterpr = New System.Windows.Forms.ComboBox
        Me.txtLogin = New System.Windows.Forms.TextBox
        Me.txtMI = New System.Windows.Forms.TextBox
        Me.txtFName = New System.Windows.Forms.TextBox
        Me.txtLName = New System.Windows.Forms.TextBox
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.txtEmplNum = New System.Windows.Forms.TextBox
        Me.cboPract = New System.Windows.Forms.ComboBox
        Me.lblEnterpr = New System.Windows.Forms.Label
        Me.lblLogin = New System.Windows.Forms.Label
        Me.lblMI = New System.Windows.Forms.Label
        Me.lblFName = New System.Windows.Forms.Label
        Me.lblLName = New System.Windows.Forms.Label
        Me.lblEmplNum = New System.Windows.Forms.Label
        Me.lblPract = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvwItems = New System.Windows.Forms.ListView
        Me._lvwItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
        Me.lvwSelItems = New System.Windows.Forms.ListView
        Me._lvwSelItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
        Me.lblSelItmsNum = New System.Windows.Forms.Label
        Me.fraSrch.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(408, 350)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 22
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(499, 350)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdAllFromSelected
        '
        Me.cmdAllFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllFromSelected.Location = New System.Drawing.Point(264, 259)
        Me.cmdAllFromSelected.Name = "cmdAllFromSelected"
        Me.cmdAllFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllFromSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdAllFromSelected.TabIndex = 20
        Me.cmdAllFromSelected.Text = "<<"
        Me.cmdAllFromSelected.UseVisualStyleBackColor = False
        '
        'cmdFromSelected
        '
        Me.cmdFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFromSelected.Location = New System.Drawing.Point(264, 227)
        Me.cmdFromSelected.Name = "cmdFromSelected"
        Me.cmdFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFromSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdFromSelected.TabIndex = 19
        Me.cmdFromSelected.Text = "<"
        Me.cmdFromSelected.UseVisualStyleBackColor = False
        '
        'cmdToSelected
        '
        Me.cmdToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdToSelected.Location = New System.Drawing.Point(264, 195)
        Me.cmdToSelected.Name = "cmdToSelected"
        Me.cmdToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdToSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdToSelected.TabIndex = 18
        Me.cmdToSelected.Text = ">"
        Me.cmdToSelected.UseVisualStyleBackColor = False
        '
        'cmdAllToSelected
        '
        Me.cmdAllToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllToSelected.Location = New System.Drawing.Point(264, 163)
        Me.cmdAllToSelected.Name = "cmdAllToSelected"
        Me.cmdAllToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllToSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdAllToSelected.TabIndex = 17
        Me.cmdAllToSelected.Text = ">>"
        Me.cmdAllToSelected.UseVisualStyleBackColor = False
        '
        'fraSrch
        '
        Me.fraSrch.BackColor = System.Drawing.SystemColors.Control
        Me.fraSrch.Controls.Add(Me.chkExcludeExisting)
        Me.fraSrch.Controls.Add(Me.cboEnterpr)
        Me.fraSrch.Controls.Add(Me.txtLogin)
        Me.fraSrch.Controls.Add(Me.txtMI)
        Me.fraSrch.Controls.Add(Me.txtFName)
        Me.fraSrch.Controls.Add(Me.txtLName)
        Me.fraSrch.Controls.Add(Me.cmdClear)
        Me.fraSrch.Controls.Add(Me.cmdSearch)
        Me.fraSrch.Controls.Add(Me.txtEmplNum)
        Me.fraSrch.Controls.Add(Me.cboPract)
        Me.fraSrch.Controls.Add(Me.lblEnterpr)
        Me.fraSrch.Controls.Add(Me.lblLogin)
        Me.fraSrch.Controls.Add(Me.lblMI)
        Me.fraSrch.Controls.Add(Me.lblFName)
        Me.fraSrch.Controls.Add(Me.lblLName)
        Me.fraSrch.Controls.Add(Me.lblEmplNum)
        Me.fraSrch.Controls.Add(Me.lblPract)
        Me.fraSrch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSrch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSrch.Location = New System.Drawing.Point(8, 2)
        Me.fraSrch.Name = "fraSrch"
        Me.fraSrch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSrch.Size = New System.Drawing.Size(569, 113)
        Me.fraSrch.TabIndex = 0
        Me.fraSrch.TabStop = False
        '
        'chkExcludeExisting
        '
        Me.chkExcludeExisting.BackColor = System.Drawing.SystemColors.Control
        Me.chkExcludeExisting.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExcludeExisting.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeExisting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcludeExisting.Location = New System.Drawing.Point(69, 86)
        Me.chkExcludeExisting.Name = "chkExcludeExisting"
        Me.chkExcludeExisting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExcludeExisting.Size = New System.Drawing.Size(175, 17)
        Me.chkExcludeExisting.TabIndex = 25
        Me.chkExcludeExisting.Text = "E&xclude Existing NextMD Users"
        Me.chkExcludeExisting.UseVisualStyleBackColor = False
        '
        'cboEnterpr
        '
        Me.cboEnterpr.BackColor = System.Drawing.SystemColors.Window
        Me.cboEnterpr.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboEnterpr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnterpr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEnterpr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboEnterpr.Location = New System.Drawing.Point(328, 39)
        Me.cboEnterpr.Name = "cboEnterpr"
        Me.cboEnterpr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboEnterpr.Size = New System.Drawing.Size(143, 22)
        Me.cboEnterpr.TabIndex = 9
        '
        'txtLogin
        '
        Me.txtLogin.AcceptsReturn = True
        Me.txtLogin.BackColor = System.Drawing.SystemColors.Window
        Me.txtLogin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLogin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLogin.Location = New System.Drawing.Point(69, 64)
        Me.txtLogin.MaxLength = 0
        Me.txtLogin.Name = "txtLogin"
        Me.txtLogin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLogin.Size = New System.Drawing.Size(187, 19)
        Me.txtLogin.TabIndex = 8
        '
        'txtMI
        '
        Me.txtMI.AcceptsReturn = True
        Me.txtMI.BackColor = System.Drawing.SystemColors.Window
        Me.txtMI.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMI.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMI.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMI.Location = New System.Drawing.Point(233, 39)
        Me.txtMI.MaxLength = 1
        Me.txtMI.Name = "txtMI"
        Me.txtMI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMI.Size = New System.Drawing.Size(21, 19)
        Me.txtMI.TabIndex = 7
        '
        'txtFName
        '
        Me.txtFName.AcceptsReturn = True
        Me.txtFName.BackColor = System.Drawing.SystemColors.Window
        Me.txtFName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFName.Location = New System.Drawing.Point(69, 39)
        Me.txtFName.MaxLength = 0
        Me.txtFName.Name = "txtFName"
        Me.txtFName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFName.Size = New System.Drawing.Size(143, 19)
        Me.txtFName.TabIndex = 6
        '
        'txtLName
        '
        Me.txtLName.AcceptsReturn = True
        Me.txtLName.BackColor = System.Drawing.SystemColors.Window
        Me.txtLName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLName.Location = New System.Drawing.Point(69, 14)
        Me.txtLName.MaxLength = 0
        Me.txtLName.Name = "txtLName"
        Me.txtLName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLName.Size = New System.Drawing.Size(187, 19)
        Me.txtLName.TabIndex = 5
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(478, 46)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(80, 27)
        Me.cmdClear.TabIndex = 4
        Me.cmdClear.Text = "&Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearch.Location = New System.Drawing.Point(478, 14)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSearch.Size = New System.Drawing.Size(80, 27)
        Me.cmdSearch.TabIndex = 3
        Me.cmdSearch.Text = "&Search"
        Me.cmdSearch.UseVisualStyleBackColor = False
        '
        'txtEmplNum
        '
        Me.txtEmplNum.AcceptsReturn = True
        Me.txtEmplNum.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmplNum.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEmplNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmplNum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEmplNum.Location = New System.Drawing.Point(328, 64)
        Me.txtEmplNum.MaxLength = 0
        Me.txtEmplNum.Name = "txtEmplNum"
        Me.txtEmplNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEmplNum.Size = New System.Drawing.Size(143, 19)
        Me.txtEmplNum.TabIndex = 2
        '
        'cboPract
        '
        Me.cboPract.BackColor = System.Drawing.SystemColors.Window
        Me.cboPract.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPract.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPract.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPract.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPract.Location = New System.Drawing.Point(328, 14)
        Me.cboPract.Name = "cboPract"
        Me.cboPract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPract.Size = New System.Drawing.Size(143, 22)
        Me.cboPract.TabIndex = 1
        '
        'lblEnterpr
        '
        Me.lblEnterpr.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnterpr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEnterpr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnterpr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnterpr.Location = New System.Drawing.Point(269, 39)
        Me.lblEnterpr.Name = "lblEnterpr"
        Me.lblEnterpr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEnterpr.Size = New System.Drawing.Size(59, 17)
        Me.lblEnterpr.TabIndex = 16
        Me.lblEnterpr.Text = "&Enterprise:"
        '
        'lblLogin
        '
        Me.lblLogin.BackColor = System.Drawing.SystemColors.Control
        Me.lblLogin.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLogin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLogin.Location = New System.Drawing.Point(1, 64)
        Me.lblLogin.Name = "lblLogin"
        Me.lblLogin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLogin.Size = New System.Drawing.Size(73, 17)
        Me.lblLogin.TabIndex = 15
        Me.lblLogin.Text = "L&ogin Name:"
        '
        'lblMI
        '
        Me.lblMI.BackColor = System.Drawing.SystemColors.Control
        Me.lblMI.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMI.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMI.Location = New System.Drawing.Point(214, 41)
        Me.lblMI.Name = "lblMI"
        Me.lblMI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMI.Size = New System.Drawing.Size(14, 17)
        Me.lblMI.TabIndex = 14
        Me.lblMI.Text = "MI:"
        '
        'lblFName
        '
        Me.lblFName.BackColor = System.Drawing.SystemColors.Control
        Me.lblFName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFName.Location = New System.Drawing.Point(1, 39)
        Me.lblFName.Name = "lblFName"
        Me.lblFName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFName.Size = New System.Drawing.Size(63, 17)
        Me.lblFName.TabIndex = 13
        Me.lblFName.Text = "&First Name:"
        '
        'lblLName
        '
        Me.lblLName.BackColor = System.Drawing.SystemColors.Control
        Me.lblLName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLName.Location = New System.Drawing.Point(1, 14)
        Me.lblLName.Name = "lblLName"
        Me.lblLName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLName.Size = New System.Drawing.Size(63, 17)
        Me.lblLName.TabIndex = 12
        Me.lblLName.Text = "&Last Name:"
        '
        'lblEmplNum
        '
        Me.lblEmplNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblEmplNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEmplNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmplNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEmplNum.Location = New System.Drawing.Point(269, 64)
        Me.lblEmplNum.Name = "lblEmplNum"
        Me.lblEmplNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEmplNum.Size = New System.Drawing.Size(53, 17)
        Me.lblEmplNum.TabIndex = 11
        Me.lblEmplNum.Text = "Empl.#:"
        '
        'lblPract
        '
        Me.lblPract.BackColor = System.Drawing.SystemColors.Control
        Me.lblPract.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPract.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPract.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPract.Location = New System.Drawing.Point(269, 14)
        Me.lblPract.Name = "lblPract"
        Me.lblPract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPract.Size = New System.Drawing.Size(55, 17)
        Me.lblPract.TabIndex = 10
        Me.lblPract.Text = "&Practice:"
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
        Me.lvwItems.LargeImageList = Me.ImageList1
        Me.lvwItems.Location = New System.Drawing.Point(8, 121)
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.Size = New System.Drawing.Size(250, 225)
        Me.lvwItems.SmallImageList = Me.ImageList1
        Me.lvwItems.TabIndex = 23
        Me.lvwItems.UseCompatibleStateImageBehavior = False
        Me.lvwItems.View = System.Windows.Forms.View.Details
        '
        '_lvwItems_ColumnHeader_1
        '
        Me._lvwItems_ColumnHeader_1.Text = "Provider Data"
        Me._lvwItems_ColumnHeader_1.Width = 405
        '
        'lvwSelItems
        '
        Me.lvwSelItems.BackColor = System.Drawing.SystemColors.Window
        Me.lvwSelItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwSelItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwSelItems_ColumnHeader_1})
        Me.lvwSelItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwSelItems.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwSelItems.FullRowSelect = True
        Me.lvwSelItems.LargeImageList = Me.ImageList1
        Me.lvwSelItems.Location = New System.Drawing.Point(297, 121)
        Me.lvwSelItems.Name = "lvwSelItems"
        Me.lvwSelItems.Size = New System.Drawing.Size(281, 225)
        Me.lvwSelItems.SmallImageList = Me.ImageList1
        Me.lvwSelItems.TabIndex = 24
        Me.lvwSelItems.UseCompatibleStateImageBehavior = False
        Me.lvwSelItems.View = System.Windows.Forms.View.Details
        '
        '_lvwSelItems_ColumnHeader_1
        '
        Me._lvwSelItems_ColumnHeader_1.Text = "Provider Data"
        Me._lvwSelItems_ColumnHeader_1.Width = 405
        '
        'lblSelItmsNum
        '
        Me.lblSelItmsNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelItmsNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSelItmsNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelItmsNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelItmsNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelItmsNum.Location = New System.Drawing.Point(298, 350)
        Me.lblSelItmsNum.Name = "lblSelItmsNum"
        Me.lblSelItmsNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelItmsNum.Size = New System.Drawing.Size(95, 17)
        Me.lblSelItmsNum.TabIndex = 26
        '
        'frmUser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(585, 381)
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
        Me.Location = New System.Drawing.Point(167, 113)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUser"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "User"
        Me.fraSrch.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
