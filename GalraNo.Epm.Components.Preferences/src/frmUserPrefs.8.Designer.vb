Partial Class frmUserPrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
        Label2.AutoSize = True
        Label2.BackColor = System.Drawing.SystemColors.Control
        Label2.Cursor = System.Windows.Forms.Cursors.Default
        Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Label2.Location = New System.Drawing.Point(8, 17)
        Label2.Name = "Label2"
        Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label2.Size = New System.Drawing.Size(166, 13)
        Label2.TabIndex = 80
        Label2.Text = "Default User/Group For Workflow"
        _vseUserPrefs_8.Caption = "A&utoFlow"
        _vseUserPrefs_8.Controls.Add(_sprAutoFlow_0)
        _vseUserPrefs_8.Controls.Add(_sprAutoFlow_1)
        _vseUserPrefs_8.Controls.Add(_lblLabel_71)
        _vseUserPrefs_8.Controls.Add(_lblLabel_72)
        _vseUserPrefs_8.Dock = System.Windows.Forms.DockStyle.Fill
        _vseUserPrefs_8.Location = New System.Drawing.Point(0, 0)
        _vseUserPrefs_8.Name = "_vseUserPrefs_8"
        _vseUserPrefs_8.Size = New System.Drawing.Size(590, 502)
        _vseUserPrefs_8.TabIndex = 122
        _vseUserPrefs_8.Text = "A&utoFlow"
        _sprAutoFlow_0.AllowMultiBlocks = True
        _sprAutoFlow_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _sprAutoFlow_0.CellTag = ""
        _sprAutoFlow_0.ColHeaderIsRow0 = False
        _sprAutoFlow_0.CtlEditMode = False
        _sprAutoFlow_0.Location = New System.Drawing.Point(8, 22)
        _sprAutoFlow_0.LockForeColor = System.Drawing.Color.Empty
        _sprAutoFlow_0.MoveActiveOnFocus = True
        _sprAutoFlow_0.Name = "_sprAutoFlow_0"
        _sprAutoFlow_0.PrintRowEnd = 0
        _sprAutoFlow_0.PrintRowStart = 0
        _sprAutoFlow_0.RowHeadersAutoText = 0
        _sprAutoFlow_0.RowHeadersShow = False
        _sprAutoFlow_0.ScrollBarTrack = 0
        _sprAutoFlow_0.SelectBlockOptions = 0
        _sprAutoFlow_0.SelectionCount = 0
        _sprAutoFlow_0.SelModeSelected = False
        _sprAutoFlow_0.Size = New System.Drawing.Size(547, 167)
        _sprAutoFlow_0.StartingColNumber = 0
        _sprAutoFlow_0.TabIndex = 123
        _sprAutoFlow_0.ToolTipText = Nothing
        _sprAutoFlow_0.UserColAction = 0
        _sprAutoFlow_0.Value = ""
        _sprAutoFlow_1.AllowMultiBlocks = True
        _sprAutoFlow_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _sprAutoFlow_1.CellTag = ""
        _sprAutoFlow_1.ColHeaderIsRow0 = False
        _sprAutoFlow_1.CtlEditMode = False
        _sprAutoFlow_1.Location = New System.Drawing.Point(8, 211)
        _sprAutoFlow_1.LockForeColor = System.Drawing.Color.Empty
        _sprAutoFlow_1.MoveActiveOnFocus = True
        _sprAutoFlow_1.Name = "_sprAutoFlow_1"
        _sprAutoFlow_1.PrintRowEnd = 0
        _sprAutoFlow_1.PrintRowStart = 0
        _sprAutoFlow_1.RowHeadersAutoText = 0
        _sprAutoFlow_1.RowHeadersShow = False
        _sprAutoFlow_1.ScrollBarTrack = 0
        _sprAutoFlow_1.SelectBlockOptions = 0
        _sprAutoFlow_1.SelectionCount = 0
        _sprAutoFlow_1.SelModeSelected = False
        _sprAutoFlow_1.Size = New System.Drawing.Size(547, 167)
        _sprAutoFlow_1.StartingColNumber = 0
        _sprAutoFlow_1.TabIndex = 124
        _sprAutoFlow_1.ToolTipText = Nothing
        _sprAutoFlow_1.UserColAction = 0
        _sprAutoFlow_1.Value = ""
        _lblLabel_71.AutoSize = True
        _lblLabel_71.BackColor = System.Drawing.Color.Transparent
        _lblLabel_71.Cursor = System.Windows.Forms.Cursors.Default
        _lblLabel_71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblLabel_71.ForeColor = System.Drawing.SystemColors.WindowText
        lblLabel.SetIndex(_lblLabel_71, CType(71, Short))
        _lblLabel_71.Location = New System.Drawing.Point(5, 8)
        _lblLabel_71.Name = "_lblLabel_71"
        _lblLabel_71.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblLabel_71.Size = New System.Drawing.Size(328, 13)
        _lblLabel_71.TabIndex = 126
        _lblLabel_71.Text = "AutoFlow Sequences for menu option ""Check-In/Create Encounter"""
        _lblLabel_72.AutoSize = True
        _lblLabel_72.BackColor = System.Drawing.Color.Transparent
        _lblLabel_72.Cursor = System.Windows.Forms.Cursors.Default
        _lblLabel_72.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblLabel_72.ForeColor = System.Drawing.SystemColors.WindowText
        lblLabel.SetIndex(_lblLabel_72, CType(72, Short))
        _lblLabel_72.Location = New System.Drawing.Point(5, 197)
        _lblLabel_72.Name = "_lblLabel_72"
        _lblLabel_72.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblLabel_72.Size = New System.Drawing.Size(243, 13)
        _lblLabel_72.TabIndex = 125
        _lblLabel_72.Text = "AutoFlow Sequences for menu option ""Checkout"""
        _vseUserPrefs_9.Caption = "Pa&yment Processing"
        _vseUserPrefs_9.Controls.Add(txtUserETMerchantID)
        _vseUserPrefs_9.Controls.Add(txtUserETStoreID)
        _vseUserPrefs_9.Controls.Add(txtUserETTerminalID)
        _vseUserPrefs_9.Controls.Add(lblUserStoreID)
        _vseUserPrefs_9.Controls.Add(lblUserTerminalID)
        _vseUserPrefs_9.Controls.Add(lblUserNoSwipeMID)
        _vseUserPrefs_9.Controls.Add(lblUserSwipeMID)
        _vseUserPrefs_9.Controls.Add(txtUserETNoSwipeMID)
        _vseUserPrefs_9.Controls.Add(txtUserETSwipeMID)
        _vseUserPrefs_9.Controls.Add(ctlHelpPaymentProcess)
        _vseUserPrefs_9.Controls.Add(lblUserRegKeyID)
        _vseUserPrefs_9.Controls.Add(txtUserETRegKeyID)
        _vseUserPrefs_9.Controls.Add(lblUserMerchID)
        _vseUserPrefs_9.Controls.Add(lblCCProcessor)
        _vseUserPrefs_9.Controls.Add(txtCCProcessor)
        _vseUserPrefs_9.Dock = System.Windows.Forms.DockStyle.Fill
        _vseUserPrefs_9.Location = New System.Drawing.Point(0, 0)
        _vseUserPrefs_9.Name = "_vseUserPrefs_9"
        _vseUserPrefs_9.Size = New System.Drawing.Size(590, 502)
        _vseUserPrefs_9.TabIndex = 123
        _vseUserPrefs_9.Text = "Pa&yment Processing"
        txtUserETMerchantID.AcceptsReturn = True
        txtUserETMerchantID.AllowCharacterTableCharacters = False
        txtUserETMerchantID.AllowSpaces = False
        txtUserETMerchantID.AnyCharacter = False
        txtUserETMerchantID.CapitalizeFirsCharacterofWords = True
        txtUserETMerchantID.HidePromptOnLeave = True
        txtUserETMerchantID.Location = New System.Drawing.Point(8, 62)
        txtUserETMerchantID.LowerCaseathruz = False
        txtUserETMerchantID.Name = "txtUserETMerchantID"
        txtUserETMerchantID.Numeric0thru9 = False
        txtUserETMerchantID.ScrollBars = CType(0, System.Windows.Forms.ScrollBars)
        txtUserETMerchantID.Size = New System.Drawing.Size(100, 20)
        txtUserETMerchantID.TabIndex = 618
        txtUserETMerchantID.UpperCaseAthruZ = False
        txtUserETMerchantID.Visible = False
        txtUserETStoreID.AcceptsReturn = True
        txtUserETStoreID.AllowCharacterTableCharacters = False
        txtUserETStoreID.AllowSpaces = False
        txtUserETStoreID.AnyCharacter = False
        txtUserETStoreID.CapitalizeFirsCharacterofWords = True
        txtUserETStoreID.HidePromptOnLeave = True
        txtUserETStoreID.Location = New System.Drawing.Point(114, 102)
        txtUserETStoreID.LowerCaseathruz = False
        txtUserETStoreID.Name = "txtUserETStoreID"
        txtUserETStoreID.Numeric0thru9 = False
        txtUserETStoreID.ScrollBars = CType(0, System.Windows.Forms.ScrollBars)
        txtUserETStoreID.Size = New System.Drawing.Size(100, 20)
        txtUserETStoreID.TabIndex = 617
        txtUserETStoreID.UpperCaseAthruZ = False
        txtUserETStoreID.Visible = False
        txtUserETTerminalID.AcceptsReturn = True
        txtUserETTerminalID.AllowCharacterTableCharacters = False
        txtUserETTerminalID.AllowSpaces = False
        txtUserETTerminalID.AnyCharacter = False
        txtUserETTerminalID.CapitalizeFirsCharacterofWords = True
        txtUserETTerminalID.HidePromptOnLeave = True
        txtUserETTerminalID.Location = New System.Drawing.Point(114, 62)
        txtUserETTerminalID.LowerCaseathruz = False
        txtUserETTerminalID.Name = "txtUserETTerminalID"
        txtUserETTerminalID.Numeric0thru9 = False
        txtUserETTerminalID.ScrollBars = CType(0, System.Windows.Forms.ScrollBars)
        txtUserETTerminalID.Size = New System.Drawing.Size(100, 20)
        txtUserETTerminalID.TabIndex = 616
        txtUserETTerminalID.UpperCaseAthruZ = False
        txtUserETTerminalID.Visible = False
        lblUserStoreID.BackColor = System.Drawing.SystemColors.Control
        lblUserStoreID.FlatStyle = System.Windows.Forms.FlatStyle.System
        lblUserStoreID.ForeColor = System.Drawing.SystemColors.ControlText
        lblUserStoreID.Location = New System.Drawing.Point(114, 86)
        lblUserStoreID.Name = "lblUserStoreID"
        lblUserStoreID.Size = New System.Drawing.Size(58, 13)
        lblUserStoreID.TabIndex = 615
        lblUserStoreID.Text = "Store ID"
        lblUserStoreID.Visible = False
        lblUserTerminalID.BackColor = System.Drawing.SystemColors.Control
        lblUserTerminalID.FlatStyle = System.Windows.Forms.FlatStyle.System
        lblUserTerminalID.ForeColor = System.Drawing.SystemColors.ControlText
        lblUserTerminalID.Location = New System.Drawing.Point(114, 48)
        lblUserTerminalID.Name = "lblUserTerminalID"
        lblUserTerminalID.Size = New System.Drawing.Size(58, 13)
        lblUserTerminalID.TabIndex = 614
        lblUserTerminalID.Text = "Terminal ID"
        lblUserTerminalID.Visible = False
        lblUserNoSwipeMID.BackColor = System.Drawing.SystemColors.Control
        lblUserNoSwipeMID.FlatStyle = System.Windows.Forms.FlatStyle.System
        lblUserNoSwipeMID.ForeColor = System.Drawing.SystemColors.ControlText
        lblUserNoSwipeMID.Location = New System.Drawing.Point(8, 86)
        lblUserNoSwipeMID.Name = "lblUserNoSwipeMID"
        lblUserNoSwipeMID.Size = New System.Drawing.Size(58, 13)
        lblUserNoSwipeMID.TabIndex = 613
        lblUserNoSwipeMID.Text = "Non-Swipe MID"
        lblUserNoSwipeMID.Visible = False
        lblUserSwipeMID.BackColor = System.Drawing.SystemColors.Control
        lblUserSwipeMID.FlatStyle = System.Windows.Forms.FlatStyle.System
        lblUserSwipeMID.ForeColor = System.Drawing.SystemColors.ControlText
        lblUserSwipeMID.Location = New System.Drawing.Point(8, 48)
        lblUserSwipeMID.Name = "lblUserSwipeMID"
        lblUserSwipeMID.Size = New System.Drawing.Size(58, 13)
        lblUserSwipeMID.TabIndex = 612
        lblUserSwipeMID.Text = "Swipe MID"
        lblUserSwipeMID.Visible = False
        txtUserETNoSwipeMID.AcceptsReturn = True
        txtUserETNoSwipeMID.AllowCharacterTableCharacters = False
        txtUserETNoSwipeMID.AllowSpaces = False
        txtUserETNoSwipeMID.AnyCharacter = False
        txtUserETNoSwipeMID.CapitalizeFirsCharacterofWords = True
        txtUserETNoSwipeMID.HidePromptOnLeave = True
        txtUserETNoSwipeMID.Location = New System.Drawing.Point(8, 102)
        txtUserETNoSwipeMID.LowerCaseathruz = False
        txtUserETNoSwipeMID.Name = "txtUserETNoSwipeMID"
        txtUserETNoSwipeMID.Numeric0thru9 = False
        txtUserETNoSwipeMID.ScrollBars = CType(0, System.Windows.Forms.ScrollBars)
        txtUserETNoSwipeMID.Size = New System.Drawing.Size(100, 20)
        txtUserETNoSwipeMID.TabIndex = 611
        txtUserETNoSwipeMID.UpperCaseAthruZ = False
        txtUserETNoSwipeMID.Visible = False
        txtUserETSwipeMID.AcceptsReturn = True
        txtUserETSwipeMID.AllowCharacterTableCharacters = False
        txtUserETSwipeMID.AllowSpaces = False
        txtUserETSwipeMID.AnyCharacter = False
        txtUserETSwipeMID.CapitalizeFirsCharacterofWords = True
        txtUserETSwipeMID.HidePromptOnLeave = True
        txtUserETSwipeMID.Location = New System.Drawing.Point(8, 62)
        txtUserETSwipeMID.LowerCaseathruz = False
        txtUserETSwipeMID.Name = "txtUserETSwipeMID"
        txtUserETSwipeMID.Numeric0thru9 = False
        txtUserETSwipeMID.ScrollBars = CType(0, System.Windows.Forms.ScrollBars)
        txtUserETSwipeMID.Size = New System.Drawing.Size(100, 20)
        txtUserETSwipeMID.TabIndex = 610
        txtUserETSwipeMID.UpperCaseAthruZ = False
        txtUserETSwipeMID.Visible = False
        ctlHelpPaymentProcess.HelpText = Nothing
        ctlHelpPaymentProcess.Location = New System.Drawing.Point(8, 128)
        ctlHelpPaymentProcess.Mode = CType(0, Short)
        ctlHelpPaymentProcess.Name = "ctlHelpPaymentProcess"
        ctlHelpPaymentProcess.Size = New System.Drawing.Size(297, 125)
        ctlHelpPaymentProcess.TabIndex = 609
        ctlHelpPaymentProcess.TitleText = Nothing
        lblUserRegKeyID.BackColor = System.Drawing.SystemColors.Control
        lblUserRegKeyID.Cursor = System.Windows.Forms.Cursors.Default
        lblUserRegKeyID.FlatStyle = System.Windows.Forms.FlatStyle.System
        lblUserRegKeyID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblUserRegKeyID.ForeColor = System.Drawing.SystemColors.ControlText
        lblUserRegKeyID.Location = New System.Drawing.Point(8, 86)
        lblUserRegKeyID.Name = "lblUserRegKeyID"
        lblUserRegKeyID.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblUserRegKeyID.Size = New System.Drawing.Size(105, 13)
        lblUserRegKeyID.TabIndex = 604
        lblUserRegKeyID.Text = "Reg Key"
        lblUserRegKeyID.Visible = False
        txtUserETRegKeyID.AcceptsReturn = True
        txtUserETRegKeyID.AllowCharacterTableCharacters = False
        txtUserETRegKeyID.AllowPromptAsInput = False
        txtUserETRegKeyID.AllowSpaces = False
        txtUserETRegKeyID.AnyCharacter = False
        txtUserETRegKeyID.CapitalizeFirsCharacterofWords = True
        txtUserETRegKeyID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtUserETRegKeyID.HidePromptOnLeave = True
        txtUserETRegKeyID.Location = New System.Drawing.Point(8, 102)
        txtUserETRegKeyID.LowerCaseathruz = False
        txtUserETRegKeyID.Name = "txtUserETRegKeyID"
        txtUserETRegKeyID.Numeric0thru9 = False
        txtUserETRegKeyID.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        txtUserETRegKeyID.ScrollBars = CType(0, System.Windows.Forms.ScrollBars)
        txtUserETRegKeyID.Size = New System.Drawing.Size(100, 20)
        txtUserETRegKeyID.TabIndex = 608
        txtUserETRegKeyID.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        txtUserETRegKeyID.UpperCaseAthruZ = False
        txtUserETRegKeyID.UseSystemPasswordChar = True
        txtUserETRegKeyID.Visible = False
        lblUserMerchID.AutoSize = True
        lblUserMerchID.BackColor = System.Drawing.SystemColors.Control
        lblUserMerchID.Cursor = System.Windows.Forms.Cursors.Default
        lblUserMerchID.FlatStyle = System.Windows.Forms.FlatStyle.System
        lblUserMerchID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblUserMerchID.ForeColor = System.Drawing.SystemColors.WindowText
        lblUserMerchID.Location = New System.Drawing.Point(8, 48)
        lblUserMerchID.Name = "lblUserMerchID"
        lblUserMerchID.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblUserMerchID.Size = New System.Drawing.Size(66, 13)
        lblUserMerchID.TabIndex = 607
        lblUserMerchID.Text = "Merchant ID"
        lblUserMerchID.Visible = False
        lblCCProcessor.AutoSize = True
        lblCCProcessor.BackColor = System.Drawing.SystemColors.Control
        lblCCProcessor.Cursor = System.Windows.Forms.Cursors.Default
        lblCCProcessor.FlatStyle = System.Windows.Forms.FlatStyle.System
        lblCCProcessor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblCCProcessor.ForeColor = System.Drawing.SystemColors.WindowText
        lblCCProcessor.Location = New System.Drawing.Point(8, 8)
        lblCCProcessor.Name = "lblCCProcessor"
        lblCCProcessor.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblCCProcessor.Size = New System.Drawing.Size(109, 13)
        lblCCProcessor.TabIndex = 606
        lblCCProcessor.Text = "Credit Card Processor"
        txtCCProcessor.AcceptsReturn = True
        txtCCProcessor.BackColor = System.Drawing.SystemColors.Window
        txtCCProcessor.Cursor = System.Windows.Forms.Cursors.IBeam
        txtCCProcessor.Enabled = False
        txtCCProcessor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtCCProcessor.ForeColor = System.Drawing.SystemColors.WindowText
        txtCCProcessor.Location = New System.Drawing.Point(8, 24)
        txtCCProcessor.MaxLength = 0
        txtCCProcessor.Name = "txtCCProcessor"
        txtCCProcessor.RightToLeft = System.Windows.Forms.RightToLeft.No
        txtCCProcessor.Size = New System.Drawing.Size(100, 20)
        txtCCProcessor.TabIndex = 605
        _vseUserPrefs_10.Caption = "Anes P&rinting"
        _vseUserPrefs_10.Controls.Add(txtRptMainTitle)
        _vseUserPrefs_10.Controls.Add(lblMainTitle)
        _vseUserPrefs_10.Controls.Add(chkDateTime)
        _vseUserPrefs_10.Controls.Add(chkReportType)
        _vseUserPrefs_10.Controls.Add(chkPracticeTitle)
        _vseUserPrefs_10.Controls.Add(chkTargetEncInfo)
        _vseUserPrefs_10.Dock = System.Windows.Forms.DockStyle.Fill
        _vseUserPrefs_10.Location = New System.Drawing.Point(0, 0)
        _vseUserPrefs_10.Name = "_vseUserPrefs_10"
        _vseUserPrefs_10.Size = New System.Drawing.Size(590, 502)
        _vseUserPrefs_10.TabIndex = 124
        _vseUserPrefs_10.Text = "Anes P&rinting"
        txtRptMainTitle.Location = New System.Drawing.Point(6, 25)
        txtRptMainTitle.Name = "txtRptMainTitle"
        txtRptMainTitle.Size = New System.Drawing.Size(259, 20)
        txtRptMainTitle.TabIndex = 612
        txtRptMainTitle.Text = "Anesthesia Concurrency Audit"
        lblMainTitle.AutoSize = True
        lblMainTitle.BackColor = System.Drawing.Color.Transparent
        lblMainTitle.Cursor = System.Windows.Forms.Cursors.Default
        lblMainTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblMainTitle.ForeColor = System.Drawing.SystemColors.WindowText
        lblMainTitle.Location = New System.Drawing.Point(6, 8)
        lblMainTitle.Name = "lblMainTitle"
        lblMainTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblMainTitle.Size = New System.Drawing.Size(88, 13)
        lblMainTitle.TabIndex = 611
        lblMainTitle.Text = "Report Main Title"
        chkDateTime.BackColor = System.Drawing.SystemColors.Control
        chkDateTime.Cursor = System.Windows.Forms.Cursors.Default
        chkDateTime.FlatStyle = System.Windows.Forms.FlatStyle.System
        chkDateTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        chkDateTime.ForeColor = System.Drawing.SystemColors.ControlText
        chkDateTime.Location = New System.Drawing.Point(6, 92)
        chkDateTime.Name = "chkDateTime"
        chkDateTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        chkDateTime.Size = New System.Drawing.Size(160, 13)
        chkDateTime.TabIndex = 610
        chkDateTime.Text = "Date / Time"
        chkDateTime.UseVisualStyleBackColor = False
        chkReportType.AccessibleDescription = ""
        chkReportType.BackColor = System.Drawing.SystemColors.Control
        chkReportType.Cursor = System.Windows.Forms.Cursors.Default
        chkReportType.FlatStyle = System.Windows.Forms.FlatStyle.System
        chkReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        chkReportType.ForeColor = System.Drawing.SystemColors.ControlText
        chkReportType.Location = New System.Drawing.Point(6, 74)
        chkReportType.Name = "chkReportType"
        chkReportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        chkReportType.Size = New System.Drawing.Size(160, 13)
        chkReportType.TabIndex = 609
        chkReportType.Text = "Report Type"
        chkReportType.UseVisualStyleBackColor = False
        chkPracticeTitle.BackColor = System.Drawing.SystemColors.Control
        chkPracticeTitle.Cursor = System.Windows.Forms.Cursors.Default
        chkPracticeTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        chkPracticeTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        chkPracticeTitle.ForeColor = System.Drawing.SystemColors.ControlText
        chkPracticeTitle.Location = New System.Drawing.Point(6, 56)
        chkPracticeTitle.Name = "chkPracticeTitle"
        chkPracticeTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        chkPracticeTitle.Size = New System.Drawing.Size(160, 13)
        chkPracticeTitle.TabIndex = 608
        chkPracticeTitle.Text = "Practice Title"
        chkPracticeTitle.UseVisualStyleBackColor = False
        chkTargetEncInfo.BackColor = System.Drawing.SystemColors.Control
        chkTargetEncInfo.Cursor = System.Windows.Forms.Cursors.Default
        chkTargetEncInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        chkTargetEncInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        chkTargetEncInfo.ForeColor = System.Drawing.SystemColors.ControlText
        chkTargetEncInfo.Location = New System.Drawing.Point(6, 110)
        chkTargetEncInfo.Name = "chkTargetEncInfo"
        chkTargetEncInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        chkTargetEncInfo.Size = New System.Drawing.Size(159, 13)
        chkTargetEncInfo.TabIndex = 607
        chkTargetEncInfo.Text = "Target Encounter Information"
        chkTargetEncInfo.UseVisualStyleBackColor = False
        txtUserPrefName.AcceptsReturn = True
        txtUserPrefName.AllowCharacterTableCharacters = False
        txtUserPrefName.AllowSpaces = False
        txtUserPrefName.AnyCharacter = False
        txtUserPrefName.CapitalizeFirsCharacterofWords = True
        txtUserPrefName.HidePromptOnLeave = True
        txtUserPrefName.Location = New System.Drawing.Point(8, 24)
        txtUserPrefName.LowerCaseathruz = False
        txtUserPrefName.Name = "txtUserPrefName"
        txtUserPrefName.Numeric0thru9 = False
        txtUserPrefName.ScrollBars = CType(0, System.Windows.Forms.ScrollBars)
        txtUserPrefName.Size = New System.Drawing.Size(186, 20)
        txtUserPrefName.TabIndex = 119
        txtUserPrefName.UpperCaseAthruZ = False
        imgCheck.Cursor = System.Windows.Forms.Cursors.Default
        imgCheck.Location = New System.Drawing.Point(0, 0)
        imgCheck.Name = "imgCheck"
        imgCheck.Size = New System.Drawing.Size(22, 20)
        imgCheck.TabIndex = 120
        imgCheck.TabStop = False
        imgCheck.Visible = False
        lblUserPrefName.AutoSize = True
        lblUserPrefName.BackColor = System.Drawing.Color.Transparent
        lblUserPrefName.Cursor = System.Windows.Forms.Cursors.Default
        lblUserPrefName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblUserPrefName.ForeColor = System.Drawing.SystemColors.ControlText
        lblUserPrefName.Location = New System.Drawing.Point(8, 8)
        lblUserPrefName.Name = "lblUserPrefName"
        lblUserPrefName.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblUserPrefName.Size = New System.Drawing.Size(152, 13)
        lblUserPrefName.TabIndex = 120
        lblUserPrefName.Text = "Default User Preference Name"
        imgForm.Cursor = System.Windows.Forms.Cursors.Default
        imgForm.Location = New System.Drawing.Point(558, 8)
        imgForm.Name = "imgForm"
        imgForm.Size = New System.Drawing.Size(32, 32)
        imgForm.TabIndex = 121
        imgForm.TabStop = False
        cmdCustomChartDemote.Capacity = 4
        cmdCustomChartDemote.Name = Nothing
        cmdCustomChartPromote.Capacity = 4
        cmdCustomChartPromote.Name = Nothing
        cmdDemote.Capacity = 4
        cmdDemote.Name = Nothing
        cmdPromote.Capacity = 4
        cmdPromote.Name = Nothing
        spnLimit.Capacity = 16
        spnLimit.Name = Nothing
        sprAutoFlow.Capacity = 4
        sprAutoFlow.Name = Nothing
        vseUserPrefs.Capacity = 17
        vseUserPrefs.Name = Nothing
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(608, 550)
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(tabPreferences)
        Me.Controls.Add(txtUserPrefName)
        Me.Controls.Add(imgCheck)
        Me.Controls.Add(lblUserPrefName)
        Me.Controls.Add(imgForm)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(226, 235)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserPrefs"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "User Preferences"
        CType(tabPreferences, System.ComponentModel.ISupportInitialize).EndInit()
        tabPreferences.ResumeLayout(False)
        CType(_vseUserPrefs_0, System.ComponentModel.ISupportInitialize).EndInit()
        _vseUserPrefs_0.ResumeLayout(False)
        _vseUserPrefs_0.PerformLayout()
        CType(cboDiagCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboCursorStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboToolbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_vseUserPrefs_1, System.ComponentModel.ISupportInitialize).EndInit()
        _vseUserPrefs_1.ResumeLayout(False)
        _vseUserPrefs_1.PerformLayout()
        CType(cboEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_vseUserPrefs_2, System.ComponentModel.ISupportInitialize).EndInit()
        _vseUserPrefs_2.ResumeLayout(False)
        fraPrintClaims.ResumeLayout(False)
        Frame1.ResumeLayout(False)
        fraGeneral.ResumeLayout(False)
        CType(lstPrinting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_vseUserPrefs_3, System.ComponentModel.ISupportInitialize).EndInit()
        _vseUserPrefs_3.ResumeLayout(False)
        CType(_spnLimit_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_spnLimit_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_spnLimit_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_spnLimit_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_spnLimit_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_spnLimit_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_spnLimit_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_spnLimit_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_spnLimit_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_spnLimit_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_spnLimit_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_vseUserPrefs_4, System.ComponentModel.ISupportInitialize).EndInit()
        _vseUserPrefs_4.ResumeLayout(False)
        CType(lstTableLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(lstTableRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdLeftAdvPromote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdLeftAdvDemote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdRightAdvPromote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdRightAdvDemote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_vseUserPrefs_5, System.ComponentModel.ISupportInitialize).EndInit()
        _vseUserPrefs_5.ResumeLayout(False)
        _vseUserPrefs_5.PerformLayout()
        CType(cboTasksSortCol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboTasksColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(sprWLMgrColumnDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_vseUserPrefs_6, System.ComponentModel.ISupportInitialize).EndInit()
        _vseUserPrefs_6.ResumeLayout(False)
        _vseUserPrefs_6.PerformLayout()
        CType(lstLocations, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_cmdPromote_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_cmdDemote_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_cmdPromote_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_cmdDemote_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_vseUserPrefs_7, System.ComponentModel.ISupportInitialize).EndInit()
        _vseUserPrefs_7.ResumeLayout(False)
        fraSearchOptions.ResumeLayout(False)
        fraPrinting.ResumeLayout(False)
        fraPrinting.PerformLayout()
        fraCustomChart.ResumeLayout(False)
        CType(lstCustomCharts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdCustomChartMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_cmdCustomChartPromote_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_cmdCustomChartDemote_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_cmdCustomChartPromote_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_cmdCustomChartDemote_1, System.ComponentModel.ISupportInitialize).EndInit()
        fraViewer.ResumeLayout(False)
        fraViewer.PerformLayout()
        CType(cboFitTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdSignatureFont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdFont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtSingatureFont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtFont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdSignatureColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtSignatureColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(spnSignatureSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(spnFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboDefaultAnnotation1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboDefaultTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboDefaultAnnotation2, System.ComponentModel.ISupportInitialize).EndInit()
        fraFiling.ResumeLayout(False)
        fraFiling.PerformLayout()
        CType(cboDefaultRendering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboQuickIndex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboDefaultDocType, System.ComponentModel.ISupportInitialize).EndInit()
        fraTasking.ResumeLayout(False)
        fraTasking.PerformLayout()
        CType(cboUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cboTaskCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_vseUserPrefs_8, System.ComponentModel.ISupportInitialize).EndInit()
        _vseUserPrefs_8.ResumeLayout(False)
        _vseUserPrefs_8.PerformLayout()
        CType(_sprAutoFlow_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_sprAutoFlow_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_vseUserPrefs_9, System.ComponentModel.ISupportInitialize).EndInit()
        _vseUserPrefs_9.ResumeLayout(False)
        _vseUserPrefs_9.PerformLayout()
        CType(txtUserETMerchantID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtUserETStoreID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtUserETTerminalID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtUserETNoSwipeMID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtUserETSwipeMID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(lblUserRegKeyID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtUserETRegKeyID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(lblUserMerchID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(lblCCProcessor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtCCProcessor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(_vseUserPrefs_10, System.ComponentModel.ISupportInitialize).EndInit()
        _vseUserPrefs_10.ResumeLayout(False)
        _vseUserPrefs_10.PerformLayout()
        CType(txtUserPrefName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(imgCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(imgForm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(chkAdvisor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(chkSecure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdCustomChartDemote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdCustomChartPromote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdDemote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(cmdPromote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(lblAssColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(lblLogon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(linHorizontal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(optDefaultMail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(optTasksSortOrder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(spnLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(sprAutoFlow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(vseUserPrefs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
