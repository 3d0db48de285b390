<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmNoteDialog
	Inherits System.Windows.Forms.Form
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents lstTemplate As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents cboEditor As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents chkPracFooter As System.Windows.Forms.CheckBox
	Public WithEvents chkPracImage As System.Windows.Forms.CheckBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtSubject As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents imgForm As System.Windows.Forms.PictureBox
	Public WithEvents lblTemplate As System.Windows.Forms.Label
	Public WithEvents lblEditor As System.Windows.Forms.Label
	Public WithEvents lblSubject As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNoteDialog))
		Me.lstTemplate = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
		Me.cboEditor = New GalraNo.Epm.Components.UI.MITAREXComboEx()
		Me.chkPracFooter = New System.Windows.Forms.CheckBox()
		Me.chkPracImage = New System.Windows.Forms.CheckBox()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.txtSubject = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
		Me.imgForm = New System.Windows.Forms.PictureBox()
		Me.lblTemplate = New System.Windows.Forms.Label()
		Me.lblEditor = New System.Windows.Forms.Label()
		Me.lblSubject = New System.Windows.Forms.Label()
		Me.chkSeal = New System.Windows.Forms.CheckBox()
		CType(Me.lstTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboEditor, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtSubject, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lstTemplate
		'
		Me.lstTemplate.AutoIndexResetTopDown = True
		Me.lstTemplate.AutoKeySearch = False
		Me.lstTemplate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstTemplate.CellEditLimit = 0
		Me.lstTemplate.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.AllCharacters
		Me.lstTemplate.HotTracking = False
		Me.lstTemplate.IgnoreSearchEvents = False
		Me.lstTemplate.IsSizing = False
		Me.lstTemplate.Location = New System.Drawing.Point(8, 102)
		Me.lstTemplate.Name = "lstTemplate"
		Me.lstTemplate.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
		Me.lstTemplate.ScrollTips = False
		Me.lstTemplate.Size = New System.Drawing.Size(220, 122)
		Me.lstTemplate.TabIndex = 1
		Me.lstTemplate.UseManualScrolls = False
		'
		'cboEditor
		'
		Me.cboEditor.AddSelectedItemTextToCombo = True
		Me.cboEditor.AutoKeySearch = True
		Me.cboEditor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboEditor.BulkUpdate = False
		Me.cboEditor.CheckList = False
		Me.cboEditor.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownCombo
		Me.cboEditor.Indented = False
		Me.cboEditor.Location = New System.Drawing.Point(8, 61)
		Me.cboEditor.MaxDropDownLines = 8
		Me.cboEditor.MaxListItems = 2147483647
		Me.cboEditor.MultiSelect = False
		Me.cboEditor.Name = "cboEditor"
		Me.cboEditor.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboEditor.Separator = ";"
		Me.cboEditor.Size = New System.Drawing.Size(180, 22)
		Me.cboEditor.TabIndex = 9
		'
		'chkPracFooter
		'
		Me.chkPracFooter.BackColor = System.Drawing.SystemColors.Control
		Me.chkPracFooter.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPracFooter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPracFooter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPracFooter.Location = New System.Drawing.Point(8, 229)
		Me.chkPracFooter.Name = "chkPracFooter"
		Me.chkPracFooter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPracFooter.Size = New System.Drawing.Size(220, 18)
		Me.chkPracFooter.TabIndex = 8
		Me.chkPracFooter.Text = "Insert Practice Address into Footer"
		Me.chkPracFooter.UseVisualStyleBackColor = False
		'
		'chkPracImage
		'
		Me.chkPracImage.BackColor = System.Drawing.SystemColors.Control
		Me.chkPracImage.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPracImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPracImage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPracImage.Location = New System.Drawing.Point(8, 247)
		Me.chkPracImage.Name = "chkPracImage"
		Me.chkPracImage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPracImage.Size = New System.Drawing.Size(220, 18)
		Me.chkPracImage.TabIndex = 7
		Me.chkPracImage.Text = "Insert Practice Logo into Note"
		Me.chkPracImage.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(87, 288)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 6
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(168, 288)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 5
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'txtSubject
		'
		Me.txtSubject.AcceptsReturn = True
		Me.txtSubject.AllowCharacterTableCharacters = False
		Me.txtSubject.AllowSpaces = False
		Me.txtSubject.AnyCharacter = False
		Me.txtSubject.CapitalizeFirsCharacterofWords = True
		Me.txtSubject.HidePromptOnLeave = True
		Me.txtSubject.Location = New System.Drawing.Point(8, 22)
		Me.txtSubject.LowerCaseathruz = False
		Me.txtSubject.Name = "txtSubject"
		Me.txtSubject.Numeric0thru9 = False
		Me.txtSubject.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtSubject.Size = New System.Drawing.Size(180, 20)
		Me.txtSubject.TabIndex = 0
		Me.txtSubject.UpperCaseAthruZ = False
		'
		'imgForm
		'
		Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgForm.Image = CType(resources.GetObject("imgForm.Image"), System.Drawing.Image)
		Me.imgForm.Location = New System.Drawing.Point(211, 8)
		Me.imgForm.Name = "imgForm"
		Me.imgForm.Size = New System.Drawing.Size(32, 32)
		Me.imgForm.TabIndex = 10
		Me.imgForm.TabStop = False
		'
		'lblTemplate
		'
		Me.lblTemplate.AutoSize = True
		Me.lblTemplate.BackColor = System.Drawing.SystemColors.Control
		Me.lblTemplate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTemplate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTemplate.Location = New System.Drawing.Point(8, 88)
		Me.lblTemplate.Name = "lblTemplate"
		Me.lblTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTemplate.Size = New System.Drawing.Size(51, 13)
		Me.lblTemplate.TabIndex = 4
		Me.lblTemplate.Text = "Template"
		'
		'lblEditor
		'
		Me.lblEditor.AutoSize = True
		Me.lblEditor.BackColor = System.Drawing.SystemColors.Control
		Me.lblEditor.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEditor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEditor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEditor.Location = New System.Drawing.Point(8, 47)
		Me.lblEditor.Name = "lblEditor"
		Me.lblEditor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEditor.Size = New System.Drawing.Size(34, 13)
		Me.lblEditor.TabIndex = 3
		Me.lblEditor.Text = "Editor"
		'
		'lblSubject
		'
		Me.lblSubject.AutoSize = True
		Me.lblSubject.BackColor = System.Drawing.SystemColors.Control
		Me.lblSubject.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSubject.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSubject.Location = New System.Drawing.Point(8, 8)
		Me.lblSubject.Name = "lblSubject"
		Me.lblSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSubject.Size = New System.Drawing.Size(43, 13)
		Me.lblSubject.TabIndex = 2
		Me.lblSubject.Text = "Subject"
		'
		'chkSeal
		'
		Me.chkSeal.BackColor = System.Drawing.SystemColors.Control
		Me.chkSeal.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSeal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSeal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSeal.Location = New System.Drawing.Point(8, 265)
		Me.chkSeal.Name = "chkSeal"
		Me.chkSeal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSeal.Size = New System.Drawing.Size(220, 18)
		Me.chkSeal.TabIndex = 11
		Me.chkSeal.Text = "Seal Note"
		Me.chkSeal.UseVisualStyleBackColor = False
		'
		'frmNoteDialog
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(257, 325)
		Me.Controls.Add(Me.lstTemplate)
		Me.Controls.Add(Me.cboEditor)
		Me.Controls.Add(Me.chkPracFooter)
		Me.Controls.Add(Me.chkPracImage)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.txtSubject)
		Me.Controls.Add(Me.imgForm)
		Me.Controls.Add(Me.lblTemplate)
		Me.Controls.Add(Me.lblEditor)
		Me.Controls.Add(Me.lblSubject)
		Me.Controls.Add(Me.chkSeal)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(409, 316)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmNoteDialog"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Chart Notes"
		CType(Me.lstTemplate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboEditor, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtSubject, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents chkSeal As System.Windows.Forms.CheckBox
End Class
