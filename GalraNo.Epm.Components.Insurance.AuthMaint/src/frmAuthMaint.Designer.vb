Partial Class frmAuthMaint
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAuthMaint))
        Me.lstEncounters = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lstICD9 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lstCPT4 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.fraAuthMode = New System.Windows.Forms.GroupBox()
        Me.optUnitsMode = New System.Windows.Forms.RadioButton()
        Me.optEncounterMode = New System.Windows.Forms.RadioButton()
        Me.pnlPanel = New System.Windows.Forms.Panel()
        Me.lblPatientLabel = New System.Windows.Forms.Label()
        Me.lblPayerLabel = New System.Windows.Forms.Label()
        Me.lblInsuredLabel = New System.Windows.Forms.Label()
        Me.lblPatient = New System.Windows.Forms.Label()
        Me.lblInsured = New System.Windows.Forms.Label()
        Me.lblPayerName = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtEffDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtExpDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtDesc = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cmdDrillICD9 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdDrillCPT4 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtNbrCodesUsed = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx()
        Me.cboProvider = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.txtNbrEncounters = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx()
        Me.lblEncAuth = New System.Windows.Forms.Label()
        Me.lblNbrEncounters = New System.Windows.Forms.Label()
        Me.imgAuth = New System.Windows.Forms.PictureBox()
        Me.lblEncountersLeft = New System.Windows.Forms.Label()
        Me.lblEffectiveDate = New System.Windows.Forms.Label()
        Me.lblExpirationDate = New System.Windows.Forms.Label()
        Me.lblRendering = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblAuthorizationCode = New System.Windows.Forms.Label()
        Me.txtRefNbr = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.lblRefNbr = New System.Windows.Forms.Label()
        Me.txtPending = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx()
        Me.txtUsed = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx()
        Me.lblUsed = New System.Windows.Forms.Label()
        Me.lblPending = New System.Windows.Forms.Label()
        Me.lstApptsPending = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lblApptPend = New System.Windows.Forms.Label()
        Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.sprAuthorizationSpread = New GalraNo.Epm.Components.UI.MITAREXSpread()
        Me.lblNotes = New System.Windows.Forms.Label()
        Me.txtNotes = New System.Windows.Forms.RichTextBox()
        Me.lblAuthAdmin = New System.Windows.Forms.Label()
        Me.MitarexTabPage2 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.imgCheck = New System.Windows.Forms.PictureBox()
        Me.txtAuthCode = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        CType(Me.lstEncounters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstICD9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstCPT4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAuthMode.SuspendLayout()
        Me.pnlPanel.SuspendLayout()
        CType(Me.txtEffDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDrillICD9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDrillCPT4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNbrCodesUsed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNbrEncounters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgAuth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRefNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPending, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUsed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstApptsPending, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprAuthorizationSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MitarexTabPage2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAuthCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstEncounters
        '
        Me.lstEncounters.AutoIndexResetTopDown = True
        Me.lstEncounters.AutoKeySearch = False
        Me.lstEncounters.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstEncounters.CellEditLimit = -1
        Me.lstEncounters.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.AllCharacters
        Me.lstEncounters.HotTracking = False
        Me.lstEncounters.IgnoreSearchEvents = False
        Me.lstEncounters.IsSizing = False
        Me.lstEncounters.Location = New System.Drawing.Point(8, 369)
        Me.lstEncounters.Name = "lstEncounters"
        Me.lstEncounters.Parent = Me
        Me.lstEncounters.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstEncounters.ScrollTips = False
        Me.lstEncounters.Size = New System.Drawing.Size(225, 89)
        Me.lstEncounters.TabIndex = 30
        Me.lstEncounters.UseManualScrolls = False
        '
        'lstICD9
        '
        Me.lstICD9.AutoIndexResetTopDown = True
        Me.lstICD9.AutoKeySearch = False
        Me.lstICD9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstICD9.CellEditLimit = -1
        Me.lstICD9.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.AllCharacters
        Me.lstICD9.HotTracking = False
        Me.lstICD9.IgnoreSearchEvents = False
        Me.lstICD9.IsSizing = False
        Me.lstICD9.Location = New System.Drawing.Point(31, 278)
        Me.lstICD9.Name = "lstICD9"
        Me.lstICD9.Parent = Me
        Me.lstICD9.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstICD9.ScrollTips = False
        Me.lstICD9.Size = New System.Drawing.Size(127, 72)
        Me.lstICD9.TabIndex = 11
        Me.lstICD9.UseManualScrolls = False
        '
        'lstCPT4
        '
        Me.lstCPT4.AutoIndexResetTopDown = True
        Me.lstCPT4.AutoKeySearch = False
        Me.lstCPT4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstCPT4.CellEditLimit = -1
        Me.lstCPT4.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.AllCharacters
        Me.lstCPT4.HotTracking = False
        Me.lstCPT4.IgnoreSearchEvents = False
        Me.lstCPT4.IsSizing = False
        Me.lstCPT4.Location = New System.Drawing.Point(187, 278)
        Me.lstCPT4.Name = "lstCPT4"
        Me.lstCPT4.Parent = Me
        Me.lstCPT4.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstCPT4.ScrollTips = False
        Me.lstCPT4.Size = New System.Drawing.Size(344, 72)
        Me.lstCPT4.TabIndex = 12
        Me.lstCPT4.UseManualScrolls = False
        '
        'fraAuthMode
        '
        Me.fraAuthMode.BackColor = System.Drawing.SystemColors.Control
        Me.fraAuthMode.Controls.Add(Me.optUnitsMode)
        Me.fraAuthMode.Controls.Add(Me.optEncounterMode)
        Me.fraAuthMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAuthMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAuthMode.Location = New System.Drawing.Point(8, 74)
        Me.fraAuthMode.Name = "fraAuthMode"
        Me.fraAuthMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAuthMode.Size = New System.Drawing.Size(200, 36)
        Me.fraAuthMode.TabIndex = 25
        Me.fraAuthMode.TabStop = False
        Me.fraAuthMode.Text = "Authorization Mode"
        '
        'optUnitsMode
        '
        Me.optUnitsMode.BackColor = System.Drawing.SystemColors.Control
        Me.optUnitsMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.optUnitsMode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optUnitsMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optUnitsMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUnitsMode.Location = New System.Drawing.Point(115, 16)
        Me.optUnitsMode.Name = "optUnitsMode"
        Me.optUnitsMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optUnitsMode.Size = New System.Drawing.Size(75, 17)
        Me.optUnitsMode.TabIndex = 27
        Me.optUnitsMode.TabStop = True
        Me.optUnitsMode.Text = "Units Mode"
        Me.optUnitsMode.UseVisualStyleBackColor = False
        '
        'optEncounterMode
        '
        Me.optEncounterMode.BackColor = System.Drawing.SystemColors.Control
        Me.optEncounterMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.optEncounterMode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optEncounterMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEncounterMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEncounterMode.Location = New System.Drawing.Point(8, 16)
        Me.optEncounterMode.Name = "optEncounterMode"
        Me.optEncounterMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optEncounterMode.Size = New System.Drawing.Size(101, 17)
        Me.optEncounterMode.TabIndex = 26
        Me.optEncounterMode.TabStop = True
        Me.optEncounterMode.Text = "Encounter Mode"
        Me.optEncounterMode.UseVisualStyleBackColor = False
        '
        'pnlPanel
        '
        Me.pnlPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPanel.Controls.Add(Me.lblPatientLabel)
        Me.pnlPanel.Controls.Add(Me.lblPayerLabel)
        Me.pnlPanel.Controls.Add(Me.lblInsuredLabel)
        Me.pnlPanel.Controls.Add(Me.lblPatient)
        Me.pnlPanel.Controls.Add(Me.lblInsured)
        Me.pnlPanel.Controls.Add(Me.lblPayerName)
        Me.pnlPanel.Location = New System.Drawing.Point(8, 8)
        Me.pnlPanel.Name = "pnlPanel"
        Me.pnlPanel.Size = New System.Drawing.Size(425, 61)
        Me.pnlPanel.TabIndex = 17
        '
        'lblPatientLabel
        '
        Me.lblPatientLabel.AutoSize = True
        Me.lblPatientLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblPatientLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPatientLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPatientLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatientLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPatientLabel.Location = New System.Drawing.Point(7, 5)
        Me.lblPatientLabel.Name = "lblPatientLabel"
        Me.lblPatientLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPatientLabel.Size = New System.Drawing.Size(43, 13)
        Me.lblPatientLabel.TabIndex = 23
        Me.lblPatientLabel.Text = "Patient:"
        '
        'lblPayerLabel
        '
        Me.lblPayerLabel.AutoSize = True
        Me.lblPayerLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblPayerLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPayerLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPayerLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayerLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPayerLabel.Location = New System.Drawing.Point(14, 41)
        Me.lblPayerLabel.Name = "lblPayerLabel"
        Me.lblPayerLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPayerLabel.Size = New System.Drawing.Size(37, 13)
        Me.lblPayerLabel.TabIndex = 22
        Me.lblPayerLabel.Text = "Payer:"
        '
        'lblInsuredLabel
        '
        Me.lblInsuredLabel.AutoSize = True
        Me.lblInsuredLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblInsuredLabel.Location = New System.Drawing.Point(6, 23)
        Me.lblInsuredLabel.Name = "lblInsuredLabel"
        Me.lblInsuredLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredLabel.Size = New System.Drawing.Size(45, 13)
        Me.lblInsuredLabel.TabIndex = 21
        Me.lblInsuredLabel.Text = "Insured:"
        '
        'lblPatient
        '
        Me.lblPatient.AutoSize = True
        Me.lblPatient.BackColor = System.Drawing.SystemColors.Control
        Me.lblPatient.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPatient.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPatient.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatient.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPatient.Location = New System.Drawing.Point(56, 5)
        Me.lblPatient.Name = "lblPatient"
        Me.lblPatient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPatient.Size = New System.Drawing.Size(134, 13)
        Me.lblPatient.TabIndex = 20
        Me.lblPatient.Text = "Contact Technical Support"
        '
        'lblInsured
        '
        Me.lblInsured.AutoSize = True
        Me.lblInsured.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsured.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsured.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsured.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsured.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblInsured.Location = New System.Drawing.Point(56, 23)
        Me.lblInsured.Name = "lblInsured"
        Me.lblInsured.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsured.Size = New System.Drawing.Size(134, 13)
        Me.lblInsured.TabIndex = 19
        Me.lblInsured.Text = "Contact Technical Support"
        '
        'lblPayerName
        '
        Me.lblPayerName.AutoSize = True
        Me.lblPayerName.BackColor = System.Drawing.SystemColors.Control
        Me.lblPayerName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPayerName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPayerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayerName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPayerName.Location = New System.Drawing.Point(56, 41)
        Me.lblPayerName.Name = "lblPayerName"
        Me.lblPayerName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPayerName.Size = New System.Drawing.Size(134, 13)
        Me.lblPayerName.TabIndex = 18
        Me.lblPayerName.Text = "Contact Technical Support"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(457, 604)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(376, 604)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'txtEffDate
        '
        Me.txtEffDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtEffDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtEffDate.Location = New System.Drawing.Point(274, 129)
        Me.txtEffDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtEffDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtEffDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtEffDate.Name = "txtEffDate"
        Me.txtEffDate.Size = New System.Drawing.Size(90, 21)
        Me.txtEffDate.TabIndex = 7
        '
        'txtExpDate
        '
        Me.txtExpDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtExpDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtExpDate.Location = New System.Drawing.Point(369, 129)
        Me.txtExpDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtExpDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtExpDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtExpDate.Name = "txtExpDate"
        Me.txtExpDate.Size = New System.Drawing.Size(90, 21)
        Me.txtExpDate.TabIndex = 8
        '
        'txtDesc
        '
        Me.txtDesc.AcceptsReturn = True
        Me.txtDesc.AllowCharacterTableCharacters = False
        Me.txtDesc.AllowSpaces = False
        Me.txtDesc.AnyCharacter = False
        Me.txtDesc.CapitalizeFirsCharacterofWords = True
        Me.txtDesc.HidePromptOnLeave = True
        Me.txtDesc.Location = New System.Drawing.Point(8, 250)
        Me.txtDesc.LowerCaseathruz = False
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Numeric0thru9 = False
        Me.txtDesc.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtDesc.Size = New System.Drawing.Size(523, 20)
        Me.txtDesc.TabIndex = 10
        Me.txtDesc.UpperCaseAthruZ = False
        '
        'cmdDrillICD9
        '
        Me.cmdDrillICD9.BorderWidth = 0
        Me.cmdDrillICD9.CellCount = 0
        Me.cmdDrillICD9.CellHeight = 0
        Me.cmdDrillICD9.CellIndex = 0
        Me.cmdDrillICD9.CellLeft = 0
        Me.cmdDrillICD9.CellTop = 0
        Me.cmdDrillICD9.CellWidth = 0
        Me.cmdDrillICD9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDrillICD9.Image = CType(resources.GetObject("cmdDrillICD9.Image"), System.Drawing.Image)
        Me.cmdDrillICD9.IsComboButton = False
        Me.cmdDrillICD9.Location = New System.Drawing.Point(8, 278)
        Me.cmdDrillICD9.Name = "cmdDrillICD9"
        Me.cmdDrillICD9.Size = New System.Drawing.Size(20, 19)
        Me.cmdDrillICD9.TabIndex = 13
        Me.cmdDrillICD9.ToolTipText = ""
        Me.cmdDrillICD9.Value = 0
        '
        'cmdDrillCPT4
        '
        Me.cmdDrillCPT4.BorderWidth = 0
        Me.cmdDrillCPT4.CellCount = 0
        Me.cmdDrillCPT4.CellHeight = 0
        Me.cmdDrillCPT4.CellIndex = 0
        Me.cmdDrillCPT4.CellLeft = 0
        Me.cmdDrillCPT4.CellTop = 0
        Me.cmdDrillCPT4.CellWidth = 0
        Me.cmdDrillCPT4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDrillCPT4.Image = CType(resources.GetObject("cmdDrillCPT4.Image"), System.Drawing.Image)
        Me.cmdDrillCPT4.IsComboButton = False
        Me.cmdDrillCPT4.Location = New System.Drawing.Point(164, 278)
        Me.cmdDrillCPT4.Name = "cmdDrillCPT4"
        Me.cmdDrillCPT4.Size = New System.Drawing.Size(20, 19)
        Me.cmdDrillCPT4.TabIndex = 14
        Me.cmdDrillCPT4.ToolTipText = ""
        Me.cmdDrillCPT4.Value = 0
        '
        'txtNbrCodesUsed
        '
        Me.txtNbrCodesUsed.Location = New System.Drawing.Point(249, 169)
        Me.txtNbrCodesUsed.Name = "txtNbrCodesUsed"
        Me.txtNbrCodesUsed.Size = New System.Drawing.Size(75, 21)
        Me.txtNbrCodesUsed.TabIndex = 15
        '
        'cboProvider
        '
        Me.cboProvider.AddSelectedItemTextToCombo = True
        Me.cboProvider.AutoKeySearch = True
        Me.cboProvider.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboProvider.BulkUpdate = False
        Me.cboProvider.CalledFromTasking = False
        Me.cboProvider.CheckList = False
        Me.cboProvider.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboProvider.GrandeItemList = False
        Me.cboProvider.Indented = False
        Me.cboProvider.Location = New System.Drawing.Point(8, 208)
        Me.cboProvider.MaxDropDownLines = 8
        Me.cboProvider.MaxListItems = 2147483647
        Me.cboProvider.MultiSelect = False
        Me.cboProvider.Name = "cboProvider"
        Me.cboProvider.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboProvider.Separator = ";"
        Me.cboProvider.Size = New System.Drawing.Size(362, 22)
        Me.cboProvider.TabIndex = 24
        '
        'txtNbrEncounters
        '
        Me.txtNbrEncounters.Location = New System.Drawing.Point(8, 169)
        Me.txtNbrEncounters.Name = "txtNbrEncounters"
        Me.txtNbrEncounters.Size = New System.Drawing.Size(74, 21)
        Me.txtNbrEncounters.TabIndex = 28
        '
        'lblEncAuth
        '
        Me.lblEncAuth.AutoSize = True
        Me.lblEncAuth.BackColor = System.Drawing.SystemColors.Control
        Me.lblEncAuth.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEncAuth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEncAuth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEncAuth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEncAuth.Location = New System.Drawing.Point(8, 355)
        Me.lblEncAuth.Name = "lblEncAuth"
        Me.lblEncAuth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEncAuth.Size = New System.Drawing.Size(187, 13)
        Me.lblEncAuth.TabIndex = 31
        Me.lblEncAuth.Text = "Encounters Utilizing This Authorization"
        '
        'lblNbrEncounters
        '
        Me.lblNbrEncounters.AutoSize = True
        Me.lblNbrEncounters.BackColor = System.Drawing.SystemColors.Control
        Me.lblNbrEncounters.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNbrEncounters.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNbrEncounters.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNbrEncounters.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblNbrEncounters.Location = New System.Drawing.Point(8, 155)
        Me.lblNbrEncounters.Name = "lblNbrEncounters"
        Me.lblNbrEncounters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNbrEncounters.Size = New System.Drawing.Size(81, 13)
        Me.lblNbrEncounters.TabIndex = 29
        Me.lblNbrEncounters.Text = "Nbr Encounters"
        '
        'imgAuth
        '
        Me.imgAuth.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgAuth.Location = New System.Drawing.Point(499, 8)
        Me.imgAuth.Name = "imgAuth"
        Me.imgAuth.Size = New System.Drawing.Size(32, 32)
        Me.imgAuth.TabIndex = 32
        Me.imgAuth.TabStop = False
        '
        'lblEncountersLeft
        '
        Me.lblEncountersLeft.AutoSize = True
        Me.lblEncountersLeft.BackColor = System.Drawing.SystemColors.Control
        Me.lblEncountersLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEncountersLeft.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEncountersLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEncountersLeft.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEncountersLeft.Location = New System.Drawing.Point(249, 155)
        Me.lblEncountersLeft.Name = "lblEncountersLeft"
        Me.lblEncountersLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEncountersLeft.Size = New System.Drawing.Size(82, 13)
        Me.lblEncountersLeft.TabIndex = 16
        Me.lblEncountersLeft.Text = "Encounters Left"
        '
        'lblEffectiveDate
        '
        Me.lblEffectiveDate.AutoSize = True
        Me.lblEffectiveDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblEffectiveDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEffectiveDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEffectiveDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEffectiveDate.Location = New System.Drawing.Point(274, 115)
        Me.lblEffectiveDate.Name = "lblEffectiveDate"
        Me.lblEffectiveDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEffectiveDate.Size = New System.Drawing.Size(75, 13)
        Me.lblEffectiveDate.TabIndex = 6
        Me.lblEffectiveDate.Text = "Effective Date"
        '
        'lblExpirationDate
        '
        Me.lblExpirationDate.AutoSize = True
        Me.lblExpirationDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblExpirationDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExpirationDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblExpirationDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpirationDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblExpirationDate.Location = New System.Drawing.Point(369, 115)
        Me.lblExpirationDate.Name = "lblExpirationDate"
        Me.lblExpirationDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExpirationDate.Size = New System.Drawing.Size(79, 13)
        Me.lblExpirationDate.TabIndex = 5
        Me.lblExpirationDate.Text = "Expiration Date"
        '
        'lblRendering
        '
        Me.lblRendering.AutoSize = True
        Me.lblRendering.BackColor = System.Drawing.SystemColors.Control
        Me.lblRendering.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRendering.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRendering.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRendering.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblRendering.Location = New System.Drawing.Point(8, 194)
        Me.lblRendering.Name = "lblRendering"
        Me.lblRendering.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRendering.Size = New System.Drawing.Size(56, 13)
        Me.lblRendering.TabIndex = 4
        Me.lblRendering.Text = "Rendering"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescription.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDescription.Location = New System.Drawing.Point(8, 236)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescription.Size = New System.Drawing.Size(60, 13)
        Me.lblDescription.TabIndex = 3
        Me.lblDescription.Text = "Description"
        '
        'lblAuthorizationCode
        '
        Me.lblAuthorizationCode.AutoSize = True
        Me.lblAuthorizationCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblAuthorizationCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAuthorizationCode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAuthorizationCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthorizationCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblAuthorizationCode.Location = New System.Drawing.Point(8, 116)
        Me.lblAuthorizationCode.Name = "lblAuthorizationCode"
        Me.lblAuthorizationCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAuthorizationCode.Size = New System.Drawing.Size(96, 13)
        Me.lblAuthorizationCode.TabIndex = 2
        Me.lblAuthorizationCode.Text = "Authorization Code"
        '
        'txtRefNbr
        '
        Me.txtRefNbr.AcceptsReturn = True
        Me.txtRefNbr.AllowCharacterTableCharacters = False
        Me.txtRefNbr.AllowSpaces = False
        Me.txtRefNbr.AnyCharacter = False
        Me.txtRefNbr.CapitalizeFirsCharacterofWords = True
        Me.txtRefNbr.HidePromptOnLeave = True
        Me.txtRefNbr.Location = New System.Drawing.Point(141, 130)
        Me.txtRefNbr.LowerCaseathruz = False
        Me.txtRefNbr.Name = "txtRefNbr"
        Me.txtRefNbr.Numeric0thru9 = False
        Me.txtRefNbr.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtRefNbr.Size = New System.Drawing.Size(127, 20)
        Me.txtRefNbr.TabIndex = 34
        Me.txtRefNbr.UpperCaseAthruZ = False
        '
        'lblRefNbr
        '
        Me.lblRefNbr.AutoSize = True
        Me.lblRefNbr.BackColor = System.Drawing.SystemColors.Control
        Me.lblRefNbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRefNbr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRefNbr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefNbr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblRefNbr.Location = New System.Drawing.Point(141, 116)
        Me.lblRefNbr.Name = "lblRefNbr"
        Me.lblRefNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRefNbr.Size = New System.Drawing.Size(84, 13)
        Me.lblRefNbr.TabIndex = 33
        Me.lblRefNbr.Text = "Referral Number"
        '
        'txtPending
        '
        Me.txtPending.Location = New System.Drawing.Point(168, 169)
        Me.txtPending.Name = "txtPending"
        Me.txtPending.Size = New System.Drawing.Size(75, 21)
        Me.txtPending.TabIndex = 35
        '
        'txtUsed
        '
        Me.txtUsed.Location = New System.Drawing.Point(88, 169)
        Me.txtUsed.Name = "txtUsed"
        Me.txtUsed.Size = New System.Drawing.Size(74, 21)
        Me.txtUsed.TabIndex = 37
        '
        'lblUsed
        '
        Me.lblUsed.AutoSize = True
        Me.lblUsed.BackColor = System.Drawing.SystemColors.Control
        Me.lblUsed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUsed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblUsed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblUsed.Location = New System.Drawing.Point(89, 155)
        Me.lblUsed.Name = "lblUsed"
        Me.lblUsed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUsed.Size = New System.Drawing.Size(32, 13)
        Me.lblUsed.TabIndex = 38
        Me.lblUsed.Text = "Used"
        '
        'lblPending
        '
        Me.lblPending.AutoSize = True
        Me.lblPending.BackColor = System.Drawing.SystemColors.Control
        Me.lblPending.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPending.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPending.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPending.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPending.Location = New System.Drawing.Point(168, 155)
        Me.lblPending.Name = "lblPending"
        Me.lblPending.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPending.Size = New System.Drawing.Size(46, 13)
        Me.lblPending.TabIndex = 36
        Me.lblPending.Text = "Pending"
        '
        'lstApptsPending
        '
        Me.lstApptsPending.AutoIndexResetTopDown = True
        Me.lstApptsPending.AutoKeySearch = False
        Me.lstApptsPending.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstApptsPending.CellEditLimit = -1
        Me.lstApptsPending.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.AllCharacters
        Me.lstApptsPending.HotTracking = False
        Me.lstApptsPending.IgnoreSearchEvents = False
        Me.lstApptsPending.IsSizing = False
        Me.lstApptsPending.Location = New System.Drawing.Point(239, 369)
        Me.lstApptsPending.Name = "lstApptsPending"
        Me.lstApptsPending.Parent = Me
        Me.lstApptsPending.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstApptsPending.ScrollTips = False
        Me.lstApptsPending.Size = New System.Drawing.Size(292, 89)
        Me.lstApptsPending.TabIndex = 39
        Me.lstApptsPending.UseManualScrolls = False
        '
        'lblApptPend
        '
        Me.lblApptPend.AutoSize = True
        Me.lblApptPend.BackColor = System.Drawing.SystemColors.Control
        Me.lblApptPend.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApptPend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblApptPend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblApptPend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblApptPend.Location = New System.Drawing.Point(239, 355)
        Me.lblApptPend.Name = "lblApptPend"
        Me.lblApptPend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblApptPend.Size = New System.Drawing.Size(200, 13)
        Me.lblApptPend.TabIndex = 40
        Me.lblApptPend.Text = "Appointments Pending This Authorization"
        '
        'cmdWhoWhen
        '
        Me.cmdWhoWhen.BorderWidth = 0
        Me.cmdWhoWhen.CellCount = 0
        Me.cmdWhoWhen.CellHeight = 0
        Me.cmdWhoWhen.CellIndex = 0
        Me.cmdWhoWhen.CellLeft = 0
        Me.cmdWhoWhen.CellTop = 0
        Me.cmdWhoWhen.CellWidth = 0
        Me.cmdWhoWhen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdWhoWhen.Image = Nothing
        Me.cmdWhoWhen.IsComboButton = False
        Me.cmdWhoWhen.Location = New System.Drawing.Point(8, 604)
        Me.cmdWhoWhen.Name = "cmdWhoWhen"
        Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 27)
        Me.cmdWhoWhen.TabIndex = 41
        Me.cmdWhoWhen.ToolTipText = ""
        Me.cmdWhoWhen.Value = 0
        '
        'sprAuthorizationSpread
        '
        Me.sprAuthorizationSpread.AllowMultiBlocks = True
        Me.sprAuthorizationSpread.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.sprAuthorizationSpread.CellTag = ""
        Me.sprAuthorizationSpread.ColHeaderIsRow0 = False
        Me.sprAuthorizationSpread.CtlEditMode = False
        Me.sprAuthorizationSpread.Location = New System.Drawing.Point(8, 479)
        Me.sprAuthorizationSpread.LockForeColor = System.Drawing.Color.Empty
        Me.sprAuthorizationSpread.MoveActiveOnFocus = True
        Me.sprAuthorizationSpread.Name = "sprAuthorizationSpread"
        Me.sprAuthorizationSpread.RowHeadersAutoText = 0
        Me.sprAuthorizationSpread.RowHeadersShow = False
        Me.sprAuthorizationSpread.ScrollBarTrack = 0
        Me.sprAuthorizationSpread.SelectBlockOptions = 0
        Me.sprAuthorizationSpread.SelectionCount = 0
        Me.sprAuthorizationSpread.SelModeSelected = False
        Me.sprAuthorizationSpread.Size = New System.Drawing.Size(281, 119)
        Me.sprAuthorizationSpread.StartingColNumber = 0
        Me.sprAuthorizationSpread.TabIndex = 42
        Me.sprAuthorizationSpread.ToolTipText = Nothing
        Me.sprAuthorizationSpread.UserColAction = 0
        Me.sprAuthorizationSpread.Value = ""
        '
        'lblNotes
        '
        Me.lblNotes.AutoSize = True
        Me.lblNotes.Location = New System.Drawing.Point(335, 463)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(38, 13)
        Me.lblNotes.TabIndex = 44
        Me.lblNotes.Text = "Notes:"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(335, 479)
        Me.txtNotes.MaxLength = 8000
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.txtNotes.Size = New System.Drawing.Size(196, 107)
        Me.txtNotes.TabIndex = 45
        Me.txtNotes.Text = ""
        '
        'lblAuthAdmin
        '
        Me.lblAuthAdmin.AutoSize = True
        Me.lblAuthAdmin.Location = New System.Drawing.Point(8, 463)
        Me.lblAuthAdmin.Name = "lblAuthAdmin"
        Me.lblAuthAdmin.Size = New System.Drawing.Size(136, 13)
        Me.lblAuthAdmin.TabIndex = 46
        Me.lblAuthAdmin.Text = "Authorization Administration"
        '
        'MitarexTabPage2
        '
        Me.MitarexTabPage2.Caption = Nothing
        Me.MitarexTabPage2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MitarexTabPage2.Location = New System.Drawing.Point(0, 0)
        Me.MitarexTabPage2.Name = "MitarexTabPage2"
        Me.MitarexTabPage2.Size = New System.Drawing.Size(0, 0)
        Me.MitarexTabPage2.TabIndex = 0
        Me.MitarexTabPage2.Text = Nothing
        '
        'imgCheck
        '
        Me.imgCheck.Location = New System.Drawing.Point(136, 609)
        Me.imgCheck.Name = "imgCheck"
        Me.imgCheck.Size = New System.Drawing.Size(29, 22)
        Me.imgCheck.TabIndex = 47
        Me.imgCheck.TabStop = False
        Me.imgCheck.Visible = False
        '
        'txtAuthCode
        '
        Me.txtAuthCode.AcceptsReturn = True
        Me.txtAuthCode.AllowCharacterTableCharacters = False
        Me.txtAuthCode.AllowSpaces = False
        Me.txtAuthCode.AnyCharacter = False
        Me.txtAuthCode.CapitalizeFirsCharacterofWords = True
        Me.txtAuthCode.HidePromptOnLeave = True
        Me.txtAuthCode.Location = New System.Drawing.Point(8, 130)
        Me.txtAuthCode.LowerCaseathruz = False
        Me.txtAuthCode.Name = "txtAuthCode"
        Me.txtAuthCode.Numeric0thru9 = False
        Me.txtAuthCode.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtAuthCode.Size = New System.Drawing.Size(127, 20)
        Me.txtAuthCode.TabIndex = 9
        Me.txtAuthCode.UpperCaseAthruZ = False
        '
        'frmAuthMaint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(541, 638)
        Me.Controls.Add(Me.imgCheck)
        Me.Controls.Add(Me.lblAuthAdmin)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.sprAuthorizationSpread)
        Me.Controls.Add(Me.cmdWhoWhen)
        Me.Controls.Add(Me.lstApptsPending)
        Me.Controls.Add(Me.lblApptPend)
        Me.Controls.Add(Me.txtPending)
        Me.Controls.Add(Me.txtUsed)
        Me.Controls.Add(Me.lblUsed)
        Me.Controls.Add(Me.lblPending)
        Me.Controls.Add(Me.txtRefNbr)
        Me.Controls.Add(Me.lblRefNbr)
        Me.Controls.Add(Me.lstEncounters)
        Me.Controls.Add(Me.lstICD9)
        Me.Controls.Add(Me.lstCPT4)
        Me.Controls.Add(Me.fraAuthMode)
        Me.Controls.Add(Me.pnlPanel)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtEffDate)
        Me.Controls.Add(Me.txtExpDate)
        Me.Controls.Add(Me.txtAuthCode)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.cmdDrillICD9)
        Me.Controls.Add(Me.cmdDrillCPT4)
        Me.Controls.Add(Me.txtNbrCodesUsed)
        Me.Controls.Add(Me.cboProvider)
        Me.Controls.Add(Me.txtNbrEncounters)
        Me.Controls.Add(Me.lblEncAuth)
        Me.Controls.Add(Me.lblNbrEncounters)
        Me.Controls.Add(Me.imgAuth)
        Me.Controls.Add(Me.lblEncountersLeft)
        Me.Controls.Add(Me.lblEffectiveDate)
        Me.Controls.Add(Me.lblExpirationDate)
        Me.Controls.Add(Me.lblRendering)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblAuthorizationCode)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(277, 164)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAuthMaint"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Authorization Maintenance"
        CType(Me.lstEncounters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstICD9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstCPT4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAuthMode.ResumeLayout(False)
        Me.pnlPanel.ResumeLayout(False)
        Me.pnlPanel.PerformLayout()
        CType(Me.txtEffDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExpDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDrillICD9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDrillCPT4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNbrCodesUsed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNbrEncounters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgAuth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRefNbr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPending, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUsed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstApptsPending, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprAuthorizationSpread, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MitarexTabPage2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAuthCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
