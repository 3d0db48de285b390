Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Search.Cpt4Icd9
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Shared.Letters

Partial Class frmEnterprisePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        '
        'lblInsuranceClientDef
        '
        Me.lblInsuranceClientDef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuranceClientDef.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblInsuranceClientDef.Location = New System.Drawing.Point(8, 406)
        Me.lblInsuranceClientDef.Name = "lblInsuranceClientDef"
        Me.lblInsuranceClientDef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuranceClientDef.Size = New System.Drawing.Size(214, 13)
        Me.lblInsuranceClientDef.TabIndex = 461
        Me.lblInsuranceClientDef.Text = "Insurance Benefit Information Client Defined"
        '
        'sprInsuranceClientDef
        '
        Me.sprInsuranceClientDef.AllowMultiBlocks = True
        Me.sprInsuranceClientDef.AutoScroll = True
        Me.sprInsuranceClientDef.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.sprInsuranceClientDef.CellTag = ""
        Me.sprInsuranceClientDef.ColHeaderIsRow0 = False
        Me.sprInsuranceClientDef.CtlEditMode = False
        Me.sprInsuranceClientDef.Location = New System.Drawing.Point(7, 421)
        Me.sprInsuranceClientDef.LockForeColor = System.Drawing.Color.Empty
        Me.sprInsuranceClientDef.MoveActiveOnFocus = True
        Me.sprInsuranceClientDef.Name = "sprInsuranceClientDef"
        Me.sprInsuranceClientDef.RowHeadersAutoText = 0
        Me.sprInsuranceClientDef.RowHeadersShow = False
        Me.sprInsuranceClientDef.ScrollBarTrack = 0
        Me.sprInsuranceClientDef.SelectBlockOptions = 0
        Me.sprInsuranceClientDef.SelectionCount = 0
        Me.sprInsuranceClientDef.SelModeSelected = False
        Me.sprInsuranceClientDef.Size = New System.Drawing.Size(315, 35)
        Me.sprInsuranceClientDef.StartingColNumber = 0
        Me.sprInsuranceClientDef.TabIndex = 460
        Me.sprInsuranceClientDef.ToolTipText = Nothing
        Me.sprInsuranceClientDef.UserColAction = GalraNo.Epm.Components.UI.UserColAction.[Default]
        Me.sprInsuranceClientDef.Value = ""
        '
        'lblClientDefined
        '
        Me.lblClientDefined.AutoSize = True
        Me.lblClientDefined.BackColor = System.Drawing.SystemColors.Control
        Me.lblClientDefined.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientDefined.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblClientDefined.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientDefined.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblClientDefined.Location = New System.Drawing.Point(6, 18)
        Me.lblClientDefined.Name = "lblClientDefined"
        Me.lblClientDefined.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientDefined.Size = New System.Drawing.Size(114, 13)
        Me.lblClientDefined.TabIndex = 459
        Me.lblClientDefined.Text = "Client Defined Settings"
        '
        'sprClientDefined
        '
        Me.sprClientDefined.AllowMultiBlocks = True
        Me.sprClientDefined.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.sprClientDefined.CellTag = ""
        Me.sprClientDefined.ColHeaderIsRow0 = False
        Me.sprClientDefined.CtlEditMode = False
        Me.sprClientDefined.Location = New System.Drawing.Point(6, 36)
        Me.sprClientDefined.LockForeColor = System.Drawing.Color.Empty
        Me.sprClientDefined.MoveActiveOnFocus = True
        Me.sprClientDefined.Name = "sprClientDefined"
        Me.sprClientDefined.RowHeadersAutoText = 0
        Me.sprClientDefined.RowHeadersShow = False
        Me.sprClientDefined.ScrollBarTrack = 0
        Me.sprClientDefined.SelectBlockOptions = 0
        Me.sprClientDefined.SelectionCount = 0
        Me.sprClientDefined.SelModeSelected = False
        Me.sprClientDefined.Size = New System.Drawing.Size(549, 329)
        Me.sprClientDefined.StartingColNumber = 0
        Me.sprClientDefined.TabIndex = 458
        Me.sprClientDefined.TabStop = False
        Me.sprClientDefined.ToolTipText = Nothing
        Me.sprClientDefined.UserColAction = GalraNo.Epm.Components.UI.UserColAction.[Default]
        Me.sprClientDefined.Value = ""
        '
        'cboClientDefinedLookup
        '
        Me.cboClientDefinedLookup.AddSelectedItemTextToCombo = True
        Me.cboClientDefinedLookup.AutoKeySearch = True
        Me.cboClientDefinedLookup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboClientDefinedLookup.BulkUpdate = False
        Me.cboClientDefinedLookup.CalledFromTasking = False
        Me.cboClientDefinedLookup.CheckList = False
        Me.cboClientDefinedLookup.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboClientDefinedLookup.GrandeItemList = False
        Me.cboClientDefinedLookup.Indented = False
        Me.cboClientDefinedLookup.Location = New System.Drawing.Point(6, 382)
        Me.cboClientDefinedLookup.MaxDropDownLines = 8
        Me.cboClientDefinedLookup.MaxListItems = 2147483647
        Me.cboClientDefinedLookup.MultiSelect = False
        Me.cboClientDefinedLookup.Name = "cboClientDefinedLookup"
        Me.cboClientDefinedLookup.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboClientDefinedLookup.Separator = ";"
        Me.cboClientDefinedLookup.Size = New System.Drawing.Size(140, 20)
        Me.cboClientDefinedLookup.TabIndex = 108
        '
        '_lblCD_10
        '
        Me._lblCD_10.AutoSize = True
        Me._lblCD_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblCD_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCD_10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblCD_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCD_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCD_10.Location = New System.Drawing.Point(6, 368)
        Me._lblCD_10.Name = "_lblCD_10"
        Me._lblCD_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCD_10.Size = New System.Drawing.Size(138, 13)
        Me._lblCD_10.TabIndex = 139
        Me._lblCD_10.Text = "Include on Lookup Screens"
        '
        '_vsEntity_2
        '
        Me._vsEntity_2.Caption = "Autoflow Stored/Procedure"
        Me._vsEntity_2.Controls.Add(Me.ctlHelp)
        Me._vsEntity_2.Controls.Add(Me.txtFileName)
        Me._vsEntity_2.Controls.Add(Me.txtAppName)
        Me._vsEntity_2.Controls.Add(Me._lblStoredProc_4)
        Me._vsEntity_2.Controls.Add(Me._lblStoredProc_0)
        Me._vsEntity_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vsEntity_2.Location = New System.Drawing.Point(0, 0)
        Me._vsEntity_2.Name = "_vsEntity_2"
        Me._vsEntity_2.Size = New System.Drawing.Size(650, 487)
        Me._vsEntity_2.TabIndex = 4
        Me._vsEntity_2.Text = "Autoflow Stored/Procedure"
        '
        'ctlHelp
        '
        Me.ctlHelp.HelpText = Nothing
        Me.ctlHelp.Location = New System.Drawing.Point(8, 48)
        Me.ctlHelp.Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.HelpMode.ngTitleEnabled
        Me.ctlHelp.Name = "ctlHelp"
        Me.ctlHelp.Size = New System.Drawing.Size(465, 184)
        Me.ctlHelp.TabIndex = 173
        Me.ctlHelp.TitleText = Nothing
        '
        'txtFileName
        '
        Me.txtFileName.AcceptsReturn = True
        Me.txtFileName.BackColor = System.Drawing.SystemColors.Window
        Me.txtFileName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileName.Location = New System.Drawing.Point(8, 22)
        Me.txtFileName.MaxLength = 0
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileName.Size = New System.Drawing.Size(174, 20)
        Me.txtFileName.TabIndex = 150
        '
        'txtAppName
        '
        Me.txtAppName.AcceptsReturn = True
        Me.txtAppName.AllowCharacterTableCharacters = False
        Me.txtAppName.AllowSpaces = False
        Me.txtAppName.AnyCharacter = False
        Me.txtAppName.CapitalizeFirsCharacterofWords = True
        Me.txtAppName.HidePromptOnLeave = True
        Me.txtAppName.Location = New System.Drawing.Point(188, 22)
        Me.txtAppName.LowerCaseathruz = False
        Me.txtAppName.Name = "txtAppName"
        Me.txtAppName.Numeric0thru9 = False
        Me.txtAppName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtAppName.Size = New System.Drawing.Size(146, 20)
        Me.txtAppName.TabIndex = 169
        Me.txtAppName.UpperCaseAthruZ = False
        '
        '_lblStoredProc_4
        '
        Me._lblStoredProc_4.AutoSize = True
        Me._lblStoredProc_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblStoredProc_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStoredProc_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblStoredProc_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStoredProc_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblStoredProc_4.Location = New System.Drawing.Point(8, 8)
        Me._lblStoredProc_4.Name = "_lblStoredProc_4"
        Me._lblStoredProc_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStoredProc_4.Size = New System.Drawing.Size(90, 13)
        Me._lblStoredProc_4.TabIndex = 171
        Me._lblStoredProc_4.Text = "Stored Procedure"
        '
        '_lblStoredProc_0
        '
        Me._lblStoredProc_0.AutoSize = True
        Me._lblStoredProc_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblStoredProc_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStoredProc_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblStoredProc_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStoredProc_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblStoredProc_0.Location = New System.Drawing.Point(188, 8)
        Me._lblStoredProc_0.Name = "_lblStoredProc_0"
        Me._lblStoredProc_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStoredProc_0.Size = New System.Drawing.Size(152, 13)
        Me._lblStoredProc_0.TabIndex = 170
        Me._lblStoredProc_0.Text = "Display on Encounter Menu as"
        '
        'tabEntity
        '
        Me.tabEntity.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.tabEntity.CurrTab = 6
        Me.tabEntity.FlatMode = False
        Me.tabEntity.Location = New System.Drawing.Point(8, 8)
        Me.tabEntity.MinTabWidth = 60
        Me.tabEntity.MultiRow = False
        Me.tabEntity.Name = "tabEntity"
        Me.tabEntity.Processing = False
        Me.tabEntity.Size = New System.Drawing.Size(650, 487)
        Me.tabEntity.TabIndex = 2
        Me.tabEntity.TabPages.Add(Me._vsEntity_0)
        Me.tabEntity.TabPages.Add(Me._vsEntity_1)
        Me.tabEntity.TabPages.Add(Me._vsEntity_2)
        Me.tabEntity.TabPages.Add(Me._vsEntity_3)
        Me.tabEntity.TabPages.Add(Me._vsEntity_5)
        Me.tabEntity.TabPages.Add(Me._vsEntity_7)
        Me.tabEntity.TabPages.Add(Me._vsEntity_6)
        Me.tabEntity.TabPages.Add(Me._vsEntity_8)
        Me.tabEntity.TabsPerPage = 3
        '
        '_vsEntity_7
        '
        Me._vsEntity_7.Caption = "Libraries"
        Me._vsEntity_7.Controls.Add(Me.chkRequireEffLoc)
        Me._vsEntity_7.Controls.Add(Me.lblAlert)
        Me._vsEntity_7.Controls.Add(Me.txtAlert)
        Me._vsEntity_7.Controls.Add(Me.chkUseDefaultLib)
        Me._vsEntity_7.Controls.Add(Me.txtUserDefinedPrice2)
        Me._vsEntity_7.Controls.Add(Me.Label2)
        Me._vsEntity_7.Controls.Add(Me.txtUserDefinedPrice1)
        Me._vsEntity_7.Controls.Add(Me.Label1)
        Me._vsEntity_7.Controls.Add(Me.lblDefPricingRegionLib)
        Me._vsEntity_7.Controls.Add(Me.cboDefPricingRegionLib)
        Me._vsEntity_7.Controls.Add(Me.lblDefPricingRegionSelfPay)
        Me._vsEntity_7.Controls.Add(Me.cboDefPricingRegionSelfPay)
        Me._vsEntity_7.Controls.Add(Me.chkEnableAdvSim)
        Me._vsEntity_7.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vsEntity_7.Location = New System.Drawing.Point(0, 0)
        Me._vsEntity_7.Name = "_vsEntity_7"
        Me._vsEntity_7.Size = New System.Drawing.Size(650, 487)
        Me._vsEntity_7.TabIndex = 0
        Me._vsEntity_7.Text = "Libraries"
        '
        'chkRequireEffLoc
        '
        Me.chkRequireEffLoc.BackColor = System.Drawing.SystemColors.Control
        Me.chkRequireEffLoc.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRequireEffLoc.Enabled = False
        Me.chkRequireEffLoc.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRequireEffLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRequireEffLoc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRequireEffLoc.Location = New System.Drawing.Point(19, 140)
        Me.chkRequireEffLoc.Name = "chkRequireEffLoc"
        Me.chkRequireEffLoc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRequireEffLoc.Size = New System.Drawing.Size(355, 28)
        Me.chkRequireEffLoc.TabIndex = 154
        Me.chkRequireEffLoc.Text = "Require Effective Location In Pricing Region"
        Me.chkRequireEffLoc.UseVisualStyleBackColor = False
        '
        'lblAlert
        '
        Me.lblAlert.BackColor = System.Drawing.SystemColors.Control
        Me.lblAlert.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAlert.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAlert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAlert.Location = New System.Drawing.Point(21, 197)
        Me.lblAlert.Name = "lblAlert"
        Me.lblAlert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAlert.Size = New System.Drawing.Size(121, 17)
        Me.lblAlert.TabIndex = 82
        Me.lblAlert.Text = "Charge Entry Message"
        '
        'txtAlert
        '
        Me.txtAlert.AcceptsReturn = True
        Me.txtAlert.BackColor = System.Drawing.SystemColors.Window
        Me.txtAlert.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAlert.Enabled = False
        Me.txtAlert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAlert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAlert.Location = New System.Drawing.Point(19, 219)
        Me.txtAlert.MaxLength = 0
        Me.txtAlert.Multiline = True
        Me.txtAlert.Name = "txtAlert"
        Me.txtAlert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAlert.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAlert.Size = New System.Drawing.Size(274, 46)
        Me.txtAlert.TabIndex = 153
        '
        'chkUseDefaultLib
        '
        Me.chkUseDefaultLib.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseDefaultLib.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseDefaultLib.Enabled = False
        Me.chkUseDefaultLib.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUseDefaultLib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseDefaultLib.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseDefaultLib.Location = New System.Drawing.Point(19, 166)
        Me.chkUseDefaultLib.Name = "chkUseDefaultLib"
        Me.chkUseDefaultLib.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseDefaultLib.Size = New System.Drawing.Size(355, 28)
        Me.chkUseDefaultLib.TabIndex = 152
        Me.chkUseDefaultLib.Text = "Use Default Library If SIM Not Found In Derived Library"
        Me.chkUseDefaultLib.UseVisualStyleBackColor = False
        '
        'txtUserDefinedPrice2
        '
        Me.txtUserDefinedPrice2.AcceptsReturn = True
        Me.txtUserDefinedPrice2.AllowCharacterTableCharacters = False
        Me.txtUserDefinedPrice2.AllowSpaces = False
        Me.txtUserDefinedPrice2.AnyCharacter = False
        Me.txtUserDefinedPrice2.CapitalizeFirsCharacterofWords = True
        Me.txtUserDefinedPrice2.HidePromptOnLeave = True
        Me.txtUserDefinedPrice2.Location = New System.Drawing.Point(249, 114)
        Me.txtUserDefinedPrice2.LowerCaseathruz = False
        Me.txtUserDefinedPrice2.Name = "txtUserDefinedPrice2"
        Me.txtUserDefinedPrice2.Numeric0thru9 = False
        Me.txtUserDefinedPrice2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUserDefinedPrice2.Size = New System.Drawing.Size(154, 20)
        Me.txtUserDefinedPrice2.TabIndex = 150
        Me.txtUserDefinedPrice2.UpperCaseAthruZ = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(249, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(161, 13)
        Me.Label2.TabIndex = 151
        Me.Label2.Text = "User Defined Price Description 2"
        '
        'txtUserDefinedPrice1
        '
        Me.txtUserDefinedPrice1.AcceptsReturn = True
        Me.txtUserDefinedPrice1.AllowCharacterTableCharacters = False
        Me.txtUserDefinedPrice1.AllowSpaces = False
        Me.txtUserDefinedPrice1.AnyCharacter = False
        Me.txtUserDefinedPrice1.CapitalizeFirsCharacterofWords = True
        Me.txtUserDefinedPrice1.HidePromptOnLeave = True
        Me.txtUserDefinedPrice1.Location = New System.Drawing.Point(249, 69)
        Me.txtUserDefinedPrice1.LowerCaseathruz = False
        Me.txtUserDefinedPrice1.Name = "txtUserDefinedPrice1"
        Me.txtUserDefinedPrice1.Numeric0thru9 = False
        Me.txtUserDefinedPrice1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUserDefinedPrice1.Size = New System.Drawing.Size(154, 20)
        Me.txtUserDefinedPrice1.TabIndex = 148
        Me.txtUserDefinedPrice1.UpperCaseAthruZ = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(249, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(161, 13)
        Me.Label1.TabIndex = 149
        Me.Label1.Text = "User Defined Price Description 1"
        '
        'lblDefPricingRegionLib
        '
        Me.lblDefPricingRegionLib.BackColor = System.Drawing.SystemColors.Control
        Me.lblDefPricingRegionLib.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefPricingRegionLib.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDefPricingRegionLib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefPricingRegionLib.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefPricingRegionLib.Location = New System.Drawing.Point(19, 97)
        Me.lblDefPricingRegionLib.Name = "lblDefPricingRegionLib"
        Me.lblDefPricingRegionLib.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDefPricingRegionLib.Size = New System.Drawing.Size(198, 13)
        Me.lblDefPricingRegionLib.TabIndex = 147
        Me.lblDefPricingRegionLib.Text = "Default Pricing Region Library"
        '
        'cboDefPricingRegionLib
        '
        Me.cboDefPricingRegionLib.AddSelectedItemTextToCombo = True
        Me.cboDefPricingRegionLib.AutoKeySearch = True
        Me.cboDefPricingRegionLib.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboDefPricingRegionLib.BulkUpdate = False
        Me.cboDefPricingRegionLib.CalledFromTasking = False
        Me.cboDefPricingRegionLib.CheckList = False
        Me.cboDefPricingRegionLib.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboDefPricingRegionLib.GrandeItemList = False
        Me.cboDefPricingRegionLib.Indented = False
        Me.cboDefPricingRegionLib.Location = New System.Drawing.Point(19, 113)
        Me.cboDefPricingRegionLib.MaxDropDownLines = 8
        Me.cboDefPricingRegionLib.MaxListItems = 2147483647
        Me.cboDefPricingRegionLib.MultiSelect = False
        Me.cboDefPricingRegionLib.Name = "cboDefPricingRegionLib"
        Me.cboDefPricingRegionLib.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboDefPricingRegionLib.Separator = ";"
        Me.cboDefPricingRegionLib.Size = New System.Drawing.Size(198, 25)
        Me.cboDefPricingRegionLib.TabIndex = 146
        '
        'lblDefPricingRegionSelfPay
        '
        Me.lblDefPricingRegionSelfPay.BackColor = System.Drawing.SystemColors.Control
        Me.lblDefPricingRegionSelfPay.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefPricingRegionSelfPay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDefPricingRegionSelfPay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefPricingRegionSelfPay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefPricingRegionSelfPay.Location = New System.Drawing.Point(20, 53)
        Me.lblDefPricingRegionSelfPay.Name = "lblDefPricingRegionSelfPay"
        Me.lblDefPricingRegionSelfPay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDefPricingRegionSelfPay.Size = New System.Drawing.Size(213, 13)
        Me.lblDefPricingRegionSelfPay.TabIndex = 145
        Me.lblDefPricingRegionSelfPay.Text = "Default Pricing Region Library for Self Pay"
        '
        'cboDefPricingRegionSelfPay
        '
        Me.cboDefPricingRegionSelfPay.AddSelectedItemTextToCombo = True
        Me.cboDefPricingRegionSelfPay.AutoKeySearch = True
        Me.cboDefPricingRegionSelfPay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboDefPricingRegionSelfPay.BulkUpdate = False
        Me.cboDefPricingRegionSelfPay.CalledFromTasking = False
        Me.cboDefPricingRegionSelfPay.CheckList = False
        Me.cboDefPricingRegionSelfPay.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboDefPricingRegionSelfPay.GrandeItemList = False
        Me.cboDefPricingRegionSelfPay.Indented = False
        Me.cboDefPricingRegionSelfPay.Location = New System.Drawing.Point(20, 67)
        Me.cboDefPricingRegionSelfPay.MaxDropDownLines = 8
        Me.cboDefPricingRegionSelfPay.MaxListItems = 2147483647
        Me.cboDefPricingRegionSelfPay.MultiSelect = False
        Me.cboDefPricingRegionSelfPay.Name = "cboDefPricingRegionSelfPay"
        Me.cboDefPricingRegionSelfPay.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboDefPricingRegionSelfPay.Separator = ";"
        Me.cboDefPricingRegionSelfPay.Size = New System.Drawing.Size(197, 23)
        Me.cboDefPricingRegionSelfPay.TabIndex = 144
        '
        'chkEnableAdvSim
        '
        Me.chkEnableAdvSim.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnableAdvSim.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableAdvSim.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkEnableAdvSim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableAdvSim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableAdvSim.Location = New System.Drawing.Point(22, 19)
        Me.chkEnableAdvSim.Name = "chkEnableAdvSim"
        Me.chkEnableAdvSim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableAdvSim.Size = New System.Drawing.Size(247, 13)
        Me.chkEnableAdvSim.TabIndex = 143
        Me.chkEnableAdvSim.Text = "Enable Advanced Service Item Library Mode"
        Me.chkEnableAdvSim.UseVisualStyleBackColor = False
        '
        '_vsEntity_8
        '
        Me._vsEntity_8.Caption = "Vendor Labels"
        Me._vsEntity_8.Controls.Add(Me.grpVendorMatchLabels)
        Me._vsEntity_8.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vsEntity_8.Location = New System.Drawing.Point(0, 0)
        Me._vsEntity_8.Name = "_vsEntity_8"
        Me._vsEntity_8.Size = New System.Drawing.Size(650, 487)
        Me._vsEntity_8.TabIndex = 0
        Me._vsEntity_8.Text = "Vendor Labels"
        '
        'grpVendorMatchLabels
        '
        Me.grpVendorMatchLabels.Controls.Add(Me.txtUDVendorMatch10)
        Me.grpVendorMatchLabels.Controls.Add(Me.txtUDVendorMatch9)
        Me.grpVendorMatchLabels.Controls.Add(Me.txtUDVendorMatch8)
        Me.grpVendorMatchLabels.Controls.Add(Me.txtUDVendorMatch7)
        Me.grpVendorMatchLabels.Controls.Add(Me.txtUDVendorMatch6)
        Me.grpVendorMatchLabels.Controls.Add(Me.txtUDVendorMatch5)
        Me.grpVendorMatchLabels.Controls.Add(Me.txtUDVendorMatch4)
        Me.grpVendorMatchLabels.Controls.Add(Me.txtUDVendorMatch3)
        Me.grpVendorMatchLabels.Controls.Add(Me.txtUDVendorMatch2)
        Me.grpVendorMatchLabels.Controls.Add(Me.txtUDVendorMatch1)
        Me.grpVendorMatchLabels.Controls.Add(Me._UDVendorMatchLabel_10)
        Me.grpVendorMatchLabels.Controls.Add(Me._UDVendorMatchLabel_9)
        Me.grpVendorMatchLabels.Controls.Add(Me._UDVendorMatchLabel_8)
        Me.grpVendorMatchLabels.Controls.Add(Me._UDVendorMatchLabel_7)
        Me.grpVendorMatchLabels.Controls.Add(Me._UDVendorMatchLabel_6)
        Me.grpVendorMatchLabels.Controls.Add(Me._UDVendorMatchLabel_5)
        Me.grpVendorMatchLabels.Controls.Add(Me._UDVendorMatchLabel_4)
        Me.grpVendorMatchLabels.Controls.Add(Me._UDVendorMatchLabel_3)
        Me.grpVendorMatchLabels.Controls.Add(Me._UDVendorMatchLabel_2)
        Me.grpVendorMatchLabels.Controls.Add(Me._UDVendorMatchLabel_1)
        Me.grpVendorMatchLabels.Location = New System.Drawing.Point(17, 16)
        Me.grpVendorMatchLabels.Name = "grpVendorMatchLabels"
        Me.grpVendorMatchLabels.Size = New System.Drawing.Size(294, 294)
        Me.grpVendorMatchLabels.TabIndex = 0
        Me.grpVendorMatchLabels.TabStop = False
        Me.grpVendorMatchLabels.Text = "Vendor Matching Labels"
        '
        'txtUDVendorMatch10
        '
        Me.txtUDVendorMatch10.AcceptsReturn = True
        Me.txtUDVendorMatch10.AllowCharacterTableCharacters = False
        Me.txtUDVendorMatch10.AllowSpaces = False
        Me.txtUDVendorMatch10.AnyCharacter = False
        Me.txtUDVendorMatch10.CapitalizeFirsCharacterofWords = True
        Me.txtUDVendorMatch10.HidePromptOnLeave = True
        Me.txtUDVendorMatch10.Location = New System.Drawing.Point(112, 250)
        Me.txtUDVendorMatch10.LowerCaseathruz = False
        Me.txtUDVendorMatch10.Name = "txtUDVendorMatch10"
        Me.txtUDVendorMatch10.Numeric0thru9 = False
        Me.txtUDVendorMatch10.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUDVendorMatch10.Size = New System.Drawing.Size(154, 20)
        Me.txtUDVendorMatch10.TabIndex = 169
        Me.txtUDVendorMatch10.UpperCaseAthruZ = False
        '
        'txtUDVendorMatch9
        '
        Me.txtUDVendorMatch9.AcceptsReturn = True
        Me.txtUDVendorMatch9.AllowCharacterTableCharacters = False
        Me.txtUDVendorMatch9.AllowSpaces = False
        Me.txtUDVendorMatch9.AnyCharacter = False
        Me.txtUDVendorMatch9.CapitalizeFirsCharacterofWords = True
        Me.txtUDVendorMatch9.HidePromptOnLeave = True
        Me.txtUDVendorMatch9.Location = New System.Drawing.Point(112, 225)
        Me.txtUDVendorMatch9.LowerCaseathruz = False
        Me.txtUDVendorMatch9.Name = "txtUDVendorMatch9"
        Me.txtUDVendorMatch9.Numeric0thru9 = False
        Me.txtUDVendorMatch9.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUDVendorMatch9.Size = New System.Drawing.Size(154, 20)
        Me.txtUDVendorMatch9.TabIndex = 168
        Me.txtUDVendorMatch9.UpperCaseAthruZ = False
        '
        'txtUDVendorMatch8
        '
        Me.txtUDVendorMatch8.AcceptsReturn = True
        Me.txtUDVendorMatch8.AllowCharacterTableCharacters = False
        Me.txtUDVendorMatch8.AllowSpaces = False
        Me.txtUDVendorMatch8.AnyCharacter = False
        Me.txtUDVendorMatch8.CapitalizeFirsCharacterofWords = True
        Me.txtUDVendorMatch8.HidePromptOnLeave = True
        Me.txtUDVendorMatch8.Location = New System.Drawing.Point(112, 200)
        Me.txtUDVendorMatch8.LowerCaseathruz = False
        Me.txtUDVendorMatch8.Name = "txtUDVendorMatch8"
        Me.txtUDVendorMatch8.Numeric0thru9 = False
        Me.txtUDVendorMatch8.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUDVendorMatch8.Size = New System.Drawing.Size(154, 20)
        Me.txtUDVendorMatch8.TabIndex = 167
        Me.txtUDVendorMatch8.UpperCaseAthruZ = False
        '
        'txtUDVendorMatch7
        '
        Me.txtUDVendorMatch7.AcceptsReturn = True
        Me.txtUDVendorMatch7.AllowCharacterTableCharacters = False
        Me.txtUDVendorMatch7.AllowSpaces = False
        Me.txtUDVendorMatch7.AnyCharacter = False
        Me.txtUDVendorMatch7.CapitalizeFirsCharacterofWords = True
        Me.txtUDVendorMatch7.HidePromptOnLeave = True
        Me.txtUDVendorMatch7.Location = New System.Drawing.Point(112, 175)
        Me.txtUDVendorMatch7.LowerCaseathruz = False
        Me.txtUDVendorMatch7.Name = "txtUDVendorMatch7"
        Me.txtUDVendorMatch7.Numeric0thru9 = False
        Me.txtUDVendorMatch7.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUDVendorMatch7.Size = New System.Drawing.Size(154, 20)
        Me.txtUDVendorMatch7.TabIndex = 166
        Me.txtUDVendorMatch7.UpperCaseAthruZ = False
        '
        'txtUDVendorMatch6
        '
        Me.txtUDVendorMatch6.AcceptsReturn = True
        Me.txtUDVendorMatch6.AllowCharacterTableCharacters = False
        Me.txtUDVendorMatch6.AllowSpaces = False
        Me.txtUDVendorMatch6.AnyCharacter = False
        Me.txtUDVendorMatch6.CapitalizeFirsCharacterofWords = True
        Me.txtUDVendorMatch6.HidePromptOnLeave = True
        Me.txtUDVendorMatch6.Location = New System.Drawing.Point(112, 150)
        Me.txtUDVendorMatch6.LowerCaseathruz = False
        Me.txtUDVendorMatch6.Name = "txtUDVendorMatch6"
        Me.txtUDVendorMatch6.Numeric0thru9 = False
        Me.txtUDVendorMatch6.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUDVendorMatch6.Size = New System.Drawing.Size(154, 20)
        Me.txtUDVendorMatch6.TabIndex = 165
        Me.txtUDVendorMatch6.UpperCaseAthruZ = False
        '
        'txtUDVendorMatch5
        '
        Me.txtUDVendorMatch5.AcceptsReturn = True
        Me.txtUDVendorMatch5.AllowCharacterTableCharacters = False
        Me.txtUDVendorMatch5.AllowSpaces = False
        Me.txtUDVendorMatch5.AnyCharacter = False
        Me.txtUDVendorMatch5.CapitalizeFirsCharacterofWords = True
        Me.txtUDVendorMatch5.HidePromptOnLeave = True
        Me.txtUDVendorMatch5.Location = New System.Drawing.Point(112, 125)
        Me.txtUDVendorMatch5.LowerCaseathruz = False
        Me.txtUDVendorMatch5.Name = "txtUDVendorMatch5"
        Me.txtUDVendorMatch5.Numeric0thru9 = False
        Me.txtUDVendorMatch5.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUDVendorMatch5.Size = New System.Drawing.Size(154, 20)
        Me.txtUDVendorMatch5.TabIndex = 164
        Me.txtUDVendorMatch5.UpperCaseAthruZ = False
        '
        'txtUDVendorMatch4
        '
        Me.txtUDVendorMatch4.AcceptsReturn = True
        Me.txtUDVendorMatch4.AllowCharacterTableCharacters = False
        Me.txtUDVendorMatch4.AllowSpaces = False
        Me.txtUDVendorMatch4.AnyCharacter = False
        Me.txtUDVendorMatch4.CapitalizeFirsCharacterofWords = True
        Me.txtUDVendorMatch4.HidePromptOnLeave = True
        Me.txtUDVendorMatch4.Location = New System.Drawing.Point(112, 100)
        Me.txtUDVendorMatch4.LowerCaseathruz = False
        Me.txtUDVendorMatch4.Name = "txtUDVendorMatch4"
        Me.txtUDVendorMatch4.Numeric0thru9 = False
        Me.txtUDVendorMatch4.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUDVendorMatch4.Size = New System.Drawing.Size(154, 20)
        Me.txtUDVendorMatch4.TabIndex = 163
        Me.txtUDVendorMatch4.UpperCaseAthruZ = False
        '
        'txtUDVendorMatch3
        '
        Me.txtUDVendorMatch3.AcceptsReturn = True
        Me.txtUDVendorMatch3.AllowCharacterTableCharacters = False
        Me.txtUDVendorMatch3.AllowSpaces = False
        Me.txtUDVendorMatch3.AnyCharacter = False
        Me.txtUDVendorMatch3.CapitalizeFirsCharacterofWords = True
        Me.txtUDVendorMatch3.HidePromptOnLeave = True
        Me.txtUDVendorMatch3.Location = New System.Drawing.Point(112, 75)
        Me.txtUDVendorMatch3.LowerCaseathruz = False
        Me.txtUDVendorMatch3.Name = "txtUDVendorMatch3"
        Me.txtUDVendorMatch3.Numeric0thru9 = False
        Me.txtUDVendorMatch3.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUDVendorMatch3.Size = New System.Drawing.Size(154, 20)
        Me.txtUDVendorMatch3.TabIndex = 162
        Me.txtUDVendorMatch3.UpperCaseAthruZ = False
        '
        'txtUDVendorMatch2
        '
        Me.txtUDVendorMatch2.AcceptsReturn = True
        Me.txtUDVendorMatch2.AllowCharacterTableCharacters = False
        Me.txtUDVendorMatch2.AllowSpaces = False
        Me.txtUDVendorMatch2.AnyCharacter = False
        Me.txtUDVendorMatch2.CapitalizeFirsCharacterofWords = True
        Me.txtUDVendorMatch2.HidePromptOnLeave = True
        Me.txtUDVendorMatch2.Location = New System.Drawing.Point(112, 50)
        Me.txtUDVendorMatch2.LowerCaseathruz = False
        Me.txtUDVendorMatch2.Name = "txtUDVendorMatch2"
        Me.txtUDVendorMatch2.Numeric0thru9 = False
        Me.txtUDVendorMatch2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUDVendorMatch2.Size = New System.Drawing.Size(154, 20)
        Me.txtUDVendorMatch2.TabIndex = 161
        Me.txtUDVendorMatch2.UpperCaseAthruZ = False
        '
        'txtUDVendorMatch1
        '
        Me.txtUDVendorMatch1.AcceptsReturn = True
        Me.txtUDVendorMatch1.AllowCharacterTableCharacters = False
        Me.txtUDVendorMatch1.AllowSpaces = False
        Me.txtUDVendorMatch1.AnyCharacter = False
        Me.txtUDVendorMatch1.CapitalizeFirsCharacterofWords = True
        Me.txtUDVendorMatch1.HidePromptOnLeave = True
        Me.txtUDVendorMatch1.Location = New System.Drawing.Point(112, 25)
        Me.txtUDVendorMatch1.LowerCaseathruz = False
        Me.txtUDVendorMatch1.Name = "txtUDVendorMatch1"
        Me.txtUDVendorMatch1.Numeric0thru9 = False
        Me.txtUDVendorMatch1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtUDVendorMatch1.Size = New System.Drawing.Size(154, 20)
        Me.txtUDVendorMatch1.TabIndex = 160
        Me.txtUDVendorMatch1.UpperCaseAthruZ = False
        '
        '_UDVendorMatchLabel_10
        '
        Me._UDVendorMatchLabel_10.AutoSize = True
        Me._UDVendorMatchLabel_10.BackColor = System.Drawing.SystemColors.Control
        Me._UDVendorMatchLabel_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._UDVendorMatchLabel_10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._UDVendorMatchLabel_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UDVendorMatchLabel_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me._UDVendorMatchLabel_10.Location = New System.Drawing.Point(15, 253)
        Me._UDVendorMatchLabel_10.Name = "_UDVendorMatchLabel_10"
        Me._UDVendorMatchLabel_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UDVendorMatchLabel_10.Size = New System.Drawing.Size(84, 13)
        Me._UDVendorMatchLabel_10.TabIndex = 159
        Me._UDVendorMatchLabel_10.Text = "User Defined 10"
        '
        '_UDVendorMatchLabel_9
        '
        Me._UDVendorMatchLabel_9.AutoSize = True
        Me._UDVendorMatchLabel_9.BackColor = System.Drawing.SystemColors.Control
        Me._UDVendorMatchLabel_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._UDVendorMatchLabel_9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._UDVendorMatchLabel_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UDVendorMatchLabel_9.ForeColor = System.Drawing.SystemColors.WindowText
        Me._UDVendorMatchLabel_9.Location = New System.Drawing.Point(15, 228)
        Me._UDVendorMatchLabel_9.Name = "_UDVendorMatchLabel_9"
        Me._UDVendorMatchLabel_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UDVendorMatchLabel_9.Size = New System.Drawing.Size(78, 13)
        Me._UDVendorMatchLabel_9.TabIndex = 158
        Me._UDVendorMatchLabel_9.Text = "User Defined 9"
        '
        '_UDVendorMatchLabel_8
        '
        Me._UDVendorMatchLabel_8.AutoSize = True
        Me._UDVendorMatchLabel_8.BackColor = System.Drawing.SystemColors.Control
        Me._UDVendorMatchLabel_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._UDVendorMatchLabel_8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._UDVendorMatchLabel_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UDVendorMatchLabel_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me._UDVendorMatchLabel_8.Location = New System.Drawing.Point(15, 203)
        Me._UDVendorMatchLabel_8.Name = "_UDVendorMatchLabel_8"
        Me._UDVendorMatchLabel_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UDVendorMatchLabel_8.Size = New System.Drawing.Size(78, 13)
        Me._UDVendorMatchLabel_8.TabIndex = 157
        Me._UDVendorMatchLabel_8.Text = "User Defined 8"
        '
        '_UDVendorMatchLabel_7
        '
        Me._UDVendorMatchLabel_7.AutoSize = True
        Me._UDVendorMatchLabel_7.BackColor = System.Drawing.SystemColors.Control
        Me._UDVendorMatchLabel_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._UDVendorMatchLabel_7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._UDVendorMatchLabel_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UDVendorMatchLabel_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._UDVendorMatchLabel_7.Location = New System.Drawing.Point(15, 178)
        Me._UDVendorMatchLabel_7.Name = "_UDVendorMatchLabel_7"
        Me._UDVendorMatchLabel_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UDVendorMatchLabel_7.Size = New System.Drawing.Size(78, 13)
        Me._UDVendorMatchLabel_7.TabIndex = 156
        Me._UDVendorMatchLabel_7.Text = "User Defined 7"
        '
        '_UDVendorMatchLabel_6
        '
        Me._UDVendorMatchLabel_6.AutoSize = True
        Me._UDVendorMatchLabel_6.BackColor = System.Drawing.SystemColors.Control
        Me._UDVendorMatchLabel_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._UDVendorMatchLabel_6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._UDVendorMatchLabel_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UDVendorMatchLabel_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._UDVendorMatchLabel_6.Location = New System.Drawing.Point(15, 153)
        Me._UDVendorMatchLabel_6.Name = "_UDVendorMatchLabel_6"
    End Sub
#End Region

End Class
