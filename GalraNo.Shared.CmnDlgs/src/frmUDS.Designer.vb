Partial Class frmUDS
#Region "Windows Form Designer generated code "
    Public WithEvents txtName As System.Windows.Forms.TextBox
    Public WithEvents cmdSearch As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdAllFromSelected As System.Windows.Forms.Button
    Public WithEvents cmdFromSelected As System.Windows.Forms.Button
    Public WithEvents cmdToSelected As System.Windows.Forms.Button
    Public WithEvents cmdAllToSelected As System.Windows.Forms.Button
    Public WithEvents lvwItems As System.Windows.Forms.ListView
    Public WithEvents _lvwItems_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Public WithEvents lvwSelItems As System.Windows.Forms.ListView
    Public WithEvents _lvwSelItems_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Public WithEvents lblSelItmsNum As System.Windows.Forms.Label
    Public WithEvents lblName As System.Windows.Forms.Label

    Private Sub InitializeComponent()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdAllFromSelected = New System.Windows.Forms.Button()
        Me.cmdFromSelected = New System.Windows.Forms.Button()
        Me.cmdToSelected = New System.Windows.Forms.Button()
        Me.cmdAllToSelected = New System.Windows.Forms.Button()
        Me.lvwItems = New System.Windows.Forms.ListView()
        Me._lvwItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader()
        Me.lvwSelItems = New System.Windows.Forms.ListView()
        Me._lvwSelItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader()
        Me.lblSelItmsNum = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtName.Location = New System.Drawing.Point(86, 13)
        Me.txtName.MaxLength = 0
        Me.txtName.Name = "txtName"
        Me.txtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtName.Size = New System.Drawing.Size(316, 20)
        Me.txtName.TabIndex = 19
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSearch.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearch.Location = New System.Drawing.Point(412, 13)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSearch.Size = New System.Drawing.Size(75, 27)
        Me.cmdSearch.TabIndex = 18
        Me.cmdSearch.Text = "&Search"
        Me.cmdSearch.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(329, 271)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 17
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(413, 271)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdAllFromSelected
        '
        Me.cmdAllFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllFromSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllFromSelected.Location = New System.Drawing.Point(239, 175)
        Me.cmdAllFromSelected.Name = "cmdAllFromSelected"
        Me.cmdAllFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllFromSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdAllFromSelected.TabIndex = 15
        Me.cmdAllFromSelected.Text = "<<"
        Me.cmdAllFromSelected.UseVisualStyleBackColor = False
        '
        'cmdFromSelected
        '
        Me.cmdFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFromSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFromSelected.Location = New System.Drawing.Point(239, 143)
        Me.cmdFromSelected.Name = "cmdFromSelected"
        Me.cmdFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFromSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdFromSelected.TabIndex = 14
        Me.cmdFromSelected.Text = "<"
        Me.cmdFromSelected.UseVisualStyleBackColor = False
        '
        'cmdToSelected
        '
        Me.cmdToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdToSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdToSelected.Location = New System.Drawing.Point(239, 111)
        Me.cmdToSelected.Name = "cmdToSelected"
        Me.cmdToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdToSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdToSelected.TabIndex = 13
        Me.cmdToSelected.Text = ">"
        Me.cmdToSelected.UseVisualStyleBackColor = False
        '
        'cmdAllToSelected
        '
        Me.cmdAllToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllToSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllToSelected.Location = New System.Drawing.Point(239, 79)
        Me.cmdAllToSelected.Name = "cmdAllToSelected"
        Me.cmdAllToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllToSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdAllToSelected.TabIndex = 12
        Me.cmdAllToSelected.Text = ">>"
        Me.cmdAllToSelected.UseVisualStyleBackColor = False
        '
        'lvwItems
        '
        Me.lvwItems.BackColor = System.Drawing.SystemColors.Window
        Me.lvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwItems_ColumnHeader_1})
        Me.lvwItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwItems.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwItems.FullRowSelect = True
        Me.lvwItems.HideSelection = False
        Me.lvwItems.Location = New System.Drawing.Point(18, 47)
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.Size = New System.Drawing.Size(215, 197)
        Me.lvwItems.TabIndex = 20
        Me.lvwItems.UseCompatibleStateImageBehavior = False
        Me.lvwItems.View = System.Windows.Forms.View.Details
        '
        '_lvwItems_ColumnHeader_1
        '
        Me._lvwItems_ColumnHeader_1.Text = ""
        Me._lvwItems_ColumnHeader_1.Width = 341
        '
        'lvwSelItems
        '
        Me.lvwSelItems.BackColor = System.Drawing.SystemColors.Window
        Me.lvwSelItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwSelItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwSelItems_ColumnHeader_1})
        Me.lvwSelItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwSelItems.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwSelItems.FullRowSelect = True
        Me.lvwSelItems.HideSelection = False
        Me.lvwSelItems.Location = New System.Drawing.Point(272, 47)
        Me.lvwSelItems.Name = "lvwSelItems"
        Me.lvwSelItems.Size = New System.Drawing.Size(215, 197)
        Me.lvwSelItems.TabIndex = 21
        Me.lvwSelItems.UseCompatibleStateImageBehavior = False
        Me.lvwSelItems.View = System.Windows.Forms.View.Details
        '
        '_lvwSelItems_ColumnHeader_1
        '
        Me._lvwSelItems_ColumnHeader_1.Text = ""
        Me._lvwSelItems_ColumnHeader_1.Width = 341
        '
        'lblSelItmsNum
        '
        Me.lblSelItmsNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelItmsNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSelItmsNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelItmsNum.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelItmsNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelItmsNum.Location = New System.Drawing.Point(272, 249)
        Me.lblSelItmsNum.Name = "lblSelItmsNum"
        Me.lblSelItmsNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelItmsNum.Size = New System.Drawing.Size(101, 17)
        Me.lblSelItmsNum.TabIndex = 23
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.SystemColors.Control
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(16, 12)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(69, 16)
        Me.lblName.TabIndex = 22
        Me.lblName.Text = "Name:"
        '
        'frmUDS
        '
        Me.ClientSize = New System.Drawing.Size(503, 313)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdAllFromSelected)
        Me.Controls.Add(Me.cmdFromSelected)
        Me.Controls.Add(Me.cmdToSelected)
        Me.Controls.Add(Me.cmdAllToSelected)
        Me.Controls.Add(Me.lvwItems)
        Me.Controls.Add(Me.lvwSelItems)
        Me.Controls.Add(Me.lblSelItmsNum)
        Me.Controls.Add(Me.lblName)
        Me.Name = "frmUDS"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
