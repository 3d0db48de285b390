Partial Class frmEligibilityBenefitInfo
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEligibilityBenefitInfo))
        Me.lblPatientInfo = New System.Windows.Forms.Label()
        Me.lblContactPhone = New System.Windows.Forms.Label()
        Me.lblPayerVal = New System.Windows.Forms.Label()
        Me.lblPayer = New System.Windows.Forms.Label()
        Me.lblPayerInfo = New System.Windows.Forms.Label()
        Me.lblInsuredGroupNoVal = New System.Windows.Forms.Label()
        Me.lblInsuredGroupNo = New System.Windows.Forms.Label()
        Me.lblInsuredGrpNameVal = New System.Windows.Forms.Label()
        Me.lblInsuredGrpName = New System.Windows.Forms.Label()
        Me.lblInsuredHICVal = New System.Windows.Forms.Label()
        Me.lblInsuredHIC = New System.Windows.Forms.Label()
        Me.lblRelVal = New System.Windows.Forms.Label()
        Me.lblRel = New System.Windows.Forms.Label()
        Me.lblInsuredSexVal = New System.Windows.Forms.Label()
        Me.lblInsuredSex = New System.Windows.Forms.Label()
        Me.lblInsuredSSNVal = New System.Windows.Forms.Label()
        Me.lblInsuredSSN = New System.Windows.Forms.Label()
        Me.lblInsuredDOBVal = New System.Windows.Forms.Label()
        Me.lblInsuredDOB = New System.Windows.Forms.Label()
        Me.lblInsuredVal = New System.Windows.Forms.Label()
        Me.lblInsured = New System.Windows.Forms.Label()
        Me.lblInsuredInfo = New System.Windows.Forms.Label()
        Me.lblPCPVal = New System.Windows.Forms.Label()
        Me.lblPCP = New System.Windows.Forms.Label()
        Me.lblSexVal = New System.Windows.Forms.Label()
        Me.lblSex = New System.Windows.Forms.Label()
        Me.lblDOBVal = New System.Windows.Forms.Label()
        Me.lblDOB = New System.Windows.Forms.Label()
        Me.lblSSNoVal = New System.Windows.Forms.Label()
        Me.lblSSNo = New System.Windows.Forms.Label()
        Me.lblNameVal = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblContactPhoneVal = New System.Windows.Forms.Label()
        Me.lblNotes = New System.Windows.Forms.Label()
        Me.lblUdqn1 = New System.Windows.Forms.Label()
        Me.txtUdqn1 = New System.Windows.Forms.TextBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.imgBCBS = New System.Windows.Forms.PictureBox()
        Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
        Me.lstSearch = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstTempTable_0 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lstTempTable = New GalraNo.Epm.Components.ListBox.MITAREXListBoxArray()
        Me.txtUdqn2 = New System.Windows.Forms.TextBox()
        Me.lblUdqn2 = New System.Windows.Forms.Label()
        Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cboBenefitType = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboBillingGroup = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cmdLookup_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.pnlInfo = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.sprInfo = New GalraNo.Epm.Components.UI.MITAREXSpread()
        Me.cmdLookup = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray()
        Me.lblEncounterNbr = New System.Windows.Forms.Label()
        Me.txtEncounterNbr = New System.Windows.Forms.TextBox()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.cmdDrill = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.grpEncBenefitInfo = New System.Windows.Forms.GroupBox()
        CType(Me.imgBCBS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstTempTable_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstTempTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBenefitType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboBillingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdLookup_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEncBenefitInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPatientInfo
        '
        Me.lblPatientInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPatientInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPatientInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPatientInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatientInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPatientInfo.Location = New System.Drawing.Point(11, 11)
        Me.lblPatientInfo.Name = "lblPatientInfo"
        Me.lblPatientInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPatientInfo.Size = New System.Drawing.Size(124, 13)
        Me.lblPatientInfo.TabIndex = 184
        Me.lblPatientInfo.Text = "Patient Information"
        '
        'lblContactPhone
        '
        Me.lblContactPhone.BackColor = System.Drawing.SystemColors.Control
        Me.lblContactPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContactPhone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblContactPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContactPhone.Location = New System.Drawing.Point(721, 65)
        Me.lblContactPhone.Name = "lblContactPhone"
        Me.lblContactPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContactPhone.Size = New System.Drawing.Size(75, 13)
        Me.lblContactPhone.TabIndex = 185
        Me.lblContactPhone.Text = "Contact Phone:"
        Me.lblContactPhone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPayerVal
        '
        Me.lblPayerVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblPayerVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPayerVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPayerVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayerVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPayerVal.Location = New System.Drawing.Point(798, 47)
        Me.lblPayerVal.Name = "lblPayerVal"
        Me.lblPayerVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPayerVal.Size = New System.Drawing.Size(147, 13)
        Me.lblPayerVal.TabIndex = 186
        Me.lblPayerVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPayer
        '
        Me.lblPayer.BackColor = System.Drawing.SystemColors.Control
        Me.lblPayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPayer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPayer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPayer.Location = New System.Drawing.Point(766, 47)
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
        Me.lblPayerInfo.Location = New System.Drawing.Point(721, 15)
        Me.lblPayerInfo.Name = "lblPayerInfo"
        Me.lblPayerInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPayerInfo.Size = New System.Drawing.Size(145, 13)
        Me.lblPayerInfo.TabIndex = 188
        Me.lblPayerInfo.Text = "Payer Information"
        '
        'lblInsuredGroupNoVal
        '
        Me.lblInsuredGroupNoVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredGroupNoVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredGroupNoVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredGroupNoVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredGroupNoVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredGroupNoVal.Location = New System.Drawing.Point(561, 83)
        Me.lblInsuredGroupNoVal.Name = "lblInsuredGroupNoVal"
        Me.lblInsuredGroupNoVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredGroupNoVal.Size = New System.Drawing.Size(147, 13)
        Me.lblInsuredGroupNoVal.TabIndex = 189
        Me.lblInsuredGroupNoVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredGroupNo
        '
        Me.lblInsuredGroupNo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredGroupNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredGroupNo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredGroupNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredGroupNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredGroupNo.Location = New System.Drawing.Point(449, 83)
        Me.lblInsuredGroupNo.Name = "lblInsuredGroupNo"
        Me.lblInsuredGroupNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredGroupNo.Size = New System.Drawing.Size(110, 13)
        Me.lblInsuredGroupNo.TabIndex = 190
        Me.lblInsuredGroupNo.Text = "Insured Group Number:"
        Me.lblInsuredGroupNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsuredGrpNameVal
        '
        Me.lblInsuredGrpNameVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredGrpNameVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredGrpNameVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredGrpNameVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredGrpNameVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredGrpNameVal.Location = New System.Drawing.Point(561, 64)
        Me.lblInsuredGrpNameVal.Name = "lblInsuredGrpNameVal"
        Me.lblInsuredGrpNameVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredGrpNameVal.Size = New System.Drawing.Size(147, 15)
        Me.lblInsuredGrpNameVal.TabIndex = 191
        Me.lblInsuredGrpNameVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredGrpName
        '
        Me.lblInsuredGrpName.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredGrpName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredGrpName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredGrpName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredGrpName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredGrpName.Location = New System.Drawing.Point(456, 65)
        Me.lblInsuredGrpName.Name = "lblInsuredGrpName"
        Me.lblInsuredGrpName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredGrpName.Size = New System.Drawing.Size(103, 13)
        Me.lblInsuredGrpName.TabIndex = 192
        Me.lblInsuredGrpName.Text = "Insured Group Name:"
        Me.lblInsuredGrpName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsuredHICVal
        '
        Me.lblInsuredHICVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredHICVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredHICVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredHICVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredHICVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredHICVal.Location = New System.Drawing.Point(561, 47)
        Me.lblInsuredHICVal.Name = "lblInsuredHICVal"
        Me.lblInsuredHICVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredHICVal.Size = New System.Drawing.Size(147, 13)
        Me.lblInsuredHICVal.TabIndex = 193
        Me.lblInsuredHICVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredHIC
        '
        Me.lblInsuredHIC.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredHIC.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredHIC.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredHIC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredHIC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredHIC.Location = New System.Drawing.Point(464, 47)
        Me.lblInsuredHIC.Name = "lblInsuredHIC"
        Me.lblInsuredHIC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredHIC.Size = New System.Drawing.Size(95, 13)
        Me.lblInsuredHIC.TabIndex = 194
        Me.lblInsuredHIC.Text = "Insured HIC/Policy:"
        Me.lblInsuredHIC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRelVal
        '
        Me.lblRelVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRelVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRelVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRelVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRelVal.Location = New System.Drawing.Point(291, 101)
        Me.lblRelVal.Name = "lblRelVal"
        Me.lblRelVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRelVal.Size = New System.Drawing.Size(135, 13)
        Me.lblRelVal.TabIndex = 195
        Me.lblRelVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRel
        '
        Me.lblRel.BackColor = System.Drawing.SystemColors.Control
        Me.lblRel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRel.Location = New System.Drawing.Point(228, 101)
        Me.lblRel.Name = "lblRel"
        Me.lblRel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRel.Size = New System.Drawing.Size(61, 13)
        Me.lblRel.TabIndex = 196
        Me.lblRel.Text = "Relationship:"
        Me.lblRel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsuredSexVal
        '
        Me.lblInsuredSexVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredSexVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredSexVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredSexVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredSexVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredSexVal.Location = New System.Drawing.Point(291, 83)
        Me.lblInsuredSexVal.Name = "lblInsuredSexVal"
        Me.lblInsuredSexVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredSexVal.Size = New System.Drawing.Size(135, 13)
        Me.lblInsuredSexVal.TabIndex = 197
        Me.lblInsuredSexVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredSex
        '
        Me.lblInsuredSex.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredSex.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredSex.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredSex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredSex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredSex.Location = New System.Drawing.Point(229, 83)
        Me.lblInsuredSex.Name = "lblInsuredSex"
        Me.lblInsuredSex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredSex.Size = New System.Drawing.Size(60, 13)
        Me.lblInsuredSex.TabIndex = 198
        Me.lblInsuredSex.Text = "Insured Sex:"
        Me.lblInsuredSex.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsuredSSNVal
        '
        Me.lblInsuredSSNVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredSSNVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredSSNVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredSSNVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredSSNVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredSSNVal.Location = New System.Drawing.Point(291, 47)
        Me.lblInsuredSSNVal.Name = "lblInsuredSSNVal"
        Me.lblInsuredSSNVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredSSNVal.Size = New System.Drawing.Size(135, 13)
        Me.lblInsuredSSNVal.TabIndex = 199
        Me.lblInsuredSSNVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredSSN
        '
        Me.lblInsuredSSN.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredSSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredSSN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredSSN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredSSN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredSSN.Location = New System.Drawing.Point(226, 47)
        Me.lblInsuredSSN.Name = "lblInsuredSSN"
        Me.lblInsuredSSN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredSSN.Size = New System.Drawing.Size(63, 13)
        Me.lblInsuredSSN.TabIndex = 200
        Me.lblInsuredSSN.Text = "Insured SSN:"
        Me.lblInsuredSSN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsuredDOBVal
        '
        Me.lblInsuredDOBVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredDOBVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredDOBVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredDOBVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredDOBVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredDOBVal.Location = New System.Drawing.Point(291, 65)
        Me.lblInsuredDOBVal.Name = "lblInsuredDOBVal"
        Me.lblInsuredDOBVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredDOBVal.Size = New System.Drawing.Size(135, 13)
        Me.lblInsuredDOBVal.TabIndex = 201
        Me.lblInsuredDOBVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsuredDOB
        '
        Me.lblInsuredDOB.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredDOB.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredDOB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredDOB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredDOB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredDOB.Location = New System.Drawing.Point(224, 65)
        Me.lblInsuredDOB.Name = "lblInsuredDOB"
        Me.lblInsuredDOB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredDOB.Size = New System.Drawing.Size(65, 13)
        Me.lblInsuredDOB.TabIndex = 202
        Me.lblInsuredDOB.Text = "Insured DOB:"
        Me.lblInsuredDOB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInsuredVal
        '
        Me.lblInsuredVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuredVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuredVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsuredVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuredVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsuredVal.Location = New System.Drawing.Point(291, 29)
        Me.lblInsuredVal.Name = "lblInsuredVal"
        Me.lblInsuredVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredVal.Size = New System.Drawing.Size(135, 13)
        Me.lblInsuredVal.TabIndex = 203
        Me.lblInsuredVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsured
        '
        Me.lblInsured.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsured.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsured.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsured.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsured.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsured.Location = New System.Drawing.Point(250, 29)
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
        Me.lblInsuredInfo.Location = New System.Drawing.Point(226, 11)
        Me.lblInsuredInfo.Name = "lblInsuredInfo"
        Me.lblInsuredInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuredInfo.Size = New System.Drawing.Size(143, 13)
        Me.lblInsuredInfo.TabIndex = 205
        Me.lblInsuredInfo.Text = "Insured Information"
        '
        'lblPCPVal
        '
        Me.lblPCPVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblPCPVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPCPVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPCPVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPCPVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPCPVal.Location = New System.Drawing.Point(45, 101)
        Me.lblPCPVal.Name = "lblPCPVal"
        Me.lblPCPVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPCPVal.Size = New System.Drawing.Size(135, 13)
        Me.lblPCPVal.TabIndex = 206
        Me.lblPCPVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPCP
        '
        Me.lblPCP.BackColor = System.Drawing.SystemColors.Control
        Me.lblPCP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPCP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPCP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPCP.Location = New System.Drawing.Point(11, 101)
        Me.lblPCP.Name = "lblPCP"
        Me.lblPCP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPCP.Size = New System.Drawing.Size(32, 13)
        Me.lblPCP.TabIndex = 207
        Me.lblPCP.Text = "PCP:"
        Me.lblPCP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSexVal
        '
        Me.lblSexVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblSexVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSexVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSexVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSexVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSexVal.Location = New System.Drawing.Point(45, 83)
        Me.lblSexVal.Name = "lblSexVal"
        Me.lblSexVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSexVal.Size = New System.Drawing.Size(135, 13)
        Me.lblSexVal.TabIndex = 208
        Me.lblSexVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSex
        '
        Me.lblSex.BackColor = System.Drawing.SystemColors.Control
        Me.lblSex.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSex.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSex.Location = New System.Drawing.Point(11, 83)
        Me.lblSex.Name = "lblSex"
        Me.lblSex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSex.Size = New System.Drawing.Size(32, 13)
        Me.lblSex.TabIndex = 209
        Me.lblSex.Text = "Sex:"
        Me.lblSex.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDOBVal
        '
        Me.lblDOBVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblDOBVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDOBVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDOBVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDOBVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDOBVal.Location = New System.Drawing.Point(45, 65)
        Me.lblDOBVal.Name = "lblDOBVal"
        Me.lblDOBVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDOBVal.Size = New System.Drawing.Size(135, 15)
        Me.lblDOBVal.TabIndex = 210
        Me.lblDOBVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDOB
        '
        Me.lblDOB.BackColor = System.Drawing.SystemColors.Control
        Me.lblDOB.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDOB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDOB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDOB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDOB.Location = New System.Drawing.Point(11, 65)
        Me.lblDOB.Name = "lblDOB"
        Me.lblDOB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDOB.Size = New System.Drawing.Size(32, 13)
        Me.lblDOB.TabIndex = 211
        Me.lblDOB.Text = "DOB:"
        Me.lblDOB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSSNoVal
        '
        Me.lblSSNoVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblSSNoVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSSNoVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSSNoVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSNoVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSSNoVal.Location = New System.Drawing.Point(45, 47)
        Me.lblSSNoVal.Name = "lblSSNoVal"
        Me.lblSSNoVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSSNoVal.Size = New System.Drawing.Size(135, 13)
        Me.lblSSNoVal.TabIndex = 212
        Me.lblSSNoVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSSNo
        '
        Me.lblSSNo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSSNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSSNo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSSNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSSNo.Location = New System.Drawing.Point(11, 47)
        Me.lblSSNo.Name = "lblSSNo"
        Me.lblSSNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSSNo.Size = New System.Drawing.Size(32, 13)
        Me.lblSSNo.TabIndex = 213
        Me.lblSSNo.Text = "SS #:"
        Me.lblSSNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNameVal
        '
        Me.lblNameVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblNameVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNameVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNameVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNameVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNameVal.Location = New System.Drawing.Point(45, 29)
        Me.lblNameVal.Name = "lblNameVal"
        Me.lblNameVal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNameVal.Size = New System.Drawing.Size(135, 13)
        Me.lblNameVal.TabIndex = 214
        Me.lblNameVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.SystemColors.Control
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(11, 29)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(32, 13)
        Me.lblName.TabIndex = 215
        Me.lblName.Text = "Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblContactPhoneVal
        '
        Me.lblContactPhoneVal.BackColor = System.Drawing.SystemColors.Control
        Me.lblContactPhoneVal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContactPhoneVal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblContactPhoneVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactPhoneVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContactPhoneVal.Location = New System.Drawing.Point(798, 65)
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
        Me.lblNotes.Location = New System.Drawing.Point(570, 260)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNotes.Size = New System.Drawing.Size(32, 13)
        Me.lblNotes.TabIndex = 218
        Me.lblNotes.Text = "Notes:"
        '
        'lblUdqn1
        '
        Me.lblUdqn1.BackColor = System.Drawing.SystemColors.Control
        Me.lblUdqn1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUdqn1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblUdqn1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUdqn1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUdqn1.Location = New System.Drawing.Point(570, 125)
        Me.lblUdqn1.Name = "lblUdqn1"
        Me.lblUdqn1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUdqn1.Size = New System.Drawing.Size(203, 60)
        Me.lblUdqn1.TabIndex = 227
        Me.lblUdqn1.Text = "User Defined 1"
        '
        'txtUdqn1
        '
        Me.txtUdqn1.Location = New System.Drawing.Point(779, 125)
        Me.txtUdqn1.MaxLength = 2000
        Me.txtUdqn1.Multiline = True
        Me.txtUdqn1.Name = "txtUdqn1"
        Me.txtUdqn1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUdqn1.Size = New System.Drawing.Size(209, 60)
        Me.txtUdqn1.TabIndex = 2
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(568, 279)
        Me.txtNotes.MaxLength = 2000
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(420, 109)
        Me.txtNotes.TabIndex = 3
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(913, 449)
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
        Me.cmdOK.Location = New System.Drawing.Point(829, 449)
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
        Me.lblInfo.Size = New System.Drawing.Size(165, 20)
        Me.lblInfo.TabIndex = 234
        Me.lblInfo.Text = "Eligibility and Benefit Information:"
        '
        'imgBCBS
        '
        Me.imgBCBS.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBCBS.Location = New System.Drawing.Point(952, 11)
        Me.imgBCBS.Name = "imgBCBS"
        Me.imgBCBS.Size = New System.Drawing.Size(32, 32)
        Me.imgBCBS.TabIndex = 235
        Me.imgBCBS.TabStop = False
        '
        'tmrSearch
        '
        Me.tmrSearch.Interval = 1
        '
        'lstSearch
        '
        Me.lstSearch.AutoIndexResetTopDown = True
        Me.lstSearch.AutoKeySearch = False
        Me.lstSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSearch.CellEditLimit = 0
        Me.lstSearch.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ascii
        Me.lstSearch.HotTracking = False
        Me.lstSearch.IgnoreSearchEvents = False
        Me.lstSearch.IsSizing = False
        Me.lstSearch.Location = New System.Drawing.Point(740, 400)
        Me.lstSearch.Name = "lstSearch"
        Me.lstSearch.Parent = Me
        Me.lstSearch.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.[Default]
        Me.lstSearch.ScrollTips = False
        Me.lstSearch.Size = New System.Drawing.Size(45, 25)
        Me.lstSearch.TabIndex = 240
        Me.lstSearch.UseManualScrolls = False
        Me.lstSearch.Visible = False
        '
        '_lstTempTable_0
        '
        Me._lstTempTable_0.AutoIndexResetTopDown = True
        Me._lstTempTable_0.AutoKeySearch = False
        Me._lstTempTable_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstTempTable_0.CellEditLimit = 0
        Me._lstTempTable_0.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ascii
        Me._lstTempTable_0.HotTracking = False
        Me._lstTempTable_0.IgnoreSearchEvents = False
        Me._lstTempTable_0.IsSizing = False
        Me._lstTempTable_0.Location = New System.Drawing.Point(740, 397)
        Me._lstTempTable_0.Name = "_lstTempTable_0"
        Me._lstTempTable_0.Parent = Me
        Me._lstTempTable_0.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.[Default]
        Me._lstTempTable_0.ScrollTips = False
        Me._lstTempTable_0.Size = New System.Drawing.Size(93, 28)
        Me._lstTempTable_0.TabIndex = 243
        Me._lstTempTable_0.UseManualScrolls = False
        '
        'lstTempTable
        '
        Me.lstTempTable.Capacity = 0
        Me.lstTempTable.Name = Nothing
        '
        'txtUdqn2
        '
        Me.txtUdqn2.Location = New System.Drawing.Point(779, 192)
        Me.txtUdqn2.MaxLength = 2000
        Me.txtUdqn2.Multiline = True
        Me.txtUdqn2.Name = "txtUdqn2"
        Me.txtUdqn2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUdqn2.Size = New System.Drawing.Size(209, 60)
        Me.txtUdqn2.TabIndex = 246
        '
        'lblUdqn2
        '
        Me.lblUdqn2.BackColor = System.Drawing.SystemColors.Control
        Me.lblUdqn2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUdqn2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblUdqn2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUdqn2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUdqn2.Location = New System.Drawing.Point(570, 192)
        Me.lblUdqn2.Name = "lblUdqn2"
        Me.lblUdqn2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUdqn2.Size = New System.Drawing.Size(203, 60)
        Me.lblUdqn2.TabIndex = 247
        Me.lblUdqn2.Text = "User Defined 2"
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
        Me.cmdWhoWhen.Location = New System.Drawing.Point(8, 449)
        Me.cmdWhoWhen.Name = "cmdWhoWhen"
        Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 25)
        Me.cmdWhoWhen.TabIndex = 245
        Me.cmdWhoWhen.ToolTipText = ""
        Me.cmdWhoWhen.Value = 0
        '
        'cboBenefitType
        '
        Me.cboBenefitType.AddSelectedItemTextToCombo = True
        Me.cboBenefitType.AutoKeySearch = True
        Me.cboBenefitType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboBenefitType.BulkUpdate = False
        Me.cboBenefitType.CalledFromTasking = False
        Me.cboBenefitType.CheckList = False
        Me.cboBenefitType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboBenefitType.GrandeItemList = False
        Me.cboBenefitType.Indented = False
        Me.cboBenefitType.Location = New System.Drawing.Point(616, 370)
        Me.cboBenefitType.MaxDropDownLines = 8
        Me.cboBenefitType.MaxListItems = 2147483647
        Me.cboBenefitType.MultiSelect = False
        Me.cboBenefitType.Name = "cboBenefitType"
        Me.cboBenefitType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboBenefitType.Separator = ";"
        Me.cboBenefitType.Size = New System.Drawing.Size(134, 21)
        Me.cboBenefitType.TabIndex = 244
        Me.cboBenefitType.Visible = False
        '
        'cboBillingGroup
        '
        Me.cboBillingGroup.AddSelectedItemTextToCombo = True
        Me.cboBillingGroup.AutoKeySearch = True
        Me.cboBillingGroup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboBillingGroup.BulkUpdate = False
        Me.cboBillingGroup.CalledFromTasking = False
        Me.cboBillingGroup.CheckList = False
        Me.cboBillingGroup.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboBillingGroup.GrandeItemList = False
        Me.cboBillingGroup.Indented = False
        Me.cboBillingGroup.Location = New System.Drawing.Point(600, 397)
        Me.cboBillingGroup.MaxDropDownLines = 8
        Me.cboBillingGroup.MaxListItems = 2147483647
        Me.cboBillingGroup.MultiSelect = False
        Me.cboBillingGroup.Name = "cboBillingGroup"
        Me.cboBillingGroup.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboBillingGroup.Separator = ";"
        Me.cboBillingGroup.Size = New System.Drawing.Size(117, 21)
        Me.cboBillingGroup.TabIndex = 242
        Me.cboBillingGroup.Visible = False
        '
        '_cmdLookup_1
        '
        Me._cmdLookup_1.BorderWidth = 0
        Me._cmdLookup_1.CellCount = 0
        Me._cmdLookup_1.CellHeight = 0
        Me._cmdLookup_1.CellIndex = 0
        Me._cmdLookup_1.CellLeft = 0
        Me._cmdLookup_1.CellTop = 0
        Me._cmdLookup_1.CellWidth = 0
        Me._cmdLookup_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdLookup_1.Image = CType(resources.GetObject("_cmdLookup_1.Image"), System.Drawing.Image)
        Me._cmdLookup_1.IsComboButton = False
        Me._cmdLookup_1.Location = New System.Drawing.Point(558, 236)
        Me._cmdLookup_1.Name = "_cmdLookup_1"
        Me._cmdLookup_1.Size = New System.Drawing.Size(25, 25)
        Me._cmdLookup_1.TabIndex = 237
        Me._cmdLookup_1.ToolTipText = ""
        Me._cmdLookup_1.Value = 0
        '
        'pnlInfo
        '
        Me.pnlInfo.Alignment = 0
        Me.pnlInfo.AnimatedImage = Nothing
        Me.pnlInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlInfo.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlInfo.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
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
        Me.pnlInfo.PictureBackgroundStyle = GalraNo.Epm.Components.UI.MITAREXPanel.PictureBackgroundStyles.pcBkgStyleNone
        Me.pnlInfo.PictureFrames = 1
        Me.pnlInfo.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlInfo.PictureUseMask = False
        Me.pnlInfo.RotateAngle = 0
        Me.pnlInfo.RoundedCorners = False
        Me.pnlInfo.ShowBackground = True
        Me.pnlInfo.Size = New System.Drawing.Size(980, 112)
        Me.pnlInfo.TabIndex = 183
        Me.pnlInfo.TagVariant = Nothing
        '
        'sprInfo
        '
        Me.sprInfo.AllowMultiBlocks = True
        Me.sprInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.sprInfo.CellTag = ""
        Me.sprInfo.ColHeaderIsRow0 = False
        Me.sprInfo.CtlEditMode = False
        Me.sprInfo.Location = New System.Drawing.Point(8, 150)
        Me.sprInfo.LockForeColor = System.Drawing.Color.Empty
        Me.sprInfo.MoveActiveOnFocus = True
        Me.sprInfo.Name = "sprInfo"
        Me.sprInfo.RowHeadersAutoText = CType(0, Short)
        Me.sprInfo.RowHeadersShow = False
        Me.sprInfo.ScrollBarTrack = CType(0, Short)
        Me.sprInfo.SelectBlockOptions = CType(0, Short)
        Me.sprInfo.SelectionCount = 0
        Me.sprInfo.SelModeSelected = False
        Me.sprInfo.Size = New System.Drawing.Size(545, 294)
        Me.sprInfo.StartingColNumber = 0
        Me.sprInfo.TabIndex = 1
        Me.sprInfo.ToolTipText = Nothing
        Me.sprInfo.UserColAction = CType(0, Short)
        Me.sprInfo.Value = ""
        '
        'cmdLookup
        '
        Me.cmdLookup.Capacity = 0
        Me.cmdLookup.Name = Nothing
        '
        'lblEncounterNbr
        '
        Me.lblEncounterNbr.AutoSize = True
        Me.lblEncounterNbr.Location = New System.Drawing.Point(8, 18)
        Me.lblEncounterNbr.Name = "lblEncounterNbr"
        Me.lblEncounterNbr.Size = New System.Drawing.Size(96, 13)
        Me.lblEncounterNbr.TabIndex = 248
        Me.lblEncounterNbr.Text = "Encounter Number"
        '
        'txtEncounterNbr
        '
        Me.txtEncounterNbr.Enabled = False
        Me.txtEncounterNbr.Location = New System.Drawing.Point(6, 35)
        Me.txtEncounterNbr.Name = "txtEncounterNbr"
        Me.txtEncounterNbr.Size = New System.Drawing.Size(140, 20)
        Me.txtEncounterNbr.TabIndex = 249
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(159, 15)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(30, 13)
        Me.lblDate.TabIndex = 250
        Me.lblDate.Text = "Date"
        '
        'txtDate
        '
        Me.txtDate.Enabled = False
        Me.txtDate.Location = New System.Drawing.Point(162, 34)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(100, 20)
        Me.txtDate.TabIndex = 251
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
        Me.cmdDrill.Location = New System.Drawing.Point(268, 33)
        Me.cmdDrill.Name = "cmdDrill"
        Me.cmdDrill.Size = New System.Drawing.Size(29, 23)
        Me.cmdDrill.TabIndex = 252
        Me.cmdDrill.ToolTipText = ""
        Me.cmdDrill.UseVisualStyleBackColor = True
        Me.cmdDrill.Value = 0
        '
        'grpEncBenefitInfo
        '
        Me.grpEncBenefitInfo.Controls.Add(Me.txtEncounterNbr)
        Me.grpEncBenefitInfo.Controls.Add(Me.cmdDrill)
        Me.grpEncBenefitInfo.Controls.Add(Me.lblEncounterNbr)
        Me.grpEncBenefitInfo.Controls.Add(Me.txtDate)
        Me.grpEncBenefitInfo.Controls.Add(Me.lblDate)
        Me.grpEncBenefitInfo.Location = New System.Drawing.Point(568, 370)
        Me.grpEncBenefitInfo.Name = "grpEncBenefitInfo"
        Me.grpEncBenefitInfo.Size = New System.Drawing.Size(419, 67)
        Me.grpEncBenefitInfo.TabIndex = 253
        Me.grpEncBenefitInfo.TabStop = False
        Me.grpEncBenefitInfo.Visible = False
        '
        'frmEligibilityBenefitInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1012, 479)
        Me.Controls.Add(Me.grpEncBenefitInfo)
        Me.Controls.Add(Me.txtUdqn2)
        Me.Controls.Add(Me.lblUdqn2)
        Me.Controls.Add(Me.cmdWhoWhen)
        Me.Controls.Add(Me.cboBenefitType)
        Me.Controls.Add(Me._lstTempTable_0)
        Me.Controls.Add(Me.cboBillingGroup)
        Me.Controls.Add(Me.lstSearch)
        Me.Controls.Add(Me._cmdLookup_1)
        Me.Controls.Add(Me.imgBCBS)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.txtUdqn1)
        Me.Controls.Add(Me.lblUdqn1)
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
        Me.Name = "frmEligibilityBenefitInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Eligibility and Benefit Information -"
        CType(Me.imgBCBS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstTempTable_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstTempTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBenefitType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboBillingGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdLookup_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEncBenefitInfo.ResumeLayout(False)
        Me.grpEncBenefitInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
