<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentProcessing
	Inherits GalraNo.Epm.Base.NGEPMBaseForm


	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Public WithEvents fraPayMeth As System.Windows.Forms.GroupBox
	Public WithEvents _optPayMethod_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optPayMethod_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optPayMethod_0 As System.Windows.Forms.RadioButton
	Public WithEvents optPayMethod As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents lblAmt As System.Windows.Forms.Label
	Public WithEvents lblCardHolder As System.Windows.Forms.Label
	Public WithEvents lblCardNbr As System.Windows.Forms.Label
	Public WithEvents lblExpDate As System.Windows.Forms.Label
	Public WithEvents lblCCOnFile As System.Windows.Forms.Label
	Public WithEvents cboCCOnFile As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cmdProcess As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtCardholderName As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtCardNbr As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents cboExpMM As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboExpYY As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents lblExpSlash As System.Windows.Forms.Label
	Public WithEvents lblAmt2 As System.Windows.Forms.Label
	Public WithEvents lblAcctName As System.Windows.Forms.Label
	Public WithEvents lblBankRtNbr As System.Windows.Forms.Label
	Public WithEvents lblAcctNbr As System.Windows.Forms.Label
	Public WithEvents lblElectChkOnFile As System.Windows.Forms.Label
	Public WithEvents cboElectChkOnFile As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents txtAcctName As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtBankRtNbr As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtAcctNbr As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Friend WithEvents pnlCheckPanel As System.Windows.Forms.Panel
	Friend WithEvents pnlCardPanel As System.Windows.Forms.Panel
	Public WithEvents _linHelpNote_1 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_2 As System.Windows.Forms.Label
	Public WithEvents linHelpNote_3 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_0 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_4 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_5 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_6 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_7 As System.Windows.Forms.Label
	Public WithEvents _lblCCInfo_1 As System.Windows.Forms.Label
	Public WithEvents _lblCCInfo_0 As System.Windows.Forms.Label
	Public WithEvents _lblCCInfo_2 As System.Windows.Forms.Label
	Public WithEvents _lblCCInfo_3 As System.Windows.Forms.Label
	Public WithEvents _lblCCInfo_4 As System.Windows.Forms.Label
	Public WithEvents _lblCCInfo_5 As System.Windows.Forms.Label
	Public WithEvents _lblCCInfo_6 As System.Windows.Forms.Label
	Friend WithEvents ctlHelp As GalraNo.Epm.Components.UI.TALBETRAHelp
	Public WithEvents Panel1 As System.Windows.Forms.Panel
	Public WithEvents optAcctType As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optCheckType As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Me.fraPayMeth = New System.Windows.Forms.GroupBox
        Me._optPayMethod_2 = New System.Windows.Forms.RadioButton
        Me._optPayMethod_1 = New System.Windows.Forms.RadioButton
        Me._optPayMethod_0 = New System.Windows.Forms.RadioButton
        Me.optPayMethod = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.lblAmt = New System.Windows.Forms.Label
        Me.lblCardHolder = New System.Windows.Forms.Label
        Me.lblCardNbr = New System.Windows.Forms.Label
        Me.lblExpDate = New System.Windows.Forms.Label
        Me.lblCCOnFile = New System.Windows.Forms.Label
        Me.cboCCOnFile = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cmdProcess = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtCardholderName = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtCardNbr = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.cboExpMM = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboExpYY = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.lblExpSlash = New System.Windows.Forms.Label
        Me.lblAmt2 = New System.Windows.Forms.Label
        Me.lblAcctName = New System.Windows.Forms.Label
        Me.lblBankRtNbr = New System.Windows.Forms.Label
        Me.lblAcctNbr = New System.Windows.Forms.Label
        Me.lblElectChkOnFile = New System.Windows.Forms.Label
        Me.cboElectChkOnFile = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.txtAcctName = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtBankRtNbr = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtAcctNbr = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.pnlCheckPanel = New System.Windows.Forms.Panel
        Me.pnlCardPanel = New System.Windows.Forms.Panel
        Me._linHelpNote_1 = New System.Windows.Forms.Label
        Me._linHelpNote_2 = New System.Windows.Forms.Label
        Me.linHelpNote_3 = New System.Windows.Forms.Label
        Me._linHelpNote_0 = New System.Windows.Forms.Label
        Me._linHelpNote_4 = New System.Windows.Forms.Label
        Me._linHelpNote_5 = New System.Windows.Forms.Label
        Me._linHelpNote_6 = New System.Windows.Forms.Label
        Me._linHelpNote_7 = New System.Windows.Forms.Label
        Me._lblCCInfo_1 = New System.Windows.Forms.Label
        Me._lblCCInfo_0 = New System.Windows.Forms.Label
        Me._lblCCInfo_2 = New System.Windows.Forms.Label
        Me._lblCCInfo_3 = New System.Windows.Forms.Label
        Me._lblCCInfo_4 = New System.Windows.Forms.Label
        Me._lblCCInfo_5 = New System.Windows.Forms.Label
        Me._lblCCInfo_6 = New System.Windows.Forms.Label
        Me.ctlHelp = New GalraNo.Epm.Components.UI.TALBETRAHelp
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.optAcctType = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.optCheckType = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.fraPayMeth.SuspendLayout()
        CType(Me.optPayMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCCOnFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCardholderName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCardNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboExpMM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboExpYY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboElectChkOnFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAcctName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBankRtNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAcctNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCheckPanel.SuspendLayout()
        Me.pnlCardPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.optAcctType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optCheckType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraPayMeth
        '
        Me.fraPayMeth.Controls.Add(Me._optPayMethod_2)
        Me.fraPayMeth.Controls.Add(Me._optPayMethod_1)
        Me.fraPayMeth.Controls.Add(Me._optPayMethod_0)
        Me.fraPayMeth.Location = New System.Drawing.Point(8, 161)
        Me.fraPayMeth.Name = "fraPayMeth"
        Me.fraPayMeth.Size = New System.Drawing.Size(118, 67)
        Me.fraPayMeth.TabIndex = 0
        Me.fraPayMeth.TabStop = False
        Me.fraPayMeth.Text = "Payment Method"
        '
        '_optPayMethod_2
        '
        Me._optPayMethod_2.AutoSize = True
        Me.optPayMethod.SetIndex(Me._optPayMethod_2, CType(2, Short))
        Me._optPayMethod_2.Location = New System.Drawing.Point(6, 42)
        Me._optPayMethod_2.Name = "_optPayMethod_2"
        Me._optPayMethod_2.Size = New System.Drawing.Size(56, 17)
        Me._optPayMethod_2.TabIndex = 2
        Me._optPayMethod_2.TabStop = True
        Me._optPayMethod_2.Text = "C&heck"
        Me._optPayMethod_2.UseVisualStyleBackColor = True
        '
        '_optPayMethod_1
        '
        Me._optPayMethod_1.AutoSize = True
        Me._optPayMethod_1.Enabled = False
        Me.optPayMethod.SetIndex(Me._optPayMethod_1, CType(1, Short))
        Me._optPayMethod_1.Location = New System.Drawing.Point(142, 42)
        Me._optPayMethod_1.Name = "_optPayMethod_1"
        Me._optPayMethod_1.Size = New System.Drawing.Size(75, 17)
        Me._optPayMethod_1.TabIndex = 1
        Me._optPayMethod_1.TabStop = True
        Me._optPayMethod_1.Text = "Debit Card"
        Me._optPayMethod_1.UseVisualStyleBackColor = True
        Me._optPayMethod_1.Visible = False
        '
        '_optPayMethod_0
        '
        Me._optPayMethod_0.AutoSize = True
        Me.optPayMethod.SetIndex(Me._optPayMethod_0, CType(0, Short))
        Me._optPayMethod_0.Location = New System.Drawing.Point(6, 19)
        Me._optPayMethod_0.Name = "_optPayMethod_0"
        Me._optPayMethod_0.Size = New System.Drawing.Size(77, 17)
        Me._optPayMethod_0.TabIndex = 0
        Me._optPayMethod_0.TabStop = True
        Me._optPayMethod_0.Text = "&Credit Card"
        Me._optPayMethod_0.UseVisualStyleBackColor = True
        '
        'lblAmt
        '
        Me.lblAmt.AutoSize = True
        Me.lblAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmt.Location = New System.Drawing.Point(8, 233)
        Me.lblAmt.Name = "lblAmt"
        Me.lblAmt.Size = New System.Drawing.Size(49, 13)
        Me.lblAmt.TabIndex = 1
        Me.lblAmt.Text = "Amount"
        '
        'lblCardHolder
        '
        Me.lblCardHolder.AutoSize = True
        Me.lblCardHolder.Location = New System.Drawing.Point(0, 80)
        Me.lblCardHolder.Name = "lblCardHolder"
        Me.lblCardHolder.Size = New System.Drawing.Size(89, 13)
        Me.lblCardHolder.TabIndex = 2
        Me.lblCardHolder.Text = "Cardholder Name"
        '
        'lblCardNbr
        '
        Me.lblCardNbr.AutoSize = True
        Me.lblCardNbr.Location = New System.Drawing.Point(0, 4)
        Me.lblCardNbr.Name = "lblCardNbr"
        Me.lblCardNbr.Size = New System.Drawing.Size(69, 13)
        Me.lblCardNbr.TabIndex = 3
        Me.lblCardNbr.Text = "Card Number"
        '
        'lblExpDate
        '
        Me.lblExpDate.AutoSize = True
        Me.lblExpDate.Location = New System.Drawing.Point(0, 42)
        Me.lblExpDate.Name = "lblExpDate"
        Me.lblExpDate.Size = New System.Drawing.Size(93, 13)
        Me.lblExpDate.TabIndex = 4
        Me.lblExpDate.Text = "Expiration MM/YY"
        '
        'lblCCOnFile
        '
        Me.lblCCOnFile.AutoSize = True
        Me.lblCCOnFile.Location = New System.Drawing.Point(0, 119)
        Me.lblCCOnFile.Name = "lblCCOnFile"
        Me.lblCCOnFile.Size = New System.Drawing.Size(159, 13)
        Me.lblCCOnFile.TabIndex = 5
        Me.lblCCOnFile.Text = "Select From Credit Cards On File"
        '
        'cboCCOnFile
        '
        Me.cboCCOnFile.AddSelectedItemTextToCombo = True
        Me.cboCCOnFile.AutoKeySearch = True
        Me.cboCCOnFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboCCOnFile.BulkUpdate = False
        Me.cboCCOnFile.CheckList = False
        Me.cboCCOnFile.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboCCOnFile.Indented = False
        Me.cboCCOnFile.Location = New System.Drawing.Point(0, 132)
        Me.cboCCOnFile.MaxDropDownLines = 8
        Me.cboCCOnFile.MaxListItems = 2147483647
        Me.cboCCOnFile.MultiSelect = False
        Me.cboCCOnFile.Name = "cboCCOnFile"
        Me.cboCCOnFile.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboCCOnFile.Separator = ";"
        Me.cboCCOnFile.Size = New System.Drawing.Size(285, 21)
        Me.cboCCOnFile.TabIndex = 6
        '
        'cmdProcess
        '
        Me.cmdProcess.Location = New System.Drawing.Point(212, 410)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.Size = New System.Drawing.Size(75, 27)
        Me.cmdProcess.TabIndex = 7
        Me.cmdProcess.Text = "&Process"
        Me.cmdProcess.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(292, 410)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "C&ancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'txtCardholderName
        '
        Me.txtCardholderName.AcceptsReturn = True
        Me.txtCardholderName.AllowCharacterTableCharacters = False
        Me.txtCardholderName.AllowSpaces = False
        Me.txtCardholderName.AnyCharacter = False
        Me.txtCardholderName.CapitalizeFirsCharacterofWords = True
        Me.txtCardholderName.HidePromptOnLeave = True
        Me.txtCardholderName.Location = New System.Drawing.Point(0, 93)
        Me.txtCardholderName.LowerCaseathruz = False
        Me.txtCardholderName.Name = "txtCardholderName"
        Me.txtCardholderName.Numeric0thru9 = False
        Me.txtCardholderName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtCardholderName.Size = New System.Drawing.Size(164, 20)
        Me.txtCardholderName.TabIndex = 9
        Me.txtCardholderName.UpperCaseAthruZ = False
        '
        'txtCardNbr
        '
        Me.txtCardNbr.AcceptsReturn = True
        Me.txtCardNbr.AllowCharacterTableCharacters = False
        Me.txtCardNbr.AllowSpaces = False
        Me.txtCardNbr.AnyCharacter = False
        Me.txtCardNbr.CapitalizeFirsCharacterofWords = True
        Me.txtCardNbr.HidePromptOnLeave = True
        Me.txtCardNbr.Location = New System.Drawing.Point(0, 17)
        Me.txtCardNbr.LowerCaseathruz = False
        Me.txtCardNbr.Name = "txtCardNbr"
        Me.txtCardNbr.Numeric0thru9 = False
        Me.txtCardNbr.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtCardNbr.Size = New System.Drawing.Size(111, 20)
        Me.txtCardNbr.TabIndex = 10
        Me.txtCardNbr.UpperCaseAthruZ = False
        '
        'cboExpMM
        '
        Me.cboExpMM.AddSelectedItemTextToCombo = True
        Me.cboExpMM.AutoKeySearch = True
        Me.cboExpMM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboExpMM.BulkUpdate = False
        Me.cboExpMM.CheckList = False
        Me.cboExpMM.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboExpMM.Indented = False
        Me.cboExpMM.Location = New System.Drawing.Point(0, 55)
        Me.cboExpMM.MaxDropDownLines = 8
        Me.cboExpMM.MaxListItems = 2147483647
        Me.cboExpMM.MultiSelect = False
        Me.cboExpMM.Name = "cboExpMM"
        Me.cboExpMM.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboExpMM.Separator = ";"
        Me.cboExpMM.Size = New System.Drawing.Size(41, 21)
        Me.cboExpMM.TabIndex = 11
        '
        'cboExpYY
        '
        Me.cboExpYY.AddSelectedItemTextToCombo = True
        Me.cboExpYY.AutoKeySearch = True
        Me.cboExpYY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboExpYY.BulkUpdate = False
        Me.cboExpYY.CheckList = False
        Me.cboExpYY.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboExpYY.Indented = False
        Me.cboExpYY.Location = New System.Drawing.Point(65, 55)
        Me.cboExpYY.MaxDropDownLines = 8
        Me.cboExpYY.MaxListItems = 2147483647
        Me.cboExpYY.MultiSelect = False
        Me.cboExpYY.Name = "cboExpYY"
        Me.cboExpYY.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboExpYY.Separator = ";"
        Me.cboExpYY.Size = New System.Drawing.Size(41, 21)
        Me.cboExpYY.TabIndex = 12
        '
        'lblExpSlash
        '
        Me.lblExpSlash.Location = New System.Drawing.Point(47, 55)
        Me.lblExpSlash.Name = "lblExpSlash"
        Me.lblExpSlash.Size = New System.Drawing.Size(12, 21)
        Me.lblExpSlash.TabIndex = 13
        Me.lblExpSlash.Text = "/"
        '
        'lblAmt2
        '
        Me.lblAmt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmt2.Location = New System.Drawing.Point(63, 233)
        Me.lblAmt2.Name = "lblAmt2"
        Me.lblAmt2.Size = New System.Drawing.Size(65, 13)
        Me.lblAmt2.TabIndex = 15
        '
        'lblAcctName
        '
        Me.lblAcctName.AutoSize = True
        Me.lblAcctName.Location = New System.Drawing.Point(0, 81)
        Me.lblAcctName.Name = "lblAcctName"
        Me.lblAcctName.Size = New System.Drawing.Size(93, 13)
        Me.lblAcctName.TabIndex = 16
        Me.lblAcctName.Text = "Name on Account"
        '
        'lblBankRtNbr
        '
        Me.lblBankRtNbr.AutoSize = True
        Me.lblBankRtNbr.Location = New System.Drawing.Point(0, 4)
        Me.lblBankRtNbr.Name = "lblBankRtNbr"
        Me.lblBankRtNbr.Size = New System.Drawing.Size(112, 13)
        Me.lblBankRtNbr.TabIndex = 17
        Me.lblBankRtNbr.Text = "Bank Routing Number"
        '
        'lblAcctNbr
        '
        Me.lblAcctNbr.AutoSize = True
        Me.lblAcctNbr.Location = New System.Drawing.Point(0, 44)
        Me.lblAcctNbr.Name = "lblAcctNbr"
        Me.lblAcctNbr.Size = New System.Drawing.Size(87, 13)
        Me.lblAcctNbr.TabIndex = 18
        Me.lblAcctNbr.Text = "Account Number"
        '
        'lblElectChkOnFile
        '
        Me.lblElectChkOnFile.Location = New System.Drawing.Point(0, 119)
        Me.lblElectChkOnFile.Name = "lblElectChkOnFile"
        Me.lblElectChkOnFile.Size = New System.Drawing.Size(210, 13)
        Me.lblElectChkOnFile.TabIndex = 19
        Me.lblElectChkOnFile.Text = "Select From Bank Accounts On File"
        '
        'cboElectChkOnFile
        '
        Me.cboElectChkOnFile.AddSelectedItemTextToCombo = True
        Me.cboElectChkOnFile.AutoKeySearch = True
        Me.cboElectChkOnFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboElectChkOnFile.BulkUpdate = False
        Me.cboElectChkOnFile.CheckList = False
        Me.cboElectChkOnFile.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboElectChkOnFile.Indented = False
        Me.cboElectChkOnFile.Location = New System.Drawing.Point(0, 132)
        Me.cboElectChkOnFile.MaxDropDownLines = 8
        Me.cboElectChkOnFile.MaxListItems = 2147483647
        Me.cboElectChkOnFile.MultiSelect = False
        Me.cboElectChkOnFile.Name = "cboElectChkOnFile"
        Me.cboElectChkOnFile.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboElectChkOnFile.Separator = ";"
        Me.cboElectChkOnFile.Size = New System.Drawing.Size(285, 21)
        Me.cboElectChkOnFile.TabIndex = 6
        '
        'txtAcctName
        '
        Me.txtAcctName.AcceptsReturn = True
        Me.txtAcctName.AllowCharacterTableCharacters = False
        Me.txtAcctName.AllowSpaces = False
        Me.txtAcctName.AnyCharacter = False
        Me.txtAcctName.CapitalizeFirsCharacterofWords = True
        Me.txtAcctName.HidePromptOnLeave = True
        Me.txtAcctName.Location = New System.Drawing.Point(0, 98)
        Me.txtAcctName.LowerCaseathruz = False
        Me.txtAcctName.Name = "txtAcctName"
        Me.txtAcctName.Numeric0thru9 = False
        Me.txtAcctName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtAcctName.Size = New System.Drawing.Size(164, 20)
        Me.txtAcctName.TabIndex = 20
        Me.txtAcctName.UpperCaseAthruZ = False
        '
        'txtBankRtNbr
        '
        Me.txtBankRtNbr.AcceptsReturn = True
        Me.txtBankRtNbr.AllowCharacterTableCharacters = False
        Me.txtBankRtNbr.AllowSpaces = False
        Me.txtBankRtNbr.AnyCharacter = False
        Me.txtBankRtNbr.CapitalizeFirsCharacterofWords = True
        Me.txtBankRtNbr.HidePromptOnLeave = True
        Me.txtBankRtNbr.Location = New System.Drawing.Point(0, 20)
        Me.txtBankRtNbr.LowerCaseathruz = False
        Me.txtBankRtNbr.Name = "txtBankRtNbr"
        Me.txtBankRtNbr.Numeric0thru9 = False
        Me.txtBankRtNbr.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtBankRtNbr.Size = New System.Drawing.Size(111, 20)
        Me.txtBankRtNbr.TabIndex = 21
        Me.txtBankRtNbr.UpperCaseAthruZ = False
        '
        'txtAcctNbr
        '
        Me.txtAcctNbr.AcceptsReturn = True
        Me.txtAcctNbr.AllowCharacterTableCharacters = False
        Me.txtAcctNbr.AllowSpaces = False
        Me.txtAcctNbr.AnyCharacter = False
        Me.txtAcctNbr.CapitalizeFirsCharacterofWords = True
        Me.txtAcctNbr.HidePromptOnLeave = True
        Me.txtAcctNbr.Location = New System.Drawing.Point(0, 57)
        Me.txtAcctNbr.LowerCaseathruz = False
        Me.txtAcctNbr.Name = "txtAcctNbr"
        Me.txtAcctNbr.Numeric0thru9 = False
        Me.txtAcctNbr.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtAcctNbr.Size = New System.Drawing.Size(164, 20)
        Me.txtAcctNbr.TabIndex = 22
        Me.txtAcctNbr.UpperCaseAthruZ = False
        '
        'pnlCheckPanel
        '
        Me.pnlCheckPanel.Controls.Add(Me.lblAcctName)
        Me.pnlCheckPanel.Controls.Add(Me.lblElectChkOnFile)
        Me.pnlCheckPanel.Controls.Add(Me.cboElectChkOnFile)
        Me.pnlCheckPanel.Controls.Add(Me.txtAcctNbr)
        Me.pnlCheckPanel.Controls.Add(Me.txtAcctName)
        Me.pnlCheckPanel.Controls.Add(Me.txtBankRtNbr)
        Me.pnlCheckPanel.Controls.Add(Me.lblAcctNbr)
        Me.pnlCheckPanel.Controls.Add(Me.lblBankRtNbr)
        Me.pnlCheckPanel.Location = New System.Drawing.Point(8, 245)
        Me.pnlCheckPanel.Name = "pnlCheckPanel"
        Me.pnlCheckPanel.Size = New System.Drawing.Size(359, 161)
        Me.pnlCheckPanel.TabIndex = 23
        Me.pnlCheckPanel.Visible = False
        '
        'pnlCardPanel
        '
        Me.pnlCardPanel.Controls.Add(Me.lblExpSlash)
        Me.pnlCardPanel.Controls.Add(Me.cboExpYY)
        Me.pnlCardPanel.Controls.Add(Me.cboExpMM)
        Me.pnlCardPanel.Controls.Add(Me.txtCardNbr)
        Me.pnlCardPanel.Controls.Add(Me.txtCardholderName)
        Me.pnlCardPanel.Controls.Add(Me.cboCCOnFile)
        Me.pnlCardPanel.Controls.Add(Me.lblCardHolder)
        Me.pnlCardPanel.Controls.Add(Me.lblCCOnFile)
        Me.pnlCardPanel.Controls.Add(Me.lblCardNbr)
        Me.pnlCardPanel.Controls.Add(Me.lblExpDate)
        Me.pnlCardPanel.Location = New System.Drawing.Point(8, 245)
        Me.pnlCardPanel.Name = "pnlCardPanel"
        Me.pnlCardPanel.Size = New System.Drawing.Size(359, 161)
        Me.pnlCardPanel.TabIndex = 24
        '
        '_linHelpNote_1
        '
        Me._linHelpNote_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._linHelpNote_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._linHelpNote_1.Location = New System.Drawing.Point(0, 39)
        Me._linHelpNote_1.Name = "_linHelpNote_1"
        Me._linHelpNote_1.Size = New System.Drawing.Size(359, 1)
        Me._linHelpNote_1.TabIndex = 529
        '
        '_linHelpNote_2
        '
        Me._linHelpNote_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._linHelpNote_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._linHelpNote_2.Location = New System.Drawing.Point(0, 55)
        Me._linHelpNote_2.Name = "_linHelpNote_2"
        Me._linHelpNote_2.Size = New System.Drawing.Size(359, 1)
        Me._linHelpNote_2.TabIndex = 530
        '
        'linHelpNote_3
        '
        Me.linHelpNote_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.linHelpNote_3.Location = New System.Drawing.Point(0, 73)
        Me.linHelpNote_3.Name = "linHelpNote_3"
        Me.linHelpNote_3.Size = New System.Drawing.Size(359, 1)
        Me.linHelpNote_3.TabIndex = 531
        '
        '_linHelpNote_0
        '
        Me._linHelpNote_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._linHelpNote_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._linHelpNote_0.Location = New System.Drawing.Point(0, 22)
        Me._linHelpNote_0.Name = "_linHelpNote_0"
        Me._linHelpNote_0.Size = New System.Drawing.Size(359, 1)
        Me._linHelpNote_0.TabIndex = 532
        '
        '_linHelpNote_4
        '
        Me._linHelpNote_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._linHelpNote_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._linHelpNote_4.Location = New System.Drawing.Point(0, 105)
        Me._linHelpNote_4.Name = "_linHelpNote_4"
        Me._linHelpNote_4.Size = New System.Drawing.Size(359, 1)
        Me._linHelpNote_4.TabIndex = 533
        '
        '_linHelpNote_5
        '
        Me._linHelpNote_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._linHelpNote_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._linHelpNote_5.Location = New System.Drawing.Point(0, 121)
        Me._linHelpNote_5.Name = "_linHelpNote_5"
        Me._linHelpNote_5.Size = New System.Drawing.Size(359, 1)
        Me._linHelpNote_5.TabIndex = 534
        '
        '_linHelpNote_6
        '
        Me._linHelpNote_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._linHelpNote_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._linHelpNote_6.Location = New System.Drawing.Point(0, 137)
        Me._linHelpNote_6.Name = "_linHelpNote_6"
        Me._linHelpNote_6.Size = New System.Drawing.Size(359, 1)
        Me._linHelpNote_6.TabIndex = 535
        '
        '_linHelpNote_7
        '
        Me._linHelpNote_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me._linHelpNote_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._linHelpNote_7.Location = New System.Drawing.Point(21, 0)
        Me._linHelpNote_7.Name = "_linHelpNote_7"
        Me._linHelpNote_7.Size = New System.Drawing.Size(1, 153)
        Me._linHelpNote_7.TabIndex = 536
        '
        '_lblCCInfo_1
        '
        Me._lblCCInfo_1.BackColor = System.Drawing.Color.Transparent
        Me._lblCCInfo_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCCInfo_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCCInfo_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCCInfo_1.Location = New System.Drawing.Point(28, 24)
        Me._lblCCInfo_1.Name = "_lblCCInfo_1"
        Me._lblCCInfo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCCInfo_1.Size = New System.Drawing.Size(328, 15)
        Me._lblCCInfo_1.TabIndex = 537
        Me._lblCCInfo_1.Text = "Select 'Credit Card' or 'Debit Card' and swipe the card if available.  If"
        '
        '_lblCCInfo_0
        '
        Me._lblCCInfo_0.BackColor = System.Drawing.Color.Transparent
        Me._lblCCInfo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCCInfo_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCCInfo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCCInfo_0.Location = New System.Drawing.Point(28, 7)
        Me._lblCCInfo_0.Name = "_lblCCInfo_0"
        Me._lblCCInfo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCCInfo_0.Size = New System.Drawing.Size(328, 15)
        Me._lblCCInfo_0.TabIndex = 538
        Me._lblCCInfo_0.Text = "Card Processing:"
        '
        '_lblCCInfo_2
        '
        Me._lblCCInfo_2.BackColor = System.Drawing.Color.Transparent
        Me._lblCCInfo_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCCInfo_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCCInfo_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCCInfo_2.Location = New System.Drawing.Point(28, 40)
        Me._lblCCInfo_2.Name = "_lblCCInfo_2"
        Me._lblCCInfo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCCInfo_2.Size = New System.Drawing.Size(328, 15)
        Me._lblCCInfo_2.TabIndex = 539
        Me._lblCCInfo_2.Text = "the card is not available, then manually complete the screen and"
        '
        '_lblCCInfo_3
        '
        Me._lblCCInfo_3.BackColor = System.Drawing.Color.Transparent
        Me._lblCCInfo_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCCInfo_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCCInfo_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCCInfo_3.Location = New System.Drawing.Point(28, 58)
        Me._lblCCInfo_3.Name = "_lblCCInfo_3"
        Me._lblCCInfo_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCCInfo_3.Size = New System.Drawing.Size(328, 15)
        Me._lblCCInfo_3.TabIndex = 540
        Me._lblCCInfo_3.Text = "click the process button."
        '
        '_lblCCInfo_4
        '
        Me._lblCCInfo_4.BackColor = System.Drawing.Color.Transparent
        Me._lblCCInfo_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCCInfo_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCCInfo_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCCInfo_4.Location = New System.Drawing.Point(28, 90)
        Me._lblCCInfo_4.Name = "_lblCCInfo_4"
        Me._lblCCInfo_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCCInfo_4.Size = New System.Drawing.Size(328, 15)
        Me._lblCCInfo_4.TabIndex = 541
        Me._lblCCInfo_4.Text = "Check Processing:"
        '
        '_lblCCInfo_5
        '
        Me._lblCCInfo_5.BackColor = System.Drawing.Color.Transparent
        Me._lblCCInfo_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCCInfo_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCCInfo_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCCInfo_5.Location = New System.Drawing.Point(28, 106)
        Me._lblCCInfo_5.Name = "_lblCCInfo_5"
        Me._lblCCInfo_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCCInfo_5.Size = New System.Drawing.Size(328, 15)
        Me._lblCCInfo_5.TabIndex = 542
        Me._lblCCInfo_5.Text = "Select 'Check' and complete the fields on the screen and click process"
        '
        '_lblCCInfo_6
        '
        Me._lblCCInfo_6.BackColor = System.Drawing.Color.Transparent
        Me._lblCCInfo_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCCInfo_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCCInfo_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCCInfo_6.Location = New System.Drawing.Point(28, 122)
        Me._lblCCInfo_6.Name = "_lblCCInfo_6"
        Me._lblCCInfo_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCCInfo_6.Size = New System.Drawing.Size(328, 15)
        Me._lblCCInfo_6.TabIndex = 543
        Me._lblCCInfo_6.Text = "the process button."
        '
        'ctlHelp
        '
        Me.ctlHelp.HelpText = Nothing
        Me.ctlHelp.Location = New System.Drawing.Point(0, 0)
        Me.ctlHelp.Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.HelpMode.ngTitleDisabled
        Me.ctlHelp.Name = "ctlHelp"
        Me.ctlHelp.Size = New System.Drawing.Size(362, 156)
        Me.ctlHelp.TabIndex = 25
        Me.ctlHelp.TitleText = Nothing
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.ctlHelp)
        Me.Panel1.Controls.Add(Me._lblCCInfo_6)
        Me.Panel1.Controls.Add(Me._lblCCInfo_5)
        Me.Panel1.Controls.Add(Me._lblCCInfo_4)
        Me.Panel1.Controls.Add(Me._lblCCInfo_3)
        Me.Panel1.Controls.Add(Me._lblCCInfo_2)
        Me.Panel1.Controls.Add(Me._lblCCInfo_0)
        Me.Panel1.Controls.Add(Me._lblCCInfo_1)
        Me.Panel1.Controls.Add(Me._linHelpNote_7)
        Me.Panel1.Controls.Add(Me._linHelpNote_6)
        Me.Panel1.Controls.Add(Me._linHelpNote_5)
        Me.Panel1.Controls.Add(Me._linHelpNote_4)
        Me.Panel1.Controls.Add(Me._linHelpNote_0)
        Me.Panel1.Controls.Add(Me.linHelpNote_3)
        Me.Panel1.Controls.Add(Me._linHelpNote_2)
        Me.Panel1.Controls.Add(Me._linHelpNote_1)
        Me.Panel1.Location = New System.Drawing.Point(8, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(359, 153)
        Me.Panel1.TabIndex = 14
        '
        'PaymentProcessing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(376, 440)
        Me.Controls.Add(Me.pnlCardPanel)
        Me.Controls.Add(Me.pnlCheckPanel)
        Me.Controls.Add(Me.lblAmt2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdProcess)
        Me.Controls.Add(Me.lblAmt)
        Me.Controls.Add(Me.fraPayMeth)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PaymentProcessing"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Payment Processing"
        Me.fraPayMeth.ResumeLayout(False)
        Me.fraPayMeth.PerformLayout()
        CType(Me.optPayMethod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCCOnFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCardholderName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCardNbr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboExpMM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboExpYY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboElectChkOnFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAcctName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBankRtNbr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAcctNbr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCheckPanel.ResumeLayout(False)
        Me.pnlCheckPanel.PerformLayout()
        Me.pnlCardPanel.ResumeLayout(False)
        Me.pnlCardPanel.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.optAcctType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optCheckType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
