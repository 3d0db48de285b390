Imports GalraNo.Epm.Components

Partial Class frmAMPerson
	Inherits Epm.Base.NGEPMBaseForm


	'NOTE: contained within this region are control creation and placement
	'which is performed by the Windows Form Designer.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAMPerson))
        Me._vsView_8.Controls.Add(Me._fraUDS_1)
        Me._vsView_8.Controls.Add(Me._fraUDS_0)
        Me._vsView_8.Controls.Add(Me._cboUDS_4)
        Me._vsView_8.Controls.Add(Me._cboUDS_3)
        Me._vsView_8.Controls.Add(Me.chkSelfPay)
        Me._vsView_8.Controls.Add(Me.cmdSearchUDS)
        Me._vsView_8.Controls.Add(Me.txtSearchUDS)
        Me._vsView_8.Controls.Add(Me._cboUDS_0)
        Me._vsView_8.Controls.Add(Me._cboUDS_1)
        Me._vsView_8.Controls.Add(Me._cboUDS_2)
        Me._vsView_8.Controls.Add(Me.lblDecendancy)
        Me._vsView_8.Controls.Add(Me.lblIHSEligStatus)
        Me._vsView_8.Controls.Add(Me._lblUD_20)
        Me._vsView_8.Controls.Add(Me._lblUD_24)
        Me._vsView_8.Controls.Add(Me._lblUD_21)
        Me._vsView_8.Controls.Add(Me._lblUD_10)
        Me._vsView_8.Controls.Add(Me._lblUD_16)
        Me._vsView_8.Controls.Add(Me._lblUD_17)
        Me._vsView_8.Controls.Add(Me._lblUD_18)
        Me._vsView_8.Controls.Add(Me._lblUD_19)
        Me._vsView_8.Controls.Add(Me._lblUD_23)
        Me._vsView_8.Controls.Add(Me._lblUD_22)
        Me._vsView_8.Controls.Add(Me._lblUD_11)
        Me._vsView_8.Controls.Add(Me.lblTribalClassification)
        Me._vsView_8.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vsView_8.Location = New System.Drawing.Point(0, 0)
        Me._vsView_8.Name = "_vsView_8"
        Me._vsView_8.Size = New System.Drawing.Size(652, 438)
        Me._vsView_8.TabIndex = 140
        Me._vsView_8.Text = "&UDS"
        '
        'txtConsentToTreatDate
        '
        Me.txtConsentToTreatDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtConsentToTreatDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtConsentToTreatDate.Enabled = False
        Me.txtConsentToTreatDate.IsValid = True
        Me.txtConsentToTreatDate.Location = New System.Drawing.Point(533, 101)
        Me.txtConsentToTreatDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtConsentToTreatDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtConsentToTreatDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtConsentToTreatDate.Name = "txtConsentToTreatDate"
        Me.txtConsentToTreatDate.Size = New System.Drawing.Size(84, 21)
        Me.txtConsentToTreatDate.TabIndex = 252
        '
        'lblConsentToTreatDate
        '
        Me.lblConsentToTreatDate.AutoSize = True
        Me.lblConsentToTreatDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblConsentToTreatDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblConsentToTreatDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblConsentToTreatDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsentToTreatDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblConsentToTreatDate.Location = New System.Drawing.Point(533, 87)
        Me.lblConsentToTreatDate.Name = "lblConsentToTreatDate"
        Me.lblConsentToTreatDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblConsentToTreatDate.Size = New System.Drawing.Size(112, 13)
        Me.lblConsentToTreatDate.TabIndex = 253
        Me.lblConsentToTreatDate.Text = "Consent to Treat Date"
        '
        '_cboUDS_12
        '
        Me._cboUDS_12.AddSelectedItemTextToCombo = True
        Me._cboUDS_12.AutoKeySearch = True
        Me._cboUDS_12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_12.BulkUpdate = False
        Me._cboUDS_12.CalledFromTasking = False
        Me._cboUDS_12.CheckList = False
        Me._cboUDS_12.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_12.GrandeItemList = False
        Me._cboUDS_12.Indented = False
        Me._cboUDS_12.Location = New System.Drawing.Point(426, 21)
        Me._cboUDS_12.MaxDropDownLines = 8
		Me._cboUDS_12.MaxListItems = ngMaxSQLInt
        Me._cboUDS_12.MultiSelect = False
        Me._cboUDS_12.Name = "_cboUDS_12"
        Me._cboUDS_12.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_12.Separator = ";"
        Me._cboUDS_12.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_12.TabIndex = 251
        '
        '_cboUDS_11
        '
        Me._cboUDS_11.AddSelectedItemTextToCombo = True
        Me._cboUDS_11.AutoKeySearch = True
        Me._cboUDS_11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_11.BulkUpdate = False
        Me._cboUDS_11.CalledFromTasking = False
        Me._cboUDS_11.CheckList = False
        Me._cboUDS_11.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_11.GrandeItemList = False
        Me._cboUDS_11.Indented = False
        Me._cboUDS_11.Location = New System.Drawing.Point(287, 141)
        Me._cboUDS_11.MaxDropDownLines = 8
		Me._cboUDS_11.MaxListItems = ngMaxSQLInt
        Me._cboUDS_11.MultiSelect = False
        Me._cboUDS_11.Name = "_cboUDS_11"
        Me._cboUDS_11.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_11.Separator = ";"
        Me._cboUDS_11.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_11.TabIndex = 249
        '
        '_cboUDS_10
        '
        Me._cboUDS_10.AddSelectedItemTextToCombo = True
        Me._cboUDS_10.AutoKeySearch = True
        Me._cboUDS_10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_10.BulkUpdate = False
        Me._cboUDS_10.CalledFromTasking = False
        Me._cboUDS_10.CheckList = False
        Me._cboUDS_10.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_10.GrandeItemList = False
        Me._cboUDS_10.Indented = False
        Me._cboUDS_10.Location = New System.Drawing.Point(287, 101)
        Me._cboUDS_10.MaxDropDownLines = 8
		Me._cboUDS_10.MaxListItems = ngMaxSQLInt
        Me._cboUDS_10.MultiSelect = False
        Me._cboUDS_10.Name = "_cboUDS_10"
        Me._cboUDS_10.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_10.Separator = ";"
        Me._cboUDS_10.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_10.TabIndex = 247
        '
        'lblHOH
        '
        Me.lblHOH.Location = New System.Drawing.Point(8, 258)
        Me.lblHOH.Name = "lblHOH"
        Me.lblHOH.Size = New System.Drawing.Size(99, 15)
        Me.lblHOH.TabIndex = 245
        Me.lblHOH.Text = "Head of Household"
        '
        'lblHOHName
        '
        Me.lblHOHName.Location = New System.Drawing.Point(139, 258)
        Me.lblHOHName.Name = "lblHOHName"
        Me.lblHOHName.Size = New System.Drawing.Size(204, 15)
        Me.lblHOHName.TabIndex = 244
        '
        'cmdHOH
        '
        Me.cmdHOH.BorderWidth = 0
        Me.cmdHOH.CellCount = 0
        Me.cmdHOH.CellHeight = 0
        Me.cmdHOH.CellIndex = 0
        Me.cmdHOH.CellLeft = 0
        Me.cmdHOH.CellTop = 0
        Me.cmdHOH.CellWidth = 0
        Me.cmdHOH.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdHOH.Image = CType(resources.GetObject("cmdHOH.Image"), System.Drawing.Image)
        Me.cmdHOH.IsComboButton = False
        Me.cmdHOH.Location = New System.Drawing.Point(114, 255)
        Me.cmdHOH.Name = "cmdHOH"
        Me.cmdHOH.ShortcutKeyEnable = False
        Me.cmdHOH.Size = New System.Drawing.Size(20, 20)
        Me.cmdHOH.TabIndex = 243
        Me.cmdHOH.ToolTipText = ""
        Me.cmdHOH.Value = 0
        '
        '_cboUDS_9
        '
        Me._cboUDS_9.AddSelectedItemTextToCombo = True
        Me._cboUDS_9.AutoKeySearch = True
        Me._cboUDS_9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_9.BulkUpdate = False
        Me._cboUDS_9.CalledFromTasking = False
        Me._cboUDS_9.CheckList = False
        Me._cboUDS_9.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_9.GrandeItemList = False
        Me._cboUDS_9.Indented = False
        Me._cboUDS_9.Location = New System.Drawing.Point(147, 141)
        Me._cboUDS_9.MaxDropDownLines = 8
		Me._cboUDS_9.MaxListItems = ngMaxSQLInt
        Me._cboUDS_9.MultiSelect = False
        Me._cboUDS_9.Name = "_cboUDS_9"
        Me._cboUDS_9.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_9.Separator = ";"
        Me._cboUDS_9.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_9.TabIndex = 241
        '
        '_cboUDS_8
        '
        Me._cboUDS_8.AddSelectedItemTextToCombo = True
        Me._cboUDS_8.AutoKeySearch = True
        Me._cboUDS_8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_8.BulkUpdate = False
        Me._cboUDS_8.CalledFromTasking = False
        Me._cboUDS_8.CheckList = False
        Me._cboUDS_8.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_8.GrandeItemList = False
        Me._cboUDS_8.Indented = False
        Me._cboUDS_8.Location = New System.Drawing.Point(287, 61)
        Me._cboUDS_8.MaxDropDownLines = 8
		Me._cboUDS_8.MaxListItems = ngMaxSQLInt
        Me._cboUDS_8.MultiSelect = False
        Me._cboUDS_8.Name = "_cboUDS_8"
        Me._cboUDS_8.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_8.Separator = ";"
        Me._cboUDS_8.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_8.TabIndex = 238
        '
        '_cboUDS_7
        '
        Me._cboUDS_7.AddSelectedItemTextToCombo = True
        Me._cboUDS_7.AutoKeySearch = True
        Me._cboUDS_7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_7.BulkUpdate = False
        Me._cboUDS_7.CalledFromTasking = False
        Me._cboUDS_7.CheckList = False
        Me._cboUDS_7.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_7.GrandeItemList = False
        Me._cboUDS_7.Indented = False
        Me._cboUDS_7.Location = New System.Drawing.Point(286, 21)
        Me._cboUDS_7.MaxDropDownLines = 8
		Me._cboUDS_7.MaxListItems = ngMaxSQLInt
        Me._cboUDS_7.MultiSelect = False
        Me._cboUDS_7.Name = "_cboUDS_7"
        Me._cboUDS_7.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_7.Separator = ";"
        Me._cboUDS_7.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_7.TabIndex = 236
        '
        '_cboUDS_6
        '
        Me._cboUDS_6.AddSelectedItemTextToCombo = True
        Me._cboUDS_6.AutoKeySearch = True
        Me._cboUDS_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_6.BulkUpdate = False
        Me._cboUDS_6.CalledFromTasking = False
        Me._cboUDS_6.CheckList = False
        Me._cboUDS_6.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_6.GrandeItemList = False
        Me._cboUDS_6.Indented = False
        Me._cboUDS_6.Location = New System.Drawing.Point(147, 101)
        Me._cboUDS_6.MaxDropDownLines = 8
		Me._cboUDS_6.MaxListItems = ngMaxSQLInt
        Me._cboUDS_6.MultiSelect = False
        Me._cboUDS_6.Name = "_cboUDS_6"
        Me._cboUDS_6.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_6.Separator = ";"
        Me._cboUDS_6.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_6.TabIndex = 235
        '
        '_cboUDS_5
        '
        Me._cboUDS_5.AddSelectedItemTextToCombo = True
        Me._cboUDS_5.AutoKeySearch = True
        Me._cboUDS_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_5.BulkUpdate = False
        Me._cboUDS_5.CalledFromTasking = False
        Me._cboUDS_5.CheckList = True
        Me._cboUDS_5.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_5.GrandeItemList = False
        Me._cboUDS_5.Indented = False
        Me._cboUDS_5.Location = New System.Drawing.Point(147, 61)
        Me._cboUDS_5.MaxDropDownLines = 8
		Me._cboUDS_5.MaxListItems = ngMaxSQLInt
        Me._cboUDS_5.MultiSelect = True
        Me._cboUDS_5.Name = "_cboUDS_5"
        Me._cboUDS_5.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_5.Separator = ";"
        Me._cboUDS_5.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_5.TabIndex = 232
        '
        'chkConsentToTreat
        '
        Me.chkConsentToTreat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkConsentToTreat.Location = New System.Drawing.Point(426, 105)
        Me.chkConsentToTreat.Name = "chkConsentToTreat"
        Me.chkConsentToTreat.Size = New System.Drawing.Size(104, 13)
        Me.chkConsentToTreat.TabIndex = 231
        Me.chkConsentToTreat.Text = "Consent To Treat"
        Me.chkConsentToTreat.UseVisualStyleBackColor = True
        '
        'ctlHelpUDS
        '
        Me.ctlHelpUDS.HelpText = Nothing
        Me.ctlHelpUDS.Location = New System.Drawing.Point(519, 174)
        Me.ctlHelpUDS.Mode = GalraNo.Epm.Components.UI.TALBETRAHelpMode.NONE
        Me.ctlHelpUDS.Name = "ctlHelpUDS"
        Me.ctlHelpUDS.Size = New System.Drawing.Size(122, 196)
        Me.ctlHelpUDS.TabIndex = 230
        Me.ctlHelpUDS.TitleText = Nothing
        '
        '_fraUDS_1
        '
        Me._fraUDS_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraUDS_1.Controls.Add(Me.lblPovertyCat)
        Me._fraUDS_1.Controls.Add(Me.lblPercentPovDesc)
        Me._fraUDS_1.Controls.Add(Me.lblPercentPov)
        Me._fraUDS_1.Controls.Add(Me._cmdMenu_5)
        Me._fraUDS_1.Controls.Add(Me.lblPovertyCatDesc)
        Me._fraUDS_1.Controls.Add(Me.lstFamilyInfo)
        Me._fraUDS_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraUDS_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUDS.SetIndex(Me._fraUDS_1, CType(1, Short))
        Me._fraUDS_1.Location = New System.Drawing.Point(8, 278)
        Me._fraUDS_1.Name = "_fraUDS_1"
        Me._fraUDS_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraUDS_1.Size = New System.Drawing.Size(505, 90)
        Me._fraUDS_1.TabIndex = 229
        Me._fraUDS_1.TabStop = False
        Me._fraUDS_1.Text = "Family Information"
        '
        'lblPovertyCat
        '
        Me.lblPovertyCat.BackColor = System.Drawing.Color.Transparent
        Me.lblPovertyCat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPovertyCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPovertyCat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPovertyCat.Location = New System.Drawing.Point(472, 36)
        Me.lblPovertyCat.Name = "lblPovertyCat"
        Me.lblPovertyCat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPovertyCat.Size = New System.Drawing.Size(29, 15)
        Me.lblPovertyCat.TabIndex = 235
        Me.lblPovertyCat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPovertyCat.Visible = False
        '
        'lblPercentPovDesc
        '
        Me.lblPercentPovDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblPercentPovDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPercentPovDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentPovDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPercentPovDesc.Location = New System.Drawing.Point(428, 19)
        Me.lblPercentPovDesc.Name = "lblPercentPovDesc"
        Me.lblPercentPovDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPercentPovDesc.Size = New System.Drawing.Size(41, 13)
        Me.lblPercentPovDesc.TabIndex = 232
        Me.lblPercentPovDesc.Text = "% Pov:"
        Me.lblPercentPovDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPercentPovDesc.Visible = False
        '
        'lblPercentPov
        '
        Me.lblPercentPov.BackColor = System.Drawing.Color.Transparent
        Me.lblPercentPov.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPercentPov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentPov.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPercentPov.Location = New System.Drawing.Point(468, 19)
        Me.lblPercentPov.Name = "lblPercentPov"
        Me.lblPercentPov.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPercentPov.Size = New System.Drawing.Size(32, 15)
        Me.lblPercentPov.TabIndex = 233
        Me.lblPercentPov.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPercentPov.Visible = False
        '
        '_cmdMenu_5
        '
        Me._cmdMenu_5.BorderWidth = 0
        Me._cmdMenu_5.CellCount = 0
        Me._cmdMenu_5.CellHeight = 0
        Me._cmdMenu_5.CellIndex = 0
        Me._cmdMenu_5.CellLeft = 0
        Me._cmdMenu_5.CellTop = 0
        Me._cmdMenu_5.CellWidth = 0
        Me._cmdMenu_5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cmdMenu_5.Image = CType(resources.GetObject("_cmdMenu_5.Image"), System.Drawing.Image)
        Me._cmdMenu_5.IsComboButton = False
        Me._cmdMenu_5.Location = New System.Drawing.Point(8, 19)
        Me._cmdMenu_5.Name = "_cmdMenu_5"
        Me._cmdMenu_5.ShortcutKeyEnable = False
        Me._cmdMenu_5.Size = New System.Drawing.Size(20, 20)
        Me._cmdMenu_5.TabIndex = 230
        Me._cmdMenu_5.ToolTipText = ""
        Me._cmdMenu_5.Value = 0
        '
        'lblPovertyCatDesc
        '
        Me.lblPovertyCatDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblPovertyCatDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPovertyCatDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPovertyCatDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPovertyCatDesc.Location = New System.Drawing.Point(426, 37)
        Me.lblPovertyCatDesc.Name = "lblPovertyCatDesc"
        Me.lblPovertyCatDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPovertyCatDesc.Size = New System.Drawing.Size(48, 13)
        Me.lblPovertyCatDesc.TabIndex = 234
        Me.lblPovertyCatDesc.Text = "Pov Cat:"
        Me.lblPovertyCatDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPovertyCatDesc.Visible = False
        '
        'lstFamilyInfo
        '
        Me.lstFamilyInfo.AutoIndexResetTopDown = True
        Me.lstFamilyInfo.AutoKeySearch = False
        Me.lstFamilyInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstFamilyInfo.CellEditLimit = 0
        Me.lstFamilyInfo.CharMode = Epm.Components.ListBox.MITAREXListBox.CharModes.ModeNormal
        Me.lstFamilyInfo.HotTracking = False
        Me.lstFamilyInfo.IgnoreSearchEvents = False
        Me.lstFamilyInfo.IsSizing = False
        Me.lstFamilyInfo.Location = New System.Drawing.Point(32, 19)
        Me.lstFamilyInfo.Name = "lstFamilyInfo"
        Me.lstFamilyInfo.Parent = Me._fraUDS_1
        Me.lstFamilyInfo.RowColTextStyle = Epm.Components.ListBox.AlignConstants.Left
        Me.lstFamilyInfo.ScrollTips = False
        Me.lstFamilyInfo.Size = New System.Drawing.Size(464, 65)
        Me.lstFamilyInfo.TabIndex = 231
        Me.lstFamilyInfo.UseManualScrolls = False
        '
        '_fraUDS_0
        '
        Me._fraUDS_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraUDS_0.Controls.Add(Me.lstSlidingFees)
        Me._fraUDS_0.Controls.Add(Me._cmdDemote_2)
        Me._fraUDS_0.Controls.Add(Me._cmdPromote_2)
        Me._fraUDS_0.Controls.Add(Me._cmdMenu_4)
        Me._fraUDS_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraUDS_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUDS.SetIndex(Me._fraUDS_0, CType(0, Short))
        Me._fraUDS_0.Location = New System.Drawing.Point(8, 167)
        Me._fraUDS_0.Name = "_fraUDS_0"
        Me._fraUDS_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraUDS_0.Size = New System.Drawing.Size(505, 81)
        Me._fraUDS_0.TabIndex = 224
        Me._fraUDS_0.TabStop = False
        Me._fraUDS_0.Text = "Sliding Fee Schedule Verification"
        '
        'lstSlidingFees
        '
        Me.lstSlidingFees.AutoIndexResetTopDown = True
        Me.lstSlidingFees.AutoKeySearch = False
        Me.lstSlidingFees.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSlidingFees.CellEditLimit = 0
        Me.lstSlidingFees.CharMode = Epm.Components.ListBox.MITAREXListBox.CharModes.ModeNormal
        Me.lstSlidingFees.HotTracking = False
        Me.lstSlidingFees.IgnoreSearchEvents = False
        Me.lstSlidingFees.IsSizing = False
        Me.lstSlidingFees.Location = New System.Drawing.Point(32, 16)
        Me.lstSlidingFees.Name = "lstSlidingFees"
        Me.lstSlidingFees.Parent = Me._fraUDS_0
        Me.lstSlidingFees.RowColTextStyle = Epm.Components.ListBox.AlignConstants.Left
        Me.lstSlidingFees.ScrollTips = False
        Me.lstSlidingFees.Size = New System.Drawing.Size(431, 59)
        Me.lstSlidingFees.TabIndex = 226
        Me.lstSlidingFees.UseManualScrolls = False
        '
        '_cmdDemote_2
        '
        Me._cmdDemote_2.BorderWidth = 0
        Me._cmdDemote_2.CellCount = 0
        Me._cmdDemote_2.CellHeight = 0
        Me._cmdDemote_2.CellIndex = 0
        Me._cmdDemote_2.CellLeft = 0
        Me._cmdDemote_2.CellTop = 0
        Me._cmdDemote_2.CellWidth = 0
        Me._cmdDemote_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cmdDemote_2.Image = CType(resources.GetObject("_cmdDemote_2.Image"), System.Drawing.Image)
        Me._cmdDemote_2.IsComboButton = False
        Me._cmdDemote_2.Location = New System.Drawing.Point(469, 40)
        Me._cmdDemote_2.Name = "_cmdDemote_2"
        Me._cmdDemote_2.ShortcutKeyEnable = False
        Me._cmdDemote_2.Size = New System.Drawing.Size(27, 27)
        Me._cmdDemote_2.TabIndex = 228
        Me._cmdDemote_2.TabStop = False
        Me._cmdDemote_2.ToolTipText = ""
        Me._cmdDemote_2.Value = 0
        '
        '_cmdPromote_2
        '
        Me._cmdPromote_2.BorderWidth = 0
        Me._cmdPromote_2.CellCount = 0
        Me._cmdPromote_2.CellHeight = 0
        Me._cmdPromote_2.CellIndex = 0
        Me._cmdPromote_2.CellLeft = 0
        Me._cmdPromote_2.CellTop = 0
        Me._cmdPromote_2.CellWidth = 0
        Me._cmdPromote_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cmdPromote_2.Image = CType(resources.GetObject("_cmdPromote_2.Image"), System.Drawing.Image)
        Me._cmdPromote_2.IsComboButton = False
        Me._cmdPromote_2.Location = New System.Drawing.Point(469, 15)
        Me._cmdPromote_2.Name = "_cmdPromote_2"
        Me._cmdPromote_2.ShortcutKeyEnable = False
        Me._cmdPromote_2.Size = New System.Drawing.Size(27, 27)
        Me._cmdPromote_2.TabIndex = 227
        Me._cmdPromote_2.TabStop = False
        Me._cmdPromote_2.ToolTipText = ""
        Me._cmdPromote_2.Value = 0
        '
        '_cmdMenu_4
        '
        Me._cmdMenu_4.BorderWidth = 0
        Me._cmdMenu_4.CellCount = 0
        Me._cmdMenu_4.CellHeight = 0
        Me._cmdMenu_4.CellIndex = 0
        Me._cmdMenu_4.CellLeft = 0
        Me._cmdMenu_4.CellTop = 0
        Me._cmdMenu_4.CellWidth = 0
        Me._cmdMenu_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cmdMenu_4.Image = CType(resources.GetObject("_cmdMenu_4.Image"), System.Drawing.Image)
        Me._cmdMenu_4.IsComboButton = False
        Me._cmdMenu_4.Location = New System.Drawing.Point(8, 16)
        Me._cmdMenu_4.Name = "_cmdMenu_4"
        Me._cmdMenu_4.ShortcutKeyEnable = False
        Me._cmdMenu_4.Size = New System.Drawing.Size(20, 20)
        Me._cmdMenu_4.TabIndex = 225
        Me._cmdMenu_4.ToolTipText = ""
        Me._cmdMenu_4.Value = 0
        '
        '_cboUDS_4
        '
        Me._cboUDS_4.AddSelectedItemTextToCombo = True
        Me._cboUDS_4.AutoKeySearch = True
        Me._cboUDS_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_4.BulkUpdate = False
        Me._cboUDS_4.CalledFromTasking = False
        Me._cboUDS_4.CheckList = False
        Me._cboUDS_4.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_4.GrandeItemList = False
        Me._cboUDS_4.Indented = False
        Me._cboUDS_4.Location = New System.Drawing.Point(147, 21)
        Me._cboUDS_4.MaxDropDownLines = 8
		Me._cboUDS_4.MaxListItems = ngMaxSQLInt
        Me._cboUDS_4.MultiSelect = False
        Me._cboUDS_4.Name = "_cboUDS_4"
        Me._cboUDS_4.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_4.Separator = ";"
        Me._cboUDS_4.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_4.TabIndex = 223
        '
        '_cboUDS_3
        '
        Me._cboUDS_3.AddSelectedItemTextToCombo = True
        Me._cboUDS_3.AutoKeySearch = True
        Me._cboUDS_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_3.BulkUpdate = False
        Me._cboUDS_3.CalledFromTasking = False
        Me._cboUDS_3.CheckList = False
        Me._cboUDS_3.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_3.GrandeItemList = False
        Me._cboUDS_3.Indented = False
        Me._cboUDS_3.Location = New System.Drawing.Point(8, 141)
        Me._cboUDS_3.MaxDropDownLines = 8
		Me._cboUDS_3.MaxListItems = ngMaxSQLInt
        Me._cboUDS_3.MultiSelect = False
        Me._cboUDS_3.Name = "_cboUDS_3"
        Me._cboUDS_3.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_3.Separator = ";"
        Me._cboUDS_3.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_3.TabIndex = 221
        '
        'chkSelfPay
        '
        Me.chkSelfPay.BackColor = System.Drawing.SystemColors.Control
        Me.chkSelfPay.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSelfPay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSelfPay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelfPay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSelfPay.Location = New System.Drawing.Point(567, 66)
        Me.chkSelfPay.Name = "chkSelfPay"
        Me.chkSelfPay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSelfPay.Size = New System.Drawing.Size(75, 13)
        Me.chkSelfPay.TabIndex = 219
        Me.chkSelfPay.Text = "Self Pay"
        Me.chkSelfPay.UseVisualStyleBackColor = False
        '
        'cmdSearchUDS
        '
        Me.cmdSearchUDS.BorderWidth = 0
        Me.cmdSearchUDS.CellCount = 0
        Me.cmdSearchUDS.CellHeight = 0
        Me.cmdSearchUDS.CellIndex = 0
        Me.cmdSearchUDS.CellLeft = 0
        Me.cmdSearchUDS.CellTop = 0
        Me.cmdSearchUDS.CellWidth = 0
        Me.cmdSearchUDS.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSearchUDS.Image = CType(resources.GetObject("cmdSearchUDS.Image"), System.Drawing.Image)
        Me.cmdSearchUDS.IsComboButton = False
        Me.cmdSearchUDS.Location = New System.Drawing.Point(544, 64)
        Me.cmdSearchUDS.Name = "cmdSearchUDS"
        Me.cmdSearchUDS.ShortcutKeyEnable = False
        Me.cmdSearchUDS.Size = New System.Drawing.Size(14, 17)
        Me.cmdSearchUDS.TabIndex = 216
        Me.cmdSearchUDS.ToolTipText = ""
        Me.cmdSearchUDS.Value = 0
        '
        'txtSearchUDS
        '
        Me.txtSearchUDS.AcceptsReturn = True
        Me.txtSearchUDS.AllowCharacterTableCharacters = False
        Me.txtSearchUDS.AllowSpaces = False
        Me.txtSearchUDS.AnyCharacter = False
        Me.txtSearchUDS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSearchUDS.CapitalizeFirsCharacterofWords = True
        Me.txtSearchUDS.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearchUDS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearchUDS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearchUDS.HidePromptOnLeave = True
        Me.txtSearchUDS.Location = New System.Drawing.Point(426, 62)
        Me.txtSearchUDS.LowerCaseathruz = False
        Me.txtSearchUDS.Name = "txtSearchUDS"
        Me.txtSearchUDS.Numeric0thru9 = False
        Me.txtSearchUDS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearchUDS.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtSearchUDS.Size = New System.Drawing.Size(134, 20)
        Me.txtSearchUDS.TabIndex = 215
        Me.txtSearchUDS.UpperCaseAthruZ = False
        '
        '_cboUDS_0
        '
        Me._cboUDS_0.AddSelectedItemTextToCombo = True
        Me._cboUDS_0.AutoKeySearch = True
        Me._cboUDS_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_0.BulkUpdate = False
        Me._cboUDS_0.CalledFromTasking = False
        Me._cboUDS_0.CheckList = False
        Me._cboUDS_0.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_0.GrandeItemList = False
        Me._cboUDS_0.Indented = False
        Me._cboUDS_0.Location = New System.Drawing.Point(8, 21)
        Me._cboUDS_0.MaxDropDownLines = 8
		Me._cboUDS_0.MaxListItems = ngMaxSQLInt
        Me._cboUDS_0.MultiSelect = False
        Me._cboUDS_0.Name = "_cboUDS_0"
        Me._cboUDS_0.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_0.Separator = ";"
        Me._cboUDS_0.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_0.TabIndex = 141
        '
        '_cboUDS_1
        '
        Me._cboUDS_1.AddSelectedItemTextToCombo = True
        Me._cboUDS_1.AutoKeySearch = True
        Me._cboUDS_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_1.BulkUpdate = False
        Me._cboUDS_1.CalledFromTasking = False
        Me._cboUDS_1.CheckList = False
        Me._cboUDS_1.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_1.GrandeItemList = False
        Me._cboUDS_1.Indented = False
        Me._cboUDS_1.Location = New System.Drawing.Point(8, 61)
        Me._cboUDS_1.MaxDropDownLines = 8
		Me._cboUDS_1.MaxListItems = ngMaxSQLInt
        Me._cboUDS_1.MultiSelect = False
        Me._cboUDS_1.Name = "_cboUDS_1"
        Me._cboUDS_1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_1.Separator = ";"
        Me._cboUDS_1.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_1.TabIndex = 142
        '
        '_cboUDS_2
        '
        Me._cboUDS_2.AddSelectedItemTextToCombo = True
        Me._cboUDS_2.AutoKeySearch = True
        Me._cboUDS_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboUDS_2.BulkUpdate = False
        Me._cboUDS_2.CalledFromTasking = False
        Me._cboUDS_2.CheckList = False
        Me._cboUDS_2.ComboStyle = Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboUDS_2.GrandeItemList = False
        Me._cboUDS_2.Indented = False
        Me._cboUDS_2.Location = New System.Drawing.Point(8, 101)
        Me._cboUDS_2.MaxDropDownLines = 8
		Me._cboUDS_2.MaxListItems = ngMaxSQLInt
        Me._cboUDS_2.MultiSelect = False
        Me._cboUDS_2.Name = "_cboUDS_2"
        Me._cboUDS_2.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboUDS_2.Separator = ";"
        Me._cboUDS_2.Size = New System.Drawing.Size(134, 21)
        Me._cboUDS_2.TabIndex = 143
        '
        'lblDecendancy
        '
        Me.lblDecendancy.AutoSize = True
        Me.lblDecendancy.BackColor = System.Drawing.SystemColors.Control
        Me.lblDecendancy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDecendancy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDecendancy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDecendancy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDecendancy.Location = New System.Drawing.Point(426, 7)
        Me.lblDecendancy.Name = "lblDecendancy"
        Me.lblDecendancy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDecendancy.Size = New System.Drawing.Size(73, 13)
        Me.lblDecendancy.TabIndex = 250
        Me.lblDecendancy.Text = "Descendancy"
        '
        'lblIHSEligStatus
        '
        Me.lblIHSEligStatus.AutoSize = True
        Me.lblIHSEligStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblIHSEligStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIHSEligStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblIHSEligStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIHSEligStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIHSEligStatus.Location = New System.Drawing.Point(286, 87)
        Me.lblIHSEligStatus.Name = "lblIHSEligStatus"
        Me.lblIHSEligStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIHSEligStatus.Size = New System.Drawing.Size(100, 13)
        Me.lblIHSEligStatus.TabIndex = 246
        Me.lblIHSEligStatus.Text = "IHS Eligibility Status"
        '
        '_lblUD_20
        '
        Me._lblUD_20.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_20.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUD.SetIndex(Me._lblUD_20, CType(20, Short))
        Me._lblUD_20.Location = New System.Drawing.Point(147, 47)
        Me._lblUD_20.Name = "_lblUD_20"
        Me._lblUD_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_20.Size = New System.Drawing.Size(33, 13)
        Me._lblUD_20.TabIndex = 242
        Me._lblUD_20.Text = "Race"
        '
        '_lblUD_24
        '
        Me._lblUD_24.AutoSize = True
        Me._lblUD_24.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_24.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_24.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUD.SetIndex(Me._lblUD_24, CType(24, Short))
        Me._lblUD_24.Location = New System.Drawing.Point(147, 127)
        Me._lblUD_24.Name = "_lblUD_24"
        Me._lblUD_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_24.Size = New System.Drawing.Size(77, 13)
        Me._lblUD_24.TabIndex = 240
        Me._lblUD_24.Text = "Veteran Status"
        '
        '_lblUD_21
        '
        Me._lblUD_21.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_21.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUD.SetIndex(Me._lblUD_21, CType(21, Short))
        Me._lblUD_21.Location = New System.Drawing.Point(147, 87)
        Me._lblUD_21.Name = "_lblUD_21"
        Me._lblUD_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_21.Size = New System.Drawing.Size(47, 13)
        Me._lblUD_21.TabIndex = 234
        Me._lblUD_21.Text = "Ethnicity"
        '
        '_lblUD_10
        '
        Me._lblUD_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUD.SetIndex(Me._lblUD_10, CType(10, Short))
        Me._lblUD_10.Location = New System.Drawing.Point(8, 127)
        Me._lblUD_10.Name = "_lblUD_10"
        Me._lblUD_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_10.Size = New System.Drawing.Size(135, 13)
        Me._lblUD_10.TabIndex = 220
        Me._lblUD_10.Text = "Public Housing Primary Care"
        '
        '_lblUD_16
        '
        Me._lblUD_16.AutoSize = True
        Me._lblUD_16.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_16.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUD.SetIndex(Me._lblUD_16, CType(16, Short))
        Me._lblUD_16.Location = New System.Drawing.Point(8, 7)
        Me._lblUD_16.Name = "_lblUD_16"
        Me._lblUD_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_16.Size = New System.Drawing.Size(86, 13)
        Me._lblUD_16.TabIndex = 147
        Me._lblUD_16.Text = "Homeless Status"
        '
        '_lblUD_17
        '
        Me._lblUD_17.AutoSize = True
        Me._lblUD_17.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_17.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUD.SetIndex(Me._lblUD_17, CType(17, Short))
        Me._lblUD_17.Location = New System.Drawing.Point(8, 47)
        Me._lblUD_17.Name = "_lblUD_17"
        Me._lblUD_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_17.Size = New System.Drawing.Size(113, 13)
        Me._lblUD_17.TabIndex = 146
        Me._lblUD_17.Text = "Migrant Worker Status"
        '
        '_lblUD_18
        '
        Me._lblUD_18.AutoSize = True
        Me._lblUD_18.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUD.SetIndex(Me._lblUD_18, CType(18, Short))
        Me._lblUD_18.Location = New System.Drawing.Point(8, 87)
        Me._lblUD_18.Name = "_lblUD_18"
        Me._lblUD_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_18.Size = New System.Drawing.Size(88, 13)
        Me._lblUD_18.TabIndex = 145
        Me._lblUD_18.Text = "Language Barrier"
        '
        '_lblUD_19
        '
        Me._lblUD_19.AutoSize = True
        Me._lblUD_19.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUD.SetIndex(Me._lblUD_19, CType(19, Short))
        Me._lblUD_19.Location = New System.Drawing.Point(426, 48)
        Me._lblUD_19.Name = "_lblUD_19"
        Me._lblUD_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_19.Size = New System.Drawing.Size(130, 13)
        Me._lblUD_19.TabIndex = 144
        Me._lblUD_19.Text = "Primary Medical Coverage"
        '
        '_lblUD_23
        '
        Me._lblUD_23.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUD.SetIndex(Me._lblUD_23, CType(23, Short))
        Me._lblUD_23.Location = New System.Drawing.Point(287, 47)
        Me._lblUD_23.Name = "_lblUD_23"
        Me._lblUD_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_23.Size = New System.Drawing.Size(80, 13)
        Me._lblUD_23.TabIndex = 239
        Me._lblUD_23.Text = "Blood Quantum"
        '
        '_lblUD_22
        '
        Me._lblUD_22.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUD.SetIndex(Me._lblUD_22, CType(22, Short))
        Me._lblUD_22.Location = New System.Drawing.Point(286, 7)
        Me._lblUD_22.Name = "_lblUD_22"
        Me._lblUD_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_22.Size = New System.Drawing.Size(78, 13)
        Me._lblUD_22.TabIndex = 237
        Me._lblUD_22.Text = "Tribal Affiliation"
        '
        '_lblUD_11
        '
        Me._lblUD_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUD.SetIndex(Me._lblUD_11, CType(11, Short))
        Me._lblUD_11.Location = New System.Drawing.Point(147, 7)
        Me._lblUD_11.Name = "_lblUD_11"
        Me._lblUD_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_11.Size = New System.Drawing.Size(134, 13)
        Me._lblUD_11.TabIndex = 222
        Me._lblUD_11.Text = "School Based Health Center"
        '
        'lblTribalClassification
        '
        Me.lblTribalClassification.AutoSize = True
        Me.lblTribalClassification.BackColor = System.Drawing.SystemColors.Control
        Me.lblTribalClassification.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTribalClassification.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTribalClassification.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTribalClassification.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTribalClassification.Location = New System.Drawing.Point(287, 127)
        Me.lblTribalClassification.Name = "lblTribalClassification"
        Me.lblTribalClassification.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTribalClassification.Size = New System.Drawing.Size(125, 13)
        Me.lblTribalClassification.TabIndex = 248
        Me.lblTribalClassification.Text = "Classification/Beneficiary"
        '
        'VSViewPort1
        '
        Me.VSViewPort1.Caption = "E&xt"
        Me.VSViewPort1.Controls.Add(Me.lstExternal)
        Me.VSViewPort1.Controls.Add(Me.txtOtherIDNbr)
        Me.VSViewPort1.Controls.Add(Me._cmdMenu_3)
        Me.VSViewPort1.Controls.Add(Me._lblLabel_46)
        Me.VSViewPort1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VSViewPort1.Location = New System.Drawing.Point(0, 0)
        Me.VSViewPort1.Name = "VSViewPort1"
        Me.VSViewPort1.Size = New System.Drawing.Size(652, 438)
        Me.VSViewPort1.TabIndex = 156
        Me.VSViewPort1.Text = "E&xt"
        '
        'lstExternal
        '
        Me.lstExternal.AutoIndexResetTopDown = True
        Me.lstExternal.AutoKeySearch = False
        Me.lstExternal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstExternal.CellEditLimit = 0
        Me.lstExternal.CharMode = Epm.Components.ListBox.MITAREXListBox.CharModes.ModeNormal
        Me.lstExternal.HotTracking = False
        Me.lstExternal.IgnoreSearchEvents = False
        Me.lstExternal.IsSizing = False
        Me.lstExternal.Location = New System.Drawing.Point(34, 8)
    End Sub
End Class
