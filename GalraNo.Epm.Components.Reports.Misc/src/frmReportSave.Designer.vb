<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportSave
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
	Public WithEvents cboType As UI.MITAREXComboEx
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtReportDesc As UI.MITAREXMaskedTextBoxEx
	Public WithEvents cboAllowedRun As UI.MITAREXComboEx
	Public WithEvents cboAllowedModify As UI.MITAREXComboEx
	Public WithEvents cboAllowedSave As UI.MITAREXComboEx
	Public WithEvents lblAllowedToSave As System.Windows.Forms.Label
	Public WithEvents lblAllowedToModify As System.Windows.Forms.Label
	Public WithEvents lblAllowedToRun As System.Windows.Forms.Label
	Public WithEvents imgForm As System.Windows.Forms.PictureBox
	Public WithEvents lblReportType As System.Windows.Forms.Label
	Public WithEvents lblSaveAs As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportSave))
        Me.cboType = New UI.MITAREXComboEx()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtReportDesc = New UI.MITAREXMaskedTextBoxEx()
        Me.cboAllowedRun = New UI.MITAREXComboEx()
        Me.cboAllowedModify = New UI.MITAREXComboEx()
        Me.cboAllowedSave = New UI.MITAREXComboEx()
        Me.lblAllowedToSave = New System.Windows.Forms.Label()
        Me.lblAllowedToModify = New System.Windows.Forms.Label()
        Me.lblAllowedToRun = New System.Windows.Forms.Label()
        Me.imgForm = New System.Windows.Forms.PictureBox()
        Me.lblReportType = New System.Windows.Forms.Label()
        Me.lblSaveAs = New System.Windows.Forms.Label()
        Me.chkNotification = New System.Windows.Forms.CheckBox()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAllowedRun, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAllowedModify, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAllowedSave, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboType
        '
        Me.cboType.AddSelectedItemTextToCombo = True
        Me.cboType.AutoKeySearch = True
        Me.cboType.BulkUpdate = False
        Me.cboType.CalledFromTasking = False
        Me.cboType.CheckList = False
        Me.cboType.ComboStyle = CType(2, UI.MITAREXComboEx.NGComboBoxStyle)
        Me.cboType.GrandeItemList = False
        Me.cboType.Indented = False
        Me.cboType.Location = New System.Drawing.Point(8, 62)
        Me.cboType.MaxDropDownLines = 8
        Me.cboType.MaxListItems = 2147483647
        Me.cboType.MultiSelect = False
        Me.cboType.Name = "cboType"
        Me.cboType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboType.Separator = ";"
        Me.cboType.Size = New System.Drawing.Size(180, 21)
        Me.cboType.TabIndex = 5
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(155, 247)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(74, 247)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'txtReportDesc
        '
        Me.txtReportDesc.AcceptsReturn = True
        Me.txtReportDesc.AllowCharacterTableCharacters = False
        Me.txtReportDesc.AllowSpaces = False
        Me.txtReportDesc.AnyCharacter = False
        Me.txtReportDesc.CapitalizeFirsCharacterofWords = True
        Me.txtReportDesc.HidePromptOnLeave = True
        Me.txtReportDesc.Location = New System.Drawing.Point(8, 22)
        Me.txtReportDesc.LowerCaseathruz = False
        Me.txtReportDesc.Name = "txtReportDesc"
        Me.txtReportDesc.Numeric0thru9 = False
        Me.txtReportDesc.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtReportDesc.Size = New System.Drawing.Size(180, 20)
        Me.txtReportDesc.TabIndex = 2
        Me.txtReportDesc.UpperCaseAthruZ = False
        '
        'cboAllowedRun
        '
        Me.cboAllowedRun.AddSelectedItemTextToCombo = True
        Me.cboAllowedRun.AutoKeySearch = True
        Me.cboAllowedRun.BulkUpdate = False
        Me.cboAllowedRun.CalledFromTasking = False
        Me.cboAllowedRun.CheckList = True
        Me.cboAllowedRun.ComboStyle = CType(2, UI.MITAREXComboEx.NGComboBoxStyle)
        Me.cboAllowedRun.GrandeItemList = False
        Me.cboAllowedRun.Indented = False
        Me.cboAllowedRun.Location = New System.Drawing.Point(8, 102)
        Me.cboAllowedRun.MaxDropDownLines = 8
        Me.cboAllowedRun.MaxListItems = 2147483647
        Me.cboAllowedRun.MultiSelect = True
        Me.cboAllowedRun.Name = "cboAllowedRun"
        Me.cboAllowedRun.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboAllowedRun.Separator = ";"
        Me.cboAllowedRun.Size = New System.Drawing.Size(223, 21)
        Me.cboAllowedRun.TabIndex = 6
        '
        'cboAllowedModify
        '
        Me.cboAllowedModify.AddSelectedItemTextToCombo = True
        Me.cboAllowedModify.AutoKeySearch = True
        Me.cboAllowedModify.BulkUpdate = False
        Me.cboAllowedModify.CalledFromTasking = False
        Me.cboAllowedModify.CheckList = True
        Me.cboAllowedModify.ComboStyle = CType(2, UI.MITAREXComboEx.NGComboBoxStyle)
        Me.cboAllowedModify.GrandeItemList = False
        Me.cboAllowedModify.Indented = False
        Me.cboAllowedModify.Location = New System.Drawing.Point(8, 142)
        Me.cboAllowedModify.MaxDropDownLines = 8
        Me.cboAllowedModify.MaxListItems = 2147483647
        Me.cboAllowedModify.MultiSelect = True
        Me.cboAllowedModify.Name = "cboAllowedModify"
        Me.cboAllowedModify.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboAllowedModify.Separator = ";"
        Me.cboAllowedModify.Size = New System.Drawing.Size(223, 21)
        Me.cboAllowedModify.TabIndex = 7
        '
        'cboAllowedSave
        '
        Me.cboAllowedSave.AddSelectedItemTextToCombo = True
        Me.cboAllowedSave.AutoKeySearch = True
        Me.cboAllowedSave.BulkUpdate = False
        Me.cboAllowedSave.CalledFromTasking = False
        Me.cboAllowedSave.CheckList = True
        Me.cboAllowedSave.ComboStyle = CType(2, UI.MITAREXComboEx.NGComboBoxStyle)
        Me.cboAllowedSave.GrandeItemList = False
        Me.cboAllowedSave.Indented = False
        Me.cboAllowedSave.Location = New System.Drawing.Point(8, 182)
        Me.cboAllowedSave.MaxDropDownLines = 8
        Me.cboAllowedSave.MaxListItems = 2147483647
        Me.cboAllowedSave.MultiSelect = True
        Me.cboAllowedSave.Name = "cboAllowedSave"
        Me.cboAllowedSave.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboAllowedSave.Separator = ";"
        Me.cboAllowedSave.Size = New System.Drawing.Size(223, 21)
        Me.cboAllowedSave.TabIndex = 11
        '
        'lblAllowedToSave
        '
        Me.lblAllowedToSave.AutoSize = True
        Me.lblAllowedToSave.BackColor = System.Drawing.SystemColors.Control
        Me.lblAllowedToSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAllowedToSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAllowedToSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAllowedToSave.ForeColor = System.Drawing.Color.Black
        Me.lblAllowedToSave.Location = New System.Drawing.Point(8, 168)
        Me.lblAllowedToSave.Name = "lblAllowedToSave"
        Me.lblAllowedToSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAllowedToSave.Size = New System.Drawing.Size(84, 13)
        Me.lblAllowedToSave.TabIndex = 10
        Me.lblAllowedToSave.Text = "Allowed to Save"
        '
        'lblAllowedToModify
        '
        Me.lblAllowedToModify.AutoSize = True
        Me.lblAllowedToModify.BackColor = System.Drawing.SystemColors.Control
        Me.lblAllowedToModify.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAllowedToModify.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAllowedToModify.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAllowedToModify.ForeColor = System.Drawing.Color.Black
        Me.lblAllowedToModify.Location = New System.Drawing.Point(8, 128)
        Me.lblAllowedToModify.Name = "lblAllowedToModify"
        Me.lblAllowedToModify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAllowedToModify.Size = New System.Drawing.Size(90, 13)
        Me.lblAllowedToModify.TabIndex = 9
        Me.lblAllowedToModify.Text = "Allowed to Modify"
        '
        'lblAllowedToRun
        '
        Me.lblAllowedToRun.AutoSize = True
        Me.lblAllowedToRun.BackColor = System.Drawing.SystemColors.Control
        Me.lblAllowedToRun.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAllowedToRun.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAllowedToRun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAllowedToRun.ForeColor = System.Drawing.Color.Black
        Me.lblAllowedToRun.Location = New System.Drawing.Point(8, 88)
        Me.lblAllowedToRun.Name = "lblAllowedToRun"
        Me.lblAllowedToRun.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAllowedToRun.Size = New System.Drawing.Size(79, 13)
        Me.lblAllowedToRun.TabIndex = 8
        Me.lblAllowedToRun.Text = "Allowed to Run"
        '
        'imgForm
        '
        Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgForm.Image = CType(resources.GetObject("imgForm.Image"), System.Drawing.Image)
        Me.imgForm.Location = New System.Drawing.Point(200, 8)
        Me.imgForm.Name = "imgForm"
        Me.imgForm.Size = New System.Drawing.Size(32, 32)
        Me.imgForm.TabIndex = 12
        Me.imgForm.TabStop = False
        '
        'lblReportType
        '
        Me.lblReportType.AutoSize = True
        Me.lblReportType.BackColor = System.Drawing.SystemColors.Control
        Me.lblReportType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReportType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportType.ForeColor = System.Drawing.Color.Black
        Me.lblReportType.Location = New System.Drawing.Point(8, 48)
        Me.lblReportType.Name = "lblReportType"
        Me.lblReportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReportType.Size = New System.Drawing.Size(66, 13)
        Me.lblReportType.TabIndex = 1
        Me.lblReportType.Text = "Report Type"
        '
        'lblSaveAs
        '
        Me.lblSaveAs.AutoSize = True
        Me.lblSaveAs.BackColor = System.Drawing.SystemColors.Control
        Me.lblSaveAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSaveAs.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSaveAs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaveAs.ForeColor = System.Drawing.Color.Black
        Me.lblSaveAs.Location = New System.Drawing.Point(8, 8)
        Me.lblSaveAs.Name = "lblSaveAs"
        Me.lblSaveAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSaveAs.Size = New System.Drawing.Size(47, 13)
        Me.lblSaveAs.TabIndex = 0
        Me.lblSaveAs.Text = "Save As"
        '
        'chkNotification
        '
        Me.chkNotification.AutoSize = True
        Me.chkNotification.Location = New System.Drawing.Point(8, 224)
        Me.chkNotification.Name = "chkNotification"
        Me.chkNotification.Size = New System.Drawing.Size(153, 17)
        Me.chkNotification.TabIndex = 13
        Me.chkNotification.Text = "Save results for notification"
        Me.chkNotification.UseVisualStyleBackColor = True
        '
        'frmReportSave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(242, 286)
        Me.Controls.Add(Me.chkNotification)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtReportDesc)
        Me.Controls.Add(Me.cboAllowedRun)
        Me.Controls.Add(Me.cboAllowedModify)
        Me.Controls.Add(Me.cboAllowedSave)
        Me.Controls.Add(Me.lblAllowedToSave)
        Me.Controls.Add(Me.lblAllowedToModify)
        Me.Controls.Add(Me.lblAllowedToRun)
        Me.Controls.Add(Me.imgForm)
        Me.Controls.Add(Me.lblReportType)
        Me.Controls.Add(Me.lblSaveAs)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(283, 294)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReportSave"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Memorize Report"
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAllowedRun, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAllowedModify, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAllowedSave, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkNotification As System.Windows.Forms.CheckBox
#End Region
End Class
