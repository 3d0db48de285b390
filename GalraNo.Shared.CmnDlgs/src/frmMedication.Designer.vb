<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMedication

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Windows Form Designer generated code"
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdAllFromSelected As System.Windows.Forms.Button
    Public WithEvents cmdFromSelected As System.Windows.Forms.Button
    Public WithEvents cmdToSelected As System.Windows.Forms.Button
    Public WithEvents cmdAllToSelected As System.Windows.Forms.Button
    Public WithEvents chkGenerics As System.Windows.Forms.CheckBox
    Public WithEvents chkRet As System.Windows.Forms.CheckBox
    Public WithEvents optName As System.Windows.Forms.RadioButton
    Public WithEvents optClass As System.Windows.Forms.RadioButton
    Public WithEvents optDEA As System.Windows.Forms.RadioButton
    Public WithEvents cboClass As System.Windows.Forms.ComboBox
    Public WithEvents cboDEAGrp As System.Windows.Forms.ComboBox
    Public WithEvents txtName As System.Windows.Forms.TextBox
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents cmdSearch As System.Windows.Forms.Button
    Public WithEvents cboDEA As System.Windows.Forms.ComboBox
    Public WithEvents fraSrch As System.Windows.Forms.GroupBox
    Public WithEvents tvwItems As System.Windows.Forms.TreeView
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents _lvwSelItems_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Public WithEvents _lvwSelItems_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
    Public WithEvents lvwSelItems As System.Windows.Forms.ListView
    Public WithEvents trvClear As System.Windows.Forms.TreeView
    Public WithEvents lblSelItmsNum As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMedication))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdAllFromSelected = New System.Windows.Forms.Button()
        Me.cmdFromSelected = New System.Windows.Forms.Button()
        Me.cmdToSelected = New System.Windows.Forms.Button()
        Me.cmdAllToSelected = New System.Windows.Forms.Button()
        Me.fraSrch = New System.Windows.Forms.GroupBox()
        Me.chkUseActiveOnly = New System.Windows.Forms.CheckBox()
        Me.chkGenerics = New System.Windows.Forms.CheckBox()
        Me.chkRet = New System.Windows.Forms.CheckBox()
        Me.optName = New System.Windows.Forms.RadioButton()
        Me.optClass = New System.Windows.Forms.RadioButton()
        Me.optDEA = New System.Windows.Forms.RadioButton()
        Me.cboClass = New System.Windows.Forms.ComboBox()
        Me.cboDEAGrp = New System.Windows.Forms.ComboBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.cboDEA = New System.Windows.Forms.ComboBox()
        Me.tvwItems = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvwSelItems = New System.Windows.Forms.ListView()
        Me._lvwSelItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader()
        Me._lvwSelItems_ColumnHeader_2 = New System.Windows.Forms.ColumnHeader()
        Me.trvClear = New System.Windows.Forms.TreeView()
        Me.lblSelItmsNum = New System.Windows.Forms.Label()
        Me.fraSrch.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(508, 340)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 30)
        Me.cmdOK.TabIndex = 11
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
        Me.cmdCancel.Location = New System.Drawing.Point(598, 340)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 30)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdAllFromSelected
        '
        Me.cmdAllFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllFromSelected.Location = New System.Drawing.Point(261, 269)
        Me.cmdAllFromSelected.Name = "cmdAllFromSelected"
        Me.cmdAllFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllFromSelected.Size = New System.Drawing.Size(32, 27)
        Me.cmdAllFromSelected.TabIndex = 9
        Me.cmdAllFromSelected.Text = "<<"
        Me.cmdAllFromSelected.UseVisualStyleBackColor = False
        '
        'cmdFromSelected
        '
        Me.cmdFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFromSelected.Location = New System.Drawing.Point(261, 237)
        Me.cmdFromSelected.Name = "cmdFromSelected"
        Me.cmdFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFromSelected.Size = New System.Drawing.Size(32, 27)
        Me.cmdFromSelected.TabIndex = 8
        Me.cmdFromSelected.Text = "<"
        Me.cmdFromSelected.UseVisualStyleBackColor = False
        '
        'cmdToSelected
        '
        Me.cmdToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdToSelected.Location = New System.Drawing.Point(261, 205)
        Me.cmdToSelected.Name = "cmdToSelected"
        Me.cmdToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdToSelected.Size = New System.Drawing.Size(32, 27)
        Me.cmdToSelected.TabIndex = 7
        Me.cmdToSelected.Text = ">"
        Me.cmdToSelected.UseVisualStyleBackColor = False
        '
        'cmdAllToSelected
        '
        Me.cmdAllToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllToSelected.Location = New System.Drawing.Point(260, 173)
        Me.cmdAllToSelected.Name = "cmdAllToSelected"
        Me.cmdAllToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllToSelected.Size = New System.Drawing.Size(32, 30)
        Me.cmdAllToSelected.TabIndex = 6
        Me.cmdAllToSelected.Text = ">>"
        Me.cmdAllToSelected.UseVisualStyleBackColor = False
        '
        'fraSrch
        '
        Me.fraSrch.BackColor = System.Drawing.SystemColors.Control
        Me.fraSrch.Controls.Add(Me.chkUseActiveOnly)
        Me.fraSrch.Controls.Add(Me.chkGenerics)
        Me.fraSrch.Controls.Add(Me.chkRet)
        Me.fraSrch.Controls.Add(Me.optName)
        Me.fraSrch.Controls.Add(Me.optClass)
        Me.fraSrch.Controls.Add(Me.optDEA)
        Me.fraSrch.Controls.Add(Me.cboClass)
        Me.fraSrch.Controls.Add(Me.cboDEAGrp)
        Me.fraSrch.Controls.Add(Me.txtName)
        Me.fraSrch.Controls.Add(Me.cmdClear)
        Me.fraSrch.Controls.Add(Me.cmdSearch)
        Me.fraSrch.Controls.Add(Me.cboDEA)
        Me.fraSrch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSrch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSrch.Location = New System.Drawing.Point(6, 1)
        Me.fraSrch.Name = "fraSrch"
        Me.fraSrch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSrch.Size = New System.Drawing.Size(676, 114)
        Me.fraSrch.TabIndex = 1
        Me.fraSrch.TabStop = False
        '
        'chkUseActiveOnly
        '
        Me.chkUseActiveOnly.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseActiveOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseActiveOnly.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseActiveOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseActiveOnly.Location = New System.Drawing.Point(440, 80)
        Me.chkUseActiveOnly.Name = "chkUseActiveOnly"
        Me.chkUseActiveOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseActiveOnly.Size = New System.Drawing.Size(143, 19)
        Me.chkUseActiveOnly.TabIndex = 21
        Me.chkUseActiveOnly.Text = "&Active Medication"
        Me.chkUseActiveOnly.UseVisualStyleBackColor = False
        '
        'chkGenerics
        '
        Me.chkGenerics.BackColor = System.Drawing.SystemColors.Control
        Me.chkGenerics.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkGenerics.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGenerics.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGenerics.Location = New System.Drawing.Point(440, 15)
        Me.chkGenerics.Name = "chkGenerics"
        Me.chkGenerics.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkGenerics.Size = New System.Drawing.Size(143, 19)
        Me.chkGenerics.TabIndex = 20
        Me.chkGenerics.Text = "Include &Generics"
        Me.chkGenerics.UseVisualStyleBackColor = False
        '
        'chkRet
        '
        Me.chkRet.BackColor = System.Drawing.SystemColors.Control
        Me.chkRet.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRet.Location = New System.Drawing.Point(440, 44)
        Me.chkRet.Name = "chkRet"
        Me.chkRet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRet.Size = New System.Drawing.Size(143, 19)
        Me.chkRet.TabIndex = 19
        Me.chkRet.Text = "Include &Retired"
        Me.chkRet.UseVisualStyleBackColor = False
        '
        'optName
        '
        Me.optName.BackColor = System.Drawing.SystemColors.Control
        Me.optName.Checked = True
        Me.optName.Cursor = System.Windows.Forms.Cursors.Default
        Me.optName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optName.Location = New System.Drawing.Point(11, 78)
        Me.optName.Name = "optName"
        Me.optName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optName.Size = New System.Drawing.Size(69, 18)
        Me.optName.TabIndex = 17
        Me.optName.TabStop = True
        Me.optName.Text = "&Name"
        Me.optName.UseVisualStyleBackColor = False
        '
        'optClass
        '
        Me.optClass.BackColor = System.Drawing.SystemColors.Control
        Me.optClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.optClass.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClass.Location = New System.Drawing.Point(11, 45)
        Me.optClass.Name = "optClass"
        Me.optClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optClass.Size = New System.Drawing.Size(70, 18)
        Me.optClass.TabIndex = 16
        Me.optClass.TabStop = True
        Me.optClass.Text = "&Class"
        Me.optClass.UseVisualStyleBackColor = False
        '
        'optDEA
        '
        Me.optDEA.BackColor = System.Drawing.SystemColors.Control
        Me.optDEA.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDEA.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDEA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDEA.Location = New System.Drawing.Point(11, 16)
        Me.optDEA.Name = "optDEA"
        Me.optDEA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDEA.Size = New System.Drawing.Size(70, 18)
        Me.optDEA.TabIndex = 15
        Me.optDEA.TabStop = True
        Me.optDEA.Text = "D&EA Class"
        Me.optDEA.UseVisualStyleBackColor = False
        '
        'cboClass
        '
        Me.cboClass.BackColor = System.Drawing.SystemColors.Window
        Me.cboClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClass.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClass.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClass.Location = New System.Drawing.Point(87, 45)
        Me.cboClass.Name = "cboClass"
        Me.cboClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClass.Size = New System.Drawing.Size(347, 22)
        Me.cboClass.TabIndex = 14
        '
        'cboDEAGrp
        '
        Me.cboDEAGrp.BackColor = System.Drawing.SystemColors.Window
        Me.cboDEAGrp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDEAGrp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDEAGrp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDEAGrp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDEAGrp.Location = New System.Drawing.Point(87, 14)
        Me.cboDEAGrp.Name = "cboDEAGrp"
        Me.cboDEAGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDEAGrp.Size = New System.Drawing.Size(36, 22)
        Me.cboDEAGrp.TabIndex = 13
        '
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtName.Location = New System.Drawing.Point(87, 78)
        Me.txtName.MaxLength = 0
        Me.txtName.Name = "txtName"
        Me.txtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtName.Size = New System.Drawing.Size(347, 20)
        Me.txtName.TabIndex = 5
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(587, 51)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(81, 30)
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
        Me.cmdSearch.Location = New System.Drawing.Point(587, 12)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSearch.Size = New System.Drawing.Size(81, 30)
        Me.cmdSearch.TabIndex = 3
        Me.cmdSearch.Text = "&Search"
        Me.cmdSearch.UseVisualStyleBackColor = False
        '
        'cboDEA
        '
        Me.cboDEA.BackColor = System.Drawing.SystemColors.Window
        Me.cboDEA.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDEA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDEA.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDEA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDEA.Location = New System.Drawing.Point(123, 14)
        Me.cboDEA.Name = "cboDEA"
        Me.cboDEA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDEA.Size = New System.Drawing.Size(311, 22)
        Me.cboDEA.TabIndex = 2
        '
        'tvwItems
        '
        Me.tvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvwItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwItems.HideSelection = False
        Me.tvwItems.ImageIndex = 0
        Me.tvwItems.ImageList = Me.ImageList1
        Me.tvwItems.Indent = 16
        Me.tvwItems.Location = New System.Drawing.Point(6, 123)
        Me.tvwItems.Name = "tvwItems"
        Me.tvwItems.SelectedImageIndex = 0
        Me.tvwItems.Size = New System.Drawing.Size(248, 213)
        Me.tvwItems.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        '
        'lvwSelItems
        '
        Me.lvwSelItems.BackColor = System.Drawing.SystemColors.Window
        Me.lvwSelItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwSelItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwSelItems_ColumnHeader_1, Me._lvwSelItems_ColumnHeader_2})
        Me.lvwSelItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwSelItems.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwSelItems.FullRowSelect = True
        Me.lvwSelItems.LargeImageList = Me.ImageList1
        Me.lvwSelItems.Location = New System.Drawing.Point(299, 123)
        Me.lvwSelItems.Name = "lvwSelItems"
        Me.lvwSelItems.Size = New System.Drawing.Size(382, 213)
        Me.lvwSelItems.SmallImageList = Me.ImageList1
        Me.lvwSelItems.TabIndex = 12
        Me.lvwSelItems.UseCompatibleStateImageBehavior = False
        Me.lvwSelItems.View = System.Windows.Forms.View.Details
        '
        '_lvwSelItems_ColumnHeader_1
        '
        Me._lvwSelItems_ColumnHeader_1.Text = "Description"
        Me._lvwSelItems_ColumnHeader_1.Width = 517
        '
        '_lvwSelItems_ColumnHeader_2
        '
        Me._lvwSelItems_ColumnHeader_2.Text = "ndc_id"
        Me._lvwSelItems_ColumnHeader_2.Width = 165
        '
        'trvClear
        '
        Me.trvClear.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvClear.HideSelection = False
        Me.trvClear.ImageIndex = 0
        Me.trvClear.ImageList = Me.ImageList1
        Me.trvClear.Indent = 36
        Me.trvClear.Location = New System.Drawing.Point(6, 123)
        Me.trvClear.Name = "trvClear"
        Me.trvClear.SelectedImageIndex = 0
        Me.trvClear.Size = New System.Drawing.Size(248, 213)
        Me.trvClear.TabIndex = 18
        Me.trvClear.Visible = False
        '
        'lblSelItmsNum
        '
        Me.lblSelItmsNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelItmsNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSelItmsNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelItmsNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelItmsNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelItmsNum.Location = New System.Drawing.Point(294, 340)
        Me.lblSelItmsNum.Name = "lblSelItmsNum"
        Me.lblSelItmsNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelItmsNum.Size = New System.Drawing.Size(101, 17)
        Me.lblSelItmsNum.TabIndex = 21
        '
        'frmMedication
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(688, 374)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdAllFromSelected)
        Me.Controls.Add(Me.cmdFromSelected)
        Me.Controls.Add(Me.cmdToSelected)
        Me.Controls.Add(Me.cmdAllToSelected)
        Me.Controls.Add(Me.fraSrch)
        Me.Controls.Add(Me.tvwItems)
        Me.Controls.Add(Me.lvwSelItems)
        Me.Controls.Add(Me.trvClear)
        Me.Controls.Add(Me.lblSelItmsNum)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMedication"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Medication Search "
        Me.fraSrch.ResumeLayout(False)
        Me.fraSrch.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkUseActiveOnly As System.Windows.Forms.CheckBox
#End Region

End Class
