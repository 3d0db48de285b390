<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmLabTests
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
	Public WithEvents txtKey As System.Windows.Forms.TextBox
	Public WithEvents cmdSearch As System.Windows.Forms.Button
	Public WithEvents txtDescr As System.Windows.Forms.TextBox
	Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents lblKey As System.Windows.Forms.Label
	Public WithEvents lblDescr As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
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
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLabTests))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdAllFromSelected = New System.Windows.Forms.Button()
		Me.cmdFromSelected = New System.Windows.Forms.Button()
		Me.cmdToSelected = New System.Windows.Forms.Button()
		Me.cmdAllToSelected = New System.Windows.Forms.Button()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.optLLabDefinition = New System.Windows.Forms.RadioButton()
		Me.optLQuareVikDefinition = New System.Windows.Forms.RadioButton()
		Me.txtKey = New System.Windows.Forms.TextBox()
		Me.cmdSearch = New System.Windows.Forms.Button()
		Me.txtDescr = New System.Windows.Forms.TextBox()
		Me.cmdClear = New System.Windows.Forms.Button()
		Me.lblKey = New System.Windows.Forms.Label()
		Me.lblDescr = New System.Windows.Forms.Label()
		Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.lvwItems = New System.Windows.Forms.ListView()
		Me._lvwItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader()
		Me.lvwSelItems = New System.Windows.Forms.ListView()
		Me._lvwSelItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader()
		Me.lblSelItmsNum = New System.Windows.Forms.Label()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(315, 333)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 12
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(397, 333)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 11
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.cmdAllFromSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAllFromSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAllFromSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAllFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAllFromSelected.Location = New System.Drawing.Point(229, 237)
		Me.cmdAllFromSelected.Name = "cmdAllFromSelected"
		Me.cmdAllFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAllFromSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdAllFromSelected.TabIndex = 10
		Me.cmdAllFromSelected.Text = "<<"
		Me.cmdAllFromSelected.UseVisualStyleBackColor = False
		Me.cmdFromSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFromSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFromSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFromSelected.Location = New System.Drawing.Point(229, 205)
		Me.cmdFromSelected.Name = "cmdFromSelected"
		Me.cmdFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFromSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdFromSelected.TabIndex = 9
		Me.cmdFromSelected.Text = "<"
		Me.cmdFromSelected.UseVisualStyleBackColor = False
		Me.cmdToSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdToSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdToSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdToSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdToSelected.Location = New System.Drawing.Point(229, 173)
		Me.cmdToSelected.Name = "cmdToSelected"
		Me.cmdToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdToSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdToSelected.TabIndex = 8
		Me.cmdToSelected.Text = ">"
		Me.cmdToSelected.UseVisualStyleBackColor = False
		Me.cmdAllToSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAllToSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAllToSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAllToSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAllToSelected.Location = New System.Drawing.Point(229, 141)
		Me.cmdAllToSelected.Name = "cmdAllToSelected"
		Me.cmdAllToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAllToSelected.Size = New System.Drawing.Size(27, 27)
		Me.cmdAllToSelected.TabIndex = 7
		Me.cmdAllToSelected.Text = ">>"
		Me.cmdAllToSelected.UseVisualStyleBackColor = False
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.optLLabDefinition)
		Me.Frame1.Controls.Add(Me.optLQuareVikDefinition)
		Me.Frame1.Controls.Add(Me.txtKey)
		Me.Frame1.Controls.Add(Me.cmdSearch)
		Me.Frame1.Controls.Add(Me.txtDescr)
		Me.Frame1.Controls.Add(Me.cmdClear)
		Me.Frame1.Controls.Add(Me.lblKey)
		Me.Frame1.Controls.Add(Me.lblDescr)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 0)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(469, 108)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.optLLabDefinition.AutoSize = True
		Me.optLLabDefinition.Location = New System.Drawing.Point(8, 88)
		Me.optLLabDefinition.Name = "optLLabDefinition"
		Me.optLLabDefinition.Size = New System.Drawing.Size(93, 18)
		Me.optLLabDefinition.TabIndex = 19
		Me.optLLabDefinition.TabStop = True
		Me.optLLabDefinition.Text = "Test Definition"
		Me.optLLabDefinition.UseVisualStyleBackColor = True
		Me.optLQuareVikDefinition.AutoSize = True
		Me.optLQuareVikDefinition.Location = New System.Drawing.Point(8, 64)
		Me.optLQuareVikDefinition.Name = "optLQuareVikDefinition"
		Me.optLQuareVikDefinition.Size = New System.Drawing.Size(138, 18)
		Me.optLQuareVikDefinition.TabIndex = 18
		Me.optLQuareVikDefinition.TabStop = True
		Me.optLQuareVikDefinition.Text = "GalraNo Test Definition"
		Me.optLQuareVikDefinition.UseVisualStyleBackColor = True
		Me.txtKey.AcceptsReturn = True
		Me.txtKey.BackColor = System.Drawing.SystemColors.Window
		Me.txtKey.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtKey.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtKey.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtKey.Location = New System.Drawing.Point(74, 16)
		Me.txtKey.MaxLength = 0
		Me.txtKey.Name = "txtKey"
		Me.txtKey.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtKey.Size = New System.Drawing.Size(296, 20)
		Me.txtKey.TabIndex = 5
		Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSearch.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSearch.Location = New System.Drawing.Point(386, 14)
		Me.cmdSearch.Name = "cmdSearch"
		Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSearch.Size = New System.Drawing.Size(75, 27)
		Me.cmdSearch.TabIndex = 3
		Me.cmdSearch.Text = "&Search"
		Me.cmdSearch.UseVisualStyleBackColor = False
		Me.txtDescr.AcceptsReturn = True
		Me.txtDescr.BackColor = System.Drawing.SystemColors.Window
		Me.txtDescr.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDescr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDescr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDescr.Location = New System.Drawing.Point(74, 40)
		Me.txtDescr.MaxLength = 0
		Me.txtDescr.Name = "txtDescr"
		Me.txtDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDescr.Size = New System.Drawing.Size(296, 20)
		Me.txtDescr.TabIndex = 2
		Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClear.Location = New System.Drawing.Point(386, 48)
		Me.cmdClear.Name = "cmdClear"
		Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClear.Size = New System.Drawing.Size(75, 27)
		Me.cmdClear.TabIndex = 1
		Me.cmdClear.Text = "&Clear"
		Me.cmdClear.UseVisualStyleBackColor = False
		Me.lblKey.BackColor = System.Drawing.SystemColors.Control
		Me.lblKey.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblKey.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblKey.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblKey.Location = New System.Drawing.Point(5, 18)
		Me.lblKey.Name = "lblKey"
		Me.lblKey.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblKey.Size = New System.Drawing.Size(43, 14)
		Me.lblKey.TabIndex = 6
		Me.lblKey.Text = "&Key:"
		Me.lblDescr.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescr.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDescr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescr.Location = New System.Drawing.Point(5, 42)
		Me.lblDescr.Name = "lblDescr"
		Me.lblDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDescr.Size = New System.Drawing.Size(67, 14)
		Me.lblDescr.TabIndex = 4
		Me.lblDescr.Text = "&Description:"
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.ImageList1.Images.SetKeyName(0, "")
		Me.lvwItems.BackColor = System.Drawing.SystemColors.Window
		Me.lvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader(){Me._lvwItems_ColumnHeader_1})
		Me.lvwItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lvwItems.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lvwItems.FullRowSelect = True
		Me.lvwItems.HideSelection = False
		Me.lvwItems.LargeImageList = Me.ImageList1
		Me.lvwItems.Location = New System.Drawing.Point(8, 109)
		Me.lvwItems.Name = "lvwItems"
		Me.lvwItems.Size = New System.Drawing.Size(215, 197)
		Me.lvwItems.SmallImageList = Me.ImageList1
		Me.lvwItems.TabIndex = 13
		Me.lvwItems.UseCompatibleStateImageBehavior = False
		Me.lvwItems.View = System.Windows.Forms.View.Details
		Me._lvwItems_ColumnHeader_1.Text = "Provider Data"
		Me._lvwItems_ColumnHeader_1.Width = 371
		Me.lvwSelItems.BackColor = System.Drawing.SystemColors.Window
		Me.lvwSelItems.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lvwSelItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader(){Me._lvwSelItems_ColumnHeader_1})
		Me.lvwSelItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lvwSelItems.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lvwSelItems.FullRowSelect = True
		Me.lvwSelItems.HideSelection = False
		Me.lvwSelItems.LargeImageList = Me.ImageList1
		Me.lvwSelItems.Location = New System.Drawing.Point(262, 109)
		Me.lvwSelItems.Name = "lvwSelItems"
		Me.lvwSelItems.Size = New System.Drawing.Size(215, 197)
		Me.lvwSelItems.SmallImageList = Me.ImageList1
		Me.lvwSelItems.TabIndex = 14
		Me.lvwSelItems.UseCompatibleStateImageBehavior = False
		Me.lvwSelItems.View = System.Windows.Forms.View.Details
		Me._lvwSelItems_ColumnHeader_1.Text = "Provider Data"
		Me._lvwSelItems_ColumnHeader_1.Width = 371
		Me.lblSelItmsNum.BackColor = System.Drawing.SystemColors.Control
		Me.lblSelItmsNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblSelItmsNum.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSelItmsNum.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSelItmsNum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSelItmsNum.Location = New System.Drawing.Point(264, 311)
		Me.lblSelItmsNum.Name = "lblSelItmsNum"
		Me.lblSelItmsNum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSelItmsNum.Size = New System.Drawing.Size(101, 17)
		Me.lblSelItmsNum.TabIndex = 15
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(485, 368)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdAllFromSelected)
		Me.Controls.Add(Me.cmdFromSelected)
		Me.Controls.Add(Me.cmdToSelected)
		Me.Controls.Add(Me.cmdAllToSelected)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.lvwItems)
		Me.Controls.Add(Me.lvwSelItems)
		Me.Controls.Add(Me.lblSelItmsNum)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 29)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmLabTests"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Test Search"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
    Friend WithEvents optLLabDefinition As System.Windows.Forms.RadioButton
    Friend WithEvents optLQuareVikDefinition As System.Windows.Forms.RadioButton
#End Region
End Class
