Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponentPart4()
        '
        '_chkPrimEncRateBillStatus_0
        '
        Me._chkPrimEncRateBillStatus_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrimEncRateBillStatus.SetIndex(Me._chkPrimEncRateBillStatus_0, CType(0, Short))
        Me._chkPrimEncRateBillStatus_0.Location = New System.Drawing.Point(0, 4)
        Me._chkPrimEncRateBillStatus_0.Name = "_chkPrimEncRateBillStatus_0"
        Me._chkPrimEncRateBillStatus_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPrimEncRateBillStatus_0.Size = New System.Drawing.Size(59, 13)
        Me._chkPrimEncRateBillStatus_0.TabIndex = 109
        Me._chkPrimEncRateBillStatus_0.Text = "ER Appl"
        Me._chkPrimEncRateBillStatus_0.UseVisualStyleBackColor = False
        '
        'pnlSecEncRateBillStatus
        '
        Me.pnlSecEncRateBillStatus.Alignment = 0
        Me.pnlSecEncRateBillStatus.AnimatedImage = Nothing
        Me.pnlSecEncRateBillStatus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlSecEncRateBillStatus.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlSecEncRateBillStatus.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlSecEncRateBillStatus.BorderWidth = 0
        Me.pnlSecEncRateBillStatus.Caption = " "
        Me.pnlSecEncRateBillStatus.Controls.Add(Me._chkSecEncRateBillStatus_4)
        Me.pnlSecEncRateBillStatus.Controls.Add(Me._chkSecEncRateBillStatus_3)
        Me.pnlSecEncRateBillStatus.Controls.Add(Me._chkSecEncRateBillStatus_2)
        Me.pnlSecEncRateBillStatus.Controls.Add(Me._chkSecEncRateBillStatus_5)
        Me.pnlSecEncRateBillStatus.Controls.Add(Me._chkSecEncRateBillStatus_1)
        Me.pnlSecEncRateBillStatus.Controls.Add(Me._chkSecEncRateBillStatus_0)
        Me.pnlSecEncRateBillStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlSecEncRateBillStatus.FloodType = 0
        Me.pnlSecEncRateBillStatus.Index = 0
        Me.pnlSecEncRateBillStatus.Location = New System.Drawing.Point(98, 297)
        Me.pnlSecEncRateBillStatus.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlSecEncRateBillStatus.Name = "pnlSecEncRateBillStatus"
        Me.pnlSecEncRateBillStatus.Picture = Nothing
        Me.pnlSecEncRateBillStatus.PictureAnimationEnabled = False
        Me.pnlSecEncRateBillStatus.PictureBackgroundStyle = GalraNo.Epm.Components.UI.MITAREXPanel.BackgroundStyle.Tiled
        Me.pnlSecEncRateBillStatus.PictureFrames = 1
        Me.pnlSecEncRateBillStatus.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlSecEncRateBillStatus.PictureUseMask = False
        Me.pnlSecEncRateBillStatus.RotateAngle = 0
        Me.pnlSecEncRateBillStatus.RoundedCorners = False
        Me.pnlSecEncRateBillStatus.ShowBackground = True
        Me.pnlSecEncRateBillStatus.Size = New System.Drawing.Size(415, 19)
        Me.pnlSecEncRateBillStatus.TabIndex = 112
        Me.pnlSecEncRateBillStatus.TagVariant = Nothing
        '
        '_chkSecEncRateBillStatus_4
        '
        Me._chkSecEncRateBillStatus_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkSecEncRateBillStatus_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkSecEncRateBillStatus_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkSecEncRateBillStatus_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkSecEncRateBillStatus_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSecEncRateBillStatus.SetIndex(Me._chkSecEncRateBillStatus_4, CType(4, Short))
        Me._chkSecEncRateBillStatus_4.Location = New System.Drawing.Point(243, 3)
        Me._chkSecEncRateBillStatus_4.Name = "_chkSecEncRateBillStatus_4"
        Me._chkSecEncRateBillStatus_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkSecEncRateBillStatus_4.Size = New System.Drawing.Size(85, 13)
        Me._chkSecEncRateBillStatus_4.TabIndex = 117
        Me._chkSecEncRateBillStatus_4.Text = "Non ER Pay"
        Me._chkSecEncRateBillStatus_4.UseVisualStyleBackColor = False
        '
        '_chkSecEncRateBillStatus_3
        '
        Me._chkSecEncRateBillStatus_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkSecEncRateBillStatus_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkSecEncRateBillStatus_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkSecEncRateBillStatus_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkSecEncRateBillStatus_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSecEncRateBillStatus.SetIndex(Me._chkSecEncRateBillStatus_3, CType(3, Short))
        Me._chkSecEncRateBillStatus_3.Location = New System.Drawing.Point(176, 3)
        Me._chkSecEncRateBillStatus_3.Name = "_chkSecEncRateBillStatus_3"
        Me._chkSecEncRateBillStatus_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkSecEncRateBillStatus_3.Size = New System.Drawing.Size(68, 13)
        Me._chkSecEncRateBillStatus_3.TabIndex = 116
        Me._chkSecEncRateBillStatus_3.Text = "Mult Yes"
        Me._chkSecEncRateBillStatus_3.UseVisualStyleBackColor = False
        '
        '_chkSecEncRateBillStatus_2
        '
        Me._chkSecEncRateBillStatus_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkSecEncRateBillStatus_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkSecEncRateBillStatus_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkSecEncRateBillStatus_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkSecEncRateBillStatus_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSecEncRateBillStatus.SetIndex(Me._chkSecEncRateBillStatus_2, CType(2, Short))
        Me._chkSecEncRateBillStatus_2.Location = New System.Drawing.Point(115, 4)
        Me._chkSecEncRateBillStatus_2.Name = "_chkSecEncRateBillStatus_2"
        Me._chkSecEncRateBillStatus_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkSecEncRateBillStatus_2.Size = New System.Drawing.Size(63, 13)
        Me._chkSecEncRateBillStatus_2.TabIndex = 114
        Me._chkSecEncRateBillStatus_2.Text = "Mult No"
        Me._chkSecEncRateBillStatus_2.UseVisualStyleBackColor = False
        '
        '_chkSecEncRateBillStatus_5
        '
        Me._chkSecEncRateBillStatus_5.BackColor = System.Drawing.SystemColors.Control
        Me._chkSecEncRateBillStatus_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkSecEncRateBillStatus_5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkSecEncRateBillStatus_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkSecEncRateBillStatus_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSecEncRateBillStatus.SetIndex(Me._chkSecEncRateBillStatus_5, CType(5, Short))
        Me._chkSecEncRateBillStatus_5.Location = New System.Drawing.Point(327, 3)
        Me._chkSecEncRateBillStatus_5.Name = "_chkSecEncRateBillStatus_5"
        Me._chkSecEncRateBillStatus_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkSecEncRateBillStatus_5.Size = New System.Drawing.Size(83, 13)
        Me._chkSecEncRateBillStatus_5.TabIndex = 118
        Me._chkSecEncRateBillStatus_5.Text = "Undec"
        Me._chkSecEncRateBillStatus_5.UseVisualStyleBackColor = False
        '
        '_chkSecEncRateBillStatus_1
        '
        Me._chkSecEncRateBillStatus_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkSecEncRateBillStatus_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkSecEncRateBillStatus_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkSecEncRateBillStatus_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkSecEncRateBillStatus_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSecEncRateBillStatus.SetIndex(Me._chkSecEncRateBillStatus_1, CType(1, Short))
        Me._chkSecEncRateBillStatus_1.Location = New System.Drawing.Point(64, 4)
        Me._chkSecEncRateBillStatus_1.Name = "_chkSecEncRateBillStatus_1"
        Me._chkSecEncRateBillStatus_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkSecEncRateBillStatus_1.Size = New System.Drawing.Size(57, 13)
        Me._chkSecEncRateBillStatus_1.TabIndex = 115
        Me._chkSecEncRateBillStatus_1.Text = "Exmpt"
        Me._chkSecEncRateBillStatus_1.UseVisualStyleBackColor = False
        '
        '_chkSecEncRateBillStatus_0
        '
        Me._chkSecEncRateBillStatus_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkSecEncRateBillStatus_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkSecEncRateBillStatus_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkSecEncRateBillStatus_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkSecEncRateBillStatus_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSecEncRateBillStatus.SetIndex(Me._chkSecEncRateBillStatus_0, CType(0, Short))
        Me._chkSecEncRateBillStatus_0.Location = New System.Drawing.Point(0, 4)
        Me._chkSecEncRateBillStatus_0.Name = "_chkSecEncRateBillStatus_0"
        Me._chkSecEncRateBillStatus_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkSecEncRateBillStatus_0.Size = New System.Drawing.Size(59, 13)
        Me._chkSecEncRateBillStatus_0.TabIndex = 113
        Me._chkSecEncRateBillStatus_0.Text = "ER Appl"
        Me._chkSecEncRateBillStatus_0.UseVisualStyleBackColor = False
        '
        'cboProvPrefName
        '
        Me.cboProvPrefName.AddSelectedItemTextToCombo = True
        Me.cboProvPrefName.AutoKeySearch = True
        Me.cboProvPrefName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboProvPrefName.BulkUpdate = False
        Me.cboProvPrefName.CalledFromTasking = False
        Me.cboProvPrefName.CheckList = True
        Me.cboProvPrefName.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboProvPrefName.GrandeItemList = False
        Me.cboProvPrefName.Indented = False
        Me.cboProvPrefName.Location = New System.Drawing.Point(98, 119)
        Me.cboProvPrefName.MaxDropDownLines = 8
        Me.cboProvPrefName.MaxListItems = 2147483647
        Me.cboProvPrefName.MultiSelect = True
        Me.cboProvPrefName.Name = "cboProvPrefName"
        Me.cboProvPrefName.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboProvPrefName.Separator = ";"
        Me.cboProvPrefName.Size = New System.Drawing.Size(193, 20)
        Me.cboProvPrefName.TabIndex = 129
        Me.cboProvPrefName.Visible = False
        '
        'pnlEncounterDays
        '
        Me.pnlEncounterDays.Alignment = 0
        Me.pnlEncounterDays.AnimatedImage = Nothing
        Me.pnlEncounterDays.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlEncounterDays.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlEncounterDays.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlEncounterDays.BorderWidth = 0
        Me.pnlEncounterDays.Caption = " "
        Me.pnlEncounterDays.Controls.Add(Me.txtEncounterDays)
        Me.pnlEncounterDays.Controls.Add(Me.lblEncounterDays)
        Me.pnlEncounterDays.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlEncounterDays.FloodType = 0
        Me.pnlEncounterDays.Index = 0
        Me.pnlEncounterDays.Location = New System.Drawing.Point(98, 319)
        Me.pnlEncounterDays.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlEncounterDays.Name = "pnlEncounterDays"
        Me.pnlEncounterDays.Picture = Nothing
        Me.pnlEncounterDays.PictureAnimationEnabled = False
        Me.pnlEncounterDays.PictureBackgroundStyle = GalraNo.Epm.Components.UI.MITAREXPanel.BackgroundStyle.Tiled
        Me.pnlEncounterDays.PictureFrames = 1
        Me.pnlEncounterDays.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlEncounterDays.PictureUseMask = False
        Me.pnlEncounterDays.RotateAngle = 0
        Me.pnlEncounterDays.RoundedCorners = False
        Me.pnlEncounterDays.ShowBackground = True
        Me.pnlEncounterDays.Size = New System.Drawing.Size(89, 19)
        Me.pnlEncounterDays.TabIndex = 130
        Me.pnlEncounterDays.TagVariant = Nothing
        '
        'txtEncounterDays
        '
        Me.txtEncounterDays.AcceptsReturn = True
        Me.txtEncounterDays.BackColor = System.Drawing.SystemColors.Window
        Me.txtEncounterDays.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEncounterDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEncounterDays.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEncounterDays.Location = New System.Drawing.Point(2, 0)
        Me.txtEncounterDays.MaxLength = 0
        Me.txtEncounterDays.Name = "txtEncounterDays"
        Me.txtEncounterDays.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEncounterDays.Size = New System.Drawing.Size(39, 20)
        Me.txtEncounterDays.TabIndex = 131
        '
        'lblEncounterDays
        '
        Me.lblEncounterDays.BackColor = System.Drawing.SystemColors.Control
        Me.lblEncounterDays.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEncounterDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEncounterDays.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEncounterDays.Location = New System.Drawing.Point(48, 4)
        Me.lblEncounterDays.Name = "lblEncounterDays"
        Me.lblEncounterDays.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEncounterDays.Size = New System.Drawing.Size(37, 13)
        Me.lblEncounterDays.TabIndex = 132
        Me.lblEncounterDays.Text = "Days"
        '
        'pnlNumber
        '
        Me.pnlNumber.Alignment = 0
        Me.pnlNumber.AnimatedImage = Nothing
        Me.pnlNumber.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlNumber.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlNumber.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlNumber.BorderWidth = 0
        Me.pnlNumber.Caption = " "
        Me.pnlNumber.Controls.Add(Me._txtNumber_0)
        Me.pnlNumber.Controls.Add(Me._txtNumber_1)
        Me.pnlNumber.Controls.Add(Me._lblChargeAge_0)
        Me.pnlNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlNumber.FloodType = 0
        Me.pnlNumber.Index = 0
        Me.pnlNumber.Location = New System.Drawing.Point(98, 342)
        Me.pnlNumber.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlNumber.Name = "pnlNumber"
        Me.pnlNumber.Picture = Nothing
        Me.pnlNumber.PictureAnimationEnabled = False
        Me.pnlNumber.PictureBackgroundStyle = GalraNo.Epm.Components.UI.MITAREXPanel.BackgroundStyle.Tiled
        Me.pnlNumber.PictureFrames = 1
        Me.pnlNumber.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlNumber.PictureUseMask = False
        Me.pnlNumber.RotateAngle = 0
        Me.pnlNumber.RoundedCorners = False
        Me.pnlNumber.ShowBackground = True
        Me.pnlNumber.Size = New System.Drawing.Size(303, 24)
        Me.pnlNumber.TabIndex = 134
        Me.pnlNumber.TagVariant = Nothing
        Me.pnlNumber.Visible = False
        '
        '_txtNumber_0
        '
        Me._txtNumber_0.AcceptsReturn = True
        Me._txtNumber_0.AllowCharacterTableCharacters = False
        Me._txtNumber_0.AllowSpaces = False
        Me._txtNumber_0.AnyCharacter = False
        Me._txtNumber_0.CapitalizeFirsCharacterofWords = True
        Me._txtNumber_0.HidePromptOnLeave = True
        Me._txtNumber_0.Location = New System.Drawing.Point(2, 1)
        Me._txtNumber_0.LowerCaseathruz = False
        Me._txtNumber_0.Name = "_txtNumber_0"
        Me._txtNumber_0.Numeric0thru9 = False
        Me._txtNumber_0.ScrollBars = 0
        Me._txtNumber_0.Size = New System.Drawing.Size(104, 20)
        Me._txtNumber_0.TabIndex = 136
        Me._txtNumber_0.UpperCaseAthruZ = False
        '
        '_txtNumber_1
        '
        Me._txtNumber_1.AcceptsReturn = True
        Me._txtNumber_1.AllowCharacterTableCharacters = False
        Me._txtNumber_1.AllowSpaces = False
        Me._txtNumber_1.AnyCharacter = False
        Me._txtNumber_1.CapitalizeFirsCharacterofWords = True
        Me._txtNumber_1.HidePromptOnLeave = True
        Me._txtNumber_1.Location = New System.Drawing.Point(127, 1)
        Me._txtNumber_1.LowerCaseathruz = False
        Me._txtNumber_1.Name = "_txtNumber_1"
        Me._txtNumber_1.Numeric0thru9 = False
        Me._txtNumber_1.ScrollBars = 0
        Me._txtNumber_1.Size = New System.Drawing.Size(104, 20)
        Me._txtNumber_1.TabIndex = 137
        Me._txtNumber_1.UpperCaseAthruZ = False
        '
        '_lblChargeAge_0
        '
        Me._lblChargeAge_0.AutoSize = True
        Me._lblChargeAge_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblChargeAge_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblChargeAge_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblChargeAge_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblChargeAge.SetIndex(Me._lblChargeAge_0, CType(0, Short))
        Me._lblChargeAge_0.Location = New System.Drawing.Point(112, 4)
        Me._lblChargeAge_0.Name = "_lblChargeAge_0"
        Me._lblChargeAge_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblChargeAge_0.Size = New System.Drawing.Size(16, 13)
        Me._lblChargeAge_0.TabIndex = 135
        Me._lblChargeAge_0.Text = "to"
        '
        'lblDisclaimer
        '
        Me.lblDisclaimer.BackColor = System.Drawing.SystemColors.Control
        Me.lblDisclaimer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDisclaimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisclaimer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDisclaimer.Location = New System.Drawing.Point(7, 238)
        Me.lblDisclaimer.Name = "lblDisclaimer"
        Me.lblDisclaimer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDisclaimer.Size = New System.Drawing.Size(453, 25)
        Me.lblDisclaimer.TabIndex = 66
        Me.lblDisclaimer.Text = "Process date does not apply to Ins1, Ins2, Ins3 and Pat Amt.  These amounts are re" & _
    "ported as current amounts."
        '
        '_lblFilterField_0
        '
        Me._lblFilterField_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblFilterField_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblFilterField_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblFilterField_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblFilterField_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilterField.SetIndex(Me._lblFilterField_0, CType(0, Short))
        Me._lblFilterField_0.Location = New System.Drawing.Point(7, 24)
        Me._lblFilterField_0.Name = "_lblFilterField_0"
        Me._lblFilterField_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblFilterField_0.Size = New System.Drawing.Size(89, 12)
        Me._lblFilterField_0.TabIndex = 23
        Me._lblFilterField_0.Text = "Filter"
        '
        'lblConditions
        '
        Me.lblConditions.AutoSize = True
        Me.lblConditions.BackColor = System.Drawing.SystemColors.Control
        Me.lblConditions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblConditions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConditions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConditions.Location = New System.Drawing.Point(8, 7)
        Me.lblConditions.Name = "lblConditions"
        Me.lblConditions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblConditions.Size = New System.Drawing.Size(240, 13)
        Me.lblConditions.TabIndex = 22
        Me.lblConditions.Text = "Include records that meet the following conditions"
        '
        'pnlApptTime
        '
        Me.pnlApptTime.Alignment = 0
        Me.pnlApptTime.AnimatedImage = Nothing
        Me.pnlApptTime.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlApptTime.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlApptTime.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlApptTime.BorderWidth = 0
        Me.pnlApptTime.Caption = " "
        Me.pnlApptTime.Controls.Add(Me.cboFromTime)
        Me.pnlApptTime.Controls.Add(Me.cboToTime)
        Me.pnlApptTime.Controls.Add(Me.lblApptTime)
        Me.pnlApptTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlApptTime.FloodType = 0
        Me.pnlApptTime.Index = 0
        Me.pnlApptTime.Location = New System.Drawing.Point(98, 163)
        Me.pnlApptTime.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlApptTime.Name = "pnlApptTime"
        Me.pnlApptTime.Picture = Nothing
        Me.pnlApptTime.PictureAnimationEnabled = False
        Me.pnlApptTime.PictureBackgroundStyle = GalraNo.Epm.Components.UI.MITAREXPanel.BackgroundStyle.Tiled
        Me.pnlApptTime.PictureFrames = 1
        Me.pnlApptTime.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlApptTime.PictureUseMask = False
        Me.pnlApptTime.RotateAngle = 0
        Me.pnlApptTime.RoundedCorners = False
        Me.pnlApptTime.ShowBackground = True
        Me.pnlApptTime.Size = New System.Drawing.Size(185, 20)
        Me.pnlApptTime.TabIndex = 139
        Me.pnlApptTime.TagVariant = Nothing
        Me.pnlApptTime.Visible = False
        '
        'cboFromTime
        '
        Me.cboFromTime.AddSelectedItemTextToCombo = True
        Me.cboFromTime.AutoKeySearch = True
        Me.cboFromTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboFromTime.BulkUpdate = False
        Me.cboFromTime.CalledFromTasking = False
        Me.cboFromTime.CheckList = False
        Me.cboFromTime.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboFromTime.GrandeItemList = False
        Me.cboFromTime.Indented = False
        Me.cboFromTime.Location = New System.Drawing.Point(2, 0)
        Me.cboFromTime.MaxDropDownLines = 8
        Me.cboFromTime.MaxListItems = 2147483647
        Me.cboFromTime.MultiSelect = False
        Me.cboFromTime.Name = "cboFromTime"
        Me.cboFromTime.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboFromTime.Separator = ";"
        Me.cboFromTime.Size = New System.Drawing.Size(73, 20)
        Me.cboFromTime.TabIndex = 141
        '
        'cboToTime
        '
        Me.cboToTime.AddSelectedItemTextToCombo = True
        Me.cboToTime.AutoKeySearch = True
        Me.cboToTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboToTime.BulkUpdate = False
        Me.cboToTime.CalledFromTasking = False
        Me.cboToTime.CheckList = False
        Me.cboToTime.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboToTime.GrandeItemList = False
        Me.cboToTime.Indented = False
        Me.cboToTime.Location = New System.Drawing.Point(94, 0)
        Me.cboToTime.MaxDropDownLines = 8
        Me.cboToTime.MaxListItems = 2147483647
        Me.cboToTime.MultiSelect = False
        Me.cboToTime.Name = "cboToTime"
        Me.cboToTime.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboToTime.Separator = ";"
        Me.cboToTime.Size = New System.Drawing.Size(73, 20)
        Me.cboToTime.TabIndex = 142
        '
        'lblApptTime
        '
        Me.lblApptTime.BackColor = System.Drawing.SystemColors.Control
        Me.lblApptTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApptTime.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblApptTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApptTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblApptTime.Location = New System.Drawing.Point(79, 4)
        Me.lblApptTime.Name = "lblApptTime"
        Me.lblApptTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblApptTime.Size = New System.Drawing.Size(9, 12)
        Me.lblApptTime.TabIndex = 140
        Me.lblApptTime.Text = "to"
        '
        'pnlUnapplied
        '
        Me.pnlUnapplied.Alignment = 0
        Me.pnlUnapplied.AnimatedImage = Nothing
        Me.pnlUnapplied.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlUnapplied.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlUnapplied.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlUnapplied.BorderWidth = 0
        Me.pnlUnapplied.Caption = " "
        Me.pnlUnapplied.Controls.Add(Me._optUnapplied_2)
        Me.pnlUnapplied.Controls.Add(Me._optUnapplied_0)
        Me.pnlUnapplied.Controls.Add(Me._optUnapplied_1)
        Me.pnlUnapplied.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlUnapplied.FloodType = 0
        Me.pnlUnapplied.Index = 0
        Me.pnlUnapplied.Location = New System.Drawing.Point(97, 147)
        Me.pnlUnapplied.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlUnapplied.Name = "pnlUnapplied"
        Me.pnlUnapplied.Picture = Nothing
        Me.pnlUnapplied.PictureAnimationEnabled = False
        Me.pnlUnapplied.PictureBackgroundStyle = GalraNo.Epm.Components.UI.MITAREXPanel.BackgroundStyle.Tiled
        Me.pnlUnapplied.PictureFrames = 1
        Me.pnlUnapplied.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlUnapplied.PictureUseMask = False
        Me.pnlUnapplied.RotateAngle = 0
        Me.pnlUnapplied.RoundedCorners = False
        Me.pnlUnapplied.ShowBackground = True
        Me.pnlUnapplied.Size = New System.Drawing.Size(195, 19)
        Me.pnlUnapplied.TabIndex = 43
        Me.pnlUnapplied.TagVariant = Nothing
        '
        '_optUnapplied_2
        '
        Me._optUnapplied_2.BackColor = System.Drawing.SystemColors.Control
        Me._optUnapplied_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optUnapplied_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optUnapplied_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optUnapplied_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUnapplied.SetIndex(Me._optUnapplied_2, CType(2, Short))
        Me._optUnapplied_2.Location = New System.Drawing.Point(1, 4)
        Me._optUnapplied_2.Name = "_optUnapplied_2"
        Me._optUnapplied_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optUnapplied_2.Size = New System.Drawing.Size(56, 13)
        Me._optUnapplied_2.TabIndex = 138
        Me._optUnapplied_2.TabStop = True
        Me._optUnapplied_2.Text = "Only"
        Me._optUnapplied_2.UseVisualStyleBackColor = False
        '
        '_optUnapplied_0
        '
        Me._optUnapplied_0.BackColor = System.Drawing.SystemColors.Control
        Me._optUnapplied_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optUnapplied_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optUnapplied_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optUnapplied_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUnapplied.SetIndex(Me._optUnapplied_0, CType(0, Short))
        Me._optUnapplied_0.Location = New System.Drawing.Point(61, 4)
        Me._optUnapplied_0.Name = "_optUnapplied_0"
        Me._optUnapplied_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optUnapplied_0.Size = New System.Drawing.Size(60, 13)
        Me._optUnapplied_0.TabIndex = 44
        Me._optUnapplied_0.TabStop = True
        Me._optUnapplied_0.Text = "Exclude"
        Me._optUnapplied_0.UseVisualStyleBackColor = False
        '
        '_optUnapplied_1
        '
        Me._optUnapplied_1.BackColor = System.Drawing.SystemColors.Control
        Me._optUnapplied_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optUnapplied_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optUnapplied_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optUnapplied_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUnapplied.SetIndex(Me._optUnapplied_1, CType(1, Short))
        Me._optUnapplied_1.Location = New System.Drawing.Point(125, 4)
        Me._optUnapplied_1.Name = "_optUnapplied_1"
        Me._optUnapplied_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optUnapplied_1.Size = New System.Drawing.Size(75, 13)
        Me._optUnapplied_1.TabIndex = 45
        Me._optUnapplied_1.TabStop = True
        Me._optUnapplied_1.Text = "Include All"
        Me._optUnapplied_1.UseVisualStyleBackColor = False
        '
        'pnlUnposted
        '
        Me.pnlUnposted.Alignment = 0
        Me.pnlUnposted.AnimatedImage = Nothing
        Me.pnlUnposted.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlUnposted.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlUnposted.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlUnposted.BorderWidth = 0
        Me.pnlUnposted.Caption = " "
        Me.pnlUnposted.Controls.Add(Me._optUnposted_0)
        Me.pnlUnposted.Controls.Add(Me._optUnposted_1)
        Me.pnlUnposted.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlUnposted.FloodType = 0
        Me.pnlUnposted.Index = 0
        Me.pnlUnposted.Location = New System.Drawing.Point(98, 125)
        Me.pnlUnposted.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlUnposted.Name = "pnlUnposted"
        Me.pnlUnposted.Picture = Nothing
        Me.pnlUnposted.PictureAnimationEnabled = False
        Me.pnlUnposted.PictureBackgroundStyle = GalraNo.Epm.Components.UI.MITAREXPanel.BackgroundStyle.Tiled
        Me.pnlUnposted.PictureFrames = 1
        Me.pnlUnposted.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlUnposted.PictureUseMask = False
        Me.pnlUnposted.RotateAngle = 0
        Me.pnlUnposted.RoundedCorners = False
        Me.pnlUnposted.ShowBackground = True
        Me.pnlUnposted.Size = New System.Drawing.Size(195, 19)
        Me.pnlUnposted.TabIndex = 42
        Me.pnlUnposted.TagVariant = Nothing
        '
        '_optUnposted_0
        '
        Me._optUnposted_0.BackColor = System.Drawing.SystemColors.Control
        Me._optUnposted_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optUnposted_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optUnposted_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optUnposted_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUnposted.SetIndex(Me._optUnposted_0, CType(0, Short))
        Me._optUnposted_0.Location = New System.Drawing.Point(0, 4)
        Me._optUnposted_0.Name = "_optUnposted_0"
        Me._optUnposted_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optUnposted_0.Size = New System.Drawing.Size(56, 13)
        Me._optUnposted_0.TabIndex = 56
        Me._optUnposted_0.TabStop = True
        Me._optUnposted_0.Text = "Only"
        Me._optUnposted_0.UseVisualStyleBackColor = False
        '
        '_optUnposted_1
        '
        Me._optUnposted_1.BackColor = System.Drawing.SystemColors.Control
        Me._optUnposted_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optUnposted_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optUnposted_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optUnposted_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUnposted.SetIndex(Me._optUnposted_1, CType(1, Short))
        Me._optUnposted_1.Location = New System.Drawing.Point(60, 4)
        Me._optUnposted_1.Name = "_optUnposted_1"
        Me._optUnposted_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optUnposted_1.Size = New System.Drawing.Size(59, 13)
        Me._optUnposted_1.TabIndex = 57
        Me._optUnposted_1.TabStop = True
        Me._optUnposted_1.Text = "Exclude"
        Me._optUnposted_1.UseVisualStyleBackColor = False
        '
        '_vseTab_2
        '
        Me._vseTab_2.Caption = "Filter 2"
        Me._vseTab_2.Controls.Add(Me.ssScrollFilter2)
        Me._vseTab_2.Controls.Add(Me.CmdFilter2FindNexttext)
        Me._vseTab_2.Controls.Add(Me.CmdFilter2Findtext)
        Me._vseTab_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseTab_2.Location = New System.Drawing.Point(0, 0)
        Me._vseTab_2.Name = "_vseTab_2"
        Me._vseTab_2.Size = New System.Drawing.Size(542, 455)
        Me._vseTab_2.TabIndex = 143
        Me._vseTab_2.Text = "Filter 2"
        '
        'ssScrollFilter2
        '
        Me.ssScrollFilter2.AutoScroll = True
        Me.ssScrollFilter2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomDateTimeTo_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomDateTime_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomDecimalTo_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomCharTo_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomIntTo_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomMoneyTo_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomDateTo_0)
        Me.ssScrollFilter2.Controls.Add(Me._cboCustomFilterExp_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomDate_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomChar_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomInt_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomMoney_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomBool_0)
        Me.ssScrollFilter2.Controls.Add(Me._txtCustomDecimal_0)
        Me.ssScrollFilter2.Controls.Add(Me._lblCustomFilter_0)
        Me.ssScrollFilter2.Controls.Add(Me._lblCustomField_0)
        Me.ssScrollFilter2.Dock = System.Windows.Forms.DockStyle.Left
        Me.ssScrollFilter2.Location = New System.Drawing.Point(0, 0)
        Me.ssScrollFilter2.MaximumSize = New System.Drawing.Size(0, 413)
        Me.ssScrollFilter2.Name = "ssScrollFilter2"
        Me.ssScrollFilter2.Size = New System.Drawing.Size(0, 413)
        Me.ssScrollFilter2.TabIndex = 144
        '
        '_txtCustomDateTimeTo_0
        '
        Me._txtCustomDateTimeTo_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._txtCustomDateTimeTo_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._txtCustomDateTimeTo_0.IsValid = True
        Me._txtCustomDateTimeTo_0.Location = New System.Drawing.Point(342, 167)
        Me._txtCustomDateTimeTo_0.Margin = New System.Windows.Forms.Padding(0)
        Me._txtCustomDateTimeTo_0.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me._txtCustomDateTimeTo_0.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me._txtCustomDateTimeTo_0.Name = "_txtCustomDateTimeTo_0"
        Me._txtCustomDateTimeTo_0.Size = New System.Drawing.Size(86, 21)
        Me._txtCustomDateTimeTo_0.TabIndex = 161
        Me._txtCustomDateTimeTo_0.Visible = False
        '
        '_txtCustomDateTime_0
        '
        Me._txtCustomDateTime_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._txtCustomDateTime_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._txtCustomDateTime_0.IsValid = True
        Me._txtCustomDateTime_0.Location = New System.Drawing.Point(249, 167)
        Me._txtCustomDateTime_0.Margin = New System.Windows.Forms.Padding(0)
        Me._txtCustomDateTime_0.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me._txtCustomDateTime_0.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me._txtCustomDateTime_0.Name = "_txtCustomDateTime_0"
        Me._txtCustomDateTime_0.Size = New System.Drawing.Size(86, 21)
        Me._txtCustomDateTime_0.TabIndex = 160
        Me._txtCustomDateTime_0.Visible = False
        '
        '_txtCustomDecimalTo_0
        '
        Me._txtCustomDecimalTo_0.Location = New System.Drawing.Point(342, 138)
        Me._txtCustomDecimalTo_0.Name = "_txtCustomDecimalTo_0"
        Me._txtCustomDecimalTo_0.Size = New System.Drawing.Size(86, 20)
        Me._txtCustomDecimalTo_0.TabIndex = 159
        Me._txtCustomDecimalTo_0.Visible = False
        '
        '_txtCustomCharTo_0
        '
        Me._txtCustomCharTo_0.AcceptsReturn = True
        Me._txtCustomCharTo_0.AllowCharacterTableCharacters = False
        Me._txtCustomCharTo_0.AllowSpaces = False
        Me._txtCustomCharTo_0.AnyCharacter = False
        Me._txtCustomCharTo_0.CapitalizeFirsCharacterofWords = True
        Me._txtCustomCharTo_0.HidePromptOnLeave = True
        Me._txtCustomCharTo_0.Location = New System.Drawing.Point(342, 90)
        Me._txtCustomCharTo_0.LowerCaseathruz = False
        Me._txtCustomCharTo_0.Name = "_txtCustomCharTo_0"
        Me._txtCustomCharTo_0.Numeric0thru9 = False
        Me._txtCustomCharTo_0.ScrollBars = 0
        Me._txtCustomCharTo_0.Size = New System.Drawing.Size(86, 20)
        Me._txtCustomCharTo_0.TabIndex = 157
        Me._txtCustomCharTo_0.UpperCaseAthruZ = False
        Me._txtCustomCharTo_0.Visible = False
        '
        '_txtCustomIntTo_0
        '
        Me._txtCustomIntTo_0.Location = New System.Drawing.Point(342, 63)
        Me._txtCustomIntTo_0.Name = "_txtCustomIntTo_0"
        Me._txtCustomIntTo_0.Size = New System.Drawing.Size(86, 20)
        Me._txtCustomIntTo_0.TabIndex = 156
        Me._txtCustomIntTo_0.Visible = False
        '
        '_txtCustomMoneyTo_0
        '
        Me._txtCustomMoneyTo_0.FmtIntDigits = 0
        Me._txtCustomMoneyTo_0.Location = New System.Drawing.Point(342, 37)
        Me._txtCustomMoneyTo_0.MaxValue = 0R
        Me._txtCustomMoneyTo_0.MinValue = 0R
        Me._txtCustomMoneyTo_0.Name = "_txtCustomMoneyTo_0"
        Me._txtCustomMoneyTo_0.RawData = "0.00"
        Me._txtCustomMoneyTo_0.Size = New System.Drawing.Size(86, 20)
        Me._txtCustomMoneyTo_0.TabIndex = 155
        Me._txtCustomMoneyTo_0.Text = "$0.00"
        Me._txtCustomMoneyTo_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._txtCustomMoneyTo_0.Visible = False
        '
        '_txtCustomDateTo_0
        '
        Me._txtCustomDateTo_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._txtCustomDateTo_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._txtCustomDateTo_0.IsValid = True
        Me._txtCustomDateTo_0.Location = New System.Drawing.Point(342, 18)
        Me._txtCustomDateTo_0.Margin = New System.Windows.Forms.Padding(0)
        Me._txtCustomDateTo_0.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me._txtCustomDateTo_0.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me._txtCustomDateTo_0.Name = "_txtCustomDateTo_0"
        Me._txtCustomDateTo_0.Size = New System.Drawing.Size(86, 21)
        Me._txtCustomDateTo_0.TabIndex = 154
        Me._txtCustomDateTo_0.Visible = False
        '
        '_cboCustomFilterExp_0
        '
        Me._cboCustomFilterExp_0.AddSelectedItemTextToCombo = True
        Me._cboCustomFilterExp_0.AutoKeySearch = True
        Me._cboCustomFilterExp_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboCustomFilterExp_0.BulkUpdate = False
        Me._cboCustomFilterExp_0.CalledFromTasking = False
        Me._cboCustomFilterExp_0.CheckList = False
        Me._cboCustomFilterExp_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboCustomFilterExp_0.GrandeItemList = False
        Me._cboCustomFilterExp_0.Indented = False
        Me._cboCustomFilterExp_0.Location = New System.Drawing.Point(163, 21)
        Me._cboCustomFilterExp_0.MaxDropDownLines = 8
        Me._cboCustomFilterExp_0.MaxListItems = 2147483647
        Me._cboCustomFilterExp_0.MultiSelect = False
        Me._cboCustomFilterExp_0.Name = "_cboCustomFilterExp_0"
        Me._cboCustomFilterExp_0.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboCustomFilterExp_0.Separator = ";"
        Me._cboCustomFilterExp_0.Size = New System.Drawing.Size(83, 21)
        Me._cboCustomFilterExp_0.TabIndex = 145
        '
        '_txtCustomDate_0
        '
        Me._txtCustomDate_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._txtCustomDate_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._txtCustomDate_0.IsValid = True
        Me._txtCustomDate_0.Location = New System.Drawing.Point(249, 21)
        Me._txtCustomDate_0.Margin = New System.Windows.Forms.Padding(0)
        Me._txtCustomDate_0.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me._txtCustomDate_0.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me._txtCustomDate_0.Name = "_txtCustomDate_0"
        Me._txtCustomDate_0.Size = New System.Drawing.Size(86, 21)
        Me._txtCustomDate_0.TabIndex = 146
        Me._txtCustomDate_0.Visible = False
        '
        '_txtCustomChar_0
        '
        Me._txtCustomChar_0.AcceptsReturn = True
        Me._txtCustomChar_0.AllowCharacterTableCharacters = False
        Me._txtCustomChar_0.AllowSpaces = False
        Me._txtCustomChar_0.AnyCharacter = False
        Me._txtCustomChar_0.CapitalizeFirsCharacterofWords = True
        Me._txtCustomChar_0.HidePromptOnLeave = True
        Me._txtCustomChar_0.Location = New System.Drawing.Point(249, 91)
        Me._txtCustomChar_0.LowerCaseathruz = False
        Me._txtCustomChar_0.Name = "_txtCustomChar_0"
        Me._txtCustomChar_0.Numeric0thru9 = False
        Me._txtCustomChar_0.ScrollBars = 0
        Me._txtCustomChar_0.Size = New System.Drawing.Size(86, 20)
        Me._txtCustomChar_0.TabIndex = 147
        Me._txtCustomChar_0.UpperCaseAthruZ = False
        Me._txtCustomChar_0.Visible = False
        '
        '_txtCustomInt_0
        '
        Me._txtCustomInt_0.Location = New System.Drawing.Point(249, 67)
        Me._txtCustomInt_0.Name = "_txtCustomInt_0"
        Me._txtCustomInt_0.Size = New System.Drawing.Size(86, 20)
        Me._txtCustomInt_0.TabIndex = 148
        Me._txtCustomInt_0.Visible = False
        '
        '_txtCustomMoney_0
        '
        Me._txtCustomMoney_0.FmtIntDigits = 0
        Me._txtCustomMoney_0.Location = New System.Drawing.Point(249, 44)
        Me._txtCustomMoney_0.MaxValue = 0R
        Me._txtCustomMoney_0.MinValue = 0R
        Me._txtCustomMoney_0.Name = "_txtCustomMoney_0"
        Me._txtCustomMoney_0.RawData = "0.00"
        Me._txtCustomMoney_0.Size = New System.Drawing.Size(86, 20)
        Me._txtCustomMoney_0.TabIndex = 149
        Me._txtCustomMoney_0.Text = "$0.00"
        Me._txtCustomMoney_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._txtCustomMoney_0.Visible = False
        '
        '_txtCustomBool_0
        '
        Me._txtCustomBool_0.AcceptsReturn = True
        Me._txtCustomBool_0.AllowCharacterTableCharacters = False
        Me._txtCustomBool_0.AllowSpaces = False
        Me._txtCustomBool_0.AnyCharacter = False
        Me._txtCustomBool_0.CapitalizeFirsCharacterofWords = True
        Me._txtCustomBool_0.HidePromptOnLeave = True
        Me._txtCustomBool_0.Location = New System.Drawing.Point(249, 115)
        Me._txtCustomBool_0.LowerCaseathruz = False
        Me._txtCustomBool_0.Name = "_txtCustomBool_0"
        Me._txtCustomBool_0.Numeric0thru9 = False
        Me._txtCustomBool_0.ScrollBars = 0
        Me._txtCustomBool_0.Size = New System.Drawing.Size(86, 20)
        Me._txtCustomBool_0.TabIndex = 150
        Me._txtCustomBool_0.UpperCaseAthruZ = False
        Me._txtCustomBool_0.Visible = False
        '
        '_txtCustomDecimal_0
        '
        Me._txtCustomDecimal_0.Location = New System.Drawing.Point(249, 141)
        Me._txtCustomDecimal_0.Name = "_txtCustomDecimal_0"
        Me._txtCustomDecimal_0.Size = New System.Drawing.Size(86, 20)
        Me._txtCustomDecimal_0.TabIndex = 151
        Me._txtCustomDecimal_0.Visible = False
        '
        '_lblCustomFilter_0
        '
        Me._lblCustomFilter_0.AutoSize = True
        Me._lblCustomFilter_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblCustomFilter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCustomFilter_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCustomFilter_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCustomFilter.SetIndex(Me._lblCustomFilter_0, CType(0, Short))
        Me._lblCustomFilter_0.Location = New System.Drawing.Point(8, 7)
        Me._lblCustomFilter_0.Name = "_lblCustomFilter_0"
    End Sub
End Class
