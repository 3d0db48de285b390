<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NGSupportRoleInfo
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
        InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.txtLast = New System.Windows.Forms.TextBox
        Me.txtFirst = New System.Windows.Forms.TextBox
        Me.txtMiddle = New System.Windows.Forms.TextBox
        Me.lblLast = New System.Windows.Forms.Label
        Me.lblFirst = New System.Windows.Forms.Label
        Me.lblMiddle = New System.Windows.Forms.Label
        Me.txtBirthDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo
        Me.lblBirthDate = New System.Windows.Forms.Label
        Me.txtAddress1 = New System.Windows.Forms.TextBox
        Me.lblStreet = New System.Windows.Forms.Label
        Me.txtAddress2 = New System.Windows.Forms.TextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.cboAddressType = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.lblAddressType = New System.Windows.Forms.Label
        Me.cboRelationship = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboSupportRole = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.lblRelationship = New System.Windows.Forms.Label
        Me.lblSupportRole = New System.Windows.Forms.Label
        Me._txtCity_0 = New System.Windows.Forms.TextBox
        Me._cboState_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.lblCity = New System.Windows.Forms.Label
        Me.lblState = New System.Windows.Forms.Label
        Me._txtZip_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.lblZip = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.txtZip = New Microsoft.VisualBasic.Compatibility.VB6.MaskedTextBoxArray(Me.components)
        Me.txtCity = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me._cboCountry_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me._cboCounty_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me._txtComment_0 = New System.Windows.Forms.TextBox
        Me._txtComment_1 = New System.Windows.Forms.TextBox
        Me._txtComment_2 = New System.Windows.Forms.TextBox
        Me._txtContactExt_0 = New System.Windows.Forms.TextBox
        Me.lblPhoneGeneral = New System.Windows.Forms.Label
        Me.lblComment = New System.Windows.Forms.Label
        Me.lblPhoneHome = New System.Windows.Forms.Label
        Me.lblPhoneWork = New System.Windows.Forms.Label
        Me.lblPhoneCell = New System.Windows.Forms.Label
        Me.lblExt = New System.Windows.Forms.Label
        Me.txtContactPhone = New Microsoft.VisualBasic.Compatibility.VB6.MaskedTextBoxArray(Me.components)
        Me._txtContactPhone_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me._txtContactPhone_1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me._txtContactPhone_2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtContactComment = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        CType(Me.txtBirthDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAddressType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRelationship, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSupportRole, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboState_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtZip_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboCountry_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboCounty_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContactPhone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtContactPhone_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtContactPhone_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtContactPhone_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContactComment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtLast
        '
        Me.txtLast.Location = New System.Drawing.Point(13, 24)
        Me.txtLast.Name = "txtLast"
        Me.txtLast.Size = New System.Drawing.Size(100, 20)
        Me.txtLast.TabIndex = 0
        '
        'txtFirst
        '
        Me.txtFirst.Location = New System.Drawing.Point(119, 24)
        Me.txtFirst.Name = "txtFirst"
        Me.txtFirst.Size = New System.Drawing.Size(100, 20)
        Me.txtFirst.TabIndex = 1
        '
        'txtMiddle
        '
        Me.txtMiddle.Location = New System.Drawing.Point(225, 24)
        Me.txtMiddle.Name = "txtMiddle"
        Me.txtMiddle.Size = New System.Drawing.Size(73, 20)
        Me.txtMiddle.TabIndex = 2
        '
        'lblLast
        '
        Me.lblLast.AutoSize = True
        Me.lblLast.Location = New System.Drawing.Point(10, 7)
        Me.lblLast.Name = "lblLast"
        Me.lblLast.Size = New System.Drawing.Size(27, 13)
        Me.lblLast.TabIndex = 3
        Me.lblLast.Text = "Last"
        '
        'lblFirst
        '
        Me.lblFirst.AutoSize = True
        Me.lblFirst.Location = New System.Drawing.Point(116, 7)
        Me.lblFirst.Name = "lblFirst"
        Me.lblFirst.Size = New System.Drawing.Size(26, 13)
        Me.lblFirst.TabIndex = 4
        Me.lblFirst.Text = "First"
        '
        'lblMiddle
        '
        Me.lblMiddle.AutoSize = True
        Me.lblMiddle.Location = New System.Drawing.Point(222, 7)
        Me.lblMiddle.Name = "lblMiddle"
        Me.lblMiddle.Size = New System.Drawing.Size(38, 13)
        Me.lblMiddle.TabIndex = 5
        Me.lblMiddle.Text = "Middle"
        '
        'txtBirthDate
        '
        Me.txtBirthDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtBirthDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtBirthDate.Location = New System.Drawing.Point(313, 24)
        Me.txtBirthDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBirthDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtBirthDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtBirthDate.Name = "txtBirthDate"
        Me.txtBirthDate.Size = New System.Drawing.Size(85, 20)
        Me.txtBirthDate.TabIndex = 3
        '
        'lblBirthDate
        '
        Me.lblBirthDate.AutoSize = True
        Me.lblBirthDate.Location = New System.Drawing.Point(310, 8)
        Me.lblBirthDate.Name = "lblBirthDate"
        Me.lblBirthDate.Size = New System.Drawing.Size(54, 13)
        Me.lblBirthDate.TabIndex = 7
        Me.lblBirthDate.Text = "Birth Date"
        '
        'txtAddress1
        '
        Me.txtAddress1.Location = New System.Drawing.Point(13, 64)
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(132, 20)
        Me.txtAddress1.TabIndex = 4
        '
        'lblStreet
        '
        Me.lblStreet.AutoSize = True
        Me.lblStreet.Location = New System.Drawing.Point(10, 47)
        Me.lblStreet.Name = "lblStreet"
        Me.lblStreet.Size = New System.Drawing.Size(35, 13)
        Me.lblStreet.TabIndex = 9
        Me.lblStreet.Text = "Street"
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(152, 64)
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(53, 20)
        Me.txtAddress2.TabIndex = 5
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.Location = New System.Drawing.Point(119, 47)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(75, 13)
        Me.lblAddress.TabIndex = 11
        Me.lblAddress.Text = "Billing Address"
        '
        'cboAddressType
        '
        Me.cboAddressType.AddSelectedItemTextToCombo = True
        Me.cboAddressType.AutoKeySearch = True
        Me.cboAddressType.BulkUpdate = False
        Me.cboAddressType.CalledFromTasking = False
        Me.cboAddressType.CheckList = False
        Me.cboAddressType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboAddressType.GrandeItemList = False
        Me.cboAddressType.Indented = False
        Me.cboAddressType.Location = New System.Drawing.Point(212, 64)
        Me.cboAddressType.MaxDropDownLines = 8
        Me.cboAddressType.MaxListItems = 2147483647
        Me.cboAddressType.MultiSelect = False
        Me.cboAddressType.Name = "cboAddressType"
        Me.cboAddressType.Separator = ";"
        Me.cboAddressType.Size = New System.Drawing.Size(86, 21)
        Me.cboAddressType.TabIndex = 6
        '
        'lblAddressType
        '
        Me.lblAddressType.AutoSize = True
        Me.lblAddressType.Location = New System.Drawing.Point(209, 47)
        Me.lblAddressType.Name = "lblAddressType"
        Me.lblAddressType.Size = New System.Drawing.Size(72, 13)
        Me.lblAddressType.TabIndex = 13
        Me.lblAddressType.Text = "Address Type"
        '
        'cboRelationship
        '
        Me.cboRelationship.AddSelectedItemTextToCombo = True
        Me.cboRelationship.AutoKeySearch = True
        Me.cboRelationship.BulkUpdate = False
        Me.cboRelationship.CalledFromTasking = False
        Me.cboRelationship.CheckList = False
        Me.cboRelationship.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboRelationship.GrandeItemList = False
        Me.cboRelationship.Indented = False
        Me.cboRelationship.Location = New System.Drawing.Point(313, 64)
        Me.cboRelationship.MaxDropDownLines = 8
        Me.cboRelationship.MaxListItems = 2147483647
        Me.cboRelationship.MultiSelect = False
        Me.cboRelationship.Name = "cboRelationship"
        Me.cboRelationship.Separator = ";"
        Me.cboRelationship.Size = New System.Drawing.Size(165, 21)
        Me.cboRelationship.TabIndex = 17
        '
        'cboSupportRole
        '
        Me.cboSupportRole.AddSelectedItemTextToCombo = True
        Me.cboSupportRole.AutoKeySearch = True
        Me.cboSupportRole.BulkUpdate = False
        Me.cboSupportRole.CalledFromTasking = False
        Me.cboSupportRole.CheckList = True
        Me.cboSupportRole.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboSupportRole.GrandeItemList = False
        Me.cboSupportRole.Indented = False
        Me.cboSupportRole.Location = New System.Drawing.Point(313, 105)
        Me.cboSupportRole.MaxDropDownLines = 8
        Me.cboSupportRole.MaxListItems = 2147483647
        Me.cboSupportRole.MultiSelect = True
        Me.cboSupportRole.Name = "cboSupportRole"
        Me.cboSupportRole.Separator = ";"
        Me.cboSupportRole.Size = New System.Drawing.Size(165, 21)
        Me.cboSupportRole.TabIndex = 18
        '
        'lblRelationship
        '
        Me.lblRelationship.AutoSize = True
        Me.lblRelationship.Location = New System.Drawing.Point(310, 47)
        Me.lblRelationship.Name = "lblRelationship"
        Me.lblRelationship.Size = New System.Drawing.Size(65, 13)
        Me.lblRelationship.TabIndex = 16
        Me.lblRelationship.Text = "Relationship"
        '
        'lblSupportRole
        '
        Me.lblSupportRole.AutoSize = True
        Me.lblSupportRole.Location = New System.Drawing.Point(310, 87)
        Me.lblSupportRole.Name = "lblSupportRole"
        Me.lblSupportRole.Size = New System.Drawing.Size(69, 13)
        Me.lblSupportRole.TabIndex = 17
        Me.lblSupportRole.Text = "Support Role"
        '
        '_txtCity_0
        '
        Me.txtCity.SetIndex(Me._txtCity_0, CType(0, Short))
        Me._txtCity_0.Location = New System.Drawing.Point(13, 105)
        Me._txtCity_0.Name = "_txtCity_0"
        Me._txtCity_0.Size = New System.Drawing.Size(117, 20)
        Me._txtCity_0.TabIndex = 15
        '
        '_cboState_0
        '
        Me._cboState_0.AddSelectedItemTextToCombo = True
        Me._cboState_0.AutoKeySearch = True
        Me._cboState_0.BulkUpdate = False
        Me._cboState_0.CalledFromTasking = False
        Me._cboState_0.CheckList = False
        Me._cboState_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboState_0.GrandeItemList = False
        Me._cboState_0.Indented = False
        Me._cboState_0.Location = New System.Drawing.Point(136, 105)
        Me._cboState_0.MaxDropDownLines = 8
        Me._cboState_0.MaxListItems = 2147483647
        Me._cboState_0.MultiSelect = False
        Me._cboState_0.Name = "_cboState_0"
        Me._cboState_0.Separator = ";"
        Me._cboState_0.Size = New System.Drawing.Size(69, 21)
        Me._cboState_0.TabIndex = 16
        '
        'lblCity
        '
        Me.lblCity.AutoSize = True
        Me.lblCity.Location = New System.Drawing.Point(10, 87)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(24, 13)
        Me.lblCity.TabIndex = 20
        Me.lblCity.Text = "City"
        '
        'lblState
        '
        Me.lblState.AutoSize = True
        Me.lblState.Location = New System.Drawing.Point(133, 87)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(32, 13)
        Me.lblState.TabIndex = 21
        Me.lblState.Text = "State"
        '
        '_txtZip_0
        '
        Me._txtZip_0.AcceptsReturn = True
        Me._txtZip_0.AllowCharacterTableCharacters = False
        Me._txtZip_0.AllowSpaces = False
        Me._txtZip_0.AnyCharacter = False
        Me._txtZip_0.CapitalizeFirsCharacterofWords = True
        Me._txtZip_0.HidePromptOnLeave = True
        Me.txtZip.SetIndex(Me._txtZip_0, CType(0, Short))
        Me._txtZip_0.Location = New System.Drawing.Point(212, 105)
        Me._txtZip_0.LowerCaseathruz = False
        Me._txtZip_0.Name = "_txtZip_0"
        Me._txtZip_0.Numeric0thru9 = False
        Me._txtZip_0.ScrollBars = 0
        Me._txtZip_0.Size = New System.Drawing.Size(86, 20)
        Me._txtZip_0.TabIndex = 7
        Me._txtZip_0.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me._txtZip_0.UpperCaseAthruZ = False
        '
        'lblZip
        '
        Me.lblZip.AutoSize = True
        Me.lblZip.Location = New System.Drawing.Point(209, 87)
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Size = New System.Drawing.Size(22, 13)
        Me.lblZip.TabIndex = 23
        Me.lblZip.Text = "Zip"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(403, 237)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 20
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(323, 237)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 19
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        '_cboCountry_0
        '
        Me._cboCountry_0.AddSelectedItemTextToCombo = True
        Me._cboCountry_0.AutoKeySearch = True
        Me._cboCountry_0.BulkUpdate = False
        Me._cboCountry_0.CalledFromTasking = False
        Me._cboCountry_0.CheckList = False
        Me._cboCountry_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboCountry_0.Enabled = False
        Me._cboCountry_0.GrandeItemList = False
        Me._cboCountry_0.Indented = False
        Me._cboCountry_0.Location = New System.Drawing.Point(13, 243)
        Me._cboCountry_0.MaxDropDownLines = 8
        Me._cboCountry_0.MaxListItems = 2147483647
        Me._cboCountry_0.MultiSelect = False
        Me._cboCountry_0.Name = "_cboCountry_0"
        Me._cboCountry_0.Separator = ";"
        Me._cboCountry_0.Size = New System.Drawing.Size(24, 21)
        Me._cboCountry_0.TabIndex = 24
        Me._cboCountry_0.Visible = False
        '
        '_cboCounty_0
        '
        Me._cboCounty_0.AddSelectedItemTextToCombo = True
        Me._cboCounty_0.AutoKeySearch = True
        Me._cboCounty_0.BulkUpdate = False
        Me._cboCounty_0.CalledFromTasking = False
        Me._cboCounty_0.CheckList = False
        Me._cboCounty_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboCounty_0.Enabled = False
        Me._cboCounty_0.GrandeItemList = False
        Me._cboCounty_0.Indented = False
        Me._cboCounty_0.Location = New System.Drawing.Point(43, 243)
        Me._cboCounty_0.MaxDropDownLines = 8
        Me._cboCounty_0.MaxListItems = 2147483647
        Me._cboCounty_0.MultiSelect = False
        Me._cboCounty_0.Name = "_cboCounty_0"
        Me._cboCounty_0.Separator = ";"
        Me._cboCounty_0.Size = New System.Drawing.Size(24, 21)
        Me._cboCounty_0.TabIndex = 25
        Me._cboCounty_0.Visible = False
        '
        '_txtComment_0
        '
        Me.txtContactComment.SetIndex(Me._txtComment_0, CType(0, Short))
        Me._txtComment_0.Location = New System.Drawing.Point(255, 153)
        Me._txtComment_0.Name = "_txtComment_0"
        Me._txtComment_0.Size = New System.Drawing.Size(143, 20)
        Me._txtComment_0.TabIndex = 9
        '
        '_txtComment_1
        '
        Me.txtContactComment.SetIndex(Me._txtComment_1, CType(1, Short))
        Me._txtComment_1.Location = New System.Drawing.Point(255, 179)
        Me._txtComment_1.Name = "_txtComment_1"
        Me._txtComment_1.Size = New System.Drawing.Size(143, 20)
        Me._txtComment_1.TabIndex = 12
        '
        '_txtComment_2
        '
        Me.txtContactComment.SetIndex(Me._txtComment_2, CType(2, Short))
        Me._txtComment_2.Location = New System.Drawing.Point(255, 205)
        Me._txtComment_2.Name = "_txtComment_2"
        Me._txtComment_2.Size = New System.Drawing.Size(143, 20)
        Me._txtComment_2.TabIndex = 14
        '
        '_txtContactExt_0
        '
        Me._txtContactExt_0.Location = New System.Drawing.Point(191, 179)
        Me._txtContactExt_0.Name = "_txtContactExt_0"
        Me._txtContactExt_0.Size = New System.Drawing.Size(58, 20)
        Me._txtContactExt_0.TabIndex = 11
        '
        'lblPhoneGeneral
        '
        Me.lblPhoneGeneral.AutoSize = True
        Me.lblPhoneGeneral.Location = New System.Drawing.Point(53, 131)
        Me.lblPhoneGeneral.Name = "lblPhoneGeneral"
        Me.lblPhoneGeneral.Size = New System.Drawing.Size(98, 13)
        Me.lblPhoneGeneral.TabIndex = 33
        Me.lblPhoneGeneral.Text = "Telephone Number"
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.Location = New System.Drawing.Point(252, 131)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(51, 13)
        Me.lblComment.TabIndex = 34
        Me.lblComment.Text = "Comment"
        '
        'lblPhoneHome
        '
        Me.lblPhoneHome.AutoSize = True
        Me.lblPhoneHome.Location = New System.Drawing.Point(12, 157)
        Me.lblPhoneHome.Name = "lblPhoneHome"
        Me.lblPhoneHome.Size = New System.Drawing.Size(38, 13)
        Me.lblPhoneHome.TabIndex = 35
        Me.lblPhoneHome.Text = "Home:"
        '
        'lblPhoneWork
        '
        Me.lblPhoneWork.AutoSize = True
        Me.lblPhoneWork.Location = New System.Drawing.Point(12, 183)
        Me.lblPhoneWork.Name = "lblPhoneWork"
        Me.lblPhoneWork.Size = New System.Drawing.Size(36, 13)
        Me.lblPhoneWork.TabIndex = 36
        Me.lblPhoneWork.Text = "Work:"
        '
        'lblPhoneCell
        '
        Me.lblPhoneCell.AutoSize = True
        Me.lblPhoneCell.Location = New System.Drawing.Point(12, 209)
        Me.lblPhoneCell.Name = "lblPhoneCell"
        Me.lblPhoneCell.Size = New System.Drawing.Size(27, 13)
        Me.lblPhoneCell.TabIndex = 37
        Me.lblPhoneCell.Text = "Cell:"
        '
        'lblExt
        '
        Me.lblExt.AutoSize = True
        Me.lblExt.Location = New System.Drawing.Point(160, 183)
        Me.lblExt.Name = "lblExt"
        Me.lblExt.Size = New System.Drawing.Size(25, 13)
        Me.lblExt.TabIndex = 38
        Me.lblExt.Text = "Ext."
        '
        '_txtContactPhone_0
        '
        Me._txtContactPhone_0.AcceptsReturn = True
        Me._txtContactPhone_0.AllowCharacterTableCharacters = False
        Me._txtContactPhone_0.AllowPromptAsInput = False
        Me._txtContactPhone_0.AllowSpaces = False
        Me._txtContactPhone_0.AnyCharacter = False
        Me._txtContactPhone_0.CapitalizeFirsCharacterofWords = True
        Me._txtContactPhone_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtContactPhone_0.HidePromptOnLeave = True
        Me.txtContactPhone.SetIndex(Me._txtContactPhone_0, CType(0, Short))
        Me._txtContactPhone_0.Location = New System.Drawing.Point(56, 153)
        Me._txtContactPhone_0.LowerCaseathruz = False
        Me._txtContactPhone_0.Name = "_txtContactPhone_0"
        Me._txtContactPhone_0.Numeric0thru9 = False
        Me._txtContactPhone_0.ScrollBars = 0
        Me._txtContactPhone_0.Size = New System.Drawing.Size(193, 20)
        Me._txtContactPhone_0.TabIndex = 8
        Me._txtContactPhone_0.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me._txtContactPhone_0.UpperCaseAthruZ = False
        '
        '_txtContactPhone_1
        '
        Me._txtContactPhone_1.AcceptsReturn = True
        Me._txtContactPhone_1.AllowCharacterTableCharacters = False
        Me._txtContactPhone_1.AllowPromptAsInput = False
        Me._txtContactPhone_1.AllowSpaces = False
        Me._txtContactPhone_1.AnyCharacter = False
        Me._txtContactPhone_1.CapitalizeFirsCharacterofWords = True
        Me._txtContactPhone_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtContactPhone_1.HidePromptOnLeave = True
        Me.txtContactPhone.SetIndex(Me._txtContactPhone_1, CType(1, Short))
        Me._txtContactPhone_1.Location = New System.Drawing.Point(56, 179)
        Me._txtContactPhone_1.LowerCaseathruz = False
        Me._txtContactPhone_1.Name = "_txtContactPhone_1"
        Me._txtContactPhone_1.Numeric0thru9 = False
        Me._txtContactPhone_1.ScrollBars = 0
        Me._txtContactPhone_1.Size = New System.Drawing.Size(98, 20)
        Me._txtContactPhone_1.TabIndex = 10
        Me._txtContactPhone_1.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me._txtContactPhone_1.UpperCaseAthruZ = False
        '
        '_txtContactPhone_2
        '
        Me._txtContactPhone_2.AcceptsReturn = True
        Me._txtContactPhone_2.AllowCharacterTableCharacters = False
        Me._txtContactPhone_2.AllowPromptAsInput = False
        Me._txtContactPhone_2.AllowSpaces = False
        Me._txtContactPhone_2.AnyCharacter = False
        Me._txtContactPhone_2.CapitalizeFirsCharacterofWords = True
        Me._txtContactPhone_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtContactPhone_2.HidePromptOnLeave = True
        Me.txtContactPhone.SetIndex(Me._txtContactPhone_2, CType(2, Short))
        Me._txtContactPhone_2.Location = New System.Drawing.Point(56, 205)
        Me._txtContactPhone_2.LowerCaseathruz = False
        Me._txtContactPhone_2.Name = "_txtContactPhone_2"
        Me._txtContactPhone_2.Numeric0thru9 = False
        Me._txtContactPhone_2.ScrollBars = 0
        Me._txtContactPhone_2.Size = New System.Drawing.Size(193, 20)
        Me._txtContactPhone_2.TabIndex = 13
        Me._txtContactPhone_2.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me._txtContactPhone_2.UpperCaseAthruZ = False
        '
        'NGSupportRoleInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 276)
        Me.Controls.Add(Me._txtContactPhone_2)
        Me.Controls.Add(Me._txtContactPhone_1)
        Me.Controls.Add(Me._txtContactPhone_0)
        Me.Controls.Add(Me.lblExt)
        Me.Controls.Add(Me.lblPhoneCell)
        Me.Controls.Add(Me.lblPhoneWork)
        Me.Controls.Add(Me.lblPhoneHome)
        Me.Controls.Add(Me.lblComment)
        Me.Controls.Add(Me.lblPhoneGeneral)
        Me.Controls.Add(Me._txtContactExt_0)
        Me.Controls.Add(Me._txtComment_2)
        Me.Controls.Add(Me._txtComment_1)
        Me.Controls.Add(Me._txtComment_0)
        Me.Controls.Add(Me._cboCounty_0)
        Me.Controls.Add(Me._cboCountry_0)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblZip)
        Me.Controls.Add(Me._txtZip_0)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.lblCity)
        Me.Controls.Add(Me._cboState_0)
        Me.Controls.Add(Me._txtCity_0)
        Me.Controls.Add(Me.lblSupportRole)
        Me.Controls.Add(Me.lblRelationship)
        Me.Controls.Add(Me.cboSupportRole)
        Me.Controls.Add(Me.cboRelationship)
        Me.Controls.Add(Me.lblAddressType)
        Me.Controls.Add(Me.cboAddressType)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.txtAddress2)
        Me.Controls.Add(Me.lblStreet)
        Me.Controls.Add(Me.txtAddress1)
        Me.Controls.Add(Me.lblBirthDate)
        Me.Controls.Add(Me.txtBirthDate)
        Me.Controls.Add(Me.lblMiddle)
        Me.Controls.Add(Me.lblFirst)
        Me.Controls.Add(Me.lblLast)
        Me.Controls.Add(Me.txtMiddle)
        Me.Controls.Add(Me.txtFirst)
        Me.Controls.Add(Me.txtLast)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NGSupportRoleInfo"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Support Role Information"
        CType(Me.txtBirthDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAddressType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRelationship, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSupportRole, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboState_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtZip_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboCountry_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboCounty_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContactPhone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtContactPhone_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtContactPhone_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtContactPhone_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContactComment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtLast As System.Windows.Forms.TextBox
    Friend WithEvents txtFirst As System.Windows.Forms.TextBox
    Friend WithEvents txtMiddle As System.Windows.Forms.TextBox
    Friend WithEvents lblLast As System.Windows.Forms.Label
    Friend WithEvents lblFirst As System.Windows.Forms.Label
    Friend WithEvents lblMiddle As System.Windows.Forms.Label
    Friend WithEvents txtBirthDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents lblBirthDate As System.Windows.Forms.Label
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents lblStreet As System.Windows.Forms.Label
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents cboAddressType As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents lblAddressType As System.Windows.Forms.Label
    Friend WithEvents cboRelationship As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents cboSupportRole As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents lblRelationship As System.Windows.Forms.Label
    Friend WithEvents lblSupportRole As System.Windows.Forms.Label
    Friend WithEvents _txtCity_0 As System.Windows.Forms.TextBox
    Friend WithEvents _cboState_0 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents _txtZip_0 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents lblZip As System.Windows.Forms.Label
  Friend WithEvents cmdCancel As System.Windows.Forms.Button
  Friend WithEvents cmdOK As System.Windows.Forms.Button
  Public WithEvents txtZip As Microsoft.VisualBasic.Compatibility.VB6.MaskedTextBoxArray
  Public WithEvents txtCity As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
  Public WithEvents cboState As GalraNo.Epm.Components.UI.MITAREXComboExArray
  Friend WithEvents _cboCountry_0 As GalraNo.Epm.Components.UI.MITAREXComboEx
  Friend WithEvents _cboCounty_0 As GalraNo.Epm.Components.UI.MITAREXComboEx
  Friend WithEvents _txtComment_0 As System.Windows.Forms.TextBox
  Friend WithEvents _txtComment_1 As System.Windows.Forms.TextBox
  Friend WithEvents _txtComment_2 As System.Windows.Forms.TextBox
  Friend WithEvents _txtContactExt_0 As System.Windows.Forms.TextBox
  Friend WithEvents lblPhoneGeneral As System.Windows.Forms.Label
  Friend WithEvents lblComment As System.Windows.Forms.Label
  Friend WithEvents lblPhoneHome As System.Windows.Forms.Label
  Friend WithEvents lblPhoneWork As System.Windows.Forms.Label
  Friend WithEvents lblPhoneCell As System.Windows.Forms.Label
  Friend WithEvents lblExt As System.Windows.Forms.Label
  Public WithEvents txtContactPhone As Microsoft.VisualBasic.Compatibility.VB6.MaskedTextBoxArray
  Public WithEvents _txtContactPhone_0 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
  Public WithEvents _txtContactPhone_1 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
  Public WithEvents _txtContactPhone_2 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents txtContactComment As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
#End Region
End Class
