<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPracticeHoliday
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents chkApptProcess As System.Windows.Forms.CheckBox
	Public WithEvents chkBBPProcess As System.Windows.Forms.CheckBox
	Public WithEvents cboResource As UI.MITAREXComboEx
	Public WithEvents cboCategory As UI.MITAREXComboEx
	Public WithEvents lblCategory As System.Windows.Forms.Label
	Public WithEvents lblResource As System.Windows.Forms.Label
	Public WithEvents fraProcessing As System.Windows.Forms.GroupBox
	Public WithEvents mmdtStartDate As UI.MITAREXDateCombo
	Public WithEvents mmdtEndDate As UI.MITAREXDateCombo
	Public WithEvents cboStartTime As UI.MITAREXComboEx
	Public WithEvents cboEndTime As UI.MITAREXComboEx
	Public WithEvents lblStartDate As System.Windows.Forms.Label
	Public WithEvents lblEndDate As System.Windows.Forms.Label
	Public WithEvents lblStartTime As System.Windows.Forms.Label
	Public WithEvents lblEndTime As System.Windows.Forms.Label
	Public WithEvents fraDateTime As System.Windows.Forms.GroupBox
	Public WithEvents txtDescription As UI.MITAREXMaskedTextBoxEx
	Public WithEvents imgIcon As System.Windows.Forms.PictureBox
	Public WithEvents lblDescription As System.Windows.Forms.Label
	Public WithEvents lblHelpText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.fraProcessing = New System.Windows.Forms.GroupBox
        Me.chkApptProcess = New System.Windows.Forms.CheckBox
        Me.chkBBPProcess = New System.Windows.Forms.CheckBox
        Me.cboResource = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboCategory = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.lblCategory = New System.Windows.Forms.Label
        Me.lblResource = New System.Windows.Forms.Label
        Me.fraDateTime = New System.Windows.Forms.GroupBox
        Me.mmdtStartDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo
        Me.mmdtEndDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo
        Me.cboStartTime = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboEndTime = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.lblStartTime = New System.Windows.Forms.Label
        Me.lblEndTime = New System.Windows.Forms.Label
        Me.txtDescription = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.imgIcon = New System.Windows.Forms.PictureBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblHelpText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.ctlHelp = New GalraNo.Epm.Components.UI.TALBETRAHelp
        Me.fraProcessing.SuspendLayout()
        CType(Me.cboResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDateTime.SuspendLayout()
        CType(Me.mmdtStartDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mmdtEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboStartTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEndTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(177, 400)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(96, 400)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'fraProcessing
        '
        Me.fraProcessing.BackColor = System.Drawing.SystemColors.Control
        Me.fraProcessing.Controls.Add(Me.chkApptProcess)
        Me.fraProcessing.Controls.Add(Me.chkBBPProcess)
        Me.fraProcessing.Controls.Add(Me.cboResource)
        Me.fraProcessing.Controls.Add(Me.cboCategory)
        Me.fraProcessing.Controls.Add(Me.ctlHelp)
        Me.fraProcessing.Controls.Add(Me.lblCategory)
        Me.fraProcessing.Controls.Add(Me.lblResource)
        Me.fraProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraProcessing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProcessing.Location = New System.Drawing.Point(8, 152)
        Me.fraProcessing.Name = "fraProcessing"
        Me.fraProcessing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraProcessing.Size = New System.Drawing.Size(241, 240)
        Me.fraProcessing.TabIndex = 11
        Me.fraProcessing.TabStop = False
        Me.fraProcessing.Text = "Processing"
        '
        'chkApptProcess
        '
        Me.chkApptProcess.BackColor = System.Drawing.SystemColors.Control
        Me.chkApptProcess.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkApptProcess.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkApptProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkApptProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkApptProcess.Location = New System.Drawing.Point(8, 17)
        Me.chkApptProcess.Name = "chkApptProcess"
        Me.chkApptProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkApptProcess.Size = New System.Drawing.Size(189, 18)
        Me.chkApptProcess.TabIndex = 13
        Me.chkApptProcess.Text = "Stop Appointment Scheduling"
        Me.chkApptProcess.UseVisualStyleBackColor = False
        '
        'chkBBPProcess
        '
        Me.chkBBPProcess.BackColor = System.Drawing.SystemColors.Control
        Me.chkBBPProcess.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBBPProcess.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBBPProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBBPProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBBPProcess.Location = New System.Drawing.Point(8, 37)
        Me.chkBBPProcess.Name = "chkBBPProcess"
        Me.chkBBPProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBBPProcess.Size = New System.Drawing.Size(134, 18)
        Me.chkBBPProcess.TabIndex = 12
        Me.chkBBPProcess.Text = "Stop BBP"
        Me.chkBBPProcess.UseVisualStyleBackColor = False
        '
        'cboResource
        '
        Me.cboResource.AutoKeySearch = True
        Me.cboResource.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboResource.BulkUpdate = False
        Me.cboResource.CheckList = True
        Me.cboResource.Indented = False
        Me.cboResource.Location = New System.Drawing.Point(8, 75)
        Me.cboResource.MaxDropDownLines = 8
        Me.cboResource.MaxListItems = 2147483647
        Me.cboResource.MultiSelect = True
        Me.cboResource.Name = "cboResource"
        Me.cboResource.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboResource.Separator = ""
        Me.cboResource.Size = New System.Drawing.Size(224, 21)
        Me.cboResource.TabIndex = 16
        '
        'cboCategory
        '
        Me.cboCategory.AutoKeySearch = True
        Me.cboCategory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboCategory.BulkUpdate = False
        Me.cboCategory.CheckList = False
        Me.cboCategory.Indented = False
        Me.cboCategory.Location = New System.Drawing.Point(8, 116)
        Me.cboCategory.MaxDropDownLines = 8
        Me.cboCategory.MaxListItems = 2147483647
        Me.cboCategory.MultiSelect = False
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboCategory.Separator = ""
        Me.cboCategory.Size = New System.Drawing.Size(224, 21)
        Me.cboCategory.TabIndex = 18
        '
        'lblCategory
        '
        Me.lblCategory.AutoSize = True
        Me.lblCategory.BackColor = System.Drawing.SystemColors.Control
        Me.lblCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategory.ForeColor = System.Drawing.Color.Black
        Me.lblCategory.Location = New System.Drawing.Point(5, 101)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCategory.Size = New System.Drawing.Size(205, 13)
        Me.lblCategory.TabIndex = 19
        Me.lblCategory.Text = "Apply Category To Resource's Templates:"
        '
        'lblResource
        '
        Me.lblResource.AutoSize = True
        Me.lblResource.BackColor = System.Drawing.SystemColors.Control
        Me.lblResource.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblResource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResource.ForeColor = System.Drawing.Color.Black
        Me.lblResource.Location = New System.Drawing.Point(5, 60)
        Me.lblResource.Name = "lblResource"
        Me.lblResource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblResource.Size = New System.Drawing.Size(177, 13)
        Me.lblResource.TabIndex = 17
        Me.lblResource.Text = "Apply Holiday To These Resources:"
        '
        'fraDateTime
        '
        Me.fraDateTime.BackColor = System.Drawing.SystemColors.Control
        Me.fraDateTime.Controls.Add(Me.mmdtStartDate)
        Me.fraDateTime.Controls.Add(Me.mmdtEndDate)
        Me.fraDateTime.Controls.Add(Me.cboStartTime)
        Me.fraDateTime.Controls.Add(Me.cboEndTime)
        Me.fraDateTime.Controls.Add(Me.lblStartDate)
        Me.fraDateTime.Controls.Add(Me.lblEndDate)
        Me.fraDateTime.Controls.Add(Me.lblStartTime)
        Me.fraDateTime.Controls.Add(Me.lblEndTime)
        Me.fraDateTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDateTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDateTime.Location = New System.Drawing.Point(8, 48)
        Me.fraDateTime.Name = "fraDateTime"
        Me.fraDateTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDateTime.Size = New System.Drawing.Size(243, 100)
        Me.fraDateTime.TabIndex = 2
        Me.fraDateTime.TabStop = False
        Me.fraDateTime.Text = "Date/Time Range"
        '
        'mmdtStartDate
        '
        Me.mmdtStartDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mmdtStartDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.mmdtStartDate.Location = New System.Drawing.Point(8, 32)
        Me.mmdtStartDate.Name = "mmdtStartDate"
        Me.mmdtStartDate.Size = New System.Drawing.Size(87, 21)
        Me.mmdtStartDate.TabIndex = 3
        '
        'mmdtEndDate
        '
        Me.mmdtEndDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mmdtEndDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.mmdtEndDate.Location = New System.Drawing.Point(101, 32)
        Me.mmdtEndDate.Name = "mmdtEndDate"
        Me.mmdtEndDate.Size = New System.Drawing.Size(87, 21)
        Me.mmdtEndDate.TabIndex = 4
        '
        'cboStartTime
        '
        Me.cboStartTime.AutoKeySearch = True
        Me.cboStartTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboStartTime.BulkUpdate = False
        Me.cboStartTime.CheckList = False
        Me.cboStartTime.Indented = False
        Me.cboStartTime.Location = New System.Drawing.Point(8, 69)
        Me.cboStartTime.MaxDropDownLines = 8
        Me.cboStartTime.MaxListItems = 2147483647
        Me.cboStartTime.MultiSelect = False
        Me.cboStartTime.Name = "cboStartTime"
        Me.cboStartTime.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboStartTime.Separator = ""
        Me.cboStartTime.Size = New System.Drawing.Size(87, 21)
        Me.cboStartTime.TabIndex = 5
        '
        'cboEndTime
        '
        Me.cboEndTime.AutoKeySearch = True
        Me.cboEndTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboEndTime.BulkUpdate = False
        Me.cboEndTime.CheckList = False
        Me.cboEndTime.Indented = False
        Me.cboEndTime.Location = New System.Drawing.Point(101, 69)
        Me.cboEndTime.MaxDropDownLines = 8
        Me.cboEndTime.MaxListItems = 2147483647
        Me.cboEndTime.MultiSelect = False
        Me.cboEndTime.Name = "cboEndTime"
        Me.cboEndTime.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboEndTime.Separator = ""
        Me.cboEndTime.Size = New System.Drawing.Size(87, 21)
        Me.cboEndTime.TabIndex = 6
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDate.ForeColor = System.Drawing.Color.Black
        Me.lblStartDate.Location = New System.Drawing.Point(5, 17)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartDate.Size = New System.Drawing.Size(55, 13)
        Me.lblStartDate.TabIndex = 10
        Me.lblStartDate.Text = "Start Date"
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblEndDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.ForeColor = System.Drawing.Color.Black
        Me.lblEndDate.Location = New System.Drawing.Point(98, 16)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEndDate.Size = New System.Drawing.Size(52, 13)
        Me.lblEndDate.TabIndex = 9
        Me.lblEndDate.Text = "End Date"
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.BackColor = System.Drawing.Color.Transparent
        Me.lblStartTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblStartTime.Location = New System.Drawing.Point(5, 55)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartTime.Size = New System.Drawing.Size(55, 13)
        Me.lblStartTime.TabIndex = 8
        Me.lblStartTime.Text = "Start Time"
        '
        'lblEndTime
        '
        Me.lblEndTime.AutoSize = True
        Me.lblEndTime.BackColor = System.Drawing.Color.Transparent
        Me.lblEndTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEndTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEndTime.Location = New System.Drawing.Point(98, 55)
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEndTime.Size = New System.Drawing.Size(52, 13)
        Me.lblEndTime.TabIndex = 7
        Me.lblEndTime.Text = "End Time"
        '
        'txtDescription
        '
        Me.txtDescription.HidePromptOnLeave = True
        Me.txtDescription.Location = New System.Drawing.Point(8, 24)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(186, 20)
        Me.txtDescription.TabIndex = 0
        '
        'imgIcon
        '
        Me.imgIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgIcon.Location = New System.Drawing.Point(216, 8)
        Me.imgIcon.Name = "imgIcon"
        Me.imgIcon.Size = New System.Drawing.Size(32, 32)
        Me.imgIcon.TabIndex = 16
        Me.imgIcon.TabStop = False
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDescription.Location = New System.Drawing.Point(5, 8)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescription.Size = New System.Drawing.Size(60, 13)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.Text = "Description"
        '
        'ctlHelp
        '
        Me.ctlHelp.HelpText = Nothing
        Me.ctlHelp.Location = New System.Drawing.Point(8, 143)
        Me.ctlHelp.Mode = CType(0, Short)
        Me.ctlHelp.Name = "ctlHelp"
        Me.ctlHelp.Size = New System.Drawing.Size(224, 90)
        Me.ctlHelp.TabIndex = 22
        Me.ctlHelp.TitleText = Nothing
        '
        'frmPracticeHoliday
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(257, 433)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.fraProcessing)
        Me.Controls.Add(Me.fraDateTime)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.imgIcon)
        Me.Controls.Add(Me.lblDescription)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPracticeHoliday"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Holidays"
        Me.fraProcessing.ResumeLayout(False)
        Me.fraProcessing.PerformLayout()
        CType(Me.cboResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDateTime.ResumeLayout(False)
        Me.fraDateTime.PerformLayout()
        CType(Me.mmdtStartDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mmdtEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboStartTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEndTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ctlHelp As UI.TALBETRAHelp
#End Region
End Class
