Partial Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAMPerson))
        '
        '_txtAddress1_0
        '
        txtAddress1.SetIndex(Me._txtAddress1_0, CType(0, Short))
        Me._txtAddress1_0.Location = New System.Drawing.Point(8, 19)
        Me._txtAddress1_0.MaxLength = 0
        Me._txtAddress1_0.Name = "_txtAddress1_0"
        Me._txtAddress1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtAddress1_0.Size = New System.Drawing.Size(135, 20)
        Me._txtAddress1_0.TabIndex = 84
        '
        '_txtAddress2_0
        '
        Me._txtAddress2_0.AcceptsReturn = True
        Me._txtAddress2_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtAddress2_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtAddress2_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtAddress2_0.ForeColor = System.Drawing.SystemColors.WindowText
        txtAddress2.SetIndex(Me._txtAddress2_0, CType(0, Short))
        Me._txtAddress2_0.Location = New System.Drawing.Point(149, 19)
        Me._txtAddress2_0.MaxLength = 0
        Me._txtAddress2_0.Name = "_txtAddress2_0"
        Me._txtAddress2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtAddress2_0.Size = New System.Drawing.Size(62, 20)
        Me._txtAddress2_0.TabIndex = 83
        '
        '_txtCity_0
        '
        Me._txtCity_0.AcceptsReturn = True
        Me._txtCity_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtCity_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtCity_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtCity_0.ForeColor = System.Drawing.SystemColors.WindowText
        txtCity.SetIndex(Me._txtCity_0, CType(0, Short))
        Me._txtCity_0.Location = New System.Drawing.Point(8, 54)
        Me._txtCity_0.MaxLength = 0
        Me._txtCity_0.Name = "_txtCity_0"
        Me._txtCity_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtCity_0.Size = New System.Drawing.Size(119, 20)
        Me._txtCity_0.TabIndex = 82
        '
        'chkSmoker
        '
        Me.chkSmoker.BackColor = System.Drawing.SystemColors.Control
        Me.chkSmoker.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSmoker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSmoker.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSmoker.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSmoker.Location = New System.Drawing.Point(171, 173)
        Me.chkSmoker.Name = "chkSmoker"
        Me.chkSmoker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSmoker.Size = New System.Drawing.Size(62, 18)
        Me.chkSmoker.TabIndex = 32
        Me.chkSmoker.Text = "Smoker"
        Me.chkSmoker.UseVisualStyleBackColor = False
        '
        'cboRace
        '
        Me.cboRace.AddSelectedItemTextToCombo = True
        Me.cboRace.AutoKeySearch = True
        CType(Me.cboRace, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboRace.BulkUpdate = False
        Me.cboRace.CalledFromTasking = False
        Me.cboRace.CheckList = True
        Me.cboRace.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill
        Me.cboRace.GrandeItemList = False
        Me.cboRace.Indented = False
        Me.cboRace.Location = New System.Drawing.Point(8, 125)
        Me.cboRace.MaxDropDownLines = 8
        Me.cboRace.MaxListItems = ngMaxSQLInt
        Me.cboRace.MultiSelect = True
        Me.cboRace.Name = "cboRace"
        Me.cboRace.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboRace.Separator = ";"
        Me.cboRace.Size = New System.Drawing.Size(93, 21)
        Me.cboRace.TabIndex = 19
        '
        'cboLang
        '
        Me.cboLang.AddSelectedItemTextToCombo = True
        Me.cboLang.AutoKeySearch = True
        CType(Me.cboLang, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboLang.BulkUpdate = False
        Me.cboLang.CalledFromTasking = False
        Me.cboLang.CheckList = False
        Me.cboLang.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill
        Me.cboLang.GrandeItemList = False
        Me.cboLang.Indented = False
        Me.cboLang.Location = New System.Drawing.Point(107, 125)
        Me.cboLang.MaxDropDownLines = 8
        Me.cboLang.MaxListItems = ngMaxSQLInt
        Me.cboLang.MultiSelect = False
        Me.cboLang.Name = "cboLang"
        Me.cboLang.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboLang.Separator = ";"
        Me.cboLang.Size = New System.Drawing.Size(93, 21)
        Me.cboLang.TabIndex = 20
        '
        'cboReligion
        '
        Me.cboReligion.AddSelectedItemTextToCombo = True
        Me.cboReligion.AutoKeySearch = True
        CType(Me.cboReligion, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboReligion.BulkUpdate = False
        Me.cboReligion.CalledFromTasking = False
        Me.cboReligion.CheckList = False
        Me.cboReligion.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill_AutoComplete
        Me.cboReligion.GrandeItemList = False
        Me.cboReligion.Indented = False
        Me.cboReligion.Location = New System.Drawing.Point(206, 125)
        Me.cboReligion.MaxDropDownLines = 8
        Me.cboReligion.MaxListItems = ngMaxSQLInt
        Me.cboReligion.MultiSelect = False
        Me.cboReligion.Name = "cboReligion"
        Me.cboReligion.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboReligion.Separator = ";"
        Me.cboReligion.Size = New System.Drawing.Size(93, 21)
        Me.cboReligion.TabIndex = 21
        '
        'cboChurch
        '
        Me.cboChurch.AddSelectedItemTextToCombo = True
        Me.cboChurch.AutoKeySearch = True
        CType(Me.cboChurch, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboChurch.BulkUpdate = False
        Me.cboChurch.CalledFromTasking = False
        Me.cboChurch.CheckList = False
        Me.cboChurch.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill_AutoComplete
        Me.cboChurch.GrandeItemList = False
        Me.cboChurch.Indented = False
        Me.cboChurch.Location = New System.Drawing.Point(305, 125)
        Me.cboChurch.MaxDropDownLines = 8
        Me.cboChurch.MaxListItems = ngMaxSQLInt
        Me.cboChurch.MultiSelect = False
        Me.cboChurch.Name = "cboChurch"
        Me.cboChurch.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboChurch.Separator = ";"
        Me.cboChurch.Size = New System.Drawing.Size(93, 21)
        Me.cboChurch.TabIndex = 22
        '
        'cboMrtlStat
        '
        Me.cboMrtlStat.AddSelectedItemTextToCombo = True
        Me.cboMrtlStat.AutoKeySearch = True
        CType(Me.cboMrtlStat, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboMrtlStat.BulkUpdate = False
        Me.cboMrtlStat.CalledFromTasking = False
        Me.cboMrtlStat.CheckList = False
        Me.cboMrtlStat.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill
        Me.cboMrtlStat.GrandeItemList = False
        Me.cboMrtlStat.Indented = False
        Me.cboMrtlStat.Location = New System.Drawing.Point(8, 163)
        Me.cboMrtlStat.MaxDropDownLines = 8
        Me.cboMrtlStat.MaxListItems = ngMaxSQLInt
        Me.cboMrtlStat.MultiSelect = False
        Me.cboMrtlStat.Name = "cboMrtlStat"
        Me.cboMrtlStat.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboMrtlStat.Separator = ";"
        Me.cboMrtlStat.Size = New System.Drawing.Size(78, 21)
        Me.cboMrtlStat.TabIndex = 33
        '
        'cboStudStat
        '
        Me.cboStudStat.AddSelectedItemTextToCombo = True
        Me.cboStudStat.AutoKeySearch = True
        CType(Me.cboStudStat, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboStudStat.BulkUpdate = False
        Me.cboStudStat.CalledFromTasking = False
        Me.cboStudStat.CheckList = False
        Me.cboStudStat.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill
        Me.cboStudStat.GrandeItemList = False
        Me.cboStudStat.Indented = False
        Me.cboStudStat.Location = New System.Drawing.Point(92, 163)
        Me.cboStudStat.MaxDropDownLines = 8
        Me.cboStudStat.MaxListItems = ngMaxSQLInt
        Me.cboStudStat.MultiSelect = False
        Me.cboStudStat.Name = "cboStudStat"
        Me.cboStudStat.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboStudStat.Separator = ";"
        Me.cboStudStat.Size = New System.Drawing.Size(73, 21)
        Me.cboStudStat.TabIndex = 34
        '
        'txtExpDate
        '
        Me.txtExpDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtExpDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtExpDate.IsValid = True
        Me.txtExpDate.Location = New System.Drawing.Point(331, 163)
        Me.txtExpDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtExpDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtExpDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtExpDate.Name = "txtExpDate"
        Me.txtExpDate.Size = New System.Drawing.Size(84, 21)
        Me.txtExpDate.TabIndex = 35
        '
        '_cmdWhoWhen_2
        '
        Me._cmdWhoWhen_2.BorderWidth = 0
        Me._cmdWhoWhen_2.CellCount = 0
        Me._cmdWhoWhen_2.CellHeight = 0
        Me._cmdWhoWhen_2.CellIndex = 0
        Me._cmdWhoWhen_2.CellLeft = 0
        Me._cmdWhoWhen_2.CellTop = 0
        Me._cmdWhoWhen_2.CellWidth = 0
        Me._cmdWhoWhen_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cmdWhoWhen_2.Image = CType(resources.GetObject("_cmdWhoWhen_2.Image"), System.Drawing.Image)
        Me._cmdWhoWhen_2.IsComboButton = False
        Me._cmdWhoWhen_2.Location = New System.Drawing.Point(622, 388)
        Me._cmdWhoWhen_2.Name = "_cmdWhoWhen_2"
        Me._cmdWhoWhen_2.ShortcutKeyEnable = False
        Me._cmdWhoWhen_2.Size = New System.Drawing.Size(20, 20)
        Me._cmdWhoWhen_2.TabIndex = 36
        Me._cmdWhoWhen_2.ToolTipText = ""
        Me._cmdWhoWhen_2.Value = 0
        '
        'txtIntZip
        '
        Me.txtIntZip.AcceptsReturn = True
        Me.txtIntZip.AllowCharacterTableCharacters = False
        Me.txtIntZip.AllowSpaces = False
        Me.txtIntZip.AnyCharacter = False
        Me.txtIntZip.CapitalizeFirsCharacterofWords = True
        Me.txtIntZip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntZip.HidePromptOnLeave = True
        Me.txtIntZip.Location = New System.Drawing.Point(587, 163)
        Me.txtIntZip.LowerCaseathruz = False
        Me.txtIntZip.Mask = "&&&&&&&&&&&&"
        Me.txtIntZip.Name = "txtIntZip"
        Me.txtIntZip.Numeric0thru9 = False
        Me.txtIntZip.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtIntZip.ScrollBars = 0
        Me.txtIntZip.Size = New System.Drawing.Size(56, 20)
        Me.txtIntZip.TabIndex = 80
        Me.txtIntZip.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txtIntZip.UpperCaseAthruZ = False
        '
        '_cboState_0
        '
        Me._cboState_0.AddSelectedItemTextToCombo = True
        Me._cboState_0.AutoKeySearch = True
        CType(Me._cboState_0, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboState_0.BulkUpdate = False
        Me._cboState_0.CalledFromTasking = False
        Me._cboState_0.CheckList = False
        Me._cboState_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill
        Me._cboState_0.GrandeItemList = False
        Me._cboState_0.Indented = False
        Me._cboState_0.Location = New System.Drawing.Point(133, 54)
        Me._cboState_0.MaxDropDownLines = 8
        Me._cboState_0.MaxListItems = ngMaxSQLInt
        Me._cboState_0.MultiSelect = False
        Me._cboState_0.Name = "_cboState_0"
        Me._cboState_0.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboState_0.Separator = ";"
        Me._cboState_0.Size = New System.Drawing.Size(77, 21)
        Me._cboState_0.TabIndex = 85
        '
        '_cboCountry_0
        '
        Me._cboCountry_0.AddSelectedItemTextToCombo = True
        Me._cboCountry_0.AutoKeySearch = True
        CType(Me._cboCountry_0, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboCountry_0.BulkUpdate = False
        Me._cboCountry_0.CalledFromTasking = False
        Me._cboCountry_0.CheckList = False
        Me._cboCountry_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill_AutoComplete
        Me._cboCountry_0.GrandeItemList = False
        Me._cboCountry_0.Indented = False
        Me._cboCountry_0.Location = New System.Drawing.Point(8, 88)
        Me._cboCountry_0.MaxDropDownLines = 8
        Me._cboCountry_0.MaxListItems = ngMaxSQLInt
        Me._cboCountry_0.MultiSelect = False
        Me._cboCountry_0.Name = "_cboCountry_0"
        Me._cboCountry_0.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboCountry_0.Separator = ";"
        Me._cboCountry_0.Size = New System.Drawing.Size(94, 21)
        Me._cboCountry_0.TabIndex = 86
        '
        '_cboCounty_0
        '
        Me._cboCounty_0.AddSelectedItemTextToCombo = True
        Me._cboCounty_0.AutoKeySearch = True
        CType(Me._cboCounty_0, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboCounty_0.BulkUpdate = False
        Me._cboCounty_0.CalledFromTasking = False
        Me._cboCounty_0.CheckList = False
        Me._cboCounty_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill_AutoComplete
        Me._cboCounty_0.GrandeItemList = False
        Me._cboCounty_0.Indented = False
        Me._cboCounty_0.Location = New System.Drawing.Point(107, 88)
        Me._cboCounty_0.MaxDropDownLines = 8
        Me._cboCounty_0.MaxListItems = ngMaxSQLInt
        Me._cboCounty_0.MultiSelect = False
        Me._cboCounty_0.Name = "_cboCounty_0"
        Me._cboCounty_0.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboCounty_0.Separator = ";"
        Me._cboCounty_0.Size = New System.Drawing.Size(91, 21)
        Me._cboCounty_0.TabIndex = 87
        '
        '_cboState_1
        '
        Me._cboState_1.AddSelectedItemTextToCombo = True
        Me._cboState_1.AutoKeySearch = True
        CType(Me._cboState_1, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboState_1.BulkUpdate = False
        Me._cboState_1.CalledFromTasking = False
        Me._cboState_1.CheckList = False
        Me._cboState_1.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill
        Me._cboState_1.GrandeItemList = False
        Me._cboState_1.Indented = False
        Me._cboState_1.Location = New System.Drawing.Point(444, 54)
        Me._cboState_1.MaxDropDownLines = 8
        Me._cboState_1.MaxListItems = ngMaxSQLInt
        Me._cboState_1.MultiSelect = False
        Me._cboState_1.Name = "_cboState_1"
        Me._cboState_1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboState_1.Separator = ";"
        Me._cboState_1.Size = New System.Drawing.Size(77, 21)
        Me._cboState_1.TabIndex = 97
        '
        '_cboCountry_1
        '
        Me._cboCountry_1.AddSelectedItemTextToCombo = True
        Me._cboCountry_1.AutoKeySearch = True
        CType(Me._cboCountry_1, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboCountry_1.BulkUpdate = False
        Me._cboCountry_1.CalledFromTasking = False
        Me._cboCountry_1.CheckList = False
        Me._cboCountry_1.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill_AutoComplete
        Me._cboCountry_1.GrandeItemList = False
        Me._cboCountry_1.Indented = False
        Me._cboCountry_1.Location = New System.Drawing.Point(317, 88)
        Me._cboCountry_1.MaxDropDownLines = 8
        Me._cboCountry_1.MaxListItems = ngMaxSQLInt
        Me._cboCountry_1.MultiSelect = False
        Me._cboCountry_1.Name = "_cboCountry_1"
        Me._cboCountry_1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboCountry_1.Separator = ";"
        Me._cboCountry_1.Size = New System.Drawing.Size(93, 21)
        Me._cboCountry_1.TabIndex = 98
        '
        '_cboCounty_1
        '
        Me._cboCounty_1.AddSelectedItemTextToCombo = True
        Me._cboCounty_1.AutoKeySearch = True
        CType(Me._cboCounty_1, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboCounty_1.BulkUpdate = False
        Me._cboCounty_1.CalledFromTasking = False
        Me._cboCounty_1.CheckList = False
        Me._cboCounty_1.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill_AutoComplete
        Me._cboCounty_1.GrandeItemList = False
        Me._cboCounty_1.Indented = False
        Me._cboCounty_1.Location = New System.Drawing.Point(415, 88)
        Me._cboCounty_1.MaxDropDownLines = 8
        Me._cboCounty_1.MaxListItems = ngMaxSQLInt
        Me._cboCounty_1.MultiSelect = False
        Me._cboCounty_1.Name = "_cboCounty_1"
        Me._cboCounty_1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboCounty_1.Separator = ";"
        Me._cboCounty_1.Size = New System.Drawing.Size(112, 21)
        Me._cboCounty_1.TabIndex = 99
        '
        '_txtZip_1
        '
        Me._txtZip_1.AcceptsReturn = True
        Me._txtZip_1.AllowCharacterTableCharacters = False
        Me._txtZip_1.AllowSpaces = False
        Me._txtZip_1.AnyCharacter = False
        Me._txtZip_1.CapitalizeFirsCharacterofWords = True
        Me._txtZip_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtZip_1.HidePromptOnLeave = True
        txtZip.SetIndex(Me._txtZip_1, CType(1, Short))
        Me._txtZip_1.Location = New System.Drawing.Point(527, 54)
        Me._txtZip_1.LowerCaseathruz = False
        Me._txtZip_1.Name = "_txtZip_1"
        Me._txtZip_1.Numeric0thru9 = False
        Me._txtZip_1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me._txtZip_1.ScrollBars = 0
        Me._txtZip_1.Size = New System.Drawing.Size(69, 20)
        Me._txtZip_1.TabIndex = 100
        Me._txtZip_1.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me._txtZip_1.UpperCaseAthruZ = False
        '
        'cboContactPref
        '
        Me.cboContactPref.AddSelectedItemTextToCombo = True
        Me.cboContactPref.AutoKeySearch = True
        CType(Me.cboContactPref, Global.System.Windows.Forms.UserControl).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboContactPref.BulkUpdate = False
        Me.cboContactPref.CalledFromTasking = False
        Me.cboContactPref.CheckList = False
        Me.cboContactPref.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.GrandeTextFill
        Me.cboContactPref.GrandeItemList = False
        Me.cboContactPref.Indented = False
        Me.cboContactPref.Location = New System.Drawing.Point(506, 125)
        Me.cboContactPref.MaxDropDownLines = 8
        Me.cboContactPref.MaxListItems = ngMaxSQLInt
        Me.cboContactPref.MultiSelect = False
        Me.cboContactPref.Name = "cboContactPref"
        Me.cboContactPref.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboContactPref.Separator = ";"
        Me.cboContactPref.Size = New System.Drawing.Size(93, 21)
        Me.cboContactPref.TabIndex = 161
        '
        '_lblLabel_47
        '
        Me._lblLabel_47.AutoSize = True
        Me._lblLabel_47.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_47.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_47.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_47.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_47, CType(47, Short))
        Me._lblLabel_47.Location = New System.Drawing.Point(506, 111)
        Me._lblLabel_47.Name = "_lblLabel_47"
        Me._lblLabel_47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_47.Size = New System.Drawing.Size(99, 13)
        Me._lblLabel_47.TabIndex = 162
        Me._lblLabel_47.Text = "Contact Preference"
        '
        '_lblLabel_44
        '
        Me._lblLabel_44.AutoSize = True
        Me._lblLabel_44.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_44.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_44.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_44.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_44, CType(44, Short))
        Me._lblLabel_44.Location = New System.Drawing.Point(331, 149)
        Me._lblLabel_44.Name = "_lblLabel_44"
        Me._lblLabel_44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_44.Size = New System.Drawing.Size(68, 13)
        Me._lblLabel_44.TabIndex = 117
        Me._lblLabel_44.Text = "Expired Date"
        '
        '_lblLabel_42
        '
        Me._lblLabel_42.AutoSize = True
        Me._lblLabel_42.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_42.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_42.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_42.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_42, CType(42, Short))
        Me._lblLabel_42.Location = New System.Drawing.Point(416, 5)
        Me._lblLabel_42.Name = "_lblLabel_42"
        Me._lblLabel_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_42.Size = New System.Drawing.Size(99, 13)
        Me._lblLabel_42.TabIndex = 108
        Me._lblLabel_42.Text = "Secondary Address"
        '
        '_lblLabel_41
        '
        Me._lblLabel_41.AutoSize = True
        Me._lblLabel_41.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_41.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_41.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_41.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_41, CType(41, Short))
        Me._lblLabel_41.Location = New System.Drawing.Point(112, 5)
        Me._lblLabel_41.Name = "_lblLabel_41"
        Me._lblLabel_41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_41.Size = New System.Drawing.Size(75, 13)
        Me._lblLabel_41.TabIndex = 107
        Me._lblLabel_41.Text = "Billing Address"
        '
        '_lblLabel_40
        '
        Me._lblLabel_40.AutoSize = True
        Me._lblLabel_40.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_40.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_40.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_40.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_40, CType(40, Short))
        Me._lblLabel_40.Location = New System.Drawing.Point(415, 74)
        Me._lblLabel_40.Name = "_lblLabel_40"
        Me._lblLabel_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_40.Size = New System.Drawing.Size(40, 13)
        Me._lblLabel_40.TabIndex = 106
        Me._lblLabel_40.Text = "County"
        '
        '_lblLabel_39
        '
        Me._lblLabel_39.AutoSize = True
        Me._lblLabel_39.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_39.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_39.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_39.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_39, CType(39, Short))
        Me._lblLabel_39.Location = New System.Drawing.Point(317, 74)
        Me._lblLabel_39.Name = "_lblLabel_39"
        Me._lblLabel_39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_39.Size = New System.Drawing.Size(43, 13)
        Me._lblLabel_39.TabIndex = 105
        Me._lblLabel_39.Text = "Country"
        '
        '_lblLabel_38
        '
        Me._lblLabel_38.AutoSize = True
        Me._lblLabel_38.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_38.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_38.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_38.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_38, CType(38, Short))
        Me._lblLabel_38.Location = New System.Drawing.Point(527, 40)
        Me._lblLabel_38.Name = "_lblLabel_38"
        Me._lblLabel_38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_38.Size = New System.Drawing.Size(22, 13)
        Me._lblLabel_38.TabIndex = 104
        Me._lblLabel_38.Text = "Zip"
        '
        '_lblLabel_37
        '
        Me._lblLabel_37.AutoSize = True
        Me._lblLabel_37.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_37.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_37.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_37.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_37, CType(37, Short))
        Me._lblLabel_37.Location = New System.Drawing.Point(444, 40)
        Me._lblLabel_37.Name = "_lblLabel_37"
        Me._lblLabel_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_37.Size = New System.Drawing.Size(32, 13)
        Me._lblLabel_37.TabIndex = 103
        Me._lblLabel_37.Text = "State"
        '
        '_lblLabel_36
        '
        Me._lblLabel_36.AutoSize = True
        Me._lblLabel_36.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_36.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_36.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_36.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_36, CType(36, Short))
        Me._lblLabel_36.Location = New System.Drawing.Point(317, 40)
        Me._lblLabel_36.Name = "_lblLabel_36"
        Me._lblLabel_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_36.Size = New System.Drawing.Size(24, 13)
        Me._lblLabel_36.TabIndex = 102
        Me._lblLabel_36.Text = "City"
        '
        '_lblLabel_35
        '
        Me._lblLabel_35.AutoSize = True
        Me._lblLabel_35.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_35.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_35.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_35.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_35, CType(35, Short))
        Me._lblLabel_35.Location = New System.Drawing.Point(317, 5)
        Me._lblLabel_35.Name = "_lblLabel_35"
        Me._lblLabel_35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_35.Size = New System.Drawing.Size(35, 13)
        Me._lblLabel_35.TabIndex = 101
        Me._lblLabel_35.Text = "Street"
        '
        '_lblLabel_8
        '
        Me._lblLabel_8.AutoSize = True
        Me._lblLabel_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_8.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_8, CType(8, Short))
        Me._lblLabel_8.Location = New System.Drawing.Point(8, 5)
        Me._lblLabel_8.Name = "_lblLabel_8"
        Me._lblLabel_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_8.Size = New System.Drawing.Size(35, 13)
        Me._lblLabel_8.TabIndex = 93
        Me._lblLabel_8.Text = "Street"
        '
        '_lblLabel_9
        '
        Me._lblLabel_9.AutoSize = True
        Me._lblLabel_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_9.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_9, CType(9, Short))
        Me._lblLabel_9.Location = New System.Drawing.Point(8, 40)
        Me._lblLabel_9.Name = "_lblLabel_9"
        Me._lblLabel_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_9.Size = New System.Drawing.Size(24, 13)
        Me._lblLabel_9.TabIndex = 92
        Me._lblLabel_9.Text = "City"
        '
        '_lblLabel_10
        '
        Me._lblLabel_10.AutoSize = True
        Me._lblLabel_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_10.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_10, CType(10, Short))
        Me._lblLabel_10.Location = New System.Drawing.Point(133, 40)
        Me._lblLabel_10.Name = "_lblLabel_10"
        Me._lblLabel_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_10.Size = New System.Drawing.Size(32, 13)
        Me._lblLabel_10.TabIndex = 91
        Me._lblLabel_10.Text = "State"
        '
        '_lblLabel_11
        '
        Me._lblLabel_11.AutoSize = True
        Me._lblLabel_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_11.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_11, CType(11, Short))
        Me._lblLabel_11.Location = New System.Drawing.Point(216, 40)
        Me._lblLabel_11.Name = "_lblLabel_11"
        Me._lblLabel_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_11.Size = New System.Drawing.Size(22, 13)
        Me._lblLabel_11.TabIndex = 90
        Me._lblLabel_11.Text = "Zip"
        '
        '_lblLabel_12
        '
        Me._lblLabel_12.AutoSize = True
        Me._lblLabel_12.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_12.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_12, CType(12, Short))
        Me._lblLabel_12.Location = New System.Drawing.Point(8, 74)
        Me._lblLabel_12.Name = "_lblLabel_12"
        Me._lblLabel_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_12.Size = New System.Drawing.Size(43, 13)
        Me._lblLabel_12.TabIndex = 89
        Me._lblLabel_12.Text = "Country"
        '
        '_lblLabel_20
        '
        Me._lblLabel_20.AutoSize = True
        Me._lblLabel_20.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_20.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_20.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_20, CType(20, Short))
        Me._lblLabel_20.Location = New System.Drawing.Point(107, 74)
        Me._lblLabel_20.Name = "_lblLabel_20"
        Me._lblLabel_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_20.Size = New System.Drawing.Size(40, 13)
        Me._lblLabel_20.TabIndex = 88
        Me._lblLabel_20.Text = "County"
        '
        '_lblLabel_33
        '
        Me._lblLabel_33.AutoSize = True
        Me._lblLabel_33.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_33.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_33.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_33.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_33, CType(33, Short))
        Me._lblLabel_33.Location = New System.Drawing.Point(587, 149)
        Me._lblLabel_33.Name = "_lblLabel_33"
        Me._lblLabel_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_33.Size = New System.Drawing.Size(41, 13)
        Me._lblLabel_33.TabIndex = 81
        Me._lblLabel_33.Text = "Int'l Zip"
        '
        '_lblLabel_32
        '
        Me._lblLabel_32.AutoSize = True
        Me._lblLabel_32.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_32.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_32.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_32.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_32, CType(32, Short))
        Me._lblLabel_32.Location = New System.Drawing.Point(421, 148)
        Me._lblLabel_32.Name = "_lblLabel_32"
        Me._lblLabel_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_32.Size = New System.Drawing.Size(64, 13)
        Me._lblLabel_32.TabIndex = 78
        Me._lblLabel_32.Text = "Int'l Hm Phn"
        '
        '_lblLabel_13
        '
        Me._lblLabel_13.AutoSize = True
        Me._lblLabel_13.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_13.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_13, CType(13, Short))
        Me._lblLabel_13.Location = New System.Drawing.Point(503, 149)
        Me._lblLabel_13.Name = "_lblLabel_13"
        Me._lblLabel_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_13.Size = New System.Drawing.Size(65, 13)
        Me._lblLabel_13.TabIndex = 77
        Me._lblLabel_13.Text = "Int'l Wk Phn"
        '
        '_lblLabel_22
        '
        Me._lblLabel_22.AutoSize = True
        Me._lblLabel_22.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_22.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_22, CType(22, Short))
        Me._lblLabel_22.Location = New System.Drawing.Point(8, 149)
        Me._lblLabel_22.Name = "_lblLabel_22"
        Me._lblLabel_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_22.Size = New System.Drawing.Size(71, 13)
        Me._lblLabel_22.TabIndex = 29
        Me._lblLabel_22.Text = "Marital Status"
        '
        '_lblLabel_23
        '
        Me._lblLabel_23.AutoSize = True
        Me._lblLabel_23.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_23.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_23, CType(23, Short))
        Me._lblLabel_23.Location = New System.Drawing.Point(92, 149)
        Me._lblLabel_23.Name = "_lblLabel_23"
        Me._lblLabel_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_23.Size = New System.Drawing.Size(77, 13)
        Me._lblLabel_23.TabIndex = 28
        Me._lblLabel_23.Text = "Student Status"
        '
        '_lblLabel_21
        '
        Me._lblLabel_21.AutoSize = True
        Me._lblLabel_21.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_21.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_21.ForeColor = System.Drawing.SystemColors.WindowText
        lblLabel.SetIndex(Me._lblLabel_21, CType(21, Short))
        Me._lblLabel_21.Location = New System.Drawing.Point(10, 196)
        Me._lblLabel_21.Name = "_lblLabel_21"
        Me._lblLabel_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_21.Size = New System.Drawing.Size(108, 13)
        Me._lblLabel_21.TabIndex = 27
        Me._lblLabel_21.Text = "Primary Care Provider"
        '
        '_lblLabel_16
        '
        Me._lblLabel_16.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_16.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_16.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_16, CType(16, Short))
        Me._lblLabel_16.Location = New System.Drawing.Point(8, 111)
        Me._lblLabel_16.Name = "_lblLabel_16"
        Me._lblLabel_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_16.Size = New System.Drawing.Size(93, 13)
        Me._lblLabel_16.TabIndex = 26
        Me._lblLabel_16.Text = "Race"
        '
        '_lblLabel_31
        '
        Me._lblLabel_31.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_31.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_31.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_31.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_31, CType(31, Short))
        Me._lblLabel_31.Location = New System.Drawing.Point(107, 111)
        Me._lblLabel_31.Name = "_lblLabel_31"
        Me._lblLabel_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_31.Size = New System.Drawing.Size(96, 13)
        Me._lblLabel_31.TabIndex = 25
        Me._lblLabel_31.Text = "Pref Language"
        '
        '_lblLabel_18
        '
        Me._lblLabel_18.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_18.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_18, CType(18, Short))
        Me._lblLabel_18.Location = New System.Drawing.Point(206, 111)
        Me._lblLabel_18.Name = "_lblLabel_18"
        Me._lblLabel_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_18.Size = New System.Drawing.Size(91, 13)
        Me._lblLabel_18.TabIndex = 24
        Me._lblLabel_18.Text = "Religion"
        '
        '_lblLabel_19
        '
        Me._lblLabel_19.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_19.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_19, CType(19, Short))
        Me._lblLabel_19.Location = New System.Drawing.Point(305, 111)
        Me._lblLabel_19.Name = "_lblLabel_19"
        Me._lblLabel_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_19.Size = New System.Drawing.Size(89, 13)
        Me._lblLabel_19.TabIndex = 23
        Me._lblLabel_19.Text = "Church"
        '
        'txtPCP
        '
        Me.txtPCP.AcceptsReturn = True
        Me.txtPCP.AllowCharacterTableCharacters = False
        Me.txtPCP.AllowSpaces = False
        Me.txtPCP.AnyCharacter = False
        Me.txtPCP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtPCP.CapitalizeFirsCharacterofWords = True
        Me.txtPCP.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPCP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPCP.HidePromptOnLeave = True
        Me.txtPCP.Location = New System.Drawing.Point(138, 195)
        Me.txtPCP.LowerCaseathruz = False
        Me.txtPCP.Name = "txtPCP"
        Me.txtPCP.Numeric0thru9 = False
        Me.txtPCP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPCP.ScrollBars = 0
        Me.txtPCP.Size = New System.Drawing.Size(115, 20)
        Me.txtPCP.TabIndex = 73
        Me.txtPCP.UpperCaseAthruZ = False
        '
        'lblCommCode
        '
        Me.lblCommCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCommCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCommCode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCommCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommCode.ForeColor = System.Drawing.Color.Black
        Me.lblCommCode.Location = New System.Drawing.Point(204, 73)
        Me.lblCommCode.Name = "lblCommCode"
        Me.lblCommCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCommCode.Size = New System.Drawing.Size(80, 13)
        Me.lblCommCode.TabIndex = 166
        Me.lblCommCode.Text = "Community Cd"
        '
        '_lblLabel_59
        '
        Me._lblLabel_59.AutoSize = True
        Me._lblLabel_59.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_59.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_59.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_59.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_59.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_59, CType(59, Short))
        Me._lblLabel_59.Location = New System.Drawing.Point(8, 390)
        Me._lblLabel_59.Name = "_lblLabel_59"
        Me._lblLabel_59.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_59.Size = New System.Drawing.Size(20, 16)
        Me._lblLabel_59.TabIndex = 233
        Me._lblLabel_59.Text = "6."
        '
        '_lblLabel_50
        '
        Me._lblLabel_50.AutoSize = True
        Me._lblLabel_50.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_50.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_50.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_50.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_50.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_50, CType(50, Short))
        Me._lblLabel_50.Location = New System.Drawing.Point(8, 271)
        Me._lblLabel_50.Name = "_lblLabel_50"
        Me._lblLabel_50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_50.Size = New System.Drawing.Size(20, 16)
        Me._lblLabel_50.TabIndex = 225
        Me._lblLabel_50.Text = "1."
        '
        '_lblLabel_51
        '
        Me._lblLabel_51.AutoSize = True
        Me._lblLabel_51.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_51.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_51.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_51.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_51.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_51, CType(51, Short))
        Me._lblLabel_51.Location = New System.Drawing.Point(8, 295)
        Me._lblLabel_51.Name = "_lblLabel_51"
        Me._lblLabel_51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_51.Size = New System.Drawing.Size(20, 16)
        Me._lblLabel_51.TabIndex = 224
        Me._lblLabel_51.Text = "2."
        '
        '_lblLabel_52
        '
        Me._lblLabel_52.AutoSize = True
        Me._lblLabel_52.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_52.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_52.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_52.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_52.ForeColor = System.Drawing.Color.Black
        lblLabel.SetIndex(Me._lblLabel_52, CType(52, Short))
        Me._lblLabel_52.Location = New System.Drawing.Point(8, 319)
        Me._lblLabel_52.Name = "_lblLabel_52"
        Me._lblLabel_52.RightToLeft = System.Windows.Forms.RightToLeft.No
    End Sub
End Class
