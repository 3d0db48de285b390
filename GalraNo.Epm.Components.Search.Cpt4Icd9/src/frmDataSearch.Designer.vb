<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDataSearch
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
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

	Public WithEvents lstSearch As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents chkSearch As System.Windows.Forms.CheckBox
	Public WithEvents tmrSearch As Timer
	Public WithEvents optSearchByDescription As System.Windows.Forms.RadioButton
	Public WithEvents optSearchByCode As System.Windows.Forms.RadioButton
	Public WithEvents fraSearchMethod As GroupBox
	Public WithEvents txtSearch As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents cmdOK As Button
	Public WithEvents cmdCancel As Button
	Public WithEvents cmdClose As Button
	Public WithEvents imgHide As PictureBox
	Public WithEvents imgForm As PictureBox
	Public WithEvents lblSearchText As Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.lstSearch = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
		Me.chkSearch = New System.Windows.Forms.CheckBox()
		Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
		Me.fraSearchMethod = New System.Windows.Forms.GroupBox()
		Me.optSearchByDescription = New System.Windows.Forms.RadioButton()
		Me.optSearchByCode = New System.Windows.Forms.RadioButton()
		Me.txtSearch = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdClose = New System.Windows.Forms.Button()
		Me.imgHide = New System.Windows.Forms.PictureBox()
		Me.imgForm = New System.Windows.Forms.PictureBox()
		Me.lblSearchText = New System.Windows.Forms.Label()
		CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraSearchMethod.SuspendLayout()
		CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgHide, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lstSearch
		'
		Me.lstSearch.AutoKeySearch = False
		Me.lstSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstSearch.IgnoreSearchEvents = False
		Me.lstSearch.IsSizing = False
		Me.lstSearch.Location = New System.Drawing.Point(8, 110)
		Me.lstSearch.Name = "lstSearch"
		Me.lstSearch.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.mmLeft
		Me.lstSearch.Size = New System.Drawing.Size(301, 174)
		Me.lstSearch.TabIndex = 6
		'
		'chkSearch
		'
		Me.chkSearch.BackColor = System.Drawing.Color.Transparent
		Me.chkSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSearch.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
		Me.chkSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSearch.ImageAlign = System.Drawing.ContentAlignment.TopLeft
		Me.chkSearch.Location = New System.Drawing.Point(8, 53)
		Me.chkSearch.Margin = New System.Windows.Forms.Padding(0)
		Me.chkSearch.Name = "chkSearch"
		Me.chkSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSearch.Size = New System.Drawing.Size(232, 13)
		Me.chkSearch.TabIndex = 5
		Me.chkSearch.Text = "Search for keyphrase anywhere in the item."
		Me.chkSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
		Me.chkSearch.UseCompatibleTextRendering = True
		Me.chkSearch.UseVisualStyleBackColor = False
		'
		'tmrSearch
		'
		Me.tmrSearch.Interval = 65000
		'
		'fraSearchMethod
		'
		Me.fraSearchMethod.BackColor = System.Drawing.SystemColors.Control
		Me.fraSearchMethod.Controls.Add(Me.optSearchByDescription)
		Me.fraSearchMethod.Controls.Add(Me.optSearchByCode)
		Me.fraSearchMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSearchMethod.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSearchMethod.Location = New System.Drawing.Point(8, 8)
		Me.fraSearchMethod.Name = "fraSearchMethod"
		Me.fraSearchMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSearchMethod.Size = New System.Drawing.Size(156, 40)
		Me.fraSearchMethod.TabIndex = 2
		Me.fraSearchMethod.TabStop = False
		Me.fraSearchMethod.Text = "Search Method"
		'
		'optSearchByDescription
		'
		Me.optSearchByDescription.BackColor = System.Drawing.SystemColors.Control
		Me.optSearchByDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSearchByDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSearchByDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSearchByDescription.Location = New System.Drawing.Point(68, 19)
		Me.optSearchByDescription.Name = "optSearchByDescription"
		Me.optSearchByDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSearchByDescription.Size = New System.Drawing.Size(78, 17)
		Me.optSearchByDescription.TabIndex = 4
		Me.optSearchByDescription.TabStop = True
		Me.optSearchByDescription.Text = "Description"
		Me.optSearchByDescription.UseVisualStyleBackColor = False
		'
		'optSearchByCode
		'
		Me.optSearchByCode.BackColor = System.Drawing.SystemColors.Control
		Me.optSearchByCode.Checked = True
		Me.optSearchByCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSearchByCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSearchByCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSearchByCode.Location = New System.Drawing.Point(10, 17)
		Me.optSearchByCode.Name = "optSearchByCode"
		Me.optSearchByCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSearchByCode.Size = New System.Drawing.Size(52, 17)
		Me.optSearchByCode.TabIndex = 3
		Me.optSearchByCode.TabStop = True
		Me.optSearchByCode.Text = "Code"
		Me.optSearchByCode.UseVisualStyleBackColor = False
		'
		'txtSearch
		'
		Me.txtSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtSearch.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSearch.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSearch.HidePromptOnLeave = True
		Me.txtSearch.Location = New System.Drawing.Point(8, 87)
		Me.txtSearch.Name = "txtSearch"
		Me.txtSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSearch.Size = New System.Drawing.Size(301, 20)
		Me.txtSearch.TabIndex = 0
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(153, 294)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 7
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(234, 294)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 9
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(234, 294)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(75, 27)
		Me.cmdClose.TabIndex = 8
		Me.cmdClose.Text = "Close"
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'imgHide
		'
		Me.imgHide.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgHide.Location = New System.Drawing.Point(0, 433)
		Me.imgHide.Name = "imgHide"
		Me.imgHide.Size = New System.Drawing.Size(28, 19)
		Me.imgHide.TabIndex = 10
		Me.imgHide.TabStop = False
		'
		'imgForm
		'
		Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgForm.Location = New System.Drawing.Point(277, 8)
		Me.imgForm.Name = "imgForm"
		Me.imgForm.Size = New System.Drawing.Size(32, 32)
		Me.imgForm.TabIndex = 11
		Me.imgForm.TabStop = False
		'
		'lblSearchText
		'
		Me.lblSearchText.AutoSize = True
		Me.lblSearchText.BackColor = System.Drawing.SystemColors.Control
		Me.lblSearchText.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSearchText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSearchText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSearchText.Location = New System.Drawing.Point(8, 71)
		Me.lblSearchText.Name = "lblSearchText"
		Me.lblSearchText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSearchText.Size = New System.Drawing.Size(250, 13)
		Me.lblSearchText.TabIndex = 1
		Me.lblSearchText.Text = "Type the first letter(s) of the item you want to locate "
		'
		'frmDataSearch
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(317, 329)
		Me.Controls.Add(Me.lstSearch)
		Me.Controls.Add(Me.chkSearch)
		Me.Controls.Add(Me.fraSearchMethod)
		Me.Controls.Add(Me.txtSearch)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.imgHide)
		Me.Controls.Add(Me.imgForm)
		Me.Controls.Add(Me.lblSearchText)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(127, 161)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmDataSearch"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Data Search"
		CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraSearchMethod.ResumeLayout(False)
		CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgHide, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
End Class
