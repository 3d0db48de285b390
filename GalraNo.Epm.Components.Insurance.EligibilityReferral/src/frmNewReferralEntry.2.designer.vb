Partial Friend Class frmNewReferralEntry
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewReferralEntry))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.lstReqDiags = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lstCPT4 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lstSearch = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
		Me._optDateRange_1 = New System.Windows.Forms.RadioButton
		Me._optDateRange_0 = New System.Windows.Forms.RadioButton
        Me.cboTypeOfService = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.dcbDateOfService = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.cboPOSOverride = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboEntityType = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.txtRefIDCode = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cboRefCodeQualifier = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboCodeQualifier = New GalraNo.Epm.Components.UI.MITAREXComboEx()
		Me.pbProgress = New System.Windows.Forms.ProgressBar
		Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
		Me.txtNotes = New System.Windows.Forms.TextBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdReferringTo = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtIDCode = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cboInsurances = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.txtNumberVisits = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._cmdDrill_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdDrill_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtReferringTo = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cboRendering = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboRendLocation = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.dcbFromDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.dcbThruDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
		Me.lblThruDate = New System.Windows.Forms.Label
		Me.lblFromDate = New System.Windows.Forms.Label
		Me.lblTypeOfService = New System.Windows.Forms.Label
		Me.lblDateOfService = New System.Windows.Forms.Label
		Me.lblPlaceOfService = New System.Windows.Forms.Label
		Me.lblEntityType = New System.Windows.Forms.Label
		Me.lblRefIDCode = New System.Windows.Forms.Label
		Me.lblRefCodeQualifier = New System.Windows.Forms.Label
		Me.lblCodeQualifier = New System.Windows.Forms.Label
		Me.lblStatus = New System.Windows.Forms.Label
		Me.imgNewReferralEntry = New System.Windows.Forms.PictureBox
		Me.lblIDCode = New System.Windows.Forms.Label
		Me.lblReqLoc = New System.Windows.Forms.Label
		Me.lblICD9 = New System.Windows.Forms.Label
		Me.lblCPT4 = New System.Windows.Forms.Label
		Me.lblNumberOfEnc = New System.Windows.Forms.Label
		Me.lblNotes = New System.Windows.Forms.Label
		Me.lblReferredTo = New System.Windows.Forms.Label
		Me.lblReqPhy = New System.Windows.Forms.Label
		Me.lblInsurance = New System.Windows.Forms.Label
		Me.imgIns = New System.Windows.Forms.PictureBox
        Me.cmdDrill = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray()
		Me.optDateRange = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optAlternateSearchOptions = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me._optMemberID1 = New System.Windows.Forms.RadioButton
		Me._optNameDOBMID1 = New System.Windows.Forms.RadioButton
		Me._optNameDOB1 = New System.Windows.Forms.RadioButton
		Me._optNameMID1 = New System.Windows.Forms.RadioButton
		Me.chkDeactivateInsurance = New System.Windows.Forms.CheckBox
		Me.grpSearchOptions = New System.Windows.Forms.GroupBox
        Me.cboEventQualifier = New GalraNo.Epm.Components.UI.MITAREXComboEx()
		Me.lblEventQualifier = New System.Windows.Forms.Label
        Me.cmdFlow = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdArrow = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
		Me.grpBenefitOptions = New System.Windows.Forms.GroupBox
		Me._optBenefitCPT4 = New System.Windows.Forms.RadioButton
		Me._optBenefitService = New System.Windows.Forms.RadioButton
        CType(Me.lstReqDiags, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstCPT4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTypeOfService, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dcbDateOfService, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPOSOverride, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEntityType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRefIDCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRefCodeQualifier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCodeQualifier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdReferringTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIDCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboInsurances, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumberVisits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdDrill_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdDrill_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReferringTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRendering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRendLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dcbFromDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dcbThruDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgNewReferralEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgIns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optDateRange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optAlternateSearchOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSearchOptions.SuspendLayout()
        CType(Me.cboEventQualifier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFlow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBenefitOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstReqDiags
        '
        Me.lstReqDiags.AutoIndexResetTopDown = True
        Me.lstReqDiags.AutoKeySearch = False
        Me.lstReqDiags.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstReqDiags.CellEditLimit = 0
        Me.lstReqDiags.CharMode = CType(2, GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes)
        Me.lstReqDiags.HotTracking = False
        Me.lstReqDiags.IgnoreSearchEvents = False
        Me.lstReqDiags.IsSizing = False
        Me.lstReqDiags.Location = New System.Drawing.Point(32, 344)
        Me.lstReqDiags.Name = "lstReqDiags"
        Me.lstReqDiags.Parent = Me
        Me.lstReqDiags.RowColTextStyle = 0
        Me.lstReqDiags.ScrollTips = False
        Me.lstReqDiags.Size = New System.Drawing.Size(413, 101)
        Me.lstReqDiags.TabIndex = 2
        Me.lstReqDiags.UseManualScrolls = False
        '
        'lstCPT4
        '
        Me.lstCPT4.AutoIndexResetTopDown = True
        Me.lstCPT4.AutoKeySearch = False
        Me.lstCPT4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstCPT4.CellEditLimit = 0
        Me.lstCPT4.CharMode = CType(2, GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes)
        Me.lstCPT4.HotTracking = False
        Me.lstCPT4.IgnoreSearchEvents = False
        Me.lstCPT4.IsSizing = False
        Me.lstCPT4.Location = New System.Drawing.Point(34, 224)
        Me.lstCPT4.Name = "lstCPT4"
        Me.lstCPT4.Parent = Me
        Me.lstCPT4.RowColTextStyle = 0
        Me.lstCPT4.ScrollTips = False
        Me.lstCPT4.Size = New System.Drawing.Size(410, 101)
        Me.lstCPT4.TabIndex = 3
        Me.lstCPT4.UseManualScrolls = False
        '
        'lstSearch
        '
        Me.lstSearch.AutoIndexResetTopDown = True
        Me.lstSearch.AutoKeySearch = False
        Me.lstSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSearch.CellEditLimit = 0
        Me.lstSearch.CharMode = CType(2, GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes)
        Me.lstSearch.HotTracking = False
        Me.lstSearch.IgnoreSearchEvents = False
        Me.lstSearch.IsSizing = False
        Me.lstSearch.Location = New System.Drawing.Point(368, 571)
        Me.lstSearch.Name = "lstSearch"
        Me.lstSearch.Parent = Me
        Me.lstSearch.RowColTextStyle = 0
        Me.lstSearch.ScrollTips = False
        Me.lstSearch.Size = New System.Drawing.Size(45, 25)
        Me.lstSearch.TabIndex = 4
        Me.lstSearch.UseManualScrolls = False
        Me.lstSearch.Visible = False
        '
        '_optDateRange_1
        '
        Me._optDateRange_1.BackColor = System.Drawing.SystemColors.Control
        Me._optDateRange_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDateRange_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optDateRange_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDateRange_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDateRange.SetIndex(Me._optDateRange_1, CType(1, Short))
		Me._optDateRange_1.Location = New System.Drawing.Point(494, 473)
		Me._optDateRange_1.Name = "_optDateRange_1"
		Me._optDateRange_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optDateRange_1.Size = New System.Drawing.Size(15, 22)
		Me._optDateRange_1.TabIndex = 45
		Me._optDateRange_1.TabStop = True
		Me._optDateRange_1.Text = "k"
		Me._optDateRange_1.UseVisualStyleBackColor = False
		'
		'_optDateRange_0
		'
		Me._optDateRange_0.BackColor = System.Drawing.SystemColors.Control
		Me._optDateRange_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optDateRange_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optDateRange_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optDateRange_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDateRange.SetIndex(Me._optDateRange_0, CType(0, Short))
		Me._optDateRange_0.Location = New System.Drawing.Point(468, 473)
		Me._optDateRange_0.Name = "_optDateRange_0"
		Me._optDateRange_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optDateRange_0.Size = New System.Drawing.Size(15, 22)
		Me._optDateRange_0.TabIndex = 44
		Me._optDateRange_0.TabStop = True
		Me._optDateRange_0.UseVisualStyleBackColor = False
		'
        'cboTypeOfService
        '
        Me.cboTypeOfService.AddSelectedItemTextToCombo = True
        Me.cboTypeOfService.AutoKeySearch = True
        Me.cboTypeOfService.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboTypeOfService.BulkUpdate = False
        Me.cboTypeOfService.CalledFromTasking = False
        Me.cboTypeOfService.CheckList = True
        Me.cboTypeOfService.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboList
        Me.cboTypeOfService.GrandeItemList = False
        Me.cboTypeOfService.Indented = False
        Me.cboTypeOfService.Location = New System.Drawing.Point(128, 515)
        Me.cboTypeOfService.MaxDropDownLines = 8
        Me.cboTypeOfService.MaxListItems = 2147483647
        Me.cboTypeOfService.MultiSelect = True
        Me.cboTypeOfService.Name = "cboTypeOfService"
        Me.cboTypeOfService.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboTypeOfService.Separator = ";"
        Me.cboTypeOfService.Size = New System.Drawing.Size(321, 21)
        Me.cboTypeOfService.TabIndex = 39
        '
        'dcbDateOfService
        '
        Me.dcbDateOfService.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dcbDateOfService.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dcbDateOfService.Location = New System.Drawing.Point(360, 475)
        Me.dcbDateOfService.Margin = New System.Windows.Forms.Padding(0)
        Me.dcbDateOfService.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.dcbDateOfService.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.dcbDateOfService.Name = "dcbDateOfService"
        Me.dcbDateOfService.Size = New System.Drawing.Size(89, 22)
        Me.dcbDateOfService.TabIndex = 37
        '
        'cboPOSOverride
        '
        Me.cboPOSOverride.AddSelectedItemTextToCombo = True
        Me.cboPOSOverride.AutoKeySearch = True
        Me.cboPOSOverride.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboPOSOverride.BulkUpdate = False
        Me.cboPOSOverride.CalledFromTasking = False
        Me.cboPOSOverride.CheckList = False
        Me.cboPOSOverride.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboList
        Me.cboPOSOverride.GrandeItemList = False
        Me.cboPOSOverride.Indented = False
        Me.cboPOSOverride.Location = New System.Drawing.Point(8, 475)
        Me.cboPOSOverride.MaxDropDownLines = 8
        Me.cboPOSOverride.MaxListItems = 2147483647
        Me.cboPOSOverride.MultiSelect = False
        Me.cboPOSOverride.Name = "cboPOSOverride"
        Me.cboPOSOverride.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboPOSOverride.Separator = ";"
        Me.cboPOSOverride.Size = New System.Drawing.Size(344, 21)
        Me.cboPOSOverride.TabIndex = 35
        '
        'cboEntityType
        '
        Me.cboEntityType.AddSelectedItemTextToCombo = True
        Me.cboEntityType.AutoKeySearch = True
        Me.cboEntityType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboEntityType.BulkUpdate = False
        Me.cboEntityType.CalledFromTasking = False
        Me.cboEntityType.CheckList = False
        Me.cboEntityType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboList
        Me.cboEntityType.GrandeItemList = False
        Me.cboEntityType.Indented = False
        Me.cboEntityType.Location = New System.Drawing.Point(312, 102)
        Me.cboEntityType.MaxDropDownLines = 8
        Me.cboEntityType.MaxListItems = 2147483647
        Me.cboEntityType.MultiSelect = False
        Me.cboEntityType.Name = "cboEntityType"
        Me.cboEntityType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboEntityType.Separator = ";"
        Me.cboEntityType.Size = New System.Drawing.Size(136, 21)
        Me.cboEntityType.TabIndex = 32
        '
        'txtRefIDCode
        '
        Me.txtRefIDCode.AcceptsReturn = True
        Me.txtRefIDCode.AllowCharacterTableCharacters = False
        Me.txtRefIDCode.AllowSpaces = False
        Me.txtRefIDCode.AnyCharacter = False
        Me.txtRefIDCode.CapitalizeFirsCharacterofWords = True
        Me.txtRefIDCode.HidePromptOnLeave = True
        Me.txtRefIDCode.Location = New System.Drawing.Point(312, 184)
        Me.txtRefIDCode.LowerCaseathruz = False
        Me.txtRefIDCode.Name = "txtRefIDCode"
        Me.txtRefIDCode.Numeric0thru9 = False
        Me.txtRefIDCode.ScrollBars = 0
        Me.txtRefIDCode.Size = New System.Drawing.Size(134, 20)
        Me.txtRefIDCode.TabIndex = 28
        Me.txtRefIDCode.UpperCaseAthruZ = False
        '
        'cboRefCodeQualifier
        '
        Me.cboRefCodeQualifier.AddSelectedItemTextToCombo = True
        Me.cboRefCodeQualifier.AutoKeySearch = True
        Me.cboRefCodeQualifier.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboRefCodeQualifier.BulkUpdate = False
        Me.cboRefCodeQualifier.CalledFromTasking = False
        Me.cboRefCodeQualifier.CheckList = False
        Me.cboRefCodeQualifier.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboList
        Me.cboRefCodeQualifier.GrandeItemList = False
        Me.cboRefCodeQualifier.Indented = False
        Me.cboRefCodeQualifier.Location = New System.Drawing.Point(8, 184)
        Me.cboRefCodeQualifier.MaxDropDownLines = 8
        Me.cboRefCodeQualifier.MaxListItems = 2147483647
        Me.cboRefCodeQualifier.MultiSelect = False
        Me.cboRefCodeQualifier.Name = "cboRefCodeQualifier"
        Me.cboRefCodeQualifier.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboRefCodeQualifier.Separator = ";"
        Me.cboRefCodeQualifier.Size = New System.Drawing.Size(297, 21)
        Me.cboRefCodeQualifier.TabIndex = 27
        '
        'cboCodeQualifier
        '
        Me.cboCodeQualifier.AddSelectedItemTextToCombo = True
        Me.cboCodeQualifier.AutoKeySearch = True
        Me.cboCodeQualifier.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboCodeQualifier.BulkUpdate = False
        Me.cboCodeQualifier.CalledFromTasking = False
        Me.cboCodeQualifier.CheckList = False
        Me.cboCodeQualifier.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboList
        Me.cboCodeQualifier.GrandeItemList = False
        Me.cboCodeQualifier.Indented = False
        Me.cboCodeQualifier.Location = New System.Drawing.Point(8, 144)
        Me.cboCodeQualifier.MaxDropDownLines = 8
        Me.cboCodeQualifier.MaxListItems = 2147483647
        Me.cboCodeQualifier.MultiSelect = False
        Me.cboCodeQualifier.Name = "cboCodeQualifier"
        Me.cboCodeQualifier.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboCodeQualifier.Separator = ";"
        Me.cboCodeQualifier.Size = New System.Drawing.Size(297, 21)
        Me.cboCodeQualifier.TabIndex = 26
        '
		'pbProgress
		'
		Me.pbProgress.Location = New System.Drawing.Point(8, 611)
		Me.pbProgress.Name = "pbProgress"
		Me.pbProgress.Size = New System.Drawing.Size(281, 17)
		Me.pbProgress.TabIndex = 25
		'
		'tmrSearch
		'
		Me.tmrSearch.Interval = 1
		'
		'txtNotes
		'
		Me.txtNotes.AcceptsReturn = True
		Me.txtNotes.BackColor = System.Drawing.SystemColors.Window
		Me.txtNotes.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNotes.Enabled = False
		Me.txtNotes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNotes.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNotes.Location = New System.Drawing.Point(8, 555)
		Me.txtNotes.MaxLength = 0
		Me.txtNotes.Name = "txtNotes"
		Me.txtNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNotes.Size = New System.Drawing.Size(440, 20)
		Me.txtNotes.TabIndex = 6
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(384, 603)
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
		Me.cmdOK.Enabled = False
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(296, 603)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdReferringTo
		'
		Me.cmdReferringTo.BorderWidth = 0
		Me.cmdReferringTo.CellCount = 0
        Me.cmdReferringTo.CellHeight = 0
        Me.cmdReferringTo.CellIndex = 0
        Me.cmdReferringTo.CellLeft = 0
        Me.cmdReferringTo.CellTop = 0
        Me.cmdReferringTo.CellWidth = 0
        Me.cmdReferringTo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdReferringTo.Image = CType(resources.GetObject("cmdReferringTo.Image"), System.Drawing.Image)
		Me.cmdReferringTo.IsComboButton = False
        Me.cmdReferringTo.Location = New System.Drawing.Point(287, 106)
        Me.cmdReferringTo.Name = "cmdReferringTo"
        Me.cmdReferringTo.ShortcutKeyEnable = False
        Me.cmdReferringTo.Size = New System.Drawing.Size(17, 15)
        Me.cmdReferringTo.TabIndex = 5
        Me.cmdReferringTo.ToolTipText = ""
        Me.cmdReferringTo.Value = 0
        '
        'txtIDCode
        '
        Me.txtIDCode.AcceptsReturn = True
        Me.txtIDCode.AllowCharacterTableCharacters = False
        Me.txtIDCode.AllowSpaces = False
        Me.txtIDCode.AnyCharacter = False
        Me.txtIDCode.CapitalizeFirsCharacterofWords = True
        Me.txtIDCode.HidePromptOnLeave = True
        Me.txtIDCode.Location = New System.Drawing.Point(312, 144)
        Me.txtIDCode.LowerCaseathruz = False
        Me.txtIDCode.Name = "txtIDCode"
        Me.txtIDCode.Numeric0thru9 = False
        Me.txtIDCode.ScrollBars = 0
        Me.txtIDCode.Size = New System.Drawing.Size(134, 20)
        Me.txtIDCode.TabIndex = 7
        Me.txtIDCode.UpperCaseAthruZ = False
        '
        'cboInsurances
        '
        Me.cboInsurances.AddSelectedItemTextToCombo = True
        Me.cboInsurances.AutoKeySearch = True
        Me.cboInsurances.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboInsurances.BulkUpdate = False
        Me.cboInsurances.CalledFromTasking = False
        Me.cboInsurances.CheckList = False
        Me.cboInsurances.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboList
        Me.cboInsurances.GrandeItemList = False
        Me.cboInsurances.Indented = False
        Me.cboInsurances.Location = New System.Drawing.Point(8, 22)
        Me.cboInsurances.MaxDropDownLines = 8
        Me.cboInsurances.MaxListItems = 2147483647
        Me.cboInsurances.MultiSelect = False
        Me.cboInsurances.Name = "cboInsurances"
        Me.cboInsurances.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboInsurances.Separator = ";"
        Me.cboInsurances.Size = New System.Drawing.Size(369, 21)
        Me.cboInsurances.TabIndex = 8
        '
        'txtNumberVisits
        '
        Me.txtNumberVisits.AcceptsReturn = True
        Me.txtNumberVisits.AllowCharacterTableCharacters = False
        Me.txtNumberVisits.AllowSpaces = False
        Me.txtNumberVisits.AnyCharacter = False
        Me.txtNumberVisits.CapitalizeFirsCharacterofWords = True
        Me.txtNumberVisits.HidePromptOnLeave = True
        Me.txtNumberVisits.Location = New System.Drawing.Point(8, 515)
        Me.txtNumberVisits.LowerCaseathruz = False
        Me.txtNumberVisits.Name = "txtNumberVisits"
        Me.txtNumberVisits.Numeric0thru9 = False
        Me.txtNumberVisits.ScrollBars = 0
        Me.txtNumberVisits.Size = New System.Drawing.Size(110, 20)
        Me.txtNumberVisits.TabIndex = 9
        Me.txtNumberVisits.UpperCaseAthruZ = False
        '
        '_cmdDrill_1
        '
        Me._cmdDrill_1.BorderWidth = 0
        Me._cmdDrill_1.CellCount = 0
        Me._cmdDrill_1.CellHeight = 0
        Me._cmdDrill_1.CellIndex = 0
        Me._cmdDrill_1.CellLeft = 0
        Me._cmdDrill_1.CellTop = 0
        Me._cmdDrill_1.CellWidth = 0
        Me._cmdDrill_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cmdDrill_1.Image = CType(resources.GetObject("_cmdDrill_1.Image"), System.Drawing.Image)
        Me._cmdDrill_1.IsComboButton = False
        Me._cmdDrill_1.Location = New System.Drawing.Point(6, 344)
        Me._cmdDrill_1.Name = "_cmdDrill_1"
        Me._cmdDrill_1.ShortcutKeyEnable = False
        Me._cmdDrill_1.Size = New System.Drawing.Size(20, 20)
        Me._cmdDrill_1.TabIndex = 10
        Me._cmdDrill_1.ToolTipText = ""
        Me._cmdDrill_1.Value = 0
        Me._cmdDrill_1.Visible = False
        '
        '_cmdDrill_0
        '
        Me._cmdDrill_0.BorderWidth = 0
        Me._cmdDrill_0.CellCount = 0
        Me._cmdDrill_0.CellHeight = 0
        Me._cmdDrill_0.CellIndex = 0
        Me._cmdDrill_0.CellLeft = 0
        Me._cmdDrill_0.CellTop = 0
        Me._cmdDrill_0.CellWidth = 0
        Me._cmdDrill_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cmdDrill_0.Image = CType(resources.GetObject("_cmdDrill_0.Image"), System.Drawing.Image)
        Me._cmdDrill_0.IsComboButton = False
        Me._cmdDrill_0.Location = New System.Drawing.Point(8, 224)
        Me._cmdDrill_0.Name = "_cmdDrill_0"
        Me._cmdDrill_0.ShortcutKeyEnable = False
        Me._cmdDrill_0.Size = New System.Drawing.Size(20, 20)
        Me._cmdDrill_0.TabIndex = 11
        Me._cmdDrill_0.ToolTipText = ""
        Me._cmdDrill_0.Value = 0
        Me._cmdDrill_0.Visible = False
        '
        'txtReferringTo
        '
        Me.txtReferringTo.AcceptsReturn = True
        Me.txtReferringTo.AllowCharacterTableCharacters = False
        Me.txtReferringTo.AllowSpaces = False
        Me.txtReferringTo.AnyCharacter = False
        Me.txtReferringTo.CapitalizeFirsCharacterofWords = True
        Me.txtReferringTo.HidePromptOnLeave = True
        Me.txtReferringTo.Location = New System.Drawing.Point(8, 102)
        Me.txtReferringTo.LowerCaseathruz = False
        Me.txtReferringTo.Name = "txtReferringTo"
        Me.txtReferringTo.Numeric0thru9 = False
        Me.txtReferringTo.ScrollBars = 0
        Me.txtReferringTo.Size = New System.Drawing.Size(297, 20)
        Me.txtReferringTo.TabIndex = 12
        Me.txtReferringTo.UpperCaseAthruZ = False
        '
        'cboRendering
        '
        Me.cboRendering.AddSelectedItemTextToCombo = True
        Me.cboRendering.AutoKeySearch = True
        Me.cboRendering.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboRendering.BulkUpdate = False
        Me.cboRendering.CalledFromTasking = False
        Me.cboRendering.CheckList = False
        Me.cboRendering.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboList
        Me.cboRendering.GrandeItemList = False
        Me.cboRendering.Indented = False
        Me.cboRendering.Location = New System.Drawing.Point(8, 62)
        Me.cboRendering.MaxDropDownLines = 8
        Me.cboRendering.MaxListItems = 2147483647
        Me.cboRendering.MultiSelect = False
        Me.cboRendering.Name = "cboRendering"
        Me.cboRendering.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboRendering.Separator = ";"
        Me.cboRendering.Size = New System.Drawing.Size(216, 21)
        Me.cboRendering.TabIndex = 13
        '
        'cboRendLocation
        '
        Me.cboRendLocation.AddSelectedItemTextToCombo = True
        Me.cboRendLocation.AutoKeySearch = True
        Me.cboRendLocation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboRendLocation.BulkUpdate = False
        Me.cboRendLocation.CalledFromTasking = False
        Me.cboRendLocation.CheckList = False
        Me.cboRendLocation.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboList
        Me.cboRendLocation.GrandeItemList = False
        Me.cboRendLocation.Indented = False
        Me.cboRendLocation.Location = New System.Drawing.Point(232, 62)
        Me.cboRendLocation.MaxDropDownLines = 8
        Me.cboRendLocation.MaxListItems = 2147483647
        Me.cboRendLocation.MultiSelect = False
        Me.cboRendLocation.Name = "cboRendLocation"
        Me.cboRendLocation.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboRendLocation.Separator = ";"
        Me.cboRendLocation.Size = New System.Drawing.Size(216, 21)
        Me.cboRendLocation.TabIndex = 14
        '
        'dcbFromDate
        '
        Me.dcbFromDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dcbFromDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dcbFromDate.Location = New System.Drawing.Point(466, 515)
        Me.dcbFromDate.Margin = New System.Windows.Forms.Padding(0)
        Me.dcbFromDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.dcbFromDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.dcbFromDate.Name = "dcbFromDate"
        Me.dcbFromDate.Size = New System.Drawing.Size(89, 22)
        Me.dcbFromDate.TabIndex = 40
        '
        'dcbThruDate
        '
        Me.dcbThruDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dcbThruDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dcbThruDate.Location = New System.Drawing.Point(562, 515)
        Me.dcbThruDate.Margin = New System.Windows.Forms.Padding(0)
        Me.dcbThruDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.dcbThruDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.dcbThruDate.Name = "dcbThruDate"
        Me.dcbThruDate.Size = New System.Drawing.Size(89, 22)
        Me.dcbThruDate.TabIndex = 42
        '
        'lblThruDate
        '
        Me.lblThruDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblThruDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblThruDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblThruDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblThruDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThruDate.Location = New System.Drawing.Point(563, 501)
        Me.lblThruDate.Name = "lblThruDate"
        Me.lblThruDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblThruDate.Size = New System.Drawing.Size(81, 13)
        Me.lblThruDate.TabIndex = 43
        Me.lblThruDate.Text = "Thru Date"
        '
        'lblFromDate
        '
        Me.lblFromDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblFromDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFromDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFromDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFromDate.Location = New System.Drawing.Point(467, 501)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFromDate.Size = New System.Drawing.Size(89, 13)
        Me.lblFromDate.TabIndex = 41
        Me.lblFromDate.Text = "From Date"
        '
        'lblTypeOfService
        '
        Me.lblTypeOfService.BackColor = System.Drawing.SystemColors.Control
        Me.lblTypeOfService.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTypeOfService.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTypeOfService.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeOfService.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTypeOfService.Location = New System.Drawing.Point(128, 501)
        Me.lblTypeOfService.Name = "lblTypeOfService"
        Me.lblTypeOfService.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTypeOfService.Size = New System.Drawing.Size(89, 13)
        Me.lblTypeOfService.TabIndex = 38
        Me.lblTypeOfService.Text = "Type Of Service"
        '
        'lblDateOfService
        '
        Me.lblDateOfService.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateOfService.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateOfService.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDateOfService.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateOfService.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDateOfService.Location = New System.Drawing.Point(360, 461)
        Me.lblDateOfService.Name = "lblDateOfService"
        Me.lblDateOfService.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateOfService.Size = New System.Drawing.Size(84, 13)
        Me.lblDateOfService.TabIndex = 36
        Me.lblDateOfService.Text = "Date of Service"
        '
        'lblPlaceOfService
        '
        Me.lblPlaceOfService.BackColor = System.Drawing.SystemColors.Control
        Me.lblPlaceOfService.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPlaceOfService.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPlaceOfService.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlaceOfService.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPlaceOfService.Location = New System.Drawing.Point(8, 461)
        Me.lblPlaceOfService.Name = "lblPlaceOfService"
        Me.lblPlaceOfService.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlaceOfService.Size = New System.Drawing.Size(105, 13)
        Me.lblPlaceOfService.TabIndex = 34
        Me.lblPlaceOfService.Text = "Place Of Service"
        '
        'lblEntityType
        '
        Me.lblEntityType.BackColor = System.Drawing.SystemColors.Control
        Me.lblEntityType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEntityType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEntityType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEntityType.Location = New System.Drawing.Point(312, 88)
        Me.lblEntityType.Name = "lblEntityType"
        Me.lblEntityType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEntityType.Size = New System.Drawing.Size(97, 13)
        Me.lblEntityType.TabIndex = 33
        Me.lblEntityType.Text = "Entity Type"
        '
        'lblRefIDCode
        '
        Me.lblRefIDCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblRefIDCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRefIDCode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRefIDCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefIDCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRefIDCode.Location = New System.Drawing.Point(312, 170)
        Me.lblRefIDCode.Name = "lblRefIDCode"
        Me.lblRefIDCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRefIDCode.Size = New System.Drawing.Size(105, 13)
        Me.lblRefIDCode.TabIndex = 31
        Me.lblRefIDCode.Text = "Reference ID Code"
        '
        'lblRefCodeQualifier
        '
        Me.lblRefCodeQualifier.BackColor = System.Drawing.SystemColors.Control
        Me.lblRefCodeQualifier.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRefCodeQualifier.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRefCodeQualifier.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefCodeQualifier.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRefCodeQualifier.Location = New System.Drawing.Point(8, 170)
        Me.lblRefCodeQualifier.Name = "lblRefCodeQualifier"
        Me.lblRefCodeQualifier.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRefCodeQualifier.Size = New System.Drawing.Size(129, 13)
        Me.lblRefCodeQualifier.TabIndex = 30
        Me.lblRefCodeQualifier.Text = "Reference Code Qualifier"
        '
        'lblCodeQualifier
        '
        Me.lblCodeQualifier.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodeQualifier.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCodeQualifier.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCodeQualifier.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodeQualifier.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodeQualifier.Location = New System.Drawing.Point(8, 130)
        Me.lblCodeQualifier.Name = "lblCodeQualifier"
        Me.lblCodeQualifier.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCodeQualifier.Size = New System.Drawing.Size(153, 13)
        Me.lblCodeQualifier.TabIndex = 29
        Me.lblCodeQualifier.Text = "Code Qualifier"
        '
		'lblStatus
		'
		Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
		Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStatus.Location = New System.Drawing.Point(8, 595)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStatus.Size = New System.Drawing.Size(273, 13)
		Me.lblStatus.TabIndex = 24
		Me.lblStatus.Text = "Ready to Submit...."
		'
		'imgNewReferralEntry
		'
		Me.imgNewReferralEntry.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgNewReferralEntry.Location = New System.Drawing.Point(408, 8)
		Me.imgNewReferralEntry.Name = "imgNewReferralEntry"
		Me.imgNewReferralEntry.Size = New System.Drawing.Size(32, 32)
		Me.imgNewReferralEntry.TabIndex = 46
		Me.imgNewReferralEntry.TabStop = False
		'
		'lblIDCode
		'
		Me.lblIDCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblIDCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblIDCode.Enabled = False
		Me.lblIDCode.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblIDCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblIDCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblIDCode.Location = New System.Drawing.Point(312, 130)
		Me.lblIDCode.Name = "lblIDCode"
		Me.lblIDCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblIDCode.Size = New System.Drawing.Size(44, 14)
		Me.lblIDCode.TabIndex = 23
		Me.lblIDCode.Text = "ID Code"
		'
		'lblReqLoc
		'
		Me.lblReqLoc.AutoSize = True
		Me.lblReqLoc.BackColor = System.Drawing.SystemColors.Control
		Me.lblReqLoc.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReqLoc.Enabled = False
		Me.lblReqLoc.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblReqLoc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReqLoc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblReqLoc.Location = New System.Drawing.Point(232, 48)
		Me.lblReqLoc.Name = "lblReqLoc"
		Me.lblReqLoc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReqLoc.Size = New System.Drawing.Size(105, 14)
		Me.lblReqLoc.TabIndex = 22
		Me.lblReqLoc.Text = "Requesting Location"
		'
		'lblICD9
		'
		Me.lblICD9.AutoSize = True
		Me.lblICD9.BackColor = System.Drawing.SystemColors.Control
		Me.lblICD9.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblICD9.Enabled = False
		Me.lblICD9.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblICD9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblICD9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblICD9.Location = New System.Drawing.Point(8, 328)
		Me.lblICD9.Name = "lblICD9"
		Me.lblICD9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblICD9.Size = New System.Drawing.Size(42, 14)
		Me.lblICD9.TabIndex = 21
		Me.lblICD9.Text = "ICD-CM"
		'
		'lblCPT4
		'
		Me.lblCPT4.AutoSize = True
		Me.lblCPT4.BackColor = System.Drawing.SystemColors.Control
		Me.lblCPT4.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCPT4.Enabled = False
		Me.lblCPT4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblCPT4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCPT4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCPT4.Location = New System.Drawing.Point(8, 208)
		Me.lblCPT4.Name = "lblCPT4"
		Me.lblCPT4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCPT4.Size = New System.Drawing.Size(32, 14)
		Me.lblCPT4.TabIndex = 20
		Me.lblCPT4.Text = "CPT4"
		'
		'lblNumberOfEnc
		'
		Me.lblNumberOfEnc.AutoSize = True
		Me.lblNumberOfEnc.BackColor = System.Drawing.SystemColors.Control
		Me.lblNumberOfEnc.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNumberOfEnc.Enabled = False
		Me.lblNumberOfEnc.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblNumberOfEnc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNumberOfEnc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNumberOfEnc.Location = New System.Drawing.Point(8, 501)
		Me.lblNumberOfEnc.Name = "lblNumberOfEnc"
		Me.lblNumberOfEnc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNumberOfEnc.Size = New System.Drawing.Size(115, 14)
		Me.lblNumberOfEnc.TabIndex = 19
		Me.lblNumberOfEnc.Text = "Number of Encounters"
		'
		'lblNotes
		'
		Me.lblNotes.BackColor = System.Drawing.SystemColors.Control
		Me.lblNotes.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNotes.Enabled = False
		Me.lblNotes.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblNotes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNotes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNotes.Location = New System.Drawing.Point(8, 541)
		Me.lblNotes.Name = "lblNotes"
		Me.lblNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNotes.Size = New System.Drawing.Size(35, 13)
		Me.lblNotes.TabIndex = 18
		Me.lblNotes.Text = "Notes"
		'
		'lblReferredTo
		'
		Me.lblReferredTo.AutoSize = True
		Me.lblReferredTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblReferredTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReferredTo.Enabled = False
		Me.lblReferredTo.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblReferredTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReferredTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblReferredTo.Location = New System.Drawing.Point(8, 88)
		Me.lblReferredTo.Name = "lblReferredTo"
		Me.lblReferredTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReferredTo.Size = New System.Drawing.Size(64, 14)
		Me.lblReferredTo.TabIndex = 17
		Me.lblReferredTo.Text = "Referred To"
		'
		'lblReqPhy
		'
		Me.lblReqPhy.AutoSize = True
		Me.lblReqPhy.BackColor = System.Drawing.SystemColors.Control
		Me.lblReqPhy.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReqPhy.Enabled = False
		Me.lblReqPhy.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblReqPhy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReqPhy.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblReqPhy.Location = New System.Drawing.Point(8, 48)
		Me.lblReqPhy.Name = "lblReqPhy"
		Me.lblReqPhy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReqPhy.Size = New System.Drawing.Size(110, 14)
		Me.lblReqPhy.TabIndex = 16
		Me.lblReqPhy.Text = "Requesting Physician"
		'
		'lblInsurance
		'
		Me.lblInsurance.AutoSize = True
		Me.lblInsurance.BackColor = System.Drawing.SystemColors.Control
		Me.lblInsurance.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInsurance.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInsurance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInsurance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInsurance.Location = New System.Drawing.Point(8, 8)
		Me.lblInsurance.Name = "lblInsurance"
		Me.lblInsurance.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInsurance.Size = New System.Drawing.Size(96, 14)
		Me.lblInsurance.TabIndex = 15
		Me.lblInsurance.Text = "Patient Insurances"
		'
		'imgIns
		'
		Me.imgIns.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgIns.Location = New System.Drawing.Point(408, 0)
		Me.imgIns.Name = "imgIns"
		Me.imgIns.Size = New System.Drawing.Size(32, 13)
		Me.imgIns.TabIndex = 47
		Me.imgIns.TabStop = False
		'
		'cmdDrill
		'
		CType(Me.cmdDrill, System.Collections.Generic.List(Of GalraNo.Epm.Components.UI.MITAREXFpBtn)).Capacity = 4
		CType(Me.cmdDrill, GalraNo.Epm.Components.UI.MITAREXControlArray(Of GalraNo.Epm.Components.UI.MITAREXFpBtn)).Name = Nothing
		'
		'_optMemberID1
		'
		Me._optMemberID1.AutoSize = True
		Me.optAlternateSearchOptions.SetIndex(Me._optMemberID1, CType(0, Short))
		Me._optMemberID1.Location = New System.Drawing.Point(6, 21)
		Me._optMemberID1.Name = "_optMemberID1"
		Me._optMemberID1.Size = New System.Drawing.Size(72, 18)
		Me._optMemberID1.TabIndex = 0
		Me._optMemberID1.Text = "MemberID"
		Me._optMemberID1.UseVisualStyleBackColor = True
		'
		'_optNameDOBMID1
		'
		Me._optNameDOBMID1.AutoSize = True
		Me._optNameDOBMID1.Checked = True
		Me.optAlternateSearchOptions.SetIndex(Me._optNameDOBMID1, CType(1, Short))
		Me._optNameDOBMID1.Location = New System.Drawing.Point(124, 21)
		Me._optNameDOBMID1.Name = "_optNameDOBMID1"
		Me._optNameDOBMID1.Size = New System.Drawing.Size(97, 18)
		Me._optNameDOBMID1.TabIndex = 1
		Me._optNameDOBMID1.TabStop = True
		Me._optNameDOBMID1.Text = "Name/DOB/MID"
		Me._optNameDOBMID1.UseVisualStyleBackColor = True
		'
		'_optNameDOB1
		'
		Me._optNameDOB1.AutoSize = True
		Me.optAlternateSearchOptions.SetIndex(Me._optNameDOB1, CType(2, Short))
		Me._optNameDOB1.Location = New System.Drawing.Point(6, 45)
		Me._optNameDOB1.Name = "_optNameDOB1"
		Me._optNameDOB1.Size = New System.Drawing.Size(77, 18)
		Me._optNameDOB1.TabIndex = 2
		Me._optNameDOB1.Text = "Name/DOB"
		Me._optNameDOB1.UseVisualStyleBackColor = True
		'
		'_optNameMID1
		'
		Me._optNameMID1.AutoSize = True
		Me.optAlternateSearchOptions.SetIndex(Me._optNameMID1, CType(3, Short))
		Me._optNameMID1.Location = New System.Drawing.Point(124, 45)
		Me._optNameMID1.Name = "_optNameMID1"
		Me._optNameMID1.Size = New System.Drawing.Size(72, 18)
		Me._optNameMID1.TabIndex = 3
		Me._optNameMID1.Text = "Name/MID"
		Me._optNameMID1.UseVisualStyleBackColor = True
		'
		'chkDeactivateInsurance
		'
		Me.chkDeactivateInsurance.AutoSize = True
		Me.chkDeactivateInsurance.Location = New System.Drawing.Point(10, 635)
		Me.chkDeactivateInsurance.Name = "chkDeactivateInsurance"
		Me.chkDeactivateInsurance.Size = New System.Drawing.Size(100, 18)
		Me.chkDeactivateInsurance.TabIndex = 48
		Me.chkDeactivateInsurance.Text = "Create Referral"
		Me.chkDeactivateInsurance.UseVisualStyleBackColor = True
		'
		'grpSearchOptions
		'
		Me.grpSearchOptions.Controls.Add(Me._optNameMID1)
		Me.grpSearchOptions.Controls.Add(Me._optNameDOB1)
		Me.grpSearchOptions.Controls.Add(Me._optNameDOBMID1)
		Me.grpSearchOptions.Controls.Add(Me._optMemberID1)
		Me.grpSearchOptions.Location = New System.Drawing.Point(466, 65)
		Me.grpSearchOptions.Name = "grpSearchOptions"
		Me.grpSearchOptions.Size = New System.Drawing.Size(200, 79)
		Me.grpSearchOptions.TabIndex = 53
		Me.grpSearchOptions.TabStop = False
		Me.grpSearchOptions.Text = "Search Options"
		'
		'cboEventQualifier
		'
		Me.cboEventQualifier.AddSelectedItemTextToCombo = True
		Me.cboEventQualifier.AutoKeySearch = True
		Me.cboEventQualifier.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboEventQualifier.BulkUpdate = False
		Me.cboEventQualifier.CalledFromTasking = False
		Me.cboEventQualifier.CheckList = False
		Me.cboEventQualifier.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboList
		Me.cboEventQualifier.GrandeItemList = False
		Me.cboEventQualifier.Indented = False
		Me.cboEventQualifier.Location = New System.Drawing.Point(8, 540)
		Me.cboEventQualifier.MaxDropDownLines = 8
		Me.cboEventQualifier.MaxListItems = 2147483647
		Me.cboEventQualifier.MultiSelect = False
		Me.cboEventQualifier.Name = "cboEventQualifier"
		Me.cboEventQualifier.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboEventQualifier.Separator = ";"
		Me.cboEventQualifier.Size = New System.Drawing.Size(216, 21)
		Me.cboEventQualifier.TabIndex = 39
		'
		'lblEventQualifier
		'
		Me.lblEventQualifier.BackColor = System.Drawing.SystemColors.Control
		Me.lblEventQualifier.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEventQualifier.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblEventQualifier.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEventQualifier.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEventQualifier.Location = New System.Drawing.Point(8, 530)
		Me.lblEventQualifier.Name = "lblEventQualifier"
		Me.lblEventQualifier.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEventQualifier.Size = New System.Drawing.Size(89, 13)
		Me.lblEventQualifier.TabIndex = 38
		Me.lblEventQualifier.Text = "Event Qualifier"
		'
		'cmdFlow
		'
		Me.cmdFlow.BorderWidth = 0
		Me.cmdFlow.CellCount = 0
        Me.cmdFlow.CellHeight = 0
        Me.cmdFlow.CellIndex = 0
        Me.cmdFlow.CellLeft = 0
        Me.cmdFlow.CellTop = 0
        Me.cmdFlow.CellWidth = 0
        Me.cmdFlow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdFlow.Image = CType(resources.GetObject("cmdFlow.Image"), System.Drawing.Image)
		Me.cmdFlow.IsComboButton = False
        Me.cmdFlow.Location = New System.Drawing.Point(290, 603)
        Me.cmdFlow.Name = "cmdFlow"
        Me.cmdFlow.ShortcutKeyEnable = False
        Me.cmdFlow.Size = New System.Drawing.Size(81, 27)
        Me.cmdFlow.TabIndex = 54
        Me.cmdFlow.Text = "&AutoFlow"
        Me.cmdFlow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFlow.ToolTipText = ""
        Me.cmdFlow.Value = 0
        '
        'cmdArrow
        '
        Me.cmdArrow.BorderWidth = 0
        Me.cmdArrow.CellCount = 0
        Me.cmdArrow.CellHeight = 0
        Me.cmdArrow.CellIndex = 0
        Me.cmdArrow.CellLeft = 0
        Me.cmdArrow.CellTop = 0
        Me.cmdArrow.CellWidth = 0
        Me.cmdArrow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdArrow.Image = CType(resources.GetObject("cmdArrow.Image"), System.Drawing.Image)
        Me.cmdArrow.IsComboButton = False
        Me.cmdArrow.Location = New System.Drawing.Point(368, 603)
        Me.cmdArrow.Name = "cmdArrow"
        Me.cmdArrow.ShortcutKeyEnable = False
        Me.cmdArrow.Size = New System.Drawing.Size(15, 27)
        Me.cmdArrow.TabIndex = 55
        Me.cmdArrow.ToolTipText = ""
        Me.cmdArrow.Value = 0
        '
		'grpBenefitOptions
		'
		Me.grpBenefitOptions.Controls.Add(Me._optBenefitCPT4)
		Me.grpBenefitOptions.Controls.Add(Me._optBenefitService)
		Me.grpBenefitOptions.Location = New System.Drawing.Point(466, 150)
		Me.grpBenefitOptions.Name = "grpBenefitOptions"
		Me.grpBenefitOptions.Size = New System.Drawing.Size(200, 100)
		Me.grpBenefitOptions.TabIndex = 56
		Me.grpBenefitOptions.TabStop = False
		Me.grpBenefitOptions.Text = "Benefit Search Options"
		Me.grpBenefitOptions.Visible = False
		'
		'_optBenefitCPT4
		'
		Me._optBenefitCPT4.AutoSize = True
		Me._optBenefitCPT4.Location = New System.Drawing.Point(7, 39)
		Me._optBenefitCPT4.Name = "_optBenefitCPT4"
		Me._optBenefitCPT4.Size = New System.Drawing.Size(14, 13)
		Me._optBenefitCPT4.TabIndex = 1
		Me._optBenefitCPT4.TabStop = True
		Me._optBenefitCPT4.UseVisualStyleBackColor = True
		'
		'_optBenefitService
		'
		Me._optBenefitService.AutoSize = True
		Me._optBenefitService.Location = New System.Drawing.Point(7, 20)
		Me._optBenefitService.Name = "_optBenefitService"
		Me._optBenefitService.Size = New System.Drawing.Size(14, 13)
		Me._optBenefitService.TabIndex = 0
		Me._optBenefitService.TabStop = True
		Me._optBenefitService.UseVisualStyleBackColor = True
		'
		'frmNewReferralEntry
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(657, 684)
		Me.Controls.Add(Me.grpBenefitOptions)
		Me.Controls.Add(Me.cmdArrow)
		Me.Controls.Add(Me.cmdFlow)
		Me.Controls.Add(Me.grpSearchOptions)
		Me.Controls.Add(Me.chkDeactivateInsurance)
		Me.Controls.Add(Me.lstReqDiags)
		Me.Controls.Add(Me.lstCPT4)
		Me.Controls.Add(Me.lstSearch)
		Me.Controls.Add(Me._optDateRange_1)
		Me.Controls.Add(Me._optDateRange_0)
		Me.Controls.Add(Me.cboTypeOfService)
		Me.Controls.Add(Me.dcbDateOfService)
		Me.Controls.Add(Me.cboPOSOverride)
		Me.Controls.Add(Me.cboEntityType)
        Me.Controls.Add(Me.txtRefIDCode)
        Me.Controls.Add(Me.cboRefCodeQualifier)
        Me.Controls.Add(Me.cboCodeQualifier)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdReferringTo)
        Me.Controls.Add(Me.txtIDCode)
        Me.Controls.Add(Me.cboInsurances)
        Me.Controls.Add(Me.txtNumberVisits)
        Me.Controls.Add(Me._cmdDrill_1)
        Me.Controls.Add(Me._cmdDrill_0)
        Me.Controls.Add(Me.txtReferringTo)
        Me.Controls.Add(Me.cboRendering)
        Me.Controls.Add(Me.cboRendLocation)
        Me.Controls.Add(Me.dcbFromDate)
        Me.Controls.Add(Me.dcbThruDate)
        Me.Controls.Add(Me.lblThruDate)
        Me.Controls.Add(Me.lblFromDate)
        Me.Controls.Add(Me.lblTypeOfService)
        Me.Controls.Add(Me.lblDateOfService)
        Me.Controls.Add(Me.lblPlaceOfService)
        Me.Controls.Add(Me.lblEntityType)
        Me.Controls.Add(Me.lblRefIDCode)
        Me.Controls.Add(Me.lblRefCodeQualifier)
        Me.Controls.Add(Me.lblCodeQualifier)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.imgNewReferralEntry)
        Me.Controls.Add(Me.lblIDCode)
        Me.Controls.Add(Me.lblReqLoc)
        Me.Controls.Add(Me.lblICD9)
        Me.Controls.Add(Me.lblCPT4)
        Me.Controls.Add(Me.lblNumberOfEnc)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.lblReferredTo)
        Me.Controls.Add(Me.lblReqPhy)
        Me.Controls.Add(Me.lblInsurance)
        Me.Controls.Add(Me.imgIns)
		Me.Controls.Add(Me.cboEventQualifier)
		Me.Controls.Add(Me.lblEventQualifier)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(641, 124)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmNewReferralEntry"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "New Referral Request"
        CType(Me.lstReqDiags, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstCPT4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTypeOfService, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dcbDateOfService, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPOSOverride, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEntityType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRefIDCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRefCodeQualifier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCodeQualifier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdReferringTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIDCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboInsurances, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumberVisits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdDrill_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdDrill_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReferringTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRendering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRendLocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dcbFromDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dcbThruDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgNewReferralEntry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgIns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optDateRange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optAlternateSearchOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSearchOptions.ResumeLayout(False)
        Me.grpSearchOptions.PerformLayout()
        CType(Me.cboEventQualifier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFlow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).EndInit()
		Me.grpBenefitOptions.ResumeLayout(False)
		Me.grpBenefitOptions.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
