<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGCPrintPref
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents imgIcon As System.Windows.Forms.PictureBox
    Friend WithEvents grpReportType As System.Windows.Forms.GroupBox
    Friend WithEvents grpHeaderOpts As System.Windows.Forms.GroupBox
    Friend WithEvents chkDateTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkTargetEncInfo As System.Windows.Forms.CheckBox
    Friend WithEvents chkHeaderAllPages As System.Windows.Forms.CheckBox
    Friend WithEvents chkReportType As System.Windows.Forms.CheckBox
    Friend WithEvents chkPracticeTitle As System.Windows.Forms.CheckBox
    Friend WithEvents txtRptMainTitle As System.Windows.Forms.TextBox
    Friend WithEvents rbtnGanttChartRpt As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnMemAuditRpt As System.Windows.Forms.RadioButton
    Public WithEvents cboGanttChartRpt As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboMemRpt As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents lblMainTitle As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.imgIcon = New System.Windows.Forms.PictureBox()
        Me.grpReportType = New System.Windows.Forms.GroupBox()
        Me.cboGanttChartRpt = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboMemRpt = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.rbtnGanttChartRpt = New System.Windows.Forms.RadioButton()
        Me.rbtnMemAuditRpt = New System.Windows.Forms.RadioButton()
        Me.grpHeaderOpts = New System.Windows.Forms.GroupBox()
        Me.txtRptMainTitle = New System.Windows.Forms.TextBox()
        Me.chkDateTime = New System.Windows.Forms.CheckBox()
        Me.chkTargetEncInfo = New System.Windows.Forms.CheckBox()
        Me.chkHeaderAllPages = New System.Windows.Forms.CheckBox()
        Me.chkReportType = New System.Windows.Forms.CheckBox()
        Me.chkPracticeTitle = New System.Windows.Forms.CheckBox()
        Me.lblMainTitle = New System.Windows.Forms.Label()
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpReportType.SuspendLayout()
        CType(Me.cboGanttChartRpt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMemRpt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHeaderOpts.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(273, 227)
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
        Me.cmdCancel.Location = New System.Drawing.Point(353, 227)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'imgIcon
        '
        Me.imgIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgIcon.Location = New System.Drawing.Point(395, 12)
        Me.imgIcon.Name = "imgIcon"
        Me.imgIcon.Size = New System.Drawing.Size(33, 33)
        Me.imgIcon.TabIndex = 8
        Me.imgIcon.TabStop = False
        '
        'grpReportType
        '
        Me.grpReportType.Controls.Add(Me.cboGanttChartRpt)
        Me.grpReportType.Controls.Add(Me.cboMemRpt)
        Me.grpReportType.Controls.Add(Me.rbtnGanttChartRpt)
        Me.grpReportType.Controls.Add(Me.rbtnMemAuditRpt)
        Me.grpReportType.Location = New System.Drawing.Point(12, 12)
        Me.grpReportType.Name = "grpReportType"
        Me.grpReportType.Size = New System.Drawing.Size(370, 80)
        Me.grpReportType.TabIndex = 9
        Me.grpReportType.TabStop = False
        Me.grpReportType.Text = "Report Type"
        '
        'cboGanttChartRpt
        '
        Me.cboGanttChartRpt.AddSelectedItemTextToCombo = True
        Me.cboGanttChartRpt.AutoKeySearch = True
        Me.cboGanttChartRpt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboGanttChartRpt.BulkUpdate = False
        Me.cboGanttChartRpt.CalledFromTasking = False
        Me.cboGanttChartRpt.CheckList = False
        Me.cboGanttChartRpt.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboGanttChartRpt.GrandeItemList = False
        Me.cboGanttChartRpt.Indented = False
        Me.cboGanttChartRpt.Location = New System.Drawing.Point(150, 42)
        Me.cboGanttChartRpt.MaxDropDownLines = 8
        Me.cboGanttChartRpt.MaxListItems = 2147483647
        Me.cboGanttChartRpt.MultiSelect = False
        Me.cboGanttChartRpt.Name = "cboGanttChartRpt"
        Me.cboGanttChartRpt.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboGanttChartRpt.Separator = ";"
        Me.cboGanttChartRpt.Size = New System.Drawing.Size(211, 21)
        Me.cboGanttChartRpt.TabIndex = 6
        '
        'cboMemRpt
        '
        Me.cboMemRpt.AddSelectedItemTextToCombo = True
        Me.cboMemRpt.AutoKeySearch = True
        Me.cboMemRpt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboMemRpt.BulkUpdate = False
        Me.cboMemRpt.CalledFromTasking = False
        Me.cboMemRpt.CheckList = False
        Me.cboMemRpt.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboMemRpt.GrandeItemList = False
        Me.cboMemRpt.Indented = False
        Me.cboMemRpt.Location = New System.Drawing.Point(150, 19)
        Me.cboMemRpt.MaxDropDownLines = 8
        Me.cboMemRpt.MaxListItems = 2147483647
        Me.cboMemRpt.MultiSelect = False
        Me.cboMemRpt.Name = "cboMemRpt"
        Me.cboMemRpt.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboMemRpt.Separator = ";"
        Me.cboMemRpt.Size = New System.Drawing.Size(211, 21)
        Me.cboMemRpt.TabIndex = 5
        '
        'rbtnGanttChartRpt
        '
        Me.rbtnGanttChartRpt.AutoSize = True
        Me.rbtnGanttChartRpt.Location = New System.Drawing.Point(6, 46)
        Me.rbtnGanttChartRpt.Name = "rbtnGanttChartRpt"
        Me.rbtnGanttChartRpt.Size = New System.Drawing.Size(114, 17)
        Me.rbtnGanttChartRpt.TabIndex = 4
        Me.rbtnGanttChartRpt.TabStop = True
        Me.rbtnGanttChartRpt.Text = "Gantt Chart Report"
        Me.rbtnGanttChartRpt.UseVisualStyleBackColor = True
        '
        'rbtnMemAuditRpt
        '
        Me.rbtnMemAuditRpt.AutoSize = True
        Me.rbtnMemAuditRpt.Location = New System.Drawing.Point(6, 23)
        Me.rbtnMemAuditRpt.Name = "rbtnMemAuditRpt"
        Me.rbtnMemAuditRpt.Size = New System.Drawing.Size(138, 17)
        Me.rbtnMemAuditRpt.TabIndex = 3
        Me.rbtnMemAuditRpt.TabStop = True
        Me.rbtnMemAuditRpt.Text = "Memorized Audit Report"
        Me.rbtnMemAuditRpt.UseVisualStyleBackColor = True
        '
        'grpHeaderOpts
        '
        Me.grpHeaderOpts.Controls.Add(Me.lblMainTitle)
        Me.grpHeaderOpts.Controls.Add(Me.txtRptMainTitle)
        Me.grpHeaderOpts.Controls.Add(Me.chkDateTime)
        Me.grpHeaderOpts.Controls.Add(Me.chkTargetEncInfo)
        Me.grpHeaderOpts.Controls.Add(Me.chkHeaderAllPages)
        Me.grpHeaderOpts.Controls.Add(Me.chkReportType)
        Me.grpHeaderOpts.Controls.Add(Me.chkPracticeTitle)
        Me.grpHeaderOpts.Location = New System.Drawing.Point(12, 107)
        Me.grpHeaderOpts.Name = "grpHeaderOpts"
        Me.grpHeaderOpts.Size = New System.Drawing.Size(370, 114)
        Me.grpHeaderOpts.TabIndex = 10
        Me.grpHeaderOpts.TabStop = False
        Me.grpHeaderOpts.Text = "Header Options"
        '
        'txtRptMainTitle
        '
        Me.txtRptMainTitle.Location = New System.Drawing.Point(65, 16)
        Me.txtRptMainTitle.Name = "txtRptMainTitle"
        Me.txtRptMainTitle.Size = New System.Drawing.Size(290, 20)
        Me.txtRptMainTitle.TabIndex = 12
        '
        'chkDateTime
        '
        Me.chkDateTime.AutoSize = True
        Me.chkDateTime.Location = New System.Drawing.Point(6, 88)
        Me.chkDateTime.Name = "chkDateTime"
        Me.chkDateTime.Size = New System.Drawing.Size(83, 17)
        Me.chkDateTime.TabIndex = 11
        Me.chkDateTime.Text = "Date / Time"
        Me.chkDateTime.UseVisualStyleBackColor = True
        '
        'chkTargetEncInfo
        '
        Me.chkTargetEncInfo.AutoSize = True
        Me.chkTargetEncInfo.Location = New System.Drawing.Point(191, 42)
        Me.chkTargetEncInfo.Name = "chkTargetEncInfo"
        Me.chkTargetEncInfo.Size = New System.Drawing.Size(164, 17)
        Me.chkTargetEncInfo.TabIndex = 4
        Me.chkTargetEncInfo.Text = "Target Encounter Information"
        Me.chkTargetEncInfo.UseVisualStyleBackColor = True
        '
        'chkHeaderAllPages
        '
        Me.chkHeaderAllPages.AutoSize = True
        Me.chkHeaderAllPages.Location = New System.Drawing.Point(191, 65)
        Me.chkHeaderAllPages.Name = "chkHeaderAllPages"
        Me.chkHeaderAllPages.Size = New System.Drawing.Size(164, 17)
        Me.chkHeaderAllPages.TabIndex = 3
        Me.chkHeaderAllPages.Text = "Print Header on all the Pages"
        Me.chkHeaderAllPages.UseVisualStyleBackColor = True
        Me.chkHeaderAllPages.Visible = False
        '
        'chkReportType
        '
        Me.chkReportType.AutoSize = True
        Me.chkReportType.Location = New System.Drawing.Point(6, 65)
        Me.chkReportType.Name = "chkReportType"
        Me.chkReportType.Size = New System.Drawing.Size(85, 17)
        Me.chkReportType.TabIndex = 2
        Me.chkReportType.Text = "Report Type"
        Me.chkReportType.UseVisualStyleBackColor = True
        '
        'chkPracticeTitle
        '
        Me.chkPracticeTitle.AutoSize = True
        Me.chkPracticeTitle.Location = New System.Drawing.Point(6, 42)
        Me.chkPracticeTitle.Name = "chkPracticeTitle"
        Me.chkPracticeTitle.Size = New System.Drawing.Size(88, 17)
        Me.chkPracticeTitle.TabIndex = 1
        Me.chkPracticeTitle.Text = "Practice Title"
        Me.chkPracticeTitle.UseVisualStyleBackColor = True
        '
        'lblMainTitle
        '
        Me.lblMainTitle.AutoSize = True
        Me.lblMainTitle.Location = New System.Drawing.Point(6, 19)
        Me.lblMainTitle.Name = "lblMainTitle"
        Me.lblMainTitle.Size = New System.Drawing.Size(53, 13)
        Me.lblMainTitle.TabIndex = 13
        Me.lblMainTitle.Text = "Main Title"
        '
        'frmGCPrintPref
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 259)
        Me.Controls.Add(Me.grpHeaderOpts)
        Me.Controls.Add(Me.grpReportType)
        Me.Controls.Add(Me.imgIcon)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGCPrintPref"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Anesthesia Audit Print Options"
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpReportType.ResumeLayout(False)
        Me.grpReportType.PerformLayout()
        CType(Me.cboGanttChartRpt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMemRpt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHeaderOpts.ResumeLayout(False)
        Me.grpHeaderOpts.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region


End Class
