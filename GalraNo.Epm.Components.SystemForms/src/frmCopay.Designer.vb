<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopay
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
	Public WithEvents cmdDelete As System.Windows.Forms.Button
	Public WithEvents chkAllowOverride As System.Windows.Forms.CheckBox
	Public WithEvents txtDescription As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cboSpecialty As UI.MITAREXComboEx
	Public WithEvents txtCoPayAmt As UI.MITAREXMaskedCurrencyBoxEx
	Public WithEvents imgBCBS As System.Windows.Forms.PictureBox
	Public WithEvents _lblInfo_2 As System.Windows.Forms.Label
	Public WithEvents _lblInfo_1 As System.Windows.Forms.Label
	Public WithEvents _lblInfo_0 As System.Windows.Forms.Label
	Public WithEvents imgImage As System.Windows.Forms.PictureBox
	Public WithEvents lblInfo As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdDelete = New System.Windows.Forms.Button
		Me.chkAllowOverride = New System.Windows.Forms.CheckBox
		Me.txtDescription = New System.Windows.Forms.TextBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cboSpecialty = New UI.MITAREXComboEx
		Me.txtCoPayAmt = New UI.MITAREXMaskedCurrencyBoxEx
		Me.imgBCBS = New System.Windows.Forms.PictureBox
		Me._lblInfo_2 = New System.Windows.Forms.Label
		Me._lblInfo_1 = New System.Windows.Forms.Label
		Me._lblInfo_0 = New System.Windows.Forms.Label
		Me.imgImage = New System.Windows.Forms.PictureBox
		Me.lblInfo = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		CType(Me.cboSpecialty, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCoPayAmt, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgBCBS, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgImage, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblInfo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdDelete
		'
		Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelete.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDelete.Location = New System.Drawing.Point(8, 91)
		Me.cmdDelete.Name = "cmdDelete"
		Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDelete.Size = New System.Drawing.Size(75, 27)
		Me.cmdDelete.TabIndex = 8
		Me.cmdDelete.Text = "Delete"
		Me.cmdDelete.UseVisualStyleBackColor = False
		'
		'chkAllowOverride
		'
		Me.chkAllowOverride.BackColor = System.Drawing.SystemColors.Control
		Me.chkAllowOverride.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAllowOverride.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkAllowOverride.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAllowOverride.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAllowOverride.Location = New System.Drawing.Point(407, 22)
		Me.chkAllowOverride.Name = "chkAllowOverride"
		Me.chkAllowOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAllowOverride.Size = New System.Drawing.Size(100, 13)
		Me.chkAllowOverride.TabIndex = 4
		Me.chkAllowOverride.Text = "Allow Override"
		Me.chkAllowOverride.UseVisualStyleBackColor = False
		'
		'txtDescription
		'
		Me.txtDescription.AcceptsReturn = True
		Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
		Me.txtDescription.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDescription.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDescription.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDescription.Location = New System.Drawing.Point(8, 22)
		Me.txtDescription.MaxLength = 0
		Me.txtDescription.Name = "txtDescription"
		Me.txtDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDescription.Size = New System.Drawing.Size(249, 20)
		Me.txtDescription.TabIndex = 2
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(461, 91)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(379, 91)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cboSpecialty
		'
		Me.cboSpecialty.addSelectedItemTextToCombo = True
		Me.cboSpecialty.AutoKeySearch = True
		Me.cboSpecialty.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboSpecialty.BulkUpdate = False
		Me.cboSpecialty.CheckList = False
		Me.cboSpecialty.ComboStyle = UI.MITAREXComboEx.NGComboBoxStyle.DropdownList
		Me.cboSpecialty.Indented = False
		Me.cboSpecialty.Location = New System.Drawing.Point(8, 62)
		Me.cboSpecialty.MaxDropDownLines = 8
		Me.cboSpecialty.MaxListItems = 2147483647
		Me.cboSpecialty.MultiSelect = False
		Me.cboSpecialty.Name = "cboSpecialty"
		Me.cboSpecialty.Separator = ""
		Me.cboSpecialty.Size = New System.Drawing.Size(301, 21)
		Me.cboSpecialty.TabIndex = 7
		'
		'txtCoPayAmt
		'
		Me.txtCoPayAmt.FmtIntDigits = 0
		Me.txtCoPayAmt.Location = New System.Drawing.Point(263, 22)
		Me.txtCoPayAmt.MaxValue = 0
		Me.txtCoPayAmt.MinValue = 0
		Me.txtCoPayAmt.Name = "txtCoPayAmt"
		Me.txtCoPayAmt.RawData = ""
		Me.txtCoPayAmt.Size = New System.Drawing.Size(137, 20)
		Me.txtCoPayAmt.TabIndex = 9
		Me.txtCoPayAmt.Text = "$0.00"
		Me.txtCoPayAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'imgBCBS
		'
		Me.imgBCBS.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgBCBS.Location = New System.Drawing.Point(504, 8)
		Me.imgBCBS.Name = "imgBCBS"
		Me.imgBCBS.Size = New System.Drawing.Size(32, 32)
		Me.imgBCBS.TabIndex = 10
		Me.imgBCBS.TabStop = False
		Me.imgBCBS.Visible = False
		'
		'_lblInfo_2
		'
		Me._lblInfo_2.BackColor = System.Drawing.Color.Transparent
		Me._lblInfo_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblInfo_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblInfo_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInfo.SetIndex(Me._lblInfo_2, CType(2, Short))
		Me._lblInfo_2.Location = New System.Drawing.Point(8, 48)
		Me._lblInfo_2.Name = "_lblInfo_2"
		Me._lblInfo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblInfo_2.Size = New System.Drawing.Size(305, 13)
		Me._lblInfo_2.TabIndex = 6
		Me._lblInfo_2.Text = "Default this Co-Pay into the Enc Co-Pay for these Specialties"
		'
		'_lblInfo_1
		'
		Me._lblInfo_1.BackColor = System.Drawing.Color.Transparent
		Me._lblInfo_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblInfo_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblInfo_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInfo.SetIndex(Me._lblInfo_1, CType(1, Short))
		Me._lblInfo_1.Location = New System.Drawing.Point(263, 8)
		Me._lblInfo_1.Name = "_lblInfo_1"
		Me._lblInfo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblInfo_1.Size = New System.Drawing.Size(121, 13)
		Me._lblInfo_1.TabIndex = 5
		Me._lblInfo_1.Text = "Default Co-Pay Amount"
		'
		'_lblInfo_0
		'
		Me._lblInfo_0.BackColor = System.Drawing.Color.Transparent
		Me._lblInfo_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblInfo_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblInfo_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInfo.SetIndex(Me._lblInfo_0, CType(0, Short))
		Me._lblInfo_0.Location = New System.Drawing.Point(8, 8)
		Me._lblInfo_0.Name = "_lblInfo_0"
		Me._lblInfo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblInfo_0.Size = New System.Drawing.Size(73, 13)
		Me._lblInfo_0.TabIndex = 3
		Me._lblInfo_0.Text = "Description"
		'
		'imgImage
		'
		Me.imgImage.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgImage.Location = New System.Drawing.Point(504, 8)
		Me.imgImage.Name = "imgImage"
		Me.imgImage.Size = New System.Drawing.Size(32, 32)
		Me.imgImage.TabIndex = 11
		Me.imgImage.TabStop = False
		'
		'frmCopay
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(543, 123)
		Me.Controls.Add(Me.cmdDelete)
		Me.Controls.Add(Me.chkAllowOverride)
		Me.Controls.Add(Me.txtDescription)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cboSpecialty)
		Me.Controls.Add(Me.txtCoPayAmt)
		Me.Controls.Add(Me.imgBCBS)
		Me.Controls.Add(Me._lblInfo_2)
		Me.Controls.Add(Me._lblInfo_1)
		Me.Controls.Add(Me._lblInfo_0)
		Me.Controls.Add(Me.imgImage)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(4, 30)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCopay"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Add Co-Pay Information"
		CType(Me.cboSpecialty, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtCoPayAmt, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgBCBS, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgImage, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblInfo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
