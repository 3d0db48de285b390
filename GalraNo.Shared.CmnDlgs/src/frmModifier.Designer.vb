<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModifier
    Inherits GalraNo.[Shared].CmnDlgs.frmCmnDlgs

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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

    Public WithEvents cmdAllToSelected As System.Windows.Forms.Button
    Public WithEvents cmdToSelected As System.Windows.Forms.Button
    Public WithEvents cmdFromSelected As System.Windows.Forms.Button
    Public WithEvents cmdAllFromSelected As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdSearch As System.Windows.Forms.Button
    Public WithEvents txtDescr As System.Windows.Forms.TextBox
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents _lvwItems_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Public WithEvents lvwItems As System.Windows.Forms.ListView
    Public WithEvents _lvwSelItems_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Public WithEvents lvwSelItems As System.Windows.Forms.ListView
    Public WithEvents lblSelItmsNum As System.Windows.Forms.Label
    Public WithEvents lblDescr As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModifier))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdAllToSelected = New System.Windows.Forms.Button()
        Me.cmdToSelected = New System.Windows.Forms.Button()
        Me.cmdFromSelected = New System.Windows.Forms.Button()
        Me.cmdAllFromSelected = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.txtDescr = New System.Windows.Forms.TextBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvwItems = New System.Windows.Forms.ListView()
        Me._lvwItems_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvwSelItems = New System.Windows.Forms.ListView()
        Me._lvwSelItems_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblSelItmsNum = New System.Windows.Forms.Label()
        Me.lblDescr = New System.Windows.Forms.Label()
        Me.chbDisplayName = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cmdAllToSelected
        '
        Me.cmdAllToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllToSelected.Location = New System.Drawing.Point(229, 74)
        Me.cmdAllToSelected.Name = "cmdAllToSelected"
        Me.cmdAllToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllToSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdAllToSelected.TabIndex = 8
        Me.cmdAllToSelected.Text = ">>"
        Me.cmdAllToSelected.UseVisualStyleBackColor = False
        '
        'cmdToSelected
        '
        Me.cmdToSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdToSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdToSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdToSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdToSelected.Location = New System.Drawing.Point(229, 106)
        Me.cmdToSelected.Name = "cmdToSelected"
        Me.cmdToSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdToSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdToSelected.TabIndex = 7
        Me.cmdToSelected.Text = ">"
        Me.cmdToSelected.UseVisualStyleBackColor = False
        '
        'cmdFromSelected
        '
        Me.cmdFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFromSelected.Location = New System.Drawing.Point(229, 138)
        Me.cmdFromSelected.Name = "cmdFromSelected"
        Me.cmdFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFromSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdFromSelected.TabIndex = 6
        Me.cmdFromSelected.Text = "<"
        Me.cmdFromSelected.UseVisualStyleBackColor = False
        '
        'cmdAllFromSelected
        '
        Me.cmdAllFromSelected.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllFromSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllFromSelected.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllFromSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllFromSelected.Location = New System.Drawing.Point(229, 170)
        Me.cmdAllFromSelected.Name = "cmdAllFromSelected"
        Me.cmdAllFromSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllFromSelected.Size = New System.Drawing.Size(27, 27)
        Me.cmdAllFromSelected.TabIndex = 5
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
        Me.cmdCancel.Location = New System.Drawing.Point(395, 266)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(84, 27)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(305, 266)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(84, 27)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearch.Location = New System.Drawing.Point(396, 8)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSearch.Size = New System.Drawing.Size(81, 27)
        Me.cmdSearch.TabIndex = 1
        Me.cmdSearch.Text = "&Search"
        Me.cmdSearch.UseVisualStyleBackColor = False
        '
        'txtDescr
        '
        Me.txtDescr.AcceptsReturn = True
        Me.txtDescr.BackColor = System.Drawing.SystemColors.Window
        Me.txtDescr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDescr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDescr.Location = New System.Drawing.Point(76, 8)
        Me.txtDescr.MaxLength = 0
        Me.txtDescr.Name = "txtDescr"
        Me.txtDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDescr.Size = New System.Drawing.Size(310, 20)
        Me.txtDescr.TabIndex = 0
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
        Me.lvwItems.Location = New System.Drawing.Point(8, 42)
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.Size = New System.Drawing.Size(215, 197)
        Me.lvwItems.SmallImageList = Me.ImageList1
        Me.lvwItems.TabIndex = 9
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
        Me.lvwSelItems.Location = New System.Drawing.Point(262, 42)
        Me.lvwSelItems.Name = "lvwSelItems"
        Me.lvwSelItems.Size = New System.Drawing.Size(215, 197)
        Me.lvwSelItems.SmallImageList = Me.ImageList1
        Me.lvwSelItems.TabIndex = 10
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
        Me.lblSelItmsNum.Location = New System.Drawing.Point(264, 244)
        Me.lblSelItmsNum.Name = "lblSelItmsNum"
        Me.lblSelItmsNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelItmsNum.Size = New System.Drawing.Size(101, 17)
        Me.lblSelItmsNum.TabIndex = 11
        '
        'lblDescr
        '
        Me.lblDescr.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescr.Location = New System.Drawing.Point(6, 10)
        Me.lblDescr.Name = "lblDescr"
        Me.lblDescr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescr.Size = New System.Drawing.Size(66, 14)
        Me.lblDescr.TabIndex = 2
        Me.lblDescr.Text = "&Description:"
        '
        'chbDisplayName
        '
        Me.chbDisplayName.AutoSize = True
        Me.chbDisplayName.Location = New System.Drawing.Point(8, 256)
        Me.chbDisplayName.Name = "chbDisplayName"
        Me.chbDisplayName.Size = New System.Drawing.Size(144, 18)
        Me.chbDisplayName.TabIndex = 12
        Me.chbDisplayName.Text = "Search by Display Name"
        Me.chbDisplayName.UseVisualStyleBackColor = True
        '
        'frmModifier
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(488, 296)
        Me.Controls.Add(Me.chbDisplayName)
        Me.Controls.Add(Me.cmdAllToSelected)
        Me.Controls.Add(Me.cmdToSelected)
        Me.Controls.Add(Me.cmdFromSelected)
        Me.Controls.Add(Me.cmdAllFromSelected)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.txtDescr)
        Me.Controls.Add(Me.lvwItems)
        Me.Controls.Add(Me.lvwSelItems)
        Me.Controls.Add(Me.lblSelItmsNum)
        Me.Controls.Add(Me.lblDescr)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 36)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmModifier"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Modifier Search"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chbDisplayName As System.Windows.Forms.CheckBox
End Class
