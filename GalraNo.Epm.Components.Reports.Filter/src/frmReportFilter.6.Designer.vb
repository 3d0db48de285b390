Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponentPart2()
        _chkSecurityItem_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkSecurityItem_2.Size = New System.Drawing.Size(100, 13)
        _chkSecurityItem_2.TabIndex = 68
        _chkSecurityItem_2.Text = "Template"
        _chkSecurityItem_2.UseVisualStyleBackColor = False
        '
        'pnlExcIncludeAll
        '
        pnlExcIncludeAll.Alignment = 0
        pnlExcIncludeAll.AnimatedImage = Nothing
        pnlExcIncludeAll.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        pnlExcIncludeAll.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlExcIncludeAll.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlExcIncludeAll.BorderWidth = 0
        pnlExcIncludeAll.Caption = " "
        pnlExcIncludeAll.Controls.Add(optExcIncAll1)
        pnlExcIncludeAll.Controls.Add(optExcIncAll3)
        pnlExcIncludeAll.Controls.Add(optExcIncAll2)
        pnlExcIncludeAll.Cursor = System.Windows.Forms.Cursors.Default
        pnlExcIncludeAll.FloodType = 0
        pnlExcIncludeAll.Index = 0
        pnlExcIncludeAll.Location = New System.Drawing.Point(97, 238)
        pnlExcIncludeAll.MousePointer = System.Windows.Forms.Cursors.Default
        pnlExcIncludeAll.Name = "pnlExcIncludeAll"
        pnlExcIncludeAll.Picture = Nothing
        pnlExcIncludeAll.PictureAnimationEnabled = False
        pnlExcIncludeAll.PictureBackgroundStyle = 0
        pnlExcIncludeAll.PictureFrames = 1
        pnlExcIncludeAll.PictureMaskColor = System.Drawing.Color.Empty
        pnlExcIncludeAll.PictureUseMask = False
        pnlExcIncludeAll.RotateAngle = 0
        pnlExcIncludeAll.RoundedCorners = False
        pnlExcIncludeAll.ShowBackground = True
        pnlExcIncludeAll.Size = New System.Drawing.Size(264, 19)
        pnlExcIncludeAll.TabIndex = 143
        pnlExcIncludeAll.TagVariant = Nothing
        '
        'optExcIncAll1
        '
        optExcIncAll1.BackColor = System.Drawing.SystemColors.Control
        optExcIncAll1.Cursor = System.Windows.Forms.Cursors.Default
        optExcIncAll1.FlatStyle = System.Windows.Forms.FlatStyle.System
        optExcIncAll1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        optExcIncAll1.ForeColor = System.Drawing.SystemColors.ControlText
        optExcIncAll1.Location = New System.Drawing.Point(1, 4)
        optExcIncAll1.Name = "optExcIncAll1"
        optExcIncAll1.RightToLeft = System.Windows.Forms.RightToLeft.No
        optExcIncAll1.Size = New System.Drawing.Size(48, 13)
        optExcIncAll1.TabIndex = 146
        optExcIncAll1.TabStop = True
        optExcIncAll1.Text = "Only"
        optExcIncAll1.UseVisualStyleBackColor = False
        '
        'optExcIncAll3
        '
        optExcIncAll3.BackColor = System.Drawing.SystemColors.Control
        optExcIncAll3.Cursor = System.Windows.Forms.Cursors.Default
        optExcIncAll3.FlatStyle = System.Windows.Forms.FlatStyle.System
        optExcIncAll3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        optExcIncAll3.ForeColor = System.Drawing.SystemColors.ControlText
        optExcIncAll3.Location = New System.Drawing.Point(126, 4)
        optExcIncAll3.Name = "optExcIncAll3"
        optExcIncAll3.RightToLeft = System.Windows.Forms.RightToLeft.No
        optExcIncAll3.Size = New System.Drawing.Size(75, 13)
        optExcIncAll3.TabIndex = 145
        optExcIncAll3.TabStop = True
        optExcIncAll3.Text = "Include All"
        optExcIncAll3.UseVisualStyleBackColor = False
        '
        'optExcIncAll2
        '
        optExcIncAll2.BackColor = System.Drawing.SystemColors.Control
        optExcIncAll2.Cursor = System.Windows.Forms.Cursors.Default
        optExcIncAll2.FlatStyle = System.Windows.Forms.FlatStyle.System
        optExcIncAll2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        optExcIncAll2.ForeColor = System.Drawing.SystemColors.ControlText
        optExcIncAll2.Location = New System.Drawing.Point(61, 4)
        optExcIncAll2.Name = "optExcIncAll2"
        optExcIncAll2.RightToLeft = System.Windows.Forms.RightToLeft.No
        optExcIncAll2.Size = New System.Drawing.Size(59, 13)
        optExcIncAll2.TabIndex = 144
        optExcIncAll2.TabStop = True
        optExcIncAll2.Text = "Exclude"
        optExcIncAll2.UseVisualStyleBackColor = False
        '
        'pnlPatientInsurance
        '
        pnlPatientInsurance.Alignment = 0
        pnlPatientInsurance.AnimatedImage = Nothing
        pnlPatientInsurance.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        pnlPatientInsurance.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlPatientInsurance.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlPatientInsurance.BorderWidth = 0
        pnlPatientInsurance.Caption = " "
        pnlPatientInsurance.Controls.Add(chkPatientInsurance)
        pnlPatientInsurance.Cursor = System.Windows.Forms.Cursors.Default
        pnlPatientInsurance.FloodType = 0
        pnlPatientInsurance.Index = 0
        pnlPatientInsurance.Location = New System.Drawing.Point(99, 357)
        pnlPatientInsurance.MousePointer = System.Windows.Forms.Cursors.Default
        pnlPatientInsurance.Name = "pnlPatientInsurance"
        pnlPatientInsurance.Picture = Nothing
        pnlPatientInsurance.PictureAnimationEnabled = False
        pnlPatientInsurance.PictureBackgroundStyle = 0
        pnlPatientInsurance.PictureFrames = 1
        pnlPatientInsurance.PictureMaskColor = System.Drawing.Color.Empty
        pnlPatientInsurance.PictureUseMask = False
        pnlPatientInsurance.RotateAngle = 0
        pnlPatientInsurance.RoundedCorners = False
        pnlPatientInsurance.ShowBackground = True
        pnlPatientInsurance.Size = New System.Drawing.Size(303, 24)
        pnlPatientInsurance.TabIndex = 142
        pnlPatientInsurance.TagVariant = Nothing
        '
        'chkPatientInsurance
        '
        chkPatientInsurance.AutoSize = True
        chkPatientInsurance.Location = New System.Drawing.Point(0, 5)
        chkPatientInsurance.Name = "chkPatientInsurance"
        chkPatientInsurance.Size = New System.Drawing.Size(172, 17)
        chkPatientInsurance.TabIndex = 143
        chkPatientInsurance.Text = "Include patients with insurance"
        chkPatientInsurance.UseVisualStyleBackColor = True
        '
        'lblUseContract
        '
        lblUseContract.AutoSize = True
        lblUseContract.Location = New System.Drawing.Point(231, 385)
        lblUseContract.Name = "lblUseContract"
        lblUseContract.Size = New System.Drawing.Size(241, 13)
        lblUseContract.TabIndex = 141
        lblUseContract.Text = "Runs as if this contract was attached to the payer"
        '
        'cboContract
        '
        cboContract.AddSelectedItemTextToCombo = True
        cboContract.AutoKeySearch = True
        cboContract.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        cboContract.BulkUpdate = False
        cboContract.CalledFromTasking = False
        cboContract.CheckList = False
        cboContract.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        cboContract.GrandeItemList = False
        cboContract.Indented = False
        cboContract.Location = New System.Drawing.Point(99, 379)
        cboContract.MaxDropDownLines = 8
        cboContract.MaxListItems = Integer.MaxValue
        cboContract.MultiSelect = False
        cboContract.Name = "cboContract"
        cboContract.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        cboContract.Separator = ";"
        cboContract.Size = New System.Drawing.Size(129, 20)
        cboContract.TabIndex = 140
        cboContract.Visible = False
        '
        'cboClaimStatusCodeDesc
        '
        cboClaimStatusCodeDesc.AddSelectedItemTextToCombo = True
        cboClaimStatusCodeDesc.AutoKeySearch = True
        cboClaimStatusCodeDesc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        cboClaimStatusCodeDesc.BulkUpdate = False
        cboClaimStatusCodeDesc.CalledFromTasking = False
        cboClaimStatusCodeDesc.CheckList = False
        cboClaimStatusCodeDesc.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        cboClaimStatusCodeDesc.GrandeItemList = False
        cboClaimStatusCodeDesc.Indented = False
        cboClaimStatusCodeDesc.Location = New System.Drawing.Point(98, 126)
        cboClaimStatusCodeDesc.MaxDropDownLines = 8
        cboClaimStatusCodeDesc.MaxListItems = Integer.MaxValue
        cboClaimStatusCodeDesc.MultiSelect = False
        cboClaimStatusCodeDesc.Name = "cboClaimStatusCodeDesc"
        cboClaimStatusCodeDesc.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        cboClaimStatusCodeDesc.Separator = ";"
        cboClaimStatusCodeDesc.Size = New System.Drawing.Size(193, 20)
        cboClaimStatusCodeDesc.TabIndex = 123
        cboClaimStatusCodeDesc.Visible = False
        '
        'cboClaimStatusCatDesc
        '
        cboClaimStatusCatDesc.AddSelectedItemTextToCombo = True
        cboClaimStatusCatDesc.AutoKeySearch = True
        cboClaimStatusCatDesc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        cboClaimStatusCatDesc.BulkUpdate = False
        cboClaimStatusCatDesc.CalledFromTasking = False
        cboClaimStatusCatDesc.CheckList = False
        cboClaimStatusCatDesc.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        cboClaimStatusCatDesc.GrandeItemList = False
        cboClaimStatusCatDesc.Indented = False
        cboClaimStatusCatDesc.Location = New System.Drawing.Point(98, 126)
        cboClaimStatusCatDesc.MaxDropDownLines = 8
        cboClaimStatusCatDesc.MaxListItems = Integer.MaxValue
        cboClaimStatusCatDesc.MultiSelect = False
        cboClaimStatusCatDesc.Name = "cboClaimStatusCatDesc"
        cboClaimStatusCatDesc.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        cboClaimStatusCatDesc.Separator = ";"
        cboClaimStatusCatDesc.Size = New System.Drawing.Size(193, 20)
        cboClaimStatusCatDesc.TabIndex = 122
        cboClaimStatusCatDesc.Visible = False
        '
        'cboClaimStatusCode
        '
        cboClaimStatusCode.AddSelectedItemTextToCombo = True
        cboClaimStatusCode.AutoKeySearch = True
        cboClaimStatusCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        cboClaimStatusCode.BulkUpdate = False
        cboClaimStatusCode.CalledFromTasking = False
        cboClaimStatusCode.CheckList = False
        cboClaimStatusCode.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        cboClaimStatusCode.GrandeItemList = False
        cboClaimStatusCode.Indented = False
        cboClaimStatusCode.Location = New System.Drawing.Point(98, 126)
        cboClaimStatusCode.MaxDropDownLines = 8
        cboClaimStatusCode.MaxListItems = Integer.MaxValue
        cboClaimStatusCode.MultiSelect = False
        cboClaimStatusCode.Name = "cboClaimStatusCode"
        cboClaimStatusCode.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        cboClaimStatusCode.Separator = ";"
        cboClaimStatusCode.Size = New System.Drawing.Size(193, 20)
        cboClaimStatusCode.TabIndex = 122
        cboClaimStatusCode.Visible = False
        '
        'cboClaimStatusCategoryCode
        '
        cboClaimStatusCategoryCode.AddSelectedItemTextToCombo = True
        cboClaimStatusCategoryCode.AutoKeySearch = True
        cboClaimStatusCategoryCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        cboClaimStatusCategoryCode.BulkUpdate = False
        cboClaimStatusCategoryCode.CalledFromTasking = False
        cboClaimStatusCategoryCode.CheckList = False
        cboClaimStatusCategoryCode.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        cboClaimStatusCategoryCode.GrandeItemList = False
        cboClaimStatusCategoryCode.Indented = False
        cboClaimStatusCategoryCode.Location = New System.Drawing.Point(98, 126)
        cboClaimStatusCategoryCode.MaxDropDownLines = 8
        cboClaimStatusCategoryCode.MaxListItems = Integer.MaxValue
        cboClaimStatusCategoryCode.MultiSelect = False
        cboClaimStatusCategoryCode.Name = "cboClaimStatusCategoryCode"
        cboClaimStatusCategoryCode.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        cboClaimStatusCategoryCode.Separator = ";"
        cboClaimStatusCategoryCode.Size = New System.Drawing.Size(193, 20)
        cboClaimStatusCategoryCode.TabIndex = 140
        cboClaimStatusCategoryCode.Visible = False
        '
        'pnlPayerType
        '
        pnlPayerType.Alignment = 0
        pnlPayerType.AnimatedImage = Nothing
        pnlPayerType.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        pnlPayerType.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlPayerType.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlPayerType.BorderWidth = 0
        pnlPayerType.Caption = " "
        pnlPayerType.Controls.Add(_chkPayerType_1)
        pnlPayerType.Controls.Add(_chkPayerType_0)
        pnlPayerType.Cursor = System.Windows.Forms.Cursors.Default
        pnlPayerType.FloodType = 0
        pnlPayerType.Index = 0
        pnlPayerType.Location = New System.Drawing.Point(98, 171)
        pnlPayerType.MousePointer = System.Windows.Forms.Cursors.Default
        pnlPayerType.Name = "pnlPayerType"
        pnlPayerType.Picture = Nothing
        pnlPayerType.PictureAnimationEnabled = False
        pnlPayerType.PictureBackgroundStyle = 0
        pnlPayerType.PictureFrames = 1
        pnlPayerType.PictureMaskColor = System.Drawing.Color.Empty
        pnlPayerType.PictureUseMask = False
        pnlPayerType.RotateAngle = 0
        pnlPayerType.RoundedCorners = False
        pnlPayerType.ShowBackground = True
        pnlPayerType.Size = New System.Drawing.Size(153, 19)
        pnlPayerType.TabIndex = 119
        pnlPayerType.TagVariant = Nothing
        '
        '_chkPayerType_1
        '
        _chkPayerType_1.BackColor = System.Drawing.SystemColors.Control
        _chkPayerType_1.Cursor = System.Windows.Forms.Cursors.Default
        _chkPayerType_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkPayerType_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkPayerType_1.ForeColor = System.Drawing.SystemColors.ControlText
        chkPayerType.SetIndex(_chkPayerType_1, CType(1, Short))
        _chkPayerType_1.Location = New System.Drawing.Point(72, 4)
        _chkPayerType_1.Name = "_chkPayerType_1"
        _chkPayerType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkPayerType_1.Size = New System.Drawing.Size(73, 13)
        _chkPayerType_1.TabIndex = 121
        _chkPayerType_1.Text = "Secondary"
        _chkPayerType_1.UseVisualStyleBackColor = False
        '
        '_chkPayerType_0
        '
        _chkPayerType_0.BackColor = System.Drawing.SystemColors.Control
        _chkPayerType_0.Cursor = System.Windows.Forms.Cursors.Default
        _chkPayerType_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkPayerType_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkPayerType_0.ForeColor = System.Drawing.SystemColors.ControlText
        chkPayerType.SetIndex(_chkPayerType_0, CType(0, Short))
        _chkPayerType_0.Location = New System.Drawing.Point(0, 4)
        _chkPayerType_0.Name = "_chkPayerType_0"
        _chkPayerType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkPayerType_0.Size = New System.Drawing.Size(57, 13)
        _chkPayerType_0.TabIndex = 120
        _chkPayerType_0.Text = "Primary"
        _chkPayerType_0.UseVisualStyleBackColor = False
        '
        'cboAgingDatesInvoice
        '
        cboAgingDatesInvoice.AddSelectedItemTextToCombo = True
        cboAgingDatesInvoice.AutoKeySearch = True
        cboAgingDatesInvoice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        cboAgingDatesInvoice.BulkUpdate = False
        cboAgingDatesInvoice.CalledFromTasking = False
        cboAgingDatesInvoice.CheckList = False
        cboAgingDatesInvoice.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        cboAgingDatesInvoice.GrandeItemList = False
        cboAgingDatesInvoice.Indented = False
        cboAgingDatesInvoice.Location = New System.Drawing.Point(98, 193)
        cboAgingDatesInvoice.MaxDropDownLines = 8
        cboAgingDatesInvoice.MaxListItems = Integer.MaxValue
        cboAgingDatesInvoice.MultiSelect = False
        cboAgingDatesInvoice.Name = "cboAgingDatesInvoice"
        cboAgingDatesInvoice.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        cboAgingDatesInvoice.Separator = ";"
        cboAgingDatesInvoice.Size = New System.Drawing.Size(129, 20)
        cboAgingDatesInvoice.TabIndex = 104
        '
        'pnlCOB
        '
        pnlCOB.Alignment = 0
        pnlCOB.AnimatedImage = Nothing
        pnlCOB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        pnlCOB.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlCOB.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlCOB.BorderWidth = 0
        pnlCOB.Caption = " "
        pnlCOB.Controls.Add(_chkCOB_0)
        pnlCOB.Controls.Add(_chkCOB_1)
        pnlCOB.Controls.Add(_chkCOB_2)
        pnlCOB.Cursor = System.Windows.Forms.Cursors.Default
        pnlCOB.FloodType = 0
        pnlCOB.Index = 0
        pnlCOB.Location = New System.Drawing.Point(98, 163)
        pnlCOB.MousePointer = System.Windows.Forms.Cursors.Default
        pnlCOB.Name = "pnlCOB"
        pnlCOB.Picture = Nothing
        pnlCOB.PictureAnimationEnabled = False
        pnlCOB.PictureBackgroundStyle = 0
        pnlCOB.PictureFrames = 1
        pnlCOB.PictureMaskColor = System.Drawing.Color.Empty
        pnlCOB.PictureUseMask = False
        pnlCOB.RotateAngle = 0
        pnlCOB.RoundedCorners = False
        pnlCOB.ShowBackground = True
        pnlCOB.Size = New System.Drawing.Size(217, 19)
        pnlCOB.TabIndex = 97
        pnlCOB.TagVariant = Nothing
        '
        '_chkCOB_0
        '
        _chkCOB_0.BackColor = System.Drawing.SystemColors.Control
        _chkCOB_0.Cursor = System.Windows.Forms.Cursors.Default
        _chkCOB_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkCOB_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkCOB_0.ForeColor = System.Drawing.SystemColors.ControlText
        chkCOB.SetIndex(_chkCOB_0, CType(0, Short))
        _chkCOB_0.Location = New System.Drawing.Point(0, 4)
        _chkCOB_0.Name = "_chkCOB_0"
        _chkCOB_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkCOB_0.Size = New System.Drawing.Size(57, 13)
        _chkCOB_0.TabIndex = 100
        _chkCOB_0.Text = "Primary"
        _chkCOB_0.UseVisualStyleBackColor = False
        '
        '_chkCOB_1
        '
        _chkCOB_1.BackColor = System.Drawing.SystemColors.Control
        _chkCOB_1.Cursor = System.Windows.Forms.Cursors.Default
        _chkCOB_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkCOB_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkCOB_1.ForeColor = System.Drawing.SystemColors.ControlText
        chkCOB.SetIndex(_chkCOB_1, CType(1, Short))
        _chkCOB_1.Location = New System.Drawing.Point(72, 4)
        _chkCOB_1.Name = "_chkCOB_1"
        _chkCOB_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkCOB_1.Size = New System.Drawing.Size(73, 13)
        _chkCOB_1.TabIndex = 99
        _chkCOB_1.Text = "Secondary"
        _chkCOB_1.UseVisualStyleBackColor = False
        '
        '_chkCOB_2
        '
        _chkCOB_2.BackColor = System.Drawing.SystemColors.Control
        _chkCOB_2.Cursor = System.Windows.Forms.Cursors.Default
        _chkCOB_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkCOB_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkCOB_2.ForeColor = System.Drawing.SystemColors.ControlText
        chkCOB.SetIndex(_chkCOB_2, CType(2, Short))
        _chkCOB_2.Location = New System.Drawing.Point(152, 4)
        _chkCOB_2.Name = "_chkCOB_2"
        _chkCOB_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkCOB_2.Size = New System.Drawing.Size(57, 13)
        _chkCOB_2.TabIndex = 98
        _chkCOB_2.Text = "Tertiary"
        _chkCOB_2.UseVisualStyleBackColor = False
        '
        'pnlMediaType
        '
        pnlMediaType.Alignment = 0
        pnlMediaType.AnimatedImage = Nothing
        pnlMediaType.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        pnlMediaType.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlMediaType.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlMediaType.BorderWidth = 0
        pnlMediaType.Caption = " "
        pnlMediaType.Controls.Add(_chkMediaType_0)
        pnlMediaType.Controls.Add(_chkMediaType_1)
        pnlMediaType.Cursor = System.Windows.Forms.Cursors.Default
        pnlMediaType.FloodType = 0
        pnlMediaType.Index = 0
        pnlMediaType.Location = New System.Drawing.Point(98, 141)
        pnlMediaType.MousePointer = System.Windows.Forms.Cursors.Default
        pnlMediaType.Name = "pnlMediaType"
        pnlMediaType.Picture = Nothing
        pnlMediaType.PictureAnimationEnabled = False
        pnlMediaType.PictureBackgroundStyle = 0
        pnlMediaType.PictureFrames = 1
        pnlMediaType.PictureMaskColor = System.Drawing.Color.Empty
        pnlMediaType.PictureUseMask = False
        pnlMediaType.RotateAngle = 0
        pnlMediaType.RoundedCorners = False
        pnlMediaType.ShowBackground = True
        pnlMediaType.Size = New System.Drawing.Size(153, 19)
        pnlMediaType.TabIndex = 94
        pnlMediaType.TagVariant = Nothing
        '
        '_chkMediaType_0
        '
        _chkMediaType_0.BackColor = System.Drawing.SystemColors.Control
        _chkMediaType_0.Cursor = System.Windows.Forms.Cursors.Default
        _chkMediaType_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkMediaType_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkMediaType_0.ForeColor = System.Drawing.SystemColors.ControlText
        chkMediaType.SetIndex(_chkMediaType_0, CType(0, Short))
        _chkMediaType_0.Location = New System.Drawing.Point(0, 4)
        _chkMediaType_0.Name = "_chkMediaType_0"
        _chkMediaType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkMediaType_0.Size = New System.Drawing.Size(60, 12)
        _chkMediaType_0.TabIndex = 96
        _chkMediaType_0.Text = "Paper"
        _chkMediaType_0.UseVisualStyleBackColor = False
        '
        '_chkMediaType_1
        '
        _chkMediaType_1.BackColor = System.Drawing.SystemColors.Control
        _chkMediaType_1.Cursor = System.Windows.Forms.Cursors.Default
        _chkMediaType_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkMediaType_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkMediaType_1.ForeColor = System.Drawing.SystemColors.ControlText
        chkMediaType.SetIndex(_chkMediaType_1, CType(1, Short))
        _chkMediaType_1.Location = New System.Drawing.Point(72, 4)
        _chkMediaType_1.Name = "_chkMediaType_1"
        _chkMediaType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkMediaType_1.Size = New System.Drawing.Size(73, 12)
        _chkMediaType_1.TabIndex = 95
        _chkMediaType_1.Text = "Electronic"
        _chkMediaType_1.UseVisualStyleBackColor = False
        '
        'pnlRqStatus
        '
        pnlRqStatus.Alignment = 0
        pnlRqStatus.AnimatedImage = Nothing
        pnlRqStatus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        pnlRqStatus.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlRqStatus.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlRqStatus.BorderWidth = 0
        pnlRqStatus.Caption = " "
        pnlRqStatus.Controls.Add(_chkRqStatus_0)
        pnlRqStatus.Controls.Add(_chkRqStatus_1)
        pnlRqStatus.Cursor = System.Windows.Forms.Cursors.Default
        pnlRqStatus.FloodType = 0
        pnlRqStatus.Index = 0
        pnlRqStatus.Location = New System.Drawing.Point(98, 119)
        pnlRqStatus.MousePointer = System.Windows.Forms.Cursors.Default
        pnlRqStatus.Name = "pnlRqStatus"
        pnlRqStatus.Picture = Nothing
        pnlRqStatus.PictureAnimationEnabled = False
        pnlRqStatus.PictureBackgroundStyle = 0
        pnlRqStatus.PictureFrames = 1
        pnlRqStatus.PictureMaskColor = System.Drawing.Color.Empty
        pnlRqStatus.PictureUseMask = False
        pnlRqStatus.RotateAngle = 0
        pnlRqStatus.RoundedCorners = False
        pnlRqStatus.ShowBackground = True
        pnlRqStatus.Size = New System.Drawing.Size(145, 19)
        pnlRqStatus.TabIndex = 91
        pnlRqStatus.TagVariant = Nothing
        '
        '_chkRqStatus_0
        '
        _chkRqStatus_0.BackColor = System.Drawing.SystemColors.Control
        _chkRqStatus_0.Cursor = System.Windows.Forms.Cursors.Default
        _chkRqStatus_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkRqStatus_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkRqStatus_0.ForeColor = System.Drawing.SystemColors.ControlText
        chkRqStatus.SetIndex(_chkRqStatus_0, CType(0, Short))
        _chkRqStatus_0.Location = New System.Drawing.Point(0, 4)
        _chkRqStatus_0.Name = "_chkRqStatus_0"
        _chkRqStatus_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkRqStatus_0.Size = New System.Drawing.Size(65, 13)
        _chkRqStatus_0.TabIndex = 93
        _chkRqStatus_0.Text = "Pending"
        _chkRqStatus_0.UseVisualStyleBackColor = False
        '
        '_chkRqStatus_1
        '
        _chkRqStatus_1.BackColor = System.Drawing.SystemColors.Control
        _chkRqStatus_1.Cursor = System.Windows.Forms.Cursors.Default
        _chkRqStatus_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkRqStatus_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkRqStatus_1.ForeColor = System.Drawing.SystemColors.ControlText
        chkRqStatus.SetIndex(_chkRqStatus_1, CType(1, Short))
        _chkRqStatus_1.Location = New System.Drawing.Point(72, 4)
        _chkRqStatus_1.Name = "_chkRqStatus_1"
        _chkRqStatus_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkRqStatus_1.Size = New System.Drawing.Size(65, 13)
        _chkRqStatus_1.TabIndex = 92
        _chkRqStatus_1.Text = "Archived"
        _chkRqStatus_1.UseVisualStyleBackColor = False
        '
        'pnlStmt
        '
        pnlStmt.Alignment = 0
        pnlStmt.AnimatedImage = Nothing
        pnlStmt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        pnlStmt.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlStmt.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlStmt.BorderWidth = 0
        pnlStmt.Caption = " "
        pnlStmt.Controls.Add(_optStmt_0)
        pnlStmt.Controls.Add(_optStmt_1)
        pnlStmt.Controls.Add(_optStmt_2)
        pnlStmt.Cursor = System.Windows.Forms.Cursors.Default
        pnlStmt.FloodType = 0
        pnlStmt.Index = 0
        pnlStmt.Location = New System.Drawing.Point(98, 47)
        pnlStmt.MousePointer = System.Windows.Forms.Cursors.Default
        pnlStmt.Name = "pnlStmt"
        pnlStmt.Picture = Nothing
        pnlStmt.PictureAnimationEnabled = False
        pnlStmt.PictureBackgroundStyle = 0
        pnlStmt.PictureFrames = 1
        pnlStmt.PictureMaskColor = System.Drawing.Color.Empty
        pnlStmt.PictureUseMask = False
        pnlStmt.RotateAngle = 0
        pnlStmt.RoundedCorners = False
        pnlStmt.ShowBackground = True
        pnlStmt.Size = New System.Drawing.Size(289, 19)
        pnlStmt.TabIndex = 87
        pnlStmt.TagVariant = Nothing
        '
        '_optStmt_0
        '
        _optStmt_0.BackColor = System.Drawing.SystemColors.Control
        _optStmt_0.Cursor = System.Windows.Forms.Cursors.Default
        _optStmt_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        _optStmt_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _optStmt_0.ForeColor = System.Drawing.SystemColors.ControlText
        optStmt.SetIndex(_optStmt_0, CType(0, Short))
        _optStmt_0.Location = New System.Drawing.Point(4, 4)
        _optStmt_0.Name = "_optStmt_0"
        _optStmt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _optStmt_0.Size = New System.Drawing.Size(80, 13)
        _optStmt_0.TabIndex = 90
        _optStmt_0.TabStop = True
        _optStmt_0.Text = "Include All"
        _optStmt_0.UseVisualStyleBackColor = False
        '
        '_optStmt_1
        '
        _optStmt_1.BackColor = System.Drawing.SystemColors.Control
        _optStmt_1.Cursor = System.Windows.Forms.Cursors.Default
        _optStmt_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        _optStmt_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _optStmt_1.ForeColor = System.Drawing.SystemColors.ControlText
        optStmt.SetIndex(_optStmt_1, CType(1, Short))
        _optStmt_1.Location = New System.Drawing.Point(90, 4)
        _optStmt_1.Name = "_optStmt_1"
        _optStmt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _optStmt_1.Size = New System.Drawing.Size(80, 13)
        _optStmt_1.TabIndex = 89
        _optStmt_1.TabStop = True
        _optStmt_1.Text = "Printed Only"
        _optStmt_1.UseVisualStyleBackColor = False
        '
        '_optStmt_2
        '
        _optStmt_2.BackColor = System.Drawing.SystemColors.Control
        _optStmt_2.Cursor = System.Windows.Forms.Cursors.Default
        _optStmt_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        _optStmt_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _optStmt_2.ForeColor = System.Drawing.SystemColors.ControlText
        optStmt.SetIndex(_optStmt_2, CType(2, Short))
        _optStmt_2.Location = New System.Drawing.Point(170, 4)
        _optStmt_2.Name = "_optStmt_2"
        _optStmt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _optStmt_2.Size = New System.Drawing.Size(88, 13)
        _optStmt_2.TabIndex = 88
        _optStmt_2.TabStop = True
        _optStmt_2.Text = "Exported Only"
        _optStmt_2.UseVisualStyleBackColor = False
        '
        'pnlNameRange
        '
        pnlNameRange.Alignment = 0
        pnlNameRange.AnimatedImage = Nothing
        pnlNameRange.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        pnlNameRange.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlNameRange.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlNameRange.BorderWidth = 0
        pnlNameRange.Caption = " "
        pnlNameRange.Controls.Add(_txtNameRange_1)
        pnlNameRange.Controls.Add(_txtNameRange_0)
        pnlNameRange.Controls.Add(lblNameRangeTo)
        pnlNameRange.Cursor = System.Windows.Forms.Cursors.Default
        pnlNameRange.FloodType = 0
        pnlNameRange.Index = 0
        pnlNameRange.Location = New System.Drawing.Point(98, 260)
        pnlNameRange.MousePointer = System.Windows.Forms.Cursors.Default
        pnlNameRange.Name = "pnlNameRange"
        pnlNameRange.Picture = Nothing
        pnlNameRange.PictureAnimationEnabled = False
        pnlNameRange.PictureBackgroundStyle = 0
        pnlNameRange.PictureFrames = 1
        pnlNameRange.PictureMaskColor = System.Drawing.Color.Empty
        pnlNameRange.PictureUseMask = False
        pnlNameRange.RotateAngle = 0
        pnlNameRange.RoundedCorners = False
        pnlNameRange.ShowBackground = True
        pnlNameRange.Size = New System.Drawing.Size(241, 20)
        pnlNameRange.TabIndex = 81
        pnlNameRange.TagVariant = Nothing
        '
        '_txtNameRange_1
        '
        _txtNameRange_1.AcceptsReturn = True
        _txtNameRange_1.BackColor = System.Drawing.SystemColors.Window
        _txtNameRange_1.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtNameRange_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtNameRange_1.ForeColor = System.Drawing.SystemColors.WindowText
        txtNameRange.SetIndex(_txtNameRange_1, CType(1, Short))
        _txtNameRange_1.Location = New System.Drawing.Point(106, 0)
        _txtNameRange_1.MaxLength = 0
        _txtNameRange_1.Name = "_txtNameRange_1"
        _txtNameRange_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtNameRange_1.Size = New System.Drawing.Size(80, 20)
        _txtNameRange_1.TabIndex = 83
        '
        '_txtNameRange_0
        '
        _txtNameRange_0.AcceptsReturn = True
        _txtNameRange_0.BackColor = System.Drawing.SystemColors.Window
        _txtNameRange_0.Cursor = System.Windows.Forms.Cursors.IBeam
        _txtNameRange_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _txtNameRange_0.ForeColor = System.Drawing.SystemColors.WindowText
        txtNameRange.SetIndex(_txtNameRange_0, CType(0, Short))
        _txtNameRange_0.Location = New System.Drawing.Point(2, 0)
        _txtNameRange_0.MaxLength = 0
        _txtNameRange_0.Name = "_txtNameRange_0"
        _txtNameRange_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _txtNameRange_0.Size = New System.Drawing.Size(80, 20)
        _txtNameRange_0.TabIndex = 82
        '
        'lblNameRangeTo
        '
        lblNameRangeTo.BackColor = System.Drawing.SystemColors.Control
        lblNameRangeTo.Cursor = System.Windows.Forms.Cursors.Default
        lblNameRangeTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblNameRangeTo.ForeColor = System.Drawing.SystemColors.ControlText
        lblNameRangeTo.Location = New System.Drawing.Point(88, 4)
        lblNameRangeTo.Name = "lblNameRangeTo"
        lblNameRangeTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblNameRangeTo.Size = New System.Drawing.Size(17, 12)
        lblNameRangeTo.TabIndex = 84
        lblNameRangeTo.Text = "to"
        '
        '_cboFilterSingleDate_0
        '
        _cboFilterSingleDate_0.AddSelectedItemTextToCombo = True
        _cboFilterSingleDate_0.AutoKeySearch = True
        _cboFilterSingleDate_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _cboFilterSingleDate_0.BulkUpdate = False
        _cboFilterSingleDate_0.CalledFromTasking = False
        _cboFilterSingleDate_0.CheckList = False
        _cboFilterSingleDate_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        _cboFilterSingleDate_0.GrandeItemList = False
        _cboFilterSingleDate_0.Indented = False
        _cboFilterSingleDate_0.Location = New System.Drawing.Point(98, 194)
        _cboFilterSingleDate_0.MaxDropDownLines = 8
        _cboFilterSingleDate_0.MaxListItems = Integer.MaxValue
        _cboFilterSingleDate_0.MultiSelect = False
        _cboFilterSingleDate_0.Name = "_cboFilterSingleDate_0"
        _cboFilterSingleDate_0.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        _cboFilterSingleDate_0.Separator = ";"
        _cboFilterSingleDate_0.Size = New System.Drawing.Size(129, 21)
        _cboFilterSingleDate_0.TabIndex = 76
        '
        'cboApptStatus
        '
        cboApptStatus.AddSelectedItemTextToCombo = True
        cboApptStatus.AutoKeySearch = True
        cboApptStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        cboApptStatus.BulkUpdate = False
        cboApptStatus.CalledFromTasking = False
        cboApptStatus.CheckList = True
        cboApptStatus.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        cboApptStatus.GrandeItemList = False
        cboApptStatus.Indented = False
        cboApptStatus.Location = New System.Drawing.Point(98, 160)
        cboApptStatus.MaxDropDownLines = 8
        cboApptStatus.MaxListItems = Integer.MaxValue
        cboApptStatus.MultiSelect = True
        cboApptStatus.Name = "cboApptStatus"
        cboApptStatus.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        cboApptStatus.Separator = ";"
        cboApptStatus.Size = New System.Drawing.Size(129, 21)
        cboApptStatus.TabIndex = 74
        cboApptStatus.Visible = False
        '
        '_txtSingleDate_0
        '
        _txtSingleDate_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        _txtSingleDate_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _txtSingleDate_0.IsValid = True
        _txtSingleDate_0.Location = New System.Drawing.Point(234, 194)
        _txtSingleDate_0.Margin = New System.Windows.Forms.Padding(0)
        _txtSingleDate_0.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        _txtSingleDate_0.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        _txtSingleDate_0.Name = "_txtSingleDate_0"
        _txtSingleDate_0.Size = New System.Drawing.Size(86, 20)
        _txtSingleDate_0.TabIndex = 4
        _txtSingleDate_0.Visible = False
        '
        '_txtFilterEndDate_0
        '
        _txtFilterEndDate_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        _txtFilterEndDate_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _txtFilterEndDate_0.Enabled = False
        _txtFilterEndDate_0.IsValid = True
        _txtFilterEndDate_0.Location = New System.Drawing.Point(297, 21)
        _txtFilterEndDate_0.Margin = New System.Windows.Forms.Padding(0)
        _txtFilterEndDate_0.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        _txtFilterEndDate_0.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        _txtFilterEndDate_0.Name = "_txtFilterEndDate_0"
        _txtFilterEndDate_0.Size = New System.Drawing.Size(86, 20)
        _txtFilterEndDate_0.TabIndex = 6
        _txtFilterEndDate_0.Visible = False
        '
        '_txtFilterStartDate_0
        '
        _txtFilterStartDate_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        _txtFilterStartDate_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _txtFilterStartDate_0.Enabled = False
        _txtFilterStartDate_0.IsValid = True
        _txtFilterStartDate_0.Location = New System.Drawing.Point(204, 21)
        _txtFilterStartDate_0.Margin = New System.Windows.Forms.Padding(0)
        _txtFilterStartDate_0.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        _txtFilterStartDate_0.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        _txtFilterStartDate_0.Name = "_txtFilterStartDate_0"
        _txtFilterStartDate_0.Size = New System.Drawing.Size(86, 20)
        _txtFilterStartDate_0.TabIndex = 5
        _txtFilterStartDate_0.Visible = False
        '
        'pnlSource
        '
        pnlSource.Alignment = 0
        pnlSource.AnimatedImage = Nothing
        pnlSource.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        pnlSource.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlSource.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        pnlSource.BorderWidth = 0
        pnlSource.Caption = " "
        pnlSource.Controls.Add(_chkSource_3)
        pnlSource.Controls.Add(_chkSource_2)
        pnlSource.Controls.Add(_chkSource_1)
        pnlSource.Controls.Add(_chkSource_0)
        pnlSource.Cursor = System.Windows.Forms.Cursors.Default
        pnlSource.FloodType = 0
        pnlSource.Index = 0
        pnlSource.Location = New System.Drawing.Point(98, 47)
        pnlSource.MousePointer = System.Windows.Forms.Cursors.Default
        pnlSource.Name = "pnlSource"
        pnlSource.Picture = Nothing
        pnlSource.PictureAnimationEnabled = False
        pnlSource.PictureBackgroundStyle = 0
        pnlSource.PictureFrames = 1
        pnlSource.PictureMaskColor = System.Drawing.Color.Empty
        pnlSource.PictureUseMask = False
        pnlSource.RotateAngle = 0
        pnlSource.RoundedCorners = False
        pnlSource.ShowBackground = True
        pnlSource.Size = New System.Drawing.Size(286, 19)
        pnlSource.TabIndex = 26
        pnlSource.TagVariant = Nothing
        '
        '_chkSource_3
        '
        _chkSource_3.BackColor = System.Drawing.SystemColors.Control
        _chkSource_3.Cursor = System.Windows.Forms.Cursors.Default
        _chkSource_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkSource_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkSource_3.ForeColor = System.Drawing.SystemColors.ControlText
        chkSource.SetIndex(_chkSource_3, CType(3, Short))
        _chkSource_3.Location = New System.Drawing.Point(219, 4)
        _chkSource_3.Name = "_chkSource_3"
        _chkSource_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkSource_3.Size = New System.Drawing.Size(66, 12)
        _chkSource_3.TabIndex = 15
        _chkSource_3.Text = "Budgets"
        _chkSource_3.UseVisualStyleBackColor = False
        '
        '_chkSource_2
        '
        _chkSource_2.BackColor = System.Drawing.SystemColors.Control
        _chkSource_2.Cursor = System.Windows.Forms.Cursors.Default
        _chkSource_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkSource_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkSource_2.ForeColor = System.Drawing.SystemColors.ControlText
        chkSource.SetIndex(_chkSource_2, CType(2, Short))
        _chkSource_2.Location = New System.Drawing.Point(147, 4)
        _chkSource_2.Name = "_chkSource_2"
        _chkSource_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkSource_2.Size = New System.Drawing.Size(66, 12)
        _chkSource_2.TabIndex = 14
        _chkSource_2.Text = "Accounts"
        _chkSource_2.UseVisualStyleBackColor = False
        '
        '_chkSource_1
        '
        _chkSource_1.BackColor = System.Drawing.SystemColors.Control
        _chkSource_1.Cursor = System.Windows.Forms.Cursors.Default
        _chkSource_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkSource_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkSource_1.ForeColor = System.Drawing.SystemColors.ControlText
        chkSource.SetIndex(_chkSource_1, CType(1, Short))
        _chkSource_1.Location = New System.Drawing.Point(79, 4)
        _chkSource_1.Name = "_chkSource_1"
        _chkSource_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _chkSource_1.Size = New System.Drawing.Size(61, 12)
        _chkSource_1.TabIndex = 13
        _chkSource_1.Text = "Invoices"
        _chkSource_1.UseVisualStyleBackColor = False
        '
        '_chkSource_0
        '
        _chkSource_0.BackColor = System.Drawing.SystemColors.Control
        _chkSource_0.Cursor = System.Windows.Forms.Cursors.Default
        _chkSource_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        _chkSource_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _chkSource_0.ForeColor = System.Drawing.SystemColors.ControlText
        chkSource.SetIndex(_chkSource_0, CType(0, Short))
    End Sub

End Class
