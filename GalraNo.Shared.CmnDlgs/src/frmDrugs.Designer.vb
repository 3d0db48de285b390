<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDrugs
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
        InitializeComponent()
        IsInitializing = False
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
	Public WithEvents optBrNameAndGenerics As System.Windows.Forms.RadioButton
	Public WithEvents optGenerics As System.Windows.Forms.RadioButton
	Public WithEvents optBrName As System.Windows.Forms.RadioButton
	Public WithEvents txtName As System.Windows.Forms.TextBox
	Public WithEvents cmdSearch As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents tvwItems As System.Windows.Forms.TreeView
	Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents trvClear As System.Windows.Forms.TreeView
    Public WithEvents lblDose As System.Windows.Forms.Label
    Public WithEvents lblDoseCpt As System.Windows.Forms.Label
    Public WithEvents lblName As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDrugs))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.optBrNameAndGenerics = New System.Windows.Forms.RadioButton()
        Me.optGenerics = New System.Windows.Forms.RadioButton()
        Me.optBrName = New System.Windows.Forms.RadioButton()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.tvwItems = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.trvClear = New System.Windows.Forms.TreeView()
        Me.lblDose = New System.Windows.Forms.Label()
        Me.lblDoseCpt = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'optBrNameAndGenerics
        '
        Me.optBrNameAndGenerics.BackColor = System.Drawing.SystemColors.Control
        Me.optBrNameAndGenerics.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBrNameAndGenerics.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBrNameAndGenerics.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBrNameAndGenerics.Location = New System.Drawing.Point(10, 276)
        Me.optBrNameAndGenerics.Name = "optBrNameAndGenerics"
        Me.optBrNameAndGenerics.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBrNameAndGenerics.Size = New System.Drawing.Size(183, 16)
        Me.optBrNameAndGenerics.TabIndex = 8
        Me.optBrNameAndGenerics.TabStop = True
        Me.optBrNameAndGenerics.Text = "Search Brand Name &And Generics"
        Me.optBrNameAndGenerics.UseVisualStyleBackColor = False
        '
        'optGenerics
        '
        Me.optGenerics.BackColor = System.Drawing.SystemColors.Control
        Me.optGenerics.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGenerics.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGenerics.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGenerics.Location = New System.Drawing.Point(10, 255)
        Me.optGenerics.Name = "optGenerics"
        Me.optGenerics.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGenerics.Size = New System.Drawing.Size(123, 18)
        Me.optGenerics.TabIndex = 7
        Me.optGenerics.TabStop = True
        Me.optGenerics.Text = "Search &Generics Only"
        Me.optGenerics.UseVisualStyleBackColor = False
        '
        'optBrName
        '
        Me.optBrName.BackColor = System.Drawing.SystemColors.Control
        Me.optBrName.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBrName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBrName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBrName.Location = New System.Drawing.Point(10, 236)
        Me.optBrName.Name = "optBrName"
        Me.optBrName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBrName.Size = New System.Drawing.Size(143, 16)
        Me.optBrName.TabIndex = 6
        Me.optBrName.TabStop = True
        Me.optBrName.Text = "Search &Brand Name Only"
        Me.optBrName.UseVisualStyleBackColor = False
        '
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtName.Location = New System.Drawing.Point(78, 8)
        Me.txtName.MaxLength = 0
        Me.txtName.Name = "txtName"
        Me.txtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtName.Size = New System.Drawing.Size(336, 19)
        Me.txtName.TabIndex = 4
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearch.Location = New System.Drawing.Point(423, 6)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSearch.Size = New System.Drawing.Size(75, 27)
        Me.cmdSearch.TabIndex = 3
        Me.cmdSearch.Text = "&Search"
        Me.cmdSearch.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(425, 260)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(344, 260)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'tvwItems
        '
        Me.tvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvwItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwItems.HideSelection = False
        Me.tvwItems.ImageIndex = 0
        Me.tvwItems.ImageList = Me.ImageList1
        Me.tvwItems.Indent = 36
        Me.tvwItems.Location = New System.Drawing.Point(6, 40)
        Me.tvwItems.Name = "tvwItems"
        Me.tvwItems.SelectedImageIndex = 0
        Me.tvwItems.Size = New System.Drawing.Size(494, 191)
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
        'trvClear
        '
        Me.trvClear.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvClear.HideSelection = False
        Me.trvClear.ImageIndex = 0
        Me.trvClear.ImageList = Me.ImageList1
        Me.trvClear.Indent = 36
        Me.trvClear.Location = New System.Drawing.Point(6, 40)
        Me.trvClear.Name = "trvClear"
        Me.trvClear.SelectedImageIndex = 0
        Me.trvClear.Size = New System.Drawing.Size(494, 191)
        Me.trvClear.TabIndex = 9
        Me.trvClear.Visible = False
        '
        'lblDose
        '
        Me.lblDose.BackColor = System.Drawing.SystemColors.Control
        Me.lblDose.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDose.Location = New System.Drawing.Point(450, 236)
        Me.lblDose.Name = "lblDose"
        Me.lblDose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDose.Size = New System.Drawing.Size(50, 15)
        Me.lblDose.TabIndex = 11
        Me.lblDose.Visible = False
        '
        'lblDoseCpt
        '
        Me.lblDoseCpt.BackColor = System.Drawing.SystemColors.Control
        Me.lblDoseCpt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDoseCpt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoseCpt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoseCpt.Location = New System.Drawing.Point(351, 236)
        Me.lblDoseCpt.Name = "lblDoseCpt"
        Me.lblDoseCpt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDoseCpt.Size = New System.Drawing.Size(92, 15)
        Me.lblDoseCpt.TabIndex = 10
        Me.lblDoseCpt.Text = "Suggested Dose:"
        Me.lblDoseCpt.Visible = False
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.SystemColors.Control
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(5, 10)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(71, 16)
        Me.lblName.TabIndex = 5
        Me.lblName.Text = "Drug &Name:"
        '
        'frmDrugs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(507, 294)
        Me.Controls.Add(Me.optBrNameAndGenerics)
        Me.Controls.Add(Me.optGenerics)
        Me.Controls.Add(Me.optBrName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.tvwItems)
        Me.Controls.Add(Me.trvClear)
        Me.Controls.Add(Me.lblDose)
        Me.Controls.Add(Me.lblDoseCpt)
        Me.Controls.Add(Me.lblName)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDrugs"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Drug Search"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
