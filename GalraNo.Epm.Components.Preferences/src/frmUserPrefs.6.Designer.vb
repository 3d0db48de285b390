Partial Class frmUserPrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserPrefs))
		Me._lblLogon_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLogon.SetIndex(_lblLogon_9, CType(9, Short))
		Me._lblLogon_9.Location = New System.Drawing.Point(8, 197)
		Me._lblLogon_9.Name = "_lblLogon_9"
		Me._lblLogon_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLogon_9.Size = New System.Drawing.Size(90, 13)
		Me._lblLogon_9.TabIndex = 21
		Me._lblLogon_9.Text = "Payers:"
		Me._lblLogon_9.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._lblLogon_8.BackColor = System.Drawing.Color.Transparent
		Me._lblLogon_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLogon_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLogon_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLogon.SetIndex(_lblLogon_8, CType(8, Short))
		Me._lblLogon_8.Location = New System.Drawing.Point(8, 116)
		Me._lblLogon_8.Name = "_lblLogon_8"
		Me._lblLogon_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLogon_8.Size = New System.Drawing.Size(90, 13)
		Me._lblLogon_8.TabIndex = 20
		Me._lblLogon_8.Text = "Eligibility Referral:"
		Me._lblLogon_8.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._lblLogon_7.BackColor = System.Drawing.Color.Transparent
		Me._lblLogon_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLogon_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLogon_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLogon.SetIndex(_lblLogon_7, CType(7, Short))
		Me._lblLogon_7.Location = New System.Drawing.Point(8, 89)
		Me._lblLogon_7.Name = "_lblLogon_7"
		Me._lblLogon_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLogon_7.Size = New System.Drawing.Size(90, 13)
		Me._lblLogon_7.TabIndex = 19
		Me._lblLogon_7.Text = "Claim Requests:"
		Me._lblLogon_7.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._lblLogon_6.BackColor = System.Drawing.Color.Transparent
		Me._lblLogon_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLogon_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLogon_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLogon.SetIndex(_lblLogon_6, CType(6, Short))
		Me._lblLogon_6.Location = New System.Drawing.Point(8, 38)
		Me._lblLogon_6.Name = "_lblLogon_6"
		Me._lblLogon_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLogon_6.Size = New System.Drawing.Size(90, 13)
		Me._lblLogon_6.TabIndex = 18
		Me._lblLogon_6.Text = "Appointments:"
		Me._lblLogon_6.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._lblLogon_5.BackColor = System.Drawing.Color.Transparent
		Me._lblLogon_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLogon_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLogon_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLogon.SetIndex(_lblLogon_5, CType(5, Short))
		Me._lblLogon_5.Location = New System.Drawing.Point(8, 11)
		Me._lblLogon_5.Name = "_lblLogon_5"
		Me._lblLogon_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLogon_5.Size = New System.Drawing.Size(90, 13)
		Me._lblLogon_5.TabIndex = 17
		Me._lblLogon_5.Text = "Accounts:"
		Me._lblLogon_5.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me._vseUserPrefs_4.Caption = "&Advisor"
		Me._vseUserPrefs_4.Controls.Add(lstTableLeft)
		Me._vseUserPrefs_4.Controls.Add(lstTableRight)
		Me._vseUserPrefs_4.Controls.Add(_chkAdvisor_1)
		Me._vseUserPrefs_4.Controls.Add(_chkAdvisor_0)
		Me._vseUserPrefs_4.Controls.Add(cmdLeftAdvPromote)
		Me._vseUserPrefs_4.Controls.Add(cmdLeftAdvDemote)
		Me._vseUserPrefs_4.Controls.Add(cmdRightAdvPromote)
		Me._vseUserPrefs_4.Controls.Add(cmdRightAdvDemote)
		Me._vseUserPrefs_4.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseUserPrefs_4.Location = New System.Drawing.Point(0, 0)
		Me._vseUserPrefs_4.Name = "_vseUserPrefs_4"
		Me._vseUserPrefs_4.Size = New System.Drawing.Size(590, 502)
		Me._vseUserPrefs_4.TabIndex = 35
		Me._vseUserPrefs_4.Text = "&Advisor"
		Me.lstTableLeft.AutoIndexResetTopDown = True
		Me.lstTableLeft.AutoKeySearch = False
		Me.lstTableLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstTableLeft.CellEditLimit = 0
		Me.lstTableLeft.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ChrSearchAnywhere
		Me.lstTableLeft.HotTracking = False
		Me.lstTableLeft.IgnoreSearchEvents = False
		Me.lstTableLeft.IsSizing = False
		Me.lstTableLeft.Location = New System.Drawing.Point(8, 43)
		Me.lstTableLeft.Name = "lstTableLeft"
		Me.lstTableLeft.Parent = Me._vseUserPrefs_4
		Me.lstTableLeft.RowColTextStyle = 0
		Me.lstTableLeft.ScrollTips = False
		Me.lstTableLeft.Size = New System.Drawing.Size(172, 122)
		Me.lstTableLeft.TabIndex = 50
		Me.lstTableLeft.UseManualScrolls = False
		Me.lstTableRight.AutoIndexResetTopDown = True
		Me.lstTableRight.AutoKeySearch = False
		Me.lstTableRight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstTableRight.CellEditLimit = 0
		Me.lstTableRight.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ChrSearchAnywhere
		Me.lstTableRight.HotTracking = False
		Me.lstTableRight.IgnoreSearchEvents = False
		Me.lstTableRight.IsSizing = False
		Me.lstTableRight.Location = New System.Drawing.Point(219, 43)
		Me.lstTableRight.Name = "lstTableRight"
		Me.lstTableRight.Parent = Me._vseUserPrefs_4
		Me.lstTableRight.RowColTextStyle = 0
		Me.lstTableRight.ScrollTips = False
		Me.lstTableRight.Size = New System.Drawing.Size(172, 122)
		Me.lstTableRight.TabIndex = 51
		Me.lstTableRight.UseManualScrolls = False
		Me._chkAdvisor_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkAdvisor_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkAdvisor_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkAdvisor_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkAdvisor_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAdvisor.SetIndex(_chkAdvisor_1, CType(1, Short))
		Me._chkAdvisor_1.Location = New System.Drawing.Point(8, 25)
		Me._chkAdvisor_1.Name = "_chkAdvisor_1"
		Me._chkAdvisor_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkAdvisor_1.Size = New System.Drawing.Size(162, 13)
		Me._chkAdvisor_1.TabIndex = 39
		Me._chkAdvisor_1.Text = "Show after practice change"
		Me._chkAdvisor_1.UseVisualStyleBackColor = False
		Me._chkAdvisor_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkAdvisor_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkAdvisor_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkAdvisor_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkAdvisor_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAdvisor.SetIndex(_chkAdvisor_0, CType(0, Short))
		Me._chkAdvisor_0.Location = New System.Drawing.Point(8, 8)
		Me._chkAdvisor_0.Name = "_chkAdvisor_0"
		Me._chkAdvisor_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkAdvisor_0.Size = New System.Drawing.Size(111, 13)
		Me._chkAdvisor_0.TabIndex = 36
		Me._chkAdvisor_0.Text = "Show upon logon"
		Me._chkAdvisor_0.UseVisualStyleBackColor = False
		Me.cmdLeftAdvPromote.BorderWidth = 0
		Me.cmdLeftAdvPromote.CellCount = 0
		Me.cmdLeftAdvPromote.CellHeight = 0
		Me.cmdLeftAdvPromote.CellIndex = 0
		Me.cmdLeftAdvPromote.CellLeft = 0
		Me.cmdLeftAdvPromote.CellTop = 0
		Me.cmdLeftAdvPromote.CellWidth = 0
		Me.cmdLeftAdvPromote.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdLeftAdvPromote.Image = CType(resources.GetObject("cmdLeftAdvPromote.Image"), System.Drawing.Image)
		Me.cmdLeftAdvPromote.IsComboButton = False
		Me.cmdLeftAdvPromote.Location = New System.Drawing.Point(186, 71)
		Me.cmdLeftAdvPromote.Name = "cmdLeftAdvPromote"
		Me.cmdLeftAdvPromote.ShortcutKeyEnable = False
		Me.cmdLeftAdvPromote.Size = New System.Drawing.Size(27, 27)
		Me.cmdLeftAdvPromote.TabIndex = 52
		Me.cmdLeftAdvPromote.ToolTipText = ""
		Me.cmdLeftAdvPromote.Value = 0
		Me.cmdLeftAdvDemote.BorderWidth = 0
		Me.cmdLeftAdvDemote.CellCount = 0
		Me.cmdLeftAdvDemote.CellHeight = 0
		Me.cmdLeftAdvDemote.CellIndex = 0
		Me.cmdLeftAdvDemote.CellLeft = 0
		Me.cmdLeftAdvDemote.CellTop = 0
		Me.cmdLeftAdvDemote.CellWidth = 0
		Me.cmdLeftAdvDemote.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdLeftAdvDemote.Image = CType(resources.GetObject("cmdLeftAdvDemote.Image"), System.Drawing.Image)
		Me.cmdLeftAdvDemote.IsComboButton = False
		Me.cmdLeftAdvDemote.Location = New System.Drawing.Point(186, 97)
		Me.cmdLeftAdvDemote.Name = "cmdLeftAdvDemote"
		Me.cmdLeftAdvDemote.ShortcutKeyEnable = False
		Me.cmdLeftAdvDemote.Size = New System.Drawing.Size(27, 27)
		Me.cmdLeftAdvDemote.TabIndex = 53
		Me.cmdLeftAdvDemote.ToolTipText = ""
		Me.cmdLeftAdvDemote.Value = 0
		Me.cmdRightAdvPromote.BorderWidth = 0
		Me.cmdRightAdvPromote.CellCount = 0
		Me.cmdRightAdvPromote.CellHeight = 0
		Me.cmdRightAdvPromote.CellIndex = 0
		Me.cmdRightAdvPromote.CellLeft = 0
		Me.cmdRightAdvPromote.CellTop = 0
		Me.cmdRightAdvPromote.CellWidth = 0
		Me.cmdRightAdvPromote.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdRightAdvPromote.Image = CType(resources.GetObject("cmdRightAdvPromote.Image"), System.Drawing.Image)
		Me.cmdRightAdvPromote.IsComboButton = False
		Me.cmdRightAdvPromote.Location = New System.Drawing.Point(398, 71)
		Me.cmdRightAdvPromote.Name = "cmdRightAdvPromote"
		Me.cmdRightAdvPromote.ShortcutKeyEnable = False
		Me.cmdRightAdvPromote.Size = New System.Drawing.Size(27, 27)
		Me.cmdRightAdvPromote.TabIndex = 54
		Me.cmdRightAdvPromote.ToolTipText = ""
		Me.cmdRightAdvPromote.Value = 0
		Me.cmdRightAdvDemote.BorderWidth = 0
		Me.cmdRightAdvDemote.CellCount = 0
		Me.cmdRightAdvDemote.CellHeight = 0
		Me.cmdRightAdvDemote.CellIndex = 0
		Me.cmdRightAdvDemote.CellLeft = 0
		Me.cmdRightAdvDemote.CellTop = 0
		Me.cmdRightAdvDemote.CellWidth = 0
		Me.cmdRightAdvDemote.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdRightAdvDemote.Image = CType(resources.GetObject("cmdRightAdvDemote.Image"), System.Drawing.Image)
		Me.cmdRightAdvDemote.IsComboButton = False
		Me.cmdRightAdvDemote.Location = New System.Drawing.Point(398, 97)
		Me.cmdRightAdvDemote.Name = "cmdRightAdvDemote"
		Me.cmdRightAdvDemote.ShortcutKeyEnable = False
		Me.cmdRightAdvDemote.Size = New System.Drawing.Size(27, 27)
		Me.cmdRightAdvDemote.TabIndex = 55
		Me.cmdRightAdvDemote.ToolTipText = ""
		Me.cmdRightAdvDemote.Value = 0
		Me._vseUserPrefs_5.Caption = "&Tasks"
		Me._vseUserPrefs_5.Controls.Add(chkTasksRefresh)
		Me._vseUserPrefs_5.Controls.Add(_optTasksSortOrder_1)
		Me._vseUserPrefs_5.Controls.Add(_optTasksSortOrder_0)
		Me._vseUserPrefs_5.Controls.Add(cboTasksSortCol)
		Me._vseUserPrefs_5.Controls.Add(cboTasksColor)
		Me._vseUserPrefs_5.Controls.Add(sprWLMgrColumnDisplay)
		Me._vseUserPrefs_5.Controls.Add(lblWorklogColumns)
		Me._vseUserPrefs_5.Controls.Add(lblTasksSort)
		Me._vseUserPrefs_5.Controls.Add(Label1)
		Me._vseUserPrefs_5.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseUserPrefs_5.Location = New System.Drawing.Point(0, 0)
		Me._vseUserPrefs_5.Name = "_vseUserPrefs_5"
		Me._vseUserPrefs_5.Size = New System.Drawing.Size(590, 502)
		Me._vseUserPrefs_5.TabIndex = 40
		Me._vseUserPrefs_5.Text = "&Tasks"
		Me.chkTasksRefresh.BackColor = System.Drawing.SystemColors.Control
		Me.chkTasksRefresh.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkTasksRefresh.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkTasksRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTasksRefresh.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTasksRefresh.Location = New System.Drawing.Point(8, 88)
		Me.chkTasksRefresh.Name = "chkTasksRefresh"
		Me.chkTasksRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkTasksRefresh.Size = New System.Drawing.Size(239, 13)
		Me.chkTasksRefresh.TabIndex = 66
		Me.chkTasksRefresh.Text = "Do not refresh worklog after updating tasks"
		Me.chkTasksRefresh.UseVisualStyleBackColor = False
		Me._optTasksSortOrder_1.BackColor = System.Drawing.SystemColors.Control
		Me._optTasksSortOrder_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optTasksSortOrder_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optTasksSortOrder_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optTasksSortOrder_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTasksSortOrder.SetIndex(_optTasksSortOrder_1, CType(1, Short))
		Me._optTasksSortOrder_1.Location = New System.Drawing.Point(203, 66)
		Me._optTasksSortOrder_1.Name = "_optTasksSortOrder_1"
		Me._optTasksSortOrder_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optTasksSortOrder_1.Size = New System.Drawing.Size(77, 13)
		Me._optTasksSortOrder_1.TabIndex = 46
		Me._optTasksSortOrder_1.TabStop = True
		Me._optTasksSortOrder_1.Text = "Descending"
		Me._optTasksSortOrder_1.UseVisualStyleBackColor = False
		Me._optTasksSortOrder_0.BackColor = System.Drawing.SystemColors.Control
		Me._optTasksSortOrder_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optTasksSortOrder_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optTasksSortOrder_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optTasksSortOrder_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTasksSortOrder.SetIndex(_optTasksSortOrder_0, CType(0, Short))
		Me._optTasksSortOrder_0.Location = New System.Drawing.Point(126, 66)
		Me._optTasksSortOrder_0.Name = "_optTasksSortOrder_0"
		Me._optTasksSortOrder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optTasksSortOrder_0.Size = New System.Drawing.Size(72, 13)
		Me._optTasksSortOrder_0.TabIndex = 45
		Me._optTasksSortOrder_0.TabStop = True
		Me._optTasksSortOrder_0.Text = "Ascending"
		Me._optTasksSortOrder_0.UseVisualStyleBackColor = False
		Me.cboTasksSortCol.AddSelectedItemTextToCombo = True
		Me.cboTasksSortCol.AutoKeySearch = True
		Me.cboTasksSortCol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboTasksSortCol.BulkUpdate = False
		Me.cboTasksSortCol.CalledFromTasking = False
		Me.cboTasksSortCol.CheckList = False
		Me.cboTasksSortCol.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboTasksSortCol.GrandeItemList = False
		Me.cboTasksSortCol.Indented = False
		Me.cboTasksSortCol.Location = New System.Drawing.Point(8, 62)
		Me.cboTasksSortCol.MaxDropDownLines = 8
		Me.cboTasksSortCol.MaxListItems = 2147483647
		Me.cboTasksSortCol.MultiSelect = False
		Me.cboTasksSortCol.Name = "cboTasksSortCol"
		Me.cboTasksSortCol.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboTasksSortCol.Separator = ";"
		Me.cboTasksSortCol.Size = New System.Drawing.Size(112, 21)
		Me.cboTasksSortCol.TabIndex = 44
		Me.cboTasksColor.AddSelectedItemTextToCombo = True
		Me.cboTasksColor.AutoKeySearch = True
		Me.cboTasksColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboTasksColor.BulkUpdate = False
		Me.cboTasksColor.CalledFromTasking = False
		Me.cboTasksColor.CheckList = False
		Me.cboTasksColor.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboTasksColor.GrandeItemList = False
		Me.cboTasksColor.Indented = False
		Me.cboTasksColor.Location = New System.Drawing.Point(8, 22)
		Me.cboTasksColor.MaxDropDownLines = 8
		Me.cboTasksColor.MaxListItems = 2147483647
		Me.cboTasksColor.MultiSelect = False
		Me.cboTasksColor.Name = "cboTasksColor"
		Me.cboTasksColor.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboTasksColor.Separator = ";"
		Me.cboTasksColor.Size = New System.Drawing.Size(112, 21)
		Me.cboTasksColor.TabIndex = 41
		Me.sprWLMgrColumnDisplay.AllowMultiBlocks = True
		Me.sprWLMgrColumnDisplay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.sprWLMgrColumnDisplay.CellTag = ""
		Me.sprWLMgrColumnDisplay.ColHeaderIsRow0 = False
		Me.sprWLMgrColumnDisplay.CtlEditMode = False
		Me.sprWLMgrColumnDisplay.Location = New System.Drawing.Point(8, 120)
		Me.sprWLMgrColumnDisplay.LockForeColor = System.Drawing.Color.Empty
		Me.sprWLMgrColumnDisplay.MoveActiveOnFocus = True
		Me.sprWLMgrColumnDisplay.Name = "sprWLMgrColumnDisplay"
		Me.sprWLMgrColumnDisplay.PrintRowEnd = 0
		Me.sprWLMgrColumnDisplay.PrintRowStart = 0
		Me.sprWLMgrColumnDisplay.RowHeadersAutoText = 0
		Me.sprWLMgrColumnDisplay.RowHeadersShow = False
		Me.sprWLMgrColumnDisplay.ScrollBarTrack = 0
		Me.sprWLMgrColumnDisplay.SelectBlockOptions = 0
		Me.sprWLMgrColumnDisplay.SelectionCount = 0
		Me.sprWLMgrColumnDisplay.SelModeSelected = False
		Me.sprWLMgrColumnDisplay.Size = New System.Drawing.Size(163, 215)
		Me.sprWLMgrColumnDisplay.StartingColNumber = 0
		Me.sprWLMgrColumnDisplay.TabIndex = 142
		Me.sprWLMgrColumnDisplay.ToolTipText = Nothing
		Me.sprWLMgrColumnDisplay.UserColAction = 0
		Me.sprWLMgrColumnDisplay.Value = ""
		Me.lblWorklogColumns.BackColor = System.Drawing.SystemColors.Control
		Me.lblWorklogColumns.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWorklogColumns.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWorklogColumns.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWorklogColumns.Location = New System.Drawing.Point(5, 106)
		Me.lblWorklogColumns.Name = "lblWorklogColumns"
		Me.lblWorklogColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWorklogColumns.Size = New System.Drawing.Size(221, 13)
		Me.lblWorklogColumns.TabIndex = 143
		Me.lblWorklogColumns.Text = "Worklog Manager real time column diplay"
		Me.lblTasksSort.BackColor = System.Drawing.SystemColors.Control
		Me.lblTasksSort.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTasksSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTasksSort.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTasksSort.Location = New System.Drawing.Point(5, 48)
		Me.lblTasksSort.Name = "lblTasksSort"
		Me.lblTasksSort.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTasksSort.Size = New System.Drawing.Size(102, 13)
		Me.lblTasksSort.TabIndex = 43
		Me.lblTasksSort.Text = "Sort Tasks By"
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label1.Location = New System.Drawing.Point(5, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(109, 13)
		Me.Label1.TabIndex = 42
		Me.Label1.Text = "Highlight My Tasks In"
		Me._vseUserPrefs_6.Caption = "Locat&ions"
		Me._vseUserPrefs_6.Controls.Add(lstLocations)
		Me._vseUserPrefs_6.Controls.Add(_cmdPromote_0)
		Me._vseUserPrefs_6.Controls.Add(_cmdDemote_0)
		Me._vseUserPrefs_6.Controls.Add(_cmdPromote_1)
		Me._vseUserPrefs_6.Controls.Add(_cmdDemote_1)
		Me._vseUserPrefs_6.Controls.Add(lblDayFields)
		Me._vseUserPrefs_6.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseUserPrefs_6.Location = New System.Drawing.Point(0, 0)
		Me._vseUserPrefs_6.Name = "_vseUserPrefs_6"
		Me._vseUserPrefs_6.Size = New System.Drawing.Size(590, 502)
		Me._vseUserPrefs_6.TabIndex = 47
		Me._vseUserPrefs_6.Text = "Locat&ions"
		Me.lstLocations.AutoIndexResetTopDown = True
		Me.lstLocations.AutoKeySearch = False
		Me.lstLocations.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstLocations.CellEditLimit = 0
		Me.lstLocations.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ChrSearchAnywhere
		Me.lstLocations.ForeColor = System.Drawing.SystemColors.InactiveCaption
		Me.lstLocations.HotTracking = False
		Me.lstLocations.IgnoreSearchEvents = False
		Me.lstLocations.IsSizing = False
		Me.lstLocations.Location = New System.Drawing.Point(8, 24)
		Me.lstLocations.Name = "lstLocations"
		Me.lstLocations.Parent = Me._vseUserPrefs_6
		Me.lstLocations.RowColTextStyle = 0
		Me.lstLocations.ScrollTips = False
		Me.lstLocations.Size = New System.Drawing.Size(204, 144)
		Me.lstLocations.TabIndex = 48
		Me.lstLocations.UseManualScrolls = False
		Me._cmdPromote_0.BorderWidth = 0
		Me._cmdPromote_0.CellCount = 0
		Me._cmdPromote_0.CellHeight = 0
		Me._cmdPromote_0.CellIndex = 0
		Me._cmdPromote_0.CellLeft = 0
		Me._cmdPromote_0.CellTop = 0
		Me._cmdPromote_0.CellWidth = 0
		Me._cmdPromote_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_0.Image = CType(resources.GetObject("_cmdPromote_0.Image"), System.Drawing.Image)
		Me._cmdPromote_0.IsComboButton = False
		Me._cmdPromote_0.Location = New System.Drawing.Point(218, 70)
		Me._cmdPromote_0.Name = "_cmdPromote_0"
		Me._cmdPromote_0.ShortcutKeyEnable = False
		Me._cmdPromote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_0.TabIndex = 69
		Me._cmdPromote_0.ToolTipText = ""
		Me._cmdPromote_0.Value = 0
		Me._cmdDemote_0.BorderWidth = 0
		Me._cmdDemote_0.CellCount = 0
		Me._cmdDemote_0.CellHeight = 0
		Me._cmdDemote_0.CellIndex = 0
		Me._cmdDemote_0.CellLeft = 0
		Me._cmdDemote_0.CellTop = 0
		Me._cmdDemote_0.CellWidth = 0
		Me._cmdDemote_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_0.Image = CType(resources.GetObject("_cmdDemote_0.Image"), System.Drawing.Image)
		Me._cmdDemote_0.IsComboButton = False
		Me._cmdDemote_0.Location = New System.Drawing.Point(218, 96)
		Me._cmdDemote_0.Name = "_cmdDemote_0"
		Me._cmdDemote_0.ShortcutKeyEnable = False
		Me._cmdDemote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_0.TabIndex = 70
		Me._cmdDemote_0.ToolTipText = ""
		Me._cmdDemote_0.Value = 0
		Me._cmdPromote_1.BorderWidth = 0
		Me._cmdPromote_1.CellCount = 0
		Me._cmdPromote_1.CellHeight = 0
		Me._cmdPromote_1.CellIndex = 0
		Me._cmdPromote_1.CellLeft = 0
		Me._cmdPromote_1.CellTop = 0
		Me._cmdPromote_1.CellWidth = 0
		Me._cmdPromote_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_1.Image = CType(resources.GetObject("_cmdPromote_1.Image"), System.Drawing.Image)
		Me._cmdPromote_1.IsComboButton = False
		Me._cmdPromote_1.Location = New System.Drawing.Point(218, 44)
		Me._cmdPromote_1.Name = "_cmdPromote_1"
		Me._cmdPromote_1.ShortcutKeyEnable = False
		Me._cmdPromote_1.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_1.TabIndex = 71
		Me._cmdPromote_1.ToolTipText = ""
		Me._cmdPromote_1.Value = 0
		Me._cmdDemote_1.BorderWidth = 0
		Me._cmdDemote_1.CellCount = 0
		Me._cmdDemote_1.CellHeight = 0
		Me._cmdDemote_1.CellIndex = 0
		Me._cmdDemote_1.CellLeft = 0
		Me._cmdDemote_1.CellTop = 0
		Me._cmdDemote_1.CellWidth = 0
		Me._cmdDemote_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_1.Image = CType(resources.GetObject("_cmdDemote_1.Image"), System.Drawing.Image)
		Me._cmdDemote_1.IsComboButton = False
		Me._cmdDemote_1.Location = New System.Drawing.Point(218, 122)
		Me._cmdDemote_1.Name = "_cmdDemote_1"
		Me._cmdDemote_1.ShortcutKeyEnable = False
		Me._cmdDemote_1.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_1.TabIndex = 72
		Me._cmdDemote_1.ToolTipText = ""
		Me._cmdDemote_1.Value = 0
		Me.lblDayFields.AutoSize = True
		Me.lblDayFields.BackColor = System.Drawing.SystemColors.Control
		Me.lblDayFields.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDayFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDayFields.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDayFields.Location = New System.Drawing.Point(5, 8)
		Me.lblDayFields.Name = "lblDayFields"
		Me.lblDayFields.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDayFields.Size = New System.Drawing.Size(99, 13)
		Me.lblDayFields.TabIndex = 49
		Me.lblDayFields.Text = "Preferred Locations"
		Me._vseUserPrefs_7.Caption = "Do&c Mgmt"
		Me._vseUserPrefs_7.Controls.Add(fraSearchOptions)
		Me._vseUserPrefs_7.Controls.Add(fraPrinting)
		Me._vseUserPrefs_7.Controls.Add(fraCustomChart)
		Me._vseUserPrefs_7.Controls.Add(fraViewer)
		Me._vseUserPrefs_7.Controls.Add(fraFiling)
		Me._vseUserPrefs_7.Controls.Add(fraTasking)
		Me._vseUserPrefs_7.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseUserPrefs_7.Location = New System.Drawing.Point(0, 0)
		Me._vseUserPrefs_7.Name = "_vseUserPrefs_7"
		Me._vseUserPrefs_7.Size = New System.Drawing.Size(590, 502)
		Me._vseUserPrefs_7.TabIndex = 65
		Me._vseUserPrefs_7.Text = "Do&c Mgmt"
		Me.fraSearchOptions.BackColor = System.Drawing.SystemColors.Control
		Me.fraSearchOptions.Controls.Add(chkNewSearchOption)
		Me.fraSearchOptions.Controls.Add(chkCacheDocTypes)
		Me.fraSearchOptions.Controls.Add(chkExpandResults)
		Me.fraSearchOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.fraSearchOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSearchOptions.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSearchOptions.Location = New System.Drawing.Point(373, 395)
		Me.fraSearchOptions.Name = "fraSearchOptions"
		Me.fraSearchOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSearchOptions.Size = New System.Drawing.Size(202, 78)
		Me.fraSearchOptions.TabIndex = 132
		Me.fraSearchOptions.TabStop = False
		Me.fraSearchOptions.Text = "Search Options"
		Me.chkNewSearchOption.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkNewSearchOption.Location = New System.Drawing.Point(8, 52)
		Me.chkNewSearchOption.Name = "chkNewSearchOption"
		Me.chkNewSearchOption.Size = New System.Drawing.Size(187, 13)
		Me.chkNewSearchOption.TabIndex = 135
		Me.chkNewSearchOption.Text = "Advanced patient result screen"
		Me.chkNewSearchOption.UseVisualStyleBackColor = False
		Me.chkCacheDocTypes.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkCacheDocTypes.Location = New System.Drawing.Point(8, 35)
		Me.chkCacheDocTypes.Name = "chkCacheDocTypes"
		Me.chkCacheDocTypes.Size = New System.Drawing.Size(160, 13)
		Me.chkCacheDocTypes.TabIndex = 134
		Me.chkCacheDocTypes.Text = "Cache document types"
		Me.chkCacheDocTypes.UseVisualStyleBackColor = False
		Me.chkExpandResults.BackColor = System.Drawing.SystemColors.Control
		Me.chkExpandResults.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkExpandResults.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkExpandResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExpandResults.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExpandResults.Location = New System.Drawing.Point(8, 17)
		Me.chkExpandResults.Name = "chkExpandResults"
		Me.chkExpandResults.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkExpandResults.Size = New System.Drawing.Size(160, 13)
		Me.chkExpandResults.TabIndex = 133
		Me.chkExpandResults.Text = "Expand all search results"
		Me.chkExpandResults.UseVisualStyleBackColor = False
		Me.fraPrinting.BackColor = System.Drawing.SystemColors.Control
		Me.fraPrinting.Controls.Add(chkPrintPagesIndividually)
		Me.fraPrinting.Controls.Add(chkPrintPageNotes)
		Me.fraPrinting.Controls.Add(txtWatermarkText)
		Me.fraPrinting.Controls.Add(chkWatermarkText)
		Me.fraPrinting.Controls.Add(chkPrintICSNotes)
		Me.fraPrinting.Controls.Add(chkPrintAnnotations)
		Me.fraPrinting.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.fraPrinting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraPrinting.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraPrinting.Location = New System.Drawing.Point(192, 133)
		Me.fraPrinting.Name = "fraPrinting"
		Me.fraPrinting.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraPrinting.Size = New System.Drawing.Size(176, 194)
		Me.fraPrinting.TabIndex = 127
		Me.fraPrinting.TabStop = False
		Me.fraPrinting.Text = "Printing Options"
		Me.chkPrintPagesIndividually.BackColor = System.Drawing.SystemColors.Control
		Me.chkPrintPagesIndividually.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPrintPagesIndividually.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkPrintPagesIndividually.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPrintPagesIndividually.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPrintPagesIndividually.Location = New System.Drawing.Point(8, 89)
		Me.chkPrintPagesIndividually.Name = "chkPrintPagesIndividually"
		Me.chkPrintPagesIndividually.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPrintPagesIndividually.Size = New System.Drawing.Size(160, 13)
		Me.chkPrintPagesIndividually.TabIndex = 140
		Me.chkPrintPagesIndividually.Text = "Print each page individually"
		Me.chkPrintPagesIndividually.UseVisualStyleBackColor = False
		Me.chkPrintPageNotes.BackColor = System.Drawing.SystemColors.Control
		Me.chkPrintPageNotes.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPrintPageNotes.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkPrintPageNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPrintPageNotes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPrintPageNotes.Location = New System.Drawing.Point(8, 53)
		Me.chkPrintPageNotes.Name = "chkPrintPageNotes"
		Me.chkPrintPageNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPrintPageNotes.Size = New System.Drawing.Size(160, 13)
		Me.chkPrintPageNotes.TabIndex = 137
		Me.chkPrintPageNotes.Text = "Print page notes"
		Me.chkPrintPageNotes.UseVisualStyleBackColor = False
		Me.txtWatermarkText.AcceptsReturn = True
		Me.txtWatermarkText.BackColor = System.Drawing.SystemColors.Window
		Me.txtWatermarkText.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtWatermarkText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWatermarkText.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWatermarkText.Location = New System.Drawing.Point(109, 68)
		Me.txtWatermarkText.MaxLength = 30
		Me.txtWatermarkText.Name = "txtWatermarkText"
		Me.txtWatermarkText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtWatermarkText.Size = New System.Drawing.Size(60, 20)
		Me.txtWatermarkText.TabIndex = 131
		Me.txtWatermarkText.Text = "SCANNED"
		Me.chkWatermarkText.BackColor = System.Drawing.SystemColors.Control
		Me.chkWatermarkText.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkWatermarkText.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkWatermarkText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkWatermarkText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkWatermarkText.Location = New System.Drawing.Point(8, 71)
		Me.chkWatermarkText.Name = "chkWatermarkText"
		Me.chkWatermarkText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkWatermarkText.Size = New System.Drawing.Size(97, 13)
		Me.chkWatermarkText.TabIndex = 130
		Me.chkWatermarkText.Text = "Print watermark"
		Me.chkWatermarkText.UseVisualStyleBackColor = False
		Me.chkPrintICSNotes.BackColor = System.Drawing.SystemColors.Control
		Me.chkPrintICSNotes.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPrintICSNotes.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkPrintICSNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPrintICSNotes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPrintICSNotes.Location = New System.Drawing.Point(8, 35)
		Me.chkPrintICSNotes.Name = "chkPrintICSNotes"
		Me.chkPrintICSNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPrintICSNotes.Size = New System.Drawing.Size(160, 13)
		Me.chkPrintICSNotes.TabIndex = 129
		Me.chkPrintICSNotes.Text = "Print document notes"
		Me.chkPrintICSNotes.UseVisualStyleBackColor = False
		Me.chkPrintAnnotations.BackColor = System.Drawing.SystemColors.Control
		Me.chkPrintAnnotations.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPrintAnnotations.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkPrintAnnotations.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPrintAnnotations.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPrintAnnotations.Location = New System.Drawing.Point(8, 17)
		Me.chkPrintAnnotations.Name = "chkPrintAnnotations"
		Me.chkPrintAnnotations.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPrintAnnotations.Size = New System.Drawing.Size(160, 13)
		Me.chkPrintAnnotations.TabIndex = 128
		Me.chkPrintAnnotations.Text = "Do not print annotations"
		Me.chkPrintAnnotations.UseVisualStyleBackColor = False
		Me.fraCustomChart.BackColor = System.Drawing.SystemColors.Control
		Me.fraCustomChart.Controls.Add(lstCustomCharts)
		Me.fraCustomChart.Controls.Add(cmdCustomChartMenu)
		Me.fraCustomChart.Controls.Add(_cmdCustomChartPromote_0)
		Me.fraCustomChart.Controls.Add(_cmdCustomChartDemote_0)
		Me.fraCustomChart.Controls.Add(_cmdCustomChartPromote_1)
		Me.fraCustomChart.Controls.Add(_cmdCustomChartDemote_1)
		Me.fraCustomChart.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.fraCustomChart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraCustomChart.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraCustomChart.Location = New System.Drawing.Point(8, 332)
		Me.fraCustomChart.Name = "fraCustomChart"
		Me.fraCustomChart.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraCustomChart.Size = New System.Drawing.Size(360, 141)
		Me.fraCustomChart.TabIndex = 103
		Me.fraCustomChart.TabStop = False
		Me.fraCustomChart.Text = "Custom Chart Configurations"
		Me.lstCustomCharts.AutoIndexResetTopDown = True
		Me.lstCustomCharts.AutoKeySearch = False
		Me.lstCustomCharts.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstCustomCharts.CellEditLimit = 0
		Me.lstCustomCharts.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ChrSearchAnywhere
		Me.lstCustomCharts.HotTracking = False
		Me.lstCustomCharts.IgnoreSearchEvents = False
		Me.lstCustomCharts.IsSizing = False
		Me.lstCustomCharts.Location = New System.Drawing.Point(31, 16)
		Me.lstCustomCharts.Name = "lstCustomCharts"
		Me.lstCustomCharts.Parent = Me.fraCustomChart
		Me.lstCustomCharts.RowColTextStyle = 0
		Me.lstCustomCharts.ScrollTips = False
		Me.lstCustomCharts.Size = New System.Drawing.Size(291, 107)
		Me.lstCustomCharts.TabIndex = 104
		Me.lstCustomCharts.UseManualScrolls = False
		Me.cmdCustomChartMenu.BorderWidth = 0
		Me.cmdCustomChartMenu.CellCount = 0
		Me.cmdCustomChartMenu.CellHeight = 0
		Me.cmdCustomChartMenu.CellIndex = 0
		Me.cmdCustomChartMenu.CellLeft = 0
		Me.cmdCustomChartMenu.CellTop = 0
		Me.cmdCustomChartMenu.CellWidth = 0
		Me.cmdCustomChartMenu.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCustomChartMenu.Image = CType(resources.GetObject("cmdCustomChartMenu.Image"), System.Drawing.Image)
		Me.cmdCustomChartMenu.IsComboButton = False
		Me.cmdCustomChartMenu.Location = New System.Drawing.Point(8, 16)
		Me.cmdCustomChartMenu.Name = "cmdCustomChartMenu"
		Me.cmdCustomChartMenu.ShortcutKeyEnable = False
		Me.cmdCustomChartMenu.Size = New System.Drawing.Size(20, 20)
		Me.cmdCustomChartMenu.TabIndex = 105
		Me.cmdCustomChartMenu.ToolTipText = ""
		Me.cmdCustomChartMenu.Value = 0
		Me._cmdCustomChartPromote_0.BorderWidth = 0
		Me._cmdCustomChartPromote_0.CellCount = 0
		Me._cmdCustomChartPromote_0.CellHeight = 0
		Me._cmdCustomChartPromote_0.CellIndex = 0
		Me._cmdCustomChartPromote_0.CellLeft = 0
		Me._cmdCustomChartPromote_0.CellTop = 0
		Me._cmdCustomChartPromote_0.CellWidth = 0
		Me._cmdCustomChartPromote_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdCustomChartPromote_0.Image = CType(resources.GetObject("_cmdCustomChartPromote_0.Image"), System.Drawing.Image)
		Me._cmdCustomChartPromote_0.IsComboButton = False
		Me._cmdCustomChartPromote_0.Location = New System.Drawing.Point(326, 44)
		Me._cmdCustomChartPromote_0.Name = "_cmdCustomChartPromote_0"
		Me._cmdCustomChartPromote_0.ShortcutKeyEnable = False
		Me._cmdCustomChartPromote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdCustomChartPromote_0.TabIndex = 106
		Me._cmdCustomChartPromote_0.ToolTipText = ""
		Me._cmdCustomChartPromote_0.Value = 0
		Me._cmdCustomChartDemote_0.BorderWidth = 0
		Me._cmdCustomChartDemote_0.CellCount = 0
		Me._cmdCustomChartDemote_0.CellHeight = 0
		Me._cmdCustomChartDemote_0.CellIndex = 0
		Me._cmdCustomChartDemote_0.CellLeft = 0
		Me._cmdCustomChartDemote_0.CellTop = 0
		Me._cmdCustomChartDemote_0.CellWidth = 0
		Me._cmdCustomChartDemote_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdCustomChartDemote_0.Image = CType(resources.GetObject("_cmdCustomChartDemote_0.Image"), System.Drawing.Image)
		Me._cmdCustomChartDemote_0.IsComboButton = False
		Me._cmdCustomChartDemote_0.Location = New System.Drawing.Point(326, 70)
		Me._cmdCustomChartDemote_0.Name = "_cmdCustomChartDemote_0"
		Me._cmdCustomChartDemote_0.ShortcutKeyEnable = False
		Me._cmdCustomChartDemote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdCustomChartDemote_0.TabIndex = 107
		Me._cmdCustomChartDemote_0.ToolTipText = ""
		Me._cmdCustomChartDemote_0.Value = 0
		Me._cmdCustomChartPromote_1.BorderWidth = 0
		Me._cmdCustomChartPromote_1.CellCount = 0
		Me._cmdCustomChartPromote_1.CellHeight = 0
		Me._cmdCustomChartPromote_1.CellIndex = 0
		Me._cmdCustomChartPromote_1.CellLeft = 0
		Me._cmdCustomChartPromote_1.CellTop = 0
		Me._cmdCustomChartPromote_1.CellWidth = 0
		Me._cmdCustomChartPromote_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdCustomChartPromote_1.Image = CType(resources.GetObject("_cmdCustomChartPromote_1.Image"), System.Drawing.Image)
		Me._cmdCustomChartPromote_1.IsComboButton = False
		Me._cmdCustomChartPromote_1.Location = New System.Drawing.Point(326, 18)
		Me._cmdCustomChartPromote_1.Name = "_cmdCustomChartPromote_1"
		Me._cmdCustomChartPromote_1.ShortcutKeyEnable = False
		Me._cmdCustomChartPromote_1.Size = New System.Drawing.Size(27, 27)
		Me._cmdCustomChartPromote_1.TabIndex = 108
		Me._cmdCustomChartPromote_1.ToolTipText = ""
		Me._cmdCustomChartPromote_1.Value = 0
		Me._cmdCustomChartDemote_1.BorderWidth = 0
		Me._cmdCustomChartDemote_1.CellCount = 0
		Me._cmdCustomChartDemote_1.CellHeight = 0
		Me._cmdCustomChartDemote_1.CellIndex = 0
		Me._cmdCustomChartDemote_1.CellLeft = 0
		Me._cmdCustomChartDemote_1.CellTop = 0
		Me._cmdCustomChartDemote_1.CellWidth = 0
		Me._cmdCustomChartDemote_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdCustomChartDemote_1.Image = CType(resources.GetObject("_cmdCustomChartDemote_1.Image"), System.Drawing.Image)
		Me._cmdCustomChartDemote_1.IsComboButton = False
		Me._cmdCustomChartDemote_1.Location = New System.Drawing.Point(326, 96)
		Me._cmdCustomChartDemote_1.Name = "_cmdCustomChartDemote_1"
		Me._cmdCustomChartDemote_1.ShortcutKeyEnable = False
		Me._cmdCustomChartDemote_1.Size = New System.Drawing.Size(27, 27)
		Me._cmdCustomChartDemote_1.TabIndex = 109
		Me._cmdCustomChartDemote_1.ToolTipText = ""
		Me._cmdCustomChartDemote_1.Value = 0
		Me.fraViewer.BackColor = System.Drawing.SystemColors.Control
		Me.fraViewer.Controls.Add(chkDisableAnnotationSave)
		Me.fraViewer.Controls.Add(chkSingleClickSignature)
		Me.fraViewer.Controls.Add(chkNewViewer)
		Me.fraViewer.Controls.Add(chkSignatureWarning)
		Me.fraViewer.Controls.Add(cboFitTo)
		Me.fraViewer.Controls.Add(cmdSignatureFont)
		Me.fraViewer.Controls.Add(cmdFont)
		Me.fraViewer.Controls.Add(txtSingatureFont)
		Me.fraViewer.Controls.Add(txtFont)
		Me.fraViewer.Controls.Add(cmdSignatureColor)
		Me.fraViewer.Controls.Add(cmdColor)
		Me.fraViewer.Controls.Add(txtSignatureColor)
		Me.fraViewer.Controls.Add(txtColor)
		Me.fraViewer.Controls.Add(spnSignatureSize)
		Me.fraViewer.Controls.Add(spnFontSize)
		Me.fraViewer.Controls.Add(cboDefaultAnnotation1)
		Me.fraViewer.Controls.Add(cboDefaultTemplate)
		Me.fraViewer.Controls.Add(cboDefaultAnnotation2)
	End Sub
#End Region
End Class
