Partial Friend Class frmAMIns
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAMIns))
		Me._lblLabel_40.Size = New System.Drawing.Size(90, 13)
		Me._lblLabel_40.TabIndex = 39
		Me._lblLabel_40.Text = "Date of Birth"
		Me._lblLabel_26.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_26.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_26.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblLabel.SetIndex(Me._lblLabel_26, CType(26, Short))
		Me._lblLabel_26.Location = New System.Drawing.Point(16, 97)
		Me._lblLabel_26.Name = "_lblLabel_26"
		Me._lblLabel_26.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_26.Size = New System.Drawing.Size(0, 13)
		Me._lblLabel_26.TabIndex = 137
		Me._lblLabel_24.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_24.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_24.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblLabel_24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_24.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblLabel.SetIndex(Me._lblLabel_24, CType(24, Short))
		Me._lblLabel_24.Location = New System.Drawing.Point(8, 145)
		Me._lblLabel_24.Name = "_lblLabel_24"
		Me._lblLabel_24.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_24.Size = New System.Drawing.Size(60, 13)
		Me._lblLabel_24.TabIndex = 125
		Me._lblLabel_24.Text = "Coverage"
		Me._vsTab_1.Caption = "&Ins Cards"
		Me._vsTab_1.Controls.Add(Me.pvInsCard2)
		Me._vsTab_1.Controls.Add(Me.pvInsCard1)
		Me._vsTab_1.Controls.Add(Me.pnlCard)
		Me._vsTab_1.Controls.Add(Me.fraImgCards)
		Me._vsTab_1.Controls.Add(Me._lblLabel_38)
		Me._vsTab_1.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsTab_1.Location = New System.Drawing.Point(0, 0)
		Me._vsTab_1.Name = "_vsTab_1"
		Me._vsTab_1.Size = New System.Drawing.Size(649, 463)
		Me._vsTab_1.TabIndex = 127
		Me._vsTab_1.Text = "&Ins Cards"
		Me.pvInsCard2.BindArrowKeyScrolling = False
		Me.pvInsCard2.Display = Nothing
		Me.pvInsCard2.HorizontalArrowIncerment = 1
		Me.pvInsCard2.Location = New System.Drawing.Point(293, 97)
		Me.pvInsCard2.Name = "pvInsCard2"
		Me.pvInsCard2.NotifyPageDown = Nothing
		Me.pvInsCard2.NotifyPageUp = Nothing
		Me.pvInsCard2.Page = Nothing
		Me.pvInsCard2.Size = New System.Drawing.Size(246, 71)
		Me.pvInsCard2.TabIndex = 142
		Me.pvInsCard2.UseConfiguredScrollbarIncrements = False
		Me.pvInsCard2.VerticalArrowIncerment = 1
		Me.pvInsCard1.BackColor = System.Drawing.Color.Transparent
		Me.pvInsCard1.BindArrowKeyScrolling = False
		Me.pvInsCard1.Display = Nothing
		Me.pvInsCard1.HorizontalArrowIncerment = 1
		Me.pvInsCard1.Location = New System.Drawing.Point(293, 8)
		Me.pvInsCard1.Name = "pvInsCard1"
		Me.pvInsCard1.NotifyPageDown = Nothing
		Me.pvInsCard1.NotifyPageUp = Nothing
		Me.pvInsCard1.Page = Nothing
		Me.pvInsCard1.Size = New System.Drawing.Size(246, 71)
		Me.pvInsCard1.TabIndex = 141
		Me.pvInsCard1.UseConfiguredScrollbarIncrements = False
		Me.pvInsCard1.VerticalArrowIncerment = 1
		Me.pnlCard.Alignment = 0
		Me.pnlCard.AnimatedImage = Nothing
		Me.pnlCard.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
		Me.pnlCard.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Raised
		Me.pnlCard.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Raised
		Me.pnlCard.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlCard.BorderWidth = 0
		Me.pnlCard.Caption = " "
		Me.pnlCard.Cursor = System.Windows.Forms.Cursors.Default
		Me.pnlCard.FloodType = GalraNo.Epm.Components.UI.MITAREXPanel.FloodSettings.None
		Me.pnlCard.ForeColor = System.Drawing.Color.Navy
		Me.pnlCard.Index = 0
		Me.pnlCard.Location = New System.Drawing.Point(8, 8)
		Me.pnlCard.MousePointer = System.Windows.Forms.Cursors.Default
		Me.pnlCard.Name = "pnlCard"
		Me.pnlCard.Picture = Nothing
		Me.pnlCard.PictureAnimationEnabled = False
		Me.pnlCard.PictureBackgroundStyle = GalraNo.Epm.Components.UI.MITAREXPanel.PictureStyle.Tiled
		Me.pnlCard.PictureFrames = 1
		Me.pnlCard.PictureMaskColor = System.Drawing.Color.Empty
		Me.pnlCard.PictureUseMask = False
		Me.pnlCard.RotateAngle = 0
		Me.pnlCard.RoundedCorners = False
		Me.pnlCard.ShowBackground = True
		Me.pnlCard.Size = New System.Drawing.Size(279, 161)
		Me.pnlCard.TabIndex = 135
		Me.pnlCard.TagVariant = Nothing
		Me.pnlCard.Text = "Insurance Card Image Not Available."
		Me.pnlCard.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.fraImgCards.BackColor = System.Drawing.SystemColors.Control
		Me.fraImgCards.Controls.Add(Me.lstInsCards)
		Me.fraImgCards.Controls.Add(Me._cmdPromote_0)
		Me.fraImgCards.Controls.Add(Me._cmdDemote_1)
		Me.fraImgCards.Controls.Add(Me._cmdDemote_0)
		Me.fraImgCards.Controls.Add(Me._cmdPromote_1)
		Me.fraImgCards.Controls.Add(Me._cmdMenu_3)
		Me.fraImgCards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraImgCards.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraImgCards.Location = New System.Drawing.Point(8, 174)
		Me.fraImgCards.Name = "fraImgCards"
		Me.fraImgCards.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraImgCards.Size = New System.Drawing.Size(625, 193)
		Me.fraImgCards.TabIndex = 128
		Me.fraImgCards.TabStop = False
		Me.fraImgCards.Text = "Insurance Cards"
		Me.lstInsCards.AutoIndexResetTopDown = True
		Me.lstInsCards.AutoKeySearch = False
		Me.lstInsCards.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstInsCards.CellEditLimit = 0
		Me.lstInsCards.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ModeText
		Me.lstInsCards.HotTracking = False
		Me.lstInsCards.IgnoreSearchEvents = False
		Me.lstInsCards.IsSizing = False
		Me.lstInsCards.Location = New System.Drawing.Point(36, 17)
		Me.lstInsCards.Name = "lstInsCards"
		Me.lstInsCards.Parent = Me.fraImgCards
		Me.lstInsCards.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.BottomLeftBackSlant
		Me.lstInsCards.ScrollTips = False
		Me.lstInsCards.Size = New System.Drawing.Size(543, 168)
		Me.lstInsCards.TabIndex = 129
		Me.lstInsCards.UseManualScrolls = False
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
		Me._cmdPromote_0.Location = New System.Drawing.Point(585, 56)
		Me._cmdPromote_0.Name = "_cmdPromote_0"
		Me._cmdPromote_0.ShortcutKeyEnable = False
		Me._cmdPromote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_0.TabIndex = 130
		Me._cmdPromote_0.ToolTipText = ""
		Me._cmdPromote_0.Value = 0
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
		Me._cmdDemote_1.Location = New System.Drawing.Point(585, 134)
		Me._cmdDemote_1.Name = "_cmdDemote_1"
		Me._cmdDemote_1.ShortcutKeyEnable = False
		Me._cmdDemote_1.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_1.TabIndex = 131
		Me._cmdDemote_1.ToolTipText = ""
		Me._cmdDemote_1.Value = 0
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
		Me._cmdDemote_0.Location = New System.Drawing.Point(585, 108)
		Me._cmdDemote_0.Name = "_cmdDemote_0"
		Me._cmdDemote_0.ShortcutKeyEnable = False
		Me._cmdDemote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_0.TabIndex = 132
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
		Me._cmdPromote_1.Location = New System.Drawing.Point(585, 82)
		Me._cmdPromote_1.Name = "_cmdPromote_1"
		Me._cmdPromote_1.ShortcutKeyEnable = False
		Me._cmdPromote_1.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_1.TabIndex = 133
		Me._cmdPromote_1.ToolTipText = ""
		Me._cmdPromote_1.Value = 0
		Me._cmdMenu_3.BorderWidth = 0
		Me._cmdMenu_3.CellCount = 0
		Me._cmdMenu_3.CellHeight = 0
		Me._cmdMenu_3.CellIndex = 0
		Me._cmdMenu_3.CellLeft = 0
		Me._cmdMenu_3.CellTop = 0
		Me._cmdMenu_3.CellWidth = 0
		Me._cmdMenu_3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdMenu_3.Image = CType(resources.GetObject("_cmdMenu_3.Image"), System.Drawing.Image)
		Me._cmdMenu_3.IsComboButton = False
		Me._cmdMenu_3.Location = New System.Drawing.Point(10, 17)
		Me._cmdMenu_3.Name = "_cmdMenu_3"
		Me._cmdMenu_3.ShortcutKeyEnable = False
		Me._cmdMenu_3.Size = New System.Drawing.Size(20, 20)
		Me._cmdMenu_3.TabIndex = 134
		Me._cmdMenu_3.ToolTipText = ""
		Me._cmdMenu_3.Value = 0
		Me._lblLabel_38.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_38.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_38.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblLabel_38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_38.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblLabel.SetIndex(Me._lblLabel_38, CType(38, Short))
		Me._lblLabel_38.Location = New System.Drawing.Point(8, 383)
		Me._lblLabel_38.Name = "_lblLabel_38"
		Me._lblLabel_38.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_38.Size = New System.Drawing.Size(625, 13)
		Me._lblLabel_38.TabIndex = 138
		Me._lblLabel_38.Text = "Left click on the image to toggle from front to back, right click on the image to" &
	" toggle from normal to magnified view"
		Me._vsTab_8.Caption = "Be&nefit Info"
		Me._vsTab_8.Controls.Add(Me.tabBenefits)
		Me._vsTab_8.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsTab_8.Location = New System.Drawing.Point(0, 0)
		Me._vsTab_8.Name = "_vsTab_8"
		Me._vsTab_8.Size = New System.Drawing.Size(649, 463)
		Me._vsTab_8.TabIndex = 0
		Me._vsTab_8.Text = "Be&nefit Info"
		Me.tabBenefits.Alignment = System.Windows.Forms.TabAlignment.Right
		Me.tabBenefits.CurrTab = 0
		Me.tabBenefits.FlatMode = False
		Me.tabBenefits.Location = New System.Drawing.Point(-1, 0)
		Me.tabBenefits.MinTabWidth = 40
		Me.tabBenefits.MultiRow = False
		Me.tabBenefits.Name = "tabBenefits"
		Me.tabBenefits.Processing = False
		Me.tabBenefits.Size = New System.Drawing.Size(645, 440)
		Me.tabBenefits.TabIndex = 0
		Me.tabBenefits.TabPages.Add(Me._vsBenefits_0)
		Me.tabBenefits.TabPages.Add(Me._vsBenefits_1)
		Me.tabBenefits.TabsPerPage = 3
		Me._vsBenefits_0.Caption = "Eligibility and Benefits"
		Me._vsBenefits_0.Controls.Add(Me.ctlHelpEligibility)
		Me._vsBenefits_0.Controls.Add(Me.lblEligibilityBenefit)
		Me._vsBenefits_0.Controls.Add(Me._cmdMenu_6)
		Me._vsBenefits_0.Controls.Add(Me.lstEligibilityBenefit)
		Me._vsBenefits_0.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsBenefits_0.Location = New System.Drawing.Point(0, 0)
		Me._vsBenefits_0.Name = "_vsBenefits_0"
		Me._vsBenefits_0.Size = New System.Drawing.Size(619, 436)
		Me._vsBenefits_0.TabIndex = 0
		Me._vsBenefits_0.Text = "Eligibility and Benefits"
		Me.ctlHelpEligibility.HelpText = Nothing
		Me.ctlHelpEligibility.Location = New System.Drawing.Point(35, 378)
		Me.ctlHelpEligibility.Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.DisplayMode.CollapsedText
		Me.ctlHelpEligibility.Name = "ctlHelpEligibility"
		Me.ctlHelpEligibility.Size = New System.Drawing.Size(563, 50)
		Me.ctlHelpEligibility.TabIndex = 249
		Me.ctlHelpEligibility.TitleText = Nothing
		Me.ctlHelpEligibility.Visible = False
		Me.lblEligibilityBenefit.AutoSize = True
		Me.lblEligibilityBenefit.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblEligibilityBenefit.Location = New System.Drawing.Point(36, 8)
		Me.lblEligibilityBenefit.Name = "lblEligibilityBenefit"
		Me.lblEligibilityBenefit.Size = New System.Drawing.Size(193, 13)
		Me.lblEligibilityBenefit.TabIndex = 144
		Me.lblEligibilityBenefit.Text = "Eligibility and Benefit Information History"
		Me._cmdMenu_6.BorderWidth = 0
		Me._cmdMenu_6.CellCount = 0
		Me._cmdMenu_6.CellHeight = 0
		Me._cmdMenu_6.CellIndex = 0
		Me._cmdMenu_6.CellLeft = 0
		Me._cmdMenu_6.CellTop = 0
		Me._cmdMenu_6.CellWidth = 0
		Me._cmdMenu_6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdMenu_6.Image = CType(resources.GetObject("_cmdMenu_6.Image"), System.Drawing.Image)
		Me._cmdMenu_6.IsComboButton = False
		Me._cmdMenu_6.Location = New System.Drawing.Point(9, 24)
		Me._cmdMenu_6.Name = "_cmdMenu_6"
		Me._cmdMenu_6.ShortcutKeyEnable = False
		Me._cmdMenu_6.Size = New System.Drawing.Size(20, 20)
		Me._cmdMenu_6.TabIndex = 143
		Me._cmdMenu_6.ToolTipText = ""
		Me._cmdMenu_6.Value = 0
		Me.lstEligibilityBenefit.AutoIndexResetTopDown = True
		Me.lstEligibilityBenefit.AutoKeySearch = False
		Me.lstEligibilityBenefit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstEligibilityBenefit.CellEditLimit = -1
		Me.lstEligibilityBenefit.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ModeText
		Me.lstEligibilityBenefit.HotTracking = False
		Me.lstEligibilityBenefit.IgnoreSearchEvents = False
		Me.lstEligibilityBenefit.IsSizing = False
		Me.lstEligibilityBenefit.Location = New System.Drawing.Point(35, 24)
		Me.lstEligibilityBenefit.Name = "lstEligibilityBenefit"
		Me.lstEligibilityBenefit.Parent = Me._vsBenefits_0
		Me.lstEligibilityBenefit.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.BottomLeftBackSlant
		Me.lstEligibilityBenefit.ScrollTips = False
		Me.lstEligibilityBenefit.Size = New System.Drawing.Size(563, 342)
		Me.lstEligibilityBenefit.TabIndex = 0
		Me.lstEligibilityBenefit.UseManualScrolls = False
		Me._vsBenefits_1.Caption = "Financial Information"
		Me._vsBenefits_1.Controls.Add(Me.ctlHelpFinancial)
		Me._vsBenefits_1.Controls.Add(Me.lblFinancialInfo)
		Me._vsBenefits_1.Controls.Add(Me._cmdMenu_7)
		Me._vsBenefits_1.Controls.Add(Me.lstFinancialInfo)
		Me._vsBenefits_1.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsBenefits_1.Location = New System.Drawing.Point(0, 0)
		Me._vsBenefits_1.Name = "_vsBenefits_1"
		Me._vsBenefits_1.Size = New System.Drawing.Size(619, 436)
		Me._vsBenefits_1.TabIndex = 0
		Me._vsBenefits_1.Text = "Financial Information"
		Me.ctlHelpFinancial.HelpText = Nothing
		Me.ctlHelpFinancial.Location = New System.Drawing.Point(33, 378)
		Me.ctlHelpFinancial.Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.DisplayMode.CollapsedText
		Me.ctlHelpFinancial.Name = "ctlHelpFinancial"
		Me.ctlHelpFinancial.Size = New System.Drawing.Size(565, 50)
		Me.ctlHelpFinancial.TabIndex = 250
		Me.ctlHelpFinancial.TitleText = Nothing
		Me.ctlHelpFinancial.Visible = False
		Me.lblFinancialInfo.AutoSize = True
		Me.lblFinancialInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblFinancialInfo.Location = New System.Drawing.Point(34, 9)
		Me.lblFinancialInfo.Name = "lblFinancialInfo"
		Me.lblFinancialInfo.Size = New System.Drawing.Size(139, 13)
		Me.lblFinancialInfo.TabIndex = 143
		Me.lblFinancialInfo.Text = "Financial Information History"
		Me._cmdMenu_7.BorderWidth = 0
		Me._cmdMenu_7.CellCount = 0
		Me._cmdMenu_7.CellHeight = 0
		Me._cmdMenu_7.CellIndex = 0
		Me._cmdMenu_7.CellLeft = 0
		Me._cmdMenu_7.CellTop = 0
		Me._cmdMenu_7.CellWidth = 0
		Me._cmdMenu_7.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdMenu_7.Image = CType(resources.GetObject("_cmdMenu_7.Image"), System.Drawing.Image)
		Me._cmdMenu_7.IsComboButton = False
		Me._cmdMenu_7.Location = New System.Drawing.Point(7, 25)
		Me._cmdMenu_7.Name = "_cmdMenu_7"
		Me._cmdMenu_7.ShortcutKeyEnable = False
		Me._cmdMenu_7.Size = New System.Drawing.Size(20, 20)
		Me._cmdMenu_7.TabIndex = 142
		Me._cmdMenu_7.ToolTipText = ""
		Me._cmdMenu_7.Value = 0
		Me.lstFinancialInfo.AutoIndexResetTopDown = True
		Me.lstFinancialInfo.AutoKeySearch = False
		Me.lstFinancialInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstFinancialInfo.CellEditLimit = -1
		Me.lstFinancialInfo.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ModeText
		Me.lstFinancialInfo.HotTracking = False
		Me.lstFinancialInfo.IgnoreSearchEvents = False
		Me.lstFinancialInfo.IsSizing = False
		Me.lstFinancialInfo.Location = New System.Drawing.Point(33, 25)
		Me.lstFinancialInfo.Name = "lstFinancialInfo"
		Me.lstFinancialInfo.Parent = Me._vsBenefits_1
		Me.lstFinancialInfo.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.BottomLeftBackSlant
		Me.lstFinancialInfo.ScrollTips = False
		Me.lstFinancialInfo.Size = New System.Drawing.Size(565, 342)
		Me.lstFinancialInfo.TabIndex = 0
		Me.lstFinancialInfo.UseManualScrolls = False
		Me._vsTab_2.Caption = "&Authorizations"
		Me._vsTab_2.Controls.Add(Me.lstAuths)
		Me._vsTab_2.Controls.Add(Me._cmdMenu_1)
		Me._vsTab_2.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsTab_2.Location = New System.Drawing.Point(0, 0)
		Me._vsTab_2.Name = "_vsTab_2"
		Me._vsTab_2.Size = New System.Drawing.Size(649, 463)
		Me._vsTab_2.TabIndex = 139
		Me._vsTab_2.Text = "&Authorizations"
		Me.lstAuths.AutoIndexResetTopDown = True
		Me.lstAuths.AutoKeySearch = False
		Me.lstAuths.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstAuths.CellEditLimit = 0
		Me.lstAuths.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ModeText
		Me.lstAuths.HotTracking = False
		Me.lstAuths.IgnoreSearchEvents = False
		Me.lstAuths.IsSizing = False
		Me.lstAuths.Location = New System.Drawing.Point(34, 8)
		Me.lstAuths.Name = "lstAuths"
		Me.lstAuths.Parent = Me._vsTab_2
		Me.lstAuths.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.BottomLeftBackSlant
		Me.lstAuths.ScrollTips = False
		Me.lstAuths.Size = New System.Drawing.Size(600, 360)
		Me.lstAuths.TabIndex = 140
		Me.lstAuths.UseManualScrolls = False
		Me._cmdMenu_1.BorderWidth = 0
		Me._cmdMenu_1.CellCount = 0
		Me._cmdMenu_1.CellHeight = 0
		Me._cmdMenu_1.CellIndex = 0
		Me._cmdMenu_1.CellLeft = 0
		Me._cmdMenu_1.CellTop = 0
		Me._cmdMenu_1.CellWidth = 0
		Me._cmdMenu_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdMenu_1.Image = CType(resources.GetObject("_cmdMenu_1.Image"), System.Drawing.Image)
		Me._cmdMenu_1.IsComboButton = False
		Me._cmdMenu_1.Location = New System.Drawing.Point(8, 8)
		Me._cmdMenu_1.Name = "_cmdMenu_1"
		Me._cmdMenu_1.ShortcutKeyEnable = False
		Me._cmdMenu_1.Size = New System.Drawing.Size(20, 20)
		Me._cmdMenu_1.TabIndex = 141
		Me._cmdMenu_1.ToolTipText = ""
		Me._cmdMenu_1.Value = 0
		Me._vsTab_7.Caption = "&Referrals"
		Me._vsTab_7.Controls.Add(Me.lstRefs)
		Me._vsTab_7.Controls.Add(Me._cmdMenu_5)
		Me._vsTab_7.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsTab_7.Location = New System.Drawing.Point(0, 0)
		Me._vsTab_7.Name = "_vsTab_7"
		Me._vsTab_7.Size = New System.Drawing.Size(649, 463)
		Me._vsTab_7.TabIndex = 146
		Me._vsTab_7.Text = "&Referrals"
		Me.lstRefs.AutoIndexResetTopDown = True
		Me.lstRefs.AutoKeySearch = False
		Me.lstRefs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstRefs.CellEditLimit = 0
		Me.lstRefs.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ModeText
		Me.lstRefs.HotTracking = False
		Me.lstRefs.IgnoreSearchEvents = False
		Me.lstRefs.IsSizing = False
		Me.lstRefs.Location = New System.Drawing.Point(34, 8)
		Me.lstRefs.Name = "lstRefs"
		Me.lstRefs.Parent = Me._vsTab_7
		Me.lstRefs.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.BottomLeftBackSlant
		Me.lstRefs.ScrollTips = False
		Me.lstRefs.Size = New System.Drawing.Size(600, 360)
		Me.lstRefs.TabIndex = 142
		Me.lstRefs.UseManualScrolls = False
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
		Me._cmdMenu_5.Location = New System.Drawing.Point(8, 8)
		Me._cmdMenu_5.Name = "_cmdMenu_5"
		Me._cmdMenu_5.ShortcutKeyEnable = False
		Me._cmdMenu_5.Size = New System.Drawing.Size(20, 20)
		Me._cmdMenu_5.TabIndex = 143
		Me._cmdMenu_5.ToolTipText = ""
		Me._cmdMenu_5.Value = 0
		Me._vsTab_3.Caption = "&Elig/Referral"
		Me._vsTab_3.Controls.Add(Me.lstEligibility)
		Me._vsTab_3.Controls.Add(Me._cmdMenu_2)
		Me._vsTab_3.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsTab_3.Location = New System.Drawing.Point(0, 0)
		Me._vsTab_3.Name = "_vsTab_3"
		Me._vsTab_3.Size = New System.Drawing.Size(649, 463)
		Me._vsTab_3.TabIndex = 142
		Me._vsTab_3.Text = "&Elig/Referral"
		Me.lstEligibility.AutoIndexResetTopDown = True
		Me.lstEligibility.AutoKeySearch = False
		Me.lstEligibility.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstEligibility.CellEditLimit = 0
		Me.lstEligibility.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ModeText
		Me.lstEligibility.HotTracking = False
		Me.lstEligibility.IgnoreSearchEvents = False
		Me.lstEligibility.IsSizing = False
		Me.lstEligibility.Location = New System.Drawing.Point(34, 8)
		Me.lstEligibility.Name = "lstEligibility"
		Me.lstEligibility.Parent = Me._vsTab_3
		Me.lstEligibility.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.BottomLeftBackSlant
		Me.lstEligibility.ScrollTips = False
		Me.lstEligibility.Size = New System.Drawing.Size(600, 360)
		Me.lstEligibility.TabIndex = 143
		Me.lstEligibility.UseManualScrolls = False
		Me._cmdMenu_2.BorderWidth = 0
		Me._cmdMenu_2.CellCount = 0
		Me._cmdMenu_2.CellHeight = 0
		Me._cmdMenu_2.CellIndex = 0
		Me._cmdMenu_2.CellLeft = 0
		Me._cmdMenu_2.CellTop = 0
		Me._cmdMenu_2.CellWidth = 0
		Me._cmdMenu_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdMenu_2.Image = CType(resources.GetObject("_cmdMenu_2.Image"), System.Drawing.Image)
		Me._cmdMenu_2.IsComboButton = False
		Me._cmdMenu_2.Location = New System.Drawing.Point(8, 8)
		Me._cmdMenu_2.Name = "_cmdMenu_2"
		Me._cmdMenu_2.ShortcutKeyEnable = False
		Me._cmdMenu_2.Size = New System.Drawing.Size(20, 20)
		Me._cmdMenu_2.TabIndex = 144
		Me._cmdMenu_2.ToolTipText = ""
		Me._cmdMenu_2.Value = 0
		Me._vsTab_4.Caption = "We&bsite"
		Me._vsTab_4.Controls.Add(Me.brwPayer)
		Me._vsTab_4.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsTab_4.Location = New System.Drawing.Point(0, 0)
		Me._vsTab_4.Name = "_vsTab_4"
		Me._vsTab_4.Size = New System.Drawing.Size(649, 463)
		Me._vsTab_4.TabIndex = 24
		Me._vsTab_4.Text = "We&bsite"
		Me.brwPayer.Location = New System.Drawing.Point(8, 8)
		Me.brwPayer.Name = "brwPayer"
		Me.brwPayer.Size = New System.Drawing.Size(600, 360)
		Me.brwPayer.TabIndex = 25
		Me._vsTab_5.Caption = "E&xternal"
		Me._vsTab_5.Controls.Add(Me.lstExternal)
		Me._vsTab_5.Controls.Add(Me._cmdMenu_0)
		Me._vsTab_5.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsTab_5.Location = New System.Drawing.Point(0, 0)
		Me._vsTab_5.Name = "_vsTab_5"
		Me._vsTab_5.Size = New System.Drawing.Size(649, 463)
		Me._vsTab_5.TabIndex = 145
		Me._vsTab_5.Text = "E&xternal"
		Me.lstExternal.AutoIndexResetTopDown = True
		Me.lstExternal.AutoKeySearch = False
		Me.lstExternal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstExternal.CellEditLimit = 0
		Me.lstExternal.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ModeText
		Me.lstExternal.HotTracking = False
		Me.lstExternal.IgnoreSearchEvents = False
		Me.lstExternal.IsSizing = False
		Me.lstExternal.Location = New System.Drawing.Point(34, 8)
		Me.lstExternal.Name = "lstExternal"
		Me.lstExternal.Parent = Me._vsTab_5
		Me.lstExternal.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.BottomLeftBackSlant
		Me.lstExternal.ScrollTips = False
		Me.lstExternal.Size = New System.Drawing.Size(600, 215)
		Me.lstExternal.TabIndex = 146
		Me.lstExternal.UseManualScrolls = False
		Me._cmdMenu_0.BorderWidth = 0
		Me._cmdMenu_0.CellCount = 0
		Me._cmdMenu_0.CellHeight = 0
		Me._cmdMenu_0.CellIndex = 0
		Me._cmdMenu_0.CellLeft = 0
		Me._cmdMenu_0.CellTop = 0
		Me._cmdMenu_0.CellWidth = 0
		Me._cmdMenu_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdMenu_0.Image = CType(resources.GetObject("_cmdMenu_0.Image"), System.Drawing.Image)
		Me._cmdMenu_0.IsComboButton = False
		Me._cmdMenu_0.Location = New System.Drawing.Point(8, 8)
		Me._cmdMenu_0.Name = "_cmdMenu_0"
		Me._cmdMenu_0.ShortcutKeyEnable = False
		Me._cmdMenu_0.Size = New System.Drawing.Size(20, 20)
		Me._cmdMenu_0.TabIndex = 147
		Me._cmdMenu_0.ToolTipText = ""
		Me._cmdMenu_0.Value = 0
		Me.txtInsCardName.Capacity = 0
		Me.txtInsCardName.Name = Nothing
		Me.cmdDemote.Capacity = 4
		Me.cmdDemote.Name = Nothing
		Me.cmdMenu.Capacity = 8
		Me.cmdMenu.Name = Nothing
		Me.cmdPromote.Capacity = 4
		Me.cmdPromote.Name = Nothing
		Me.vsTab.Capacity = 8
		Me.vsTab.Name = Nothing
		Me.vsBenefits.Capacity = 0
		Me.vsBenefits.Name = Nothing
		Me.GroupBox2.Controls.Add(Me.opt_RefAddress)
		Me.GroupBox2.Controls.Add(Me.opt_MainAddress)
		Me.GroupBox2.Location = New System.Drawing.Point(8, 110)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(313, 30)
		Me.GroupBox2.TabIndex = 155
		Me.GroupBox2.TabStop = False
		Me.opt_RefAddress.AutoSize = True
		Me.opt_RefAddress.Location = New System.Drawing.Point(186, 9)
		Me.opt_RefAddress.Name = "opt_RefAddress"
		Me.opt_RefAddress.Size = New System.Drawing.Size(101, 17)
		Me.opt_RefAddress.TabIndex = 156
		Me.opt_RefAddress.Text = "Refund Address"
		Me.opt_RefAddress.UseVisualStyleBackColor = True
		Me.opt_MainAddress.AutoSize = True
		Me.opt_MainAddress.Checked = True
		Me.opt_MainAddress.Location = New System.Drawing.Point(12, 9)
		Me.opt_MainAddress.Name = "opt_MainAddress"
		Me.opt_MainAddress.Size = New System.Drawing.Size(89, 17)
		Me.opt_MainAddress.TabIndex = 155
		Me.opt_MainAddress.TabStop = True
		Me.opt_MainAddress.Text = "Main Address"
		Me.opt_MainAddress.UseVisualStyleBackColor = True
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(665, 578)
		Me.Controls.Add(Me.picConvert)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.pnlDisplay)
		Me.Controls.Add(Me.cmdWhoWhen)
		Me.Controls.Add(Me.tabIns)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(105, 115)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAMIns"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Insurance Maintenance"
		CType(Me.picConvert, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pnlDisplay, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlDisplay.ResumeLayout(False)
		CType(Me.imgBCBS, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.tabIns, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tabIns.ResumeLayout(False)
		CType(Me._vsTab_0, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsTab_0.ResumeLayout(False)
		Me._vsTab_0.PerformLayout()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		CType(Me.txtAddress1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtAddress2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtCity, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboCounty, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboState, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtZip, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lstCoPays, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtEncounterCopayAmt, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtOverridePatCopay, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraActivation.ResumeLayout(False)
		CType(Me.txtActivateDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtExpDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtEffDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtPolicyNbr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtGroupName, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtContact_Last, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtGroupNbr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtPlanName, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtPlanNbr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtContactPhone, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtContactExt, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtContactFax, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboSigSource, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtCopayPercent, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtCoPay, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtDeductible, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtOverridePolNbr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtContact_Middle, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdMenu_4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOverridePatCopay, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboEncounterCopayAmt, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboCopay, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtContact_First, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraPracticeLevel.ResumeLayout(False)
		Me.fraPracticeLevel.PerformLayout()
		CType(Me.txtPracCoPay, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPracCopayAmt, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtPracDeductible, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtPracCopayPercent, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsTab_6, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsTab_6.ResumeLayout(False)
		CType(Me.cboCoverage, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frmClaims.ResumeLayout(False)
		Me.frmClaims.PerformLayout()
		CType(Me.cboMSP, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtMediGap, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtMAID, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtTPLcode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtBCBSPlanCode, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		CType(Me._txtInsCardName_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._txtInsCardName_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._txtInsCardName_2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._txtInsCardName_3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DateOfBirthOverride, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsTab_1, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsTab_1.ResumeLayout(False)
		CType(Me.pnlCard, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraImgCards.ResumeLayout(False)
		CType(Me.lstInsCards, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdMenu_3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsTab_8, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsTab_8.ResumeLayout(False)
		CType(Me.tabBenefits, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsBenefits_0, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsBenefits_0.ResumeLayout(False)
		Me._vsBenefits_0.PerformLayout()
		CType(Me.lblEligibilityBenefit, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdMenu_6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lstEligibilityBenefit, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsBenefits_1, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsBenefits_1.ResumeLayout(False)
		Me._vsBenefits_1.PerformLayout()
		CType(Me.lblFinancialInfo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdMenu_7, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lstFinancialInfo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsTab_2, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsTab_2.ResumeLayout(False)
		CType(Me.lstAuths, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdMenu_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsTab_7, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsTab_7.ResumeLayout(False)
		CType(Me.lstRefs, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdMenu_5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsTab_3, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsTab_3.ResumeLayout(False)
		CType(Me.lstEligibility, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdMenu_2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsTab_4, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsTab_4.ResumeLayout(False)
		CType(Me._vsTab_5, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsTab_5.ResumeLayout(False)
		CType(Me.lstExternal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdMenu_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtInsCardName, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdDemote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdPromote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblPayer, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optCopayType, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optPracCopayType, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.vsTab, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.vsBenefits, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
