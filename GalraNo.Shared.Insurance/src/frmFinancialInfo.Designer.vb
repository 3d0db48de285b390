Partial Friend Class frmFinancialInfo
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFinancialInfo))
        Me.lblPayerVal = New System.Windows.Forms.Label
        Me.lblInsuredGroupNoVal = New System.Windows.Forms.Label
        Me.lblInsuredGrpNameVal = New System.Windows.Forms.Label
        Me.lblInsuredHICVal = New System.Windows.Forms.Label
        Me.lblRelVal = New System.Windows.Forms.Label
        Me.lblInsuredSexVal = New System.Windows.Forms.Label
        Me.lblInsuredSSNVal = New System.Windows.Forms.Label
        Me.lblInsuredDOBVal = New System.Windows.Forms.Label
        Me.lblInsuredVal = New System.Windows.Forms.Label
        Me.lblPCPVal = New System.Windows.Forms.Label
        Me.lblSexVal = New System.Windows.Forms.Label
        Me.lblDOBVal = New System.Windows.Forms.Label
        Me.lblSSNoVal = New System.Windows.Forms.Label
        Me.lblNameVal = New System.Windows.Forms.Label
        Me.lblContactPhoneVal = New System.Windows.Forms.Label
        Me.lblNotes = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblInfo = New System.Windows.Forms.Label
        Me.txtVerifyDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo
        Me.sprInfo = New GalraNo.Epm.Components.UI.MITAREXSpread
        Me.cmdLookup = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray
        Me.pnlInfo = New GalraNo.Epm.Components.UI.MITAREXPanel
        Me.imgBCBS = New System.Windows.Forms.PictureBox
        Me.lblContactPhone = New System.Windows.Forms.Label
        Me.lblPayer = New System.Windows.Forms.Label
        Me.lblPayerInfo = New System.Windows.Forms.Label
        Me.lblInsuredGroupNo = New System.Windows.Forms.Label
        Me.lblInsuredGrpName = New System.Windows.Forms.Label
        Me.lblInsuredHIC = New System.Windows.Forms.Label
        Me.lblInsured = New System.Windows.Forms.Label
        Me.lblInsuredInfo = New System.Windows.Forms.Label
        Me.lblInsuredSSN = New System.Windows.Forms.Label
        Me.lblInsuredDOB = New System.Windows.Forms.Label
        Me.lblInsuredSex = New System.Windows.Forms.Label
        Me.lblRel = New System.Windows.Forms.Label
        Me.lblPatientInfo = New System.Windows.Forms.Label
        Me.lblPCP = New System.Windows.Forms.Label
        Me.lblSex = New System.Windows.Forms.Label
        Me.lblSSNo = New System.Windows.Forms.Label
        Me.lblDOB = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.lblEncounterNbr = New System.Windows.Forms.Label
        Me.txtEncounterNbr = New System.Windows.Forms.TextBox
        Me.lblDate = New System.Windows.Forms.Label
        Me.txtDate = New System.Windows.Forms.TextBox
        Me.cmdDrill = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.grpEncNumber = New System.Windows.Forms.GroupBox
        CType(Me.txtVerifyDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgBCBS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEncNumber.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPayerVal
        '
        Me.lblPayerVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblPayerVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPayerVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPayerVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayerVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPayerVal.Location = New System.Drawing.Point(798, 49)
        Me.lblPayerVal.Name = "lblPayerVal"
        Me.lblPayerVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPayerVal.Size = New System.Drawing.Size(147, 13)
        Me.lblPayerVal.TabIndex = 186
        Me.lblPayerVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredGroupNoVal
        '
        Me.lblInsuredGroupNoVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredGroupNoVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredGroupNoVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredGroupNoVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredGroupNoVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredGroupNoVal.Location = New System.Drawing.Point(561, 85)
        Me.lblInsuredGroupNoVal.Name = "lblInsuredGroupNoVal"
        Me.lblInsuredGroupNoVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredGroupNoVal.Size = New System.Drawing.Size(147, 13)
        Me.lblInsuredGroupNoVal.TabIndex = 189
        Me.lblInsuredGroupNoVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredGrpNameVal
        '
        Me.lblInsuredGrpNameVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredGrpNameVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredGrpNameVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredGrpNameVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredGrpNameVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredGrpNameVal.Location = New System.Drawing.Point(561, 67)
        Me.lblInsuredGrpNameVal.Name = "lblInsuredGrpNameVal"
        Me.lblInsuredGrpNameVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredGrpNameVal.Size = New System.Drawing.Size(147, 15)
        Me.lblInsuredGrpNameVal.TabIndex = 191
        Me.lblInsuredGrpNameVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredHICVal
        '
        Me.lblInsuredHICVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredHICVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredHICVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredHICVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredHICVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredHICVal.Location = New System.Drawing.Point(561, 49)
        Me.lblInsuredHICVal.Name = "lblInsuredHICVal"
        Me.lblInsuredHICVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredHICVal.Size = New System.Drawing.Size(147, 13)
        Me.lblInsuredHICVal.TabIndex = 193
        Me.lblInsuredHICVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRelVal
        '
        Me.lblRelVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRelVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRelVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRelVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRelVal.Location = New System.Drawing.Point(291, 103)
        Me.lblRelVal.Name = "lblRelVal"
        Me.lblRelVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRelVal.Size = New System.Drawing.Size(135, 13)
        Me.lblRelVal.TabIndex = 195
        Me.lblRelVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredSexVal
        '
        Me.lblInsuredSexVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredSexVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredSexVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredSexVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredSexVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredSexVal.Location = New System.Drawing.Point(291, 85)
        Me.lblInsuredSexVal.Name = "lblInsuredSexVal"
        Me.lblInsuredSexVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredSexVal.Size = New System.Drawing.Size(135, 13)
        Me.lblInsuredSexVal.TabIndex = 197
        Me.lblInsuredSexVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredSSNVal
        '
        Me.lblInsuredSSNVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredSSNVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredSSNVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredSSNVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredSSNVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredSSNVal.Location = New System.Drawing.Point(291, 49)
        Me.lblInsuredSSNVal.Name = "lblInsuredSSNVal"
        Me.lblInsuredSSNVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredSSNVal.Size = New System.Drawing.Size(135, 13)
        Me.lblInsuredSSNVal.TabIndex = 199
        Me.lblInsuredSSNVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredDOBVal
        '
        Me.lblInsuredDOBVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredDOBVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredDOBVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredDOBVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredDOBVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredDOBVal.Location = New System.Drawing.Point(291, 67)
        Me.lblInsuredDOBVal.Name = "lblInsuredDOBVal"
        Me.lblInsuredDOBVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredDOBVal.Size = New System.Drawing.Size(135, 13)
        Me.lblInsuredDOBVal.TabIndex = 201
        Me.lblInsuredDOBVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredVal
        '
        Me.lblInsuredVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredVal.Location = New System.Drawing.Point(291, 31)
        Me.lblInsuredVal.Name = "lblInsuredVal"
        Me.lblInsuredVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredVal.Size = New System.Drawing.Size(135, 13)
        Me.lblInsuredVal.TabIndex = 203
        Me.lblInsuredVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPCPVal
        '
        Me.lblPCPVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblPCPVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPCPVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPCPVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPCPVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPCPVal.Location = New System.Drawing.Point(47, 102)
        Me.lblPCPVal.Name = "lblPCPVal"
        Me.lblPCPVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPCPVal.Size = New System.Drawing.Size(135, 13)
        Me.lblPCPVal.TabIndex = 206
        Me.lblPCPVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSexVal
        '
        Me.lblSexVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblSexVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSexVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSexVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSexVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSexVal.Location = New System.Drawing.Point(47, 85)
        Me.lblSexVal.Name = "lblSexVal"
        Me.lblSexVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSexVal.Size = New System.Drawing.Size(135, 13)
        Me.lblSexVal.TabIndex = 208
        '
        'lblDOBVal
        '
        Me.lblDOBVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblDOBVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDOBVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDOBVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDOBVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDOBVal.Location = New System.Drawing.Point(47, 66)
        Me.lblDOBVal.Name = "lblDOBVal"
        Me.lblDOBVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDOBVal.Size = New System.Drawing.Size(135, 15)
        Me.lblDOBVal.TabIndex = 210
        Me.lblDOBVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSSNoVal
        '
        Me.lblSSNoVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblSSNoVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSSNoVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSSNoVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSNoVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSSNoVal.Location = New System.Drawing.Point(47, 49)
        Me.lblSSNoVal.Name = "lblSSNoVal"
        Me.lblSSNoVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSSNoVal.Size = New System.Drawing.Size(135, 13)
        Me.lblSSNoVal.TabIndex = 212
        Me.lblSSNoVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNameVal
        '
        Me.lblNameVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblNameVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNameVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNameVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNameVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNameVal.Location = New System.Drawing.Point(47, 31)
        Me.lblNameVal.Name = "lblNameVal"
        Me.lblNameVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNameVal.Size = New System.Drawing.Size(135, 13)
        Me.lblNameVal.TabIndex = 214
        Me.lblNameVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblContactPhoneVal
        '
        Me.lblContactPhoneVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblContactPhoneVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContactPhoneVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblContactPhoneVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactPhoneVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContactPhoneVal.Location = New System.Drawing.Point(798, 67)
        Me.lblContactPhoneVal.Name = "lblContactPhoneVal"
        Me.lblContactPhoneVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContactPhoneVal.Size = New System.Drawing.Size(147, 13)
        Me.lblContactPhoneVal.TabIndex = 216
        Me.lblContactPhoneVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNotes
        '
        Me.lblNotes.BackColor = System.Drawing.SystemColors.Control
        Me.lblNotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNotes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNotes.Location = New System.Drawing.Point(609, 125)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNotes.Size = New System.Drawing.Size(32, 13)
        Me.lblNotes.TabIndex = 218
        Me.lblNotes.Text = "Notes:"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(609, 143)
        Me.txtNotes.MaxLength = 2000
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(389, 109)
        Me.txtNotes.TabIndex = 3
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(923, 433)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(843, 433)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 25)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo.Location = New System.Drawing.Point(8, 125)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInfo.Size = New System.Drawing.Size(165, 13)
        Me.lblInfo.TabIndex = 234
        Me.lblInfo.Text = "Financial Information:"
        '
        'txtVerifyDate
        '
        Me.txtVerifyDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtVerifyDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtVerifyDate.Location = New System.Drawing.Point(600, 372)
        Me.txtVerifyDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtVerifyDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtVerifyDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtVerifyDate.Name = "txtVerifyDate"
        Me.txtVerifyDate.Size = New System.Drawing.Size(84, 20)
        Me.txtVerifyDate.TabIndex = 237
        Me.txtVerifyDate.Visible = False
        '
        'sprInfo
        '
        Me.sprInfo.AllowMultiBlocks = True
        Me.sprInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.sprInfo.CellTag = ""
        Me.sprInfo.ColHeaderIsRow0 = False
        Me.sprInfo.CtlEditMode = False
        Me.sprInfo.Location = New System.Drawing.Point(8, 143)
        Me.sprInfo.LockForeColor = System.Drawing.Color.Empty
        Me.sprInfo.MoveActiveOnFocus = True
        Me.sprInfo.Name = "sprInfo"
        Me.sprInfo.RowHeadersAutoText = 0
        Me.sprInfo.RowHeadersShow = False
        Me.sprInfo.ScrollBarTrack = 0
        Me.sprInfo.SelectBlockOptions = 0
        Me.sprInfo.SelectionCount = 0
        Me.sprInfo.SelModeSelected = False
        Me.sprInfo.Size = New System.Drawing.Size(545, 276)
        Me.sprInfo.StartingColNumber = 0
        Me.sprInfo.TabIndex = 1
        Me.sprInfo.ToolTipText = Nothing
        Me.sprInfo.UserColAction = 0
        Me.sprInfo.Value = ""
        '
        'cmdLookup
        '
        Me.cmdLookup.Capacity = 0
        Me.cmdLookup.Name = Nothing
        '
        'pnlInfo
        '
        Me.pnlInfo.Alignment = 0
        Me.pnlInfo.AnimatedImage = Nothing
        Me.pnlInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlInfo.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlInfo.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlInfo.BorderWidth = 0
        Me.pnlInfo.Caption = " "
        Me.pnlInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlInfo.FloodType = 0
        Me.pnlInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlInfo.Index = 0
        Me.pnlInfo.Location = New System.Drawing.Point(8, 8)
        Me.pnlInfo.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Picture = Nothing
        Me.pnlInfo.PictureAnimationEnabled = False
        Me.pnlInfo.PictureBackgroundStyle = 0
        Me.pnlInfo.PictureFrames = 1
        Me.pnlInfo.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlInfo.PictureUseMask = False
        Me.pnlInfo.RotateAngle = 0
        Me.pnlInfo.RoundedCorners = False
        Me.pnlInfo.ShowBackground = True
        Me.pnlInfo.Size = New System.Drawing.Size(990, 112)
        Me.pnlInfo.TabIndex = 183
        Me.pnlInfo.TagVariant = Nothing
        '
        'imgBCBS
        '
        Me.imgBCBS.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBCBS.Location = New System.Drawing.Point(962, 13)
        Me.imgBCBS.Name = "imgBCBS"
        Me.imgBCBS.Size = New System.Drawing.Size(32, 32)
        Me.imgBCBS.TabIndex = 235
        Me.imgBCBS.TabStop = False
        '
        'lblContactPhone
        '
        Me.lblContactPhone.BackColor = System.Drawing.SystemColors.Control
        Me.lblContactPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContactPhone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblContactPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContactPhone.Location = New System.Drawing.Point(721, 67)
        Me.lblContactPhone.Name = "lblContactPhone"
        Me.lblContactPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContactPhone.Size = New System.Drawing.Size(75, 13)
        Me.lblContactPhone.TabIndex = 185
        Me.lblContactPhone.Text = "Contact Phone:"
        Me.lblContactPhone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPayer
        '
        Me.lblPayer.BackColor = System.Drawing.SystemColors.Control
        Me.lblPayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPayer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPayer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPayer.Location = New System.Drawing.Point(766, 49)
        Me.lblPayer.Name = "lblPayer"
        Me.lblPayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPayer.Size = New System.Drawing.Size(30, 13)
        Me.lblPayer.TabIndex = 187
        Me.lblPayer.Text = "Payer:"
        Me.lblPayer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPayerInfo
        '
        Me.lblPayerInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPayerInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPayerInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPayerInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayerInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPayerInfo.Location = New System.Drawing.Point(721, 13)
        Me.lblPayerInfo.Name = "lblPayerInfo"
        Me.lblPayerInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPayerInfo.Size = New System.Drawing.Size(145, 13)
        Me.lblPayerInfo.TabIndex = 188
        Me.lblPayerInfo.Text = "Payer Information"
        '
        'lblInsuredGroupNo
        '
        Me.lblInsuredGroupNo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredGroupNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredGroupNo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredGroupNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredGroupNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredGroupNo.Location = New System.Drawing.Point(450, 85)
        Me.lblInsuredGroupNo.Name = "lblInsuredGroupNo"
        Me.lblInsuredGroupNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredGroupNo.Size = New System.Drawing.Size(110, 13)
        Me.lblInsuredGroupNo.TabIndex = 190
        Me.lblInsuredGroupNo.Text = "Insured Group Number:"
        Me.lblInsuredGroupNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsuredGrpName
        '
        Me.lblInsuredGrpName.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredGrpName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredGrpName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredGrpName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredGrpName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredGrpName.Location = New System.Drawing.Point(456, 67)
        Me.lblInsuredGrpName.Name = "lblInsuredGrpName"
        Me.lblInsuredGrpName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredGrpName.Size = New System.Drawing.Size(103, 13)
        Me.lblInsuredGrpName.TabIndex = 192
        Me.lblInsuredGrpName.Text = "Insured Group Name:"
        Me.lblInsuredGrpName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsuredHIC
        '
        Me.lblInsuredHIC.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredHIC.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredHIC.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredHIC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredHIC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredHIC.Location = New System.Drawing.Point(464, 49)
        Me.lblInsuredHIC.Name = "lblInsuredHIC"
        Me.lblInsuredHIC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredHIC.Size = New System.Drawing.Size(95, 13)
        Me.lblInsuredHIC.TabIndex = 194
        Me.lblInsuredHIC.Text = "Insured HIC/Policy:"
        Me.lblInsuredHIC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsured
        '
        Me.lblInsured.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsured.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsured.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsured.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsured.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsured.Location = New System.Drawing.Point(250, 31)
        Me.lblInsured.Name = "lblInsured"
        Me.lblInsured.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsured.Size = New System.Drawing.Size(39, 13)
        Me.lblInsured.TabIndex = 204
        Me.lblInsured.Text = "Insured:"
        Me.lblInsured.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsuredInfo
        '
        Me.lblInsuredInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredInfo.Location = New System.Drawing.Point(224, 13)
        Me.lblInsuredInfo.Name = "lblInsuredInfo"
        Me.lblInsuredInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredInfo.Size = New System.Drawing.Size(143, 13)
        Me.lblInsuredInfo.TabIndex = 205
        Me.lblInsuredInfo.Text = "Insured Information"
        '
        'lblInsuredSSN
        '
        Me.lblInsuredSSN.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredSSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredSSN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredSSN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredSSN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredSSN.Location = New System.Drawing.Point(226, 49)
        Me.lblInsuredSSN.Name = "lblInsuredSSN"
        Me.lblInsuredSSN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredSSN.Size = New System.Drawing.Size(63, 13)
        Me.lblInsuredSSN.TabIndex = 200
        Me.lblInsuredSSN.Text = "Insured SSN:"
        Me.lblInsuredSSN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsuredDOB
        '
        Me.lblInsuredDOB.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredDOB.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredDOB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredDOB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredDOB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredDOB.Location = New System.Drawing.Point(224, 67)
        Me.lblInsuredDOB.Name = "lblInsuredDOB"
        Me.lblInsuredDOB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredDOB.Size = New System.Drawing.Size(65, 13)
        Me.lblInsuredDOB.TabIndex = 202
        Me.lblInsuredDOB.Text = "Insured DOB:"
        Me.lblInsuredDOB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsuredSex
        '
        Me.lblInsuredSex.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredSex.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredSex.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredSex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredSex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredSex.Location = New System.Drawing.Point(229, 85)
        Me.lblInsuredSex.Name = "lblInsuredSex"
        Me.lblInsuredSex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredSex.Size = New System.Drawing.Size(60, 13)
        Me.lblInsuredSex.TabIndex = 198
        Me.lblInsuredSex.Text = "Insured Sex:"
        Me.lblInsuredSex.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRel
        '
        Me.lblRel.BackColor = System.Drawing.SystemColors.Control
        Me.lblRel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRel.Location = New System.Drawing.Point(228, 103)
        Me.lblRel.Name = "lblRel"
        Me.lblRel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRel.Size = New System.Drawing.Size(61, 13)
        Me.lblRel.TabIndex = 196
        Me.lblRel.Text = "Relationship:"
        Me.lblRel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPatientInfo
        '
        Me.lblPatientInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPatientInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPatientInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPatientInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatientInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPatientInfo.Location = New System.Drawing.Point(13, 13)
        Me.lblPatientInfo.Name = "lblPatientInfo"
        Me.lblPatientInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPatientInfo.Size = New System.Drawing.Size(124, 13)
        Me.lblPatientInfo.TabIndex = 184
        Me.lblPatientInfo.Text = "Patient Information"
        '
        'lblPCP
        '
        Me.lblPCP.BackColor = System.Drawing.SystemColors.Control
        Me.lblPCP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPCP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPCP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPCP.Location = New System.Drawing.Point(13, 103)
        Me.lblPCP.Name = "lblPCP"
        Me.lblPCP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPCP.Size = New System.Drawing.Size(32, 13)
        Me.lblPCP.TabIndex = 207
        Me.lblPCP.Text = "PCP:"
        Me.lblPCP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSex
        '
        Me.lblSex.BackColor = System.Drawing.SystemColors.Control
        Me.lblSex.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSex.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSex.Location = New System.Drawing.Point(13, 85)
        Me.lblSex.Name = "lblSex"
        Me.lblSex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSex.Size = New System.Drawing.Size(32, 13)
        Me.lblSex.TabIndex = 209
        Me.lblSex.Text = "Sex:"
        Me.lblSex.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSSNo
        '
        Me.lblSSNo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSSNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSSNo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSSNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSSNo.Location = New System.Drawing.Point(13, 49)
        Me.lblSSNo.Name = "lblSSNo"
        Me.lblSSNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSSNo.Size = New System.Drawing.Size(32, 13)
        Me.lblSSNo.TabIndex = 213
        Me.lblSSNo.Text = "SS #:"
        Me.lblSSNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDOB
        '
        Me.lblDOB.BackColor = System.Drawing.SystemColors.Control
        Me.lblDOB.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDOB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDOB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDOB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDOB.Location = New System.Drawing.Point(13, 67)
        Me.lblDOB.Name = "lblDOB"
        Me.lblDOB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDOB.Size = New System.Drawing.Size(32, 13)
        Me.lblDOB.TabIndex = 211
        Me.lblDOB.Text = "DOB:"
        Me.lblDOB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.SystemColors.Control
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(13, 31)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(32, 13)
        Me.lblName.TabIndex = 215
        Me.lblName.Text = "Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.cmdWhoWhen.Image = CType(resources.GetObject("cmdWhoWhen.Image"), System.Drawing.Image)
        Me.cmdWhoWhen.IsComboButton = False
        Me.cmdWhoWhen.Location = New System.Drawing.Point(8, 433)
        Me.cmdWhoWhen.Name = "cmdWhoWhen"
        Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 25)
        Me.cmdWhoWhen.TabIndex = 238
        Me.cmdWhoWhen.ToolTipText = ""
        Me.cmdWhoWhen.Value = 0
        '
        'lblEncounterNbr
        '
        Me.lblEncounterNbr.AutoSize = True
        Me.lblEncounterNbr.Location = New System.Drawing.Point(6, 16)
        Me.lblEncounterNbr.Name = "lblEncounterNbr"
        Me.lblEncounterNbr.Size = New System.Drawing.Size(96, 13)
        Me.lblEncounterNbr.TabIndex = 239
        Me.lblEncounterNbr.Text = "Encounter Number"
        '
        'txtEncounterNbr
        '
        Me.txtEncounterNbr.Enabled = False
        Me.txtEncounterNbr.Location = New System.Drawing.Point(6, 34)
        Me.txtEncounterNbr.Name = "txtEncounterNbr"
        Me.txtEncounterNbr.Size = New System.Drawing.Size(166, 20)
        Me.txtEncounterNbr.TabIndex = 240
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(179, 16)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(30, 13)
        Me.lblDate.TabIndex = 241
        Me.lblDate.Text = "Date"
        '
        'txtDate
        '
        Me.txtDate.Enabled = False
        Me.txtDate.Location = New System.Drawing.Point(182, 35)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(100, 20)
        Me.txtDate.TabIndex = 242
        '
        'cmdDrill
        '
        Me.cmdDrill.BorderWidth = 0
        Me.cmdDrill.CellCount = 0
        Me.cmdDrill.CellHeight = 0
        Me.cmdDrill.CellIndex = 0
        Me.cmdDrill.CellLeft = 0
        Me.cmdDrill.CellTop = 0
        Me.cmdDrill.CellWidth = 0
        Me.cmdDrill.Enabled = False
        Me.cmdDrill.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDrill.Image = Nothing
        Me.cmdDrill.IsComboButton = False
        Me.cmdDrill.Location = New System.Drawing.Point(288, 34)
        Me.cmdDrill.Name = "cmdDrill"
        Me.cmdDrill.Size = New System.Drawing.Size(27, 23)
        Me.cmdDrill.TabIndex = 243
        Me.cmdDrill.ToolTipText = ""
        Me.cmdDrill.UseVisualStyleBackColor = True
        Me.cmdDrill.Value = 0
        '
        'grpEncNumber
        '
        Me.grpEncNumber.Controls.Add(Me.lblEncounterNbr)
        Me.grpEncNumber.Controls.Add(Me.cmdDrill)
        Me.grpEncNumber.Controls.Add(Me.txtEncounterNbr)
        Me.grpEncNumber.Controls.Add(Me.txtDate)
        Me.grpEncNumber.Controls.Add(Me.lblDate)
        Me.grpEncNumber.Location = New System.Drawing.Point(609, 276)
        Me.grpEncNumber.Name = "grpEncNumber"
        Me.grpEncNumber.Size = New System.Drawing.Size(389, 69)
        Me.grpEncNumber.TabIndex = 244
        Me.grpEncNumber.TabStop = False
        Me.grpEncNumber.Visible = False
        '
        'frmFinancialInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1007, 470)
        Me.Controls.Add(Me.grpEncNumber)
        Me.Controls.Add(Me.cmdWhoWhen)
        Me.Controls.Add(Me.txtVerifyDate)
        Me.Controls.Add(Me.imgBCBS)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.lblContactPhoneVal)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblNameVal)
        Me.Controls.Add(Me.lblSSNo)
        Me.Controls.Add(Me.lblSSNoVal)
        Me.Controls.Add(Me.lblDOB)
        Me.Controls.Add(Me.lblDOBVal)
        Me.Controls.Add(Me.lblSex)
        Me.Controls.Add(Me.lblSexVal)
        Me.Controls.Add(Me.lblPCP)
        Me.Controls.Add(Me.lblPCPVal)
        Me.Controls.Add(Me.lblInsuredInfo)
        Me.Controls.Add(Me.lblInsured)
        Me.Controls.Add(Me.lblInsuredVal)
        Me.Controls.Add(Me.lblInsuredDOB)
        Me.Controls.Add(Me.lblInsuredDOBVal)
        Me.Controls.Add(Me.lblInsuredSSN)
        Me.Controls.Add(Me.lblInsuredSSNVal)
        Me.Controls.Add(Me.lblInsuredSex)
        Me.Controls.Add(Me.lblInsuredSexVal)
        Me.Controls.Add(Me.lblRel)
        Me.Controls.Add(Me.lblRelVal)
        Me.Controls.Add(Me.lblInsuredHIC)
        Me.Controls.Add(Me.lblInsuredHICVal)
        Me.Controls.Add(Me.lblInsuredGrpName)
        Me.Controls.Add(Me.lblInsuredGrpNameVal)
        Me.Controls.Add(Me.lblInsuredGroupNo)
        Me.Controls.Add(Me.lblInsuredGroupNoVal)
        Me.Controls.Add(Me.lblPayerInfo)
        Me.Controls.Add(Me.lblPayer)
        Me.Controls.Add(Me.lblPayerVal)
        Me.Controls.Add(Me.lblContactPhone)
        Me.Controls.Add(Me.lblPatientInfo)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.sprInfo)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFinancialInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Financial Information -"
        CType(Me.txtVerifyDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgBCBS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEncNumber.ResumeLayout(False)
        Me.grpEncNumber.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
