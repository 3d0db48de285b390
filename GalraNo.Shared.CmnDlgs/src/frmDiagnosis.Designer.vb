<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDiagnosis
    Inherits GalraNo.Shared.CmnDlgs.frmCmnDlgs

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents optDxCode As System.Windows.Forms.RadioButton
    Public WithEvents optICD9 As System.Windows.Forms.RadioButton
    Public WithEvents cboLibrary As System.Windows.Forms.ComboBox
    Public WithEvents cmdSearch As System.Windows.Forms.Button
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents txtDescr As System.Windows.Forms.TextBox
    Public WithEvents txtCode As System.Windows.Forms.TextBox
    Public WithEvents lblLibrary As System.Windows.Forms.Label
    Public WithEvents lblDescr As System.Windows.Forms.Label
    Public WithEvents fraSrch As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdAllToSelected As System.Windows.Forms.Button
    Public WithEvents cmdToSelected As System.Windows.Forms.Button
    Public WithEvents cmdFromSelected As System.Windows.Forms.Button
    Public WithEvents cmdAllFromSelected As System.Windows.Forms.Button
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents _lvwItems_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Public WithEvents lvwItems As System.Windows.Forms.ListView
    Public WithEvents _lvwSelItems_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Public WithEvents _lvwSelItems_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
    Public WithEvents lvwSelItems As System.Windows.Forms.ListView
    Public WithEvents lblSelItmsNum As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiagnosis))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraSrch = New System.Windows.Forms.GroupBox
        Me.cboCategory = New System.Windows.Forms.ComboBox
        Me.lblCategory = New System.Windows.Forms.Label
        Me.optDxCode = New System.Windows.Forms.RadioButton
        Me.optICD9 = New System.Windows.Forms.RadioButton
        Me.cboLibrary = New System.Windows.Forms.ComboBox
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.txtDescr = New System.Windows.Forms.TextBox
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.lblLibrary = New System.Windows.Forms.Label
        Me.lblDescr = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdAllToSelected = New System.Windows.Forms.Button
        Me.cmdToSelected = New System.Windows.Forms.Button
        Me.cmdFromSelected = New System.Windows.Forms.Button
        Me.cmdAllFromSelected = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvwItems = New System.Windows.Forms.ListView
        Me._lvwItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
        Me.lvwSelItems = New System.Windows.Forms.ListView
        Me._lvwSelItems_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
        Me._lvwSelItems_ColumnHeader_2 = New System.Windows.Forms.ColumnHeader
        Me.lblSelItmsNum = New System.Windows.Forms.Label
        Me.fraSrch.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraSrch
        '
        Me.fraSrch.BackColor = System.Drawing.SystemColors.Control
        Me.fraSrch.Controls.Add(Me.cboCategory)
        Me.fraSrch.Controls.Add(Me.lblCategory)
        Me.fraSrch.Controls.Add(Me.optDxCode)
        Me.fraSrch.Controls.Add(Me.optICD9)
        Me.fraSrch.Controls.Add(Me.cboLibrary)
        Me.fraSrch.Controls.Add(Me.cmdSearch)
        Me.fraSrch.Controls.Add(Me.cmdClear)
        Me.fraSrch.Controls.Add(Me.txtDescr)
        Me.fraSrch.Controls.Add(Me.txtCode)
        Me.fraSrch.Controls.Add(Me.lblLibrary)
        Me.fraSrch.Controls.Add(Me.lblDescr)
        Me.fraSrch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSrch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSrch.Location = New System.Drawing.Point(8, 2)
        Me.fraSrch.Name = "fraSrch"
        Me.fraSrch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSrch.Size = New System.Drawing.Size(567, 145)
        Me.fraSrch.TabIndex = 6
        Me.fraSrch.TabStop = False
        '
        'cboCategory
        '
        Me.cboCategory.BackColor = System.Drawing.SystemColors.Window
        Me.cboCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCategory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCategory.Location = New System.Drawing.Point(90, 44)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCategory.Size = New System.Drawing.Size(369, 22)
        Me.cboCategory.TabIndex = 16
        '
        'lblCategory
        '
        Me.lblCategory.BackColor = System.Drawing.SystemColors.Control
        Me.lblCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCategory.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategory.Location = New System.Drawing.Point(15, 47)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCategory.Size = New System.Drawing.Size(64, 21)
        Me.lblCategory.TabIndex = 17
        Me.lblCategory.Text = "&Category:"
        '
        'optDxCode
        '
        Me.optDxCode.BackColor = System.Drawing.SystemColors.Control
        Me.optDxCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDxCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDxCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDxCode.Location = New System.Drawing.Point(184, 106)
        Me.optDxCode.Name = "optDxCode"
        Me.optDxCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDxCode.Size = New System.Drawing.Size(80, 20)
        Me.optDxCode.TabIndex = 3
        Me.optDxCode.TabStop = True
        Me.optDxCode.Text = "D&x Code:"
        Me.optDxCode.UseVisualStyleBackColor = False
        '
        'optICD9
        '
        Me.optICD9.BackColor = System.Drawing.SystemColors.Control
        Me.optICD9.Checked = True
        Me.optICD9.Cursor = System.Windows.Forms.Cursors.Default
        Me.optICD9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optICD9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optICD9.Location = New System.Drawing.Point(89, 106)
        Me.optICD9.Name = "optICD9"
        Me.optICD9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optICD9.Size = New System.Drawing.Size(87, 20)
        Me.optICD9.TabIndex = 2
        Me.optICD9.TabStop = True
        Me.optICD9.Text = "&ICD Code:"
        Me.optICD9.UseVisualStyleBackColor = False
        '
        'cboLibrary
        '
        Me.cboLibrary.BackColor = System.Drawing.SystemColors.Window
        Me.cboLibrary.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLibrary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLibrary.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLibrary.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLibrary.Location = New System.Drawing.Point(90, 16)
        Me.cboLibrary.Name = "cboLibrary"
        Me.cboLibrary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboLibrary.Size = New System.Drawing.Size(369, 22)
        Me.cboLibrary.TabIndex = 0
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearch.Location = New System.Drawing.Point(466, 14)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSearch.Size = New System.Drawing.Size(84, 27)
        Me.cmdSearch.TabIndex = 5
        Me.cmdSearch.Text = "&Search"
        Me.cmdSearch.UseVisualStyleBackColor = False
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(466, 50)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(84, 27)
        Me.cmdClear.TabIndex = 6
        Me.cmdClear.Text = "&Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'txtDescr
        '
        Me.txtDescr.AcceptsReturn = True
        Me.txtDescr.BackColor = System.Drawing.SystemColors.Window
        Me.txtDescr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDescr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDescr.Location = New System.Drawing.Point(90, 72)
        Me.txtDescr.MaxLength = 0
        Me.txtDescr.Name = "txtDescr"
        Me.txtDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDescr.Size = New System.Drawing.Size(369, 20)
        Me.txtDescr.TabIndex = 1
        '
        'txtCode
        '
        Me.txtCode.AcceptsReturn = True
        Me.txtCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCode.Location = New System.Drawing.Point(268, 106)
        Me.txtCode.MaxLength = 0
        Me.txtCode.Name = "txtCode"
        Me.txtCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCode.Size = New System.Drawing.Size(191, 20)
        Me.txtCode.TabIndex = 4
        '
        'lblLibrary
        '
        Me.lblLibrary.BackColor = System.Drawing.SystemColors.Control
        Me.lblLibrary.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLibrary.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLibrary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLibrary.Location = New System.Drawing.Point(16, 19)
        Me.lblLibrary.Name = "lblLibrary"
        Me.lblLibrary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLibrary.Size = New System.Drawing.Size(64, 21)
        Me.lblLibrary.TabIndex = 15
        Me.lblLibrary.Text = "&Library:"
        '
        'lblDescr
        '
        Me.lblDescr.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescr.Location = New System.Drawing.Point(16, 72)
        Me.lblDescr.Name = "lblDescr"
        Me.lblDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescr.Size = New System.Drawing.Size(68, 17)
        Me.lblDescr.TabIndex = 11
        Me.lblDescr.Text = "&Diagnosis:"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(491, 351)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(84, 27)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(399, 351)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(84, 27)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdAllToSelected
        '
        Me.cmdAllToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllToSelected.Location = New System.Drawing.Point(243, 183)
        Me.cmdAllToSelected.Name = "cmdAllToSelected"
        Me.cmdAllToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllToSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdAllToSelected.TabIndex = 7
        Me.cmdAllToSelected.Text = ">>"
        Me.cmdAllToSelected.UseVisualStyleBackColor = False
        '
        'cmdToSelected
        '
        Me.cmdToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdToSelected.Location = New System.Drawing.Point(243, 215)
        Me.cmdToSelected.Name = "cmdToSelected"
        Me.cmdToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdToSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdToSelected.TabIndex = 8
        Me.cmdToSelected.Text = ">"
        Me.cmdToSelected.UseVisualStyleBackColor = False
        '
        'cmdFromSelected
        '
        Me.cmdFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFromSelected.Location = New System.Drawing.Point(243, 247)
        Me.cmdFromSelected.Name = "cmdFromSelected"
        Me.cmdFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFromSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdFromSelected.TabIndex = 9
        Me.cmdFromSelected.Text = "<"
        Me.cmdFromSelected.UseVisualStyleBackColor = False
        '
        'cmdAllFromSelected
        '
        Me.cmdAllFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllFromSelected.Location = New System.Drawing.Point(243, 279)
        Me.cmdAllFromSelected.Name = "cmdAllFromSelected"
        Me.cmdAllFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllFromSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdAllFromSelected.TabIndex = 10
        Me.cmdAllFromSelected.Text = "<<"
        Me.cmdAllFromSelected.UseVisualStyleBackColor = False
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
        Me.lvwItems.Location = New System.Drawing.Point(8, 153)
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.Size = New System.Drawing.Size(229, 193)
        Me.lvwItems.SmallImageList = Me.ImageList1
        Me.lvwItems.TabIndex = 5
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
        Me.lvwSelItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwSelItems_ColumnHeader_1, Me._lvwSelItems_ColumnHeader_2})
        Me.lvwSelItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwSelItems.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwSelItems.FullRowSelect = True
        Me.lvwSelItems.HideSelection = False
        Me.lvwSelItems.LargeImageList = Me.ImageList1
        Me.lvwSelItems.Location = New System.Drawing.Point(276, 153)
        Me.lvwSelItems.Name = "lvwSelItems"
        Me.lvwSelItems.Size = New System.Drawing.Size(297, 193)
        Me.lvwSelItems.SmallImageList = Me.ImageList1
        Me.lvwSelItems.TabIndex = 13
        Me.lvwSelItems.UseCompatibleStateImageBehavior = False
        Me.lvwSelItems.View = System.Windows.Forms.View.Details
        '
        '_lvwSelItems_ColumnHeader_1
        '
        Me._lvwSelItems_ColumnHeader_1.Text = "Description"
        Me._lvwSelItems_ColumnHeader_1.Width = 436
        '
        '_lvwSelItems_ColumnHeader_2
        '
        Me._lvwSelItems_ColumnHeader_2.Text = "ICD"
        Me._lvwSelItems_ColumnHeader_2.Width = 106
        '
        'lblSelItmsNum
        '
        Me.lblSelItmsNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelItmsNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSelItmsNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelItmsNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelItmsNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelItmsNum.Location = New System.Drawing.Point(276, 351)
        Me.lblSelItmsNum.Name = "lblSelItmsNum"
        Me.lblSelItmsNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelItmsNum.Size = New System.Drawing.Size(101, 17)
        Me.lblSelItmsNum.TabIndex = 18
        '
        'frmDiagnosis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(584, 390)
        Me.Controls.Add(Me.fraSrch)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAllToSelected)
        Me.Controls.Add(Me.cmdToSelected)
        Me.Controls.Add(Me.cmdFromSelected)
        Me.Controls.Add(Me.cmdAllFromSelected)
        Me.Controls.Add(Me.lvwItems)
        Me.Controls.Add(Me.lvwSelItems)
        Me.Controls.Add(Me.lblSelItmsNum)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiagnosis"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Diagnosis Search"
        Me.fraSrch.ResumeLayout(False)
        Me.fraSrch.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboCategory As System.Windows.Forms.ComboBox
    Public WithEvents lblCategory As System.Windows.Forms.Label
End Class
