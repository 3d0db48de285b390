Imports GalraNo.Epm.Components.UI

Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart14()

        '
        '_vseTab_15
        ' 
        _vseTab_15.Controls.Add(Me.cboPCHomelessStatus)
        _vseTab_15.Controls.Add(Me.lblPCClientDefined10)
        _vseTab_15.Controls.Add(Me.lblPCClientDefined9)
        _vseTab_15.Controls.Add(Me.lblPCClientDefined8)
        _vseTab_15.Controls.Add(Me.lblPCClientDefined7)
        _vseTab_15.Controls.Add(Me.lblPCClientDefined6)
        _vseTab_15.Controls.Add(Me.lblPCClientDefined5)
        _vseTab_15.Controls.Add(Me.lblPCClientDefined4)
        _vseTab_15.Controls.Add(Me.lblPCClientDefined3)
        _vseTab_15.Controls.Add(Me.lblPCClientDefined2)
        _vseTab_15.Controls.Add(Me.lblPCClientDefined1)
        _vseTab_15.Controls.Add(Me.lblSlidingFeeSched)
        _vseTab_15.Controls.Add(Me.lblPCPovertyCategory)
        _vseTab_15.Controls.Add(Me.lblPCPovertyPercentage)
        _vseTab_15.Controls.Add(Me.lblPCFamilyIncome)
        _vseTab_15.Controls.Add(Me.lblPCFamilySize)
        _vseTab_15.Controls.Add(Me.lblPCPrimaryMedicalCov)
        _vseTab_15.Controls.Add(Me.lblPCCommunityCode)
        _vseTab_15.Controls.Add(Me.lblPCDescendancy)
        _vseTab_15.Controls.Add(Me.lblPCClassBeneficiary)
        _vseTab_15.Controls.Add(Me.lblPCIHSEligStatus)
        _vseTab_15.Controls.Add(Me.lblPCBloodQuantum)
        _vseTab_15.Controls.Add(Me.lblPCTribalAffiliation)
        _vseTab_15.Controls.Add(Me.lblPCScoolBasedHlthCtr)
        _vseTab_15.Controls.Add(Me.lblPCPubHousingPrimCare)
        _vseTab_15.Controls.Add(Me.lblPCVeteranStatus)
        _vseTab_15.Controls.Add(Me.lblPCLanguageBarrier)
        _vseTab_15.Controls.Add(Me.lblPCMigrantWorker)
        _vseTab_15.Controls.Add(Me.lblPCHomelessStatus)
        _vseTab_15.Controls.Add(Me.lblPCFamilySizeFrom)
        _vseTab_15.Dock = System.Windows.Forms.DockStyle.Fill
        _vseTab_15.Location = New System.Drawing.Point(0, 0)
        _vseTab_15.Name = "_vseTab_15"
        _vseTab_15.Size = New System.Drawing.Size(608, 392)
        _vseTab_15.TabIndex = 0
        _vseTab_15.Text = "Patient Chart"
        '
        'cmdPCUDClientDef14Clear
        '
        Me.cmdPCUDClientDef14Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef14Clear.Location = New System.Drawing.Point(560, 303)
        Me.cmdPCUDClientDef14Clear.Name = "cmdPCUDClientDef14Clear"
        Me.cmdPCUDClientDef14Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef14Clear.TabIndex = 536
        Me.cmdPCUDClientDef14Clear.Text = "Clear"
        Me.cmdPCUDClientDef14Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef14
        '
        Me.cmdPCUDClientDef14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef14.Location = New System.Drawing.Point(532, 303)
        Me.cmdPCUDClientDef14.Name = "cmdPCUDClientDef14"
        Me.cmdPCUDClientDef14.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef14.TabIndex = 535
        Me.cmdPCUDClientDef14.Text = "..."
        Me.cmdPCUDClientDef14.UseVisualStyleBackColor = True
        '
        'cboPCUDClientDef14
        '
        Me.cboPCUDClientDef14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef14.FormattingEnabled = True
        Me.cboPCUDClientDef14.Location = New System.Drawing.Point(420, 304)
        Me.cboPCUDClientDef14.Name = "cboPCUDClientDef14"
        Me.cboPCUDClientDef14.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef14.TabIndex = 534
        '
        'lblPCClientDefined14
        '
        Me.lblPCClientDefined14.Location = New System.Drawing.Point(310, 307)
        Me.lblPCClientDefined14.Name = "lblPCClientDefined14"
        Me.lblPCClientDefined14.Size = New System.Drawing.Size(110, 14)
        Me.lblPCClientDefined14.TabIndex = 533
        Me.lblPCClientDefined14.Text = "Client Defined 14"
        '
        'cmdPCUDClientDef13Clear
        '
        Me.cmdPCUDClientDef13Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef13Clear.Location = New System.Drawing.Point(560, 283)
        Me.cmdPCUDClientDef13Clear.Name = "cmdPCUDClientDef13Clear"
        Me.cmdPCUDClientDef13Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef13Clear.TabIndex = 532
        Me.cmdPCUDClientDef13Clear.Text = "Clear"
        Me.cmdPCUDClientDef13Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef13
        '
        Me.cmdPCUDClientDef13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef13.Location = New System.Drawing.Point(532, 283)
        Me.cmdPCUDClientDef13.Name = "cmdPCUDClientDef13"
        Me.cmdPCUDClientDef13.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef13.TabIndex = 531
        Me.cmdPCUDClientDef13.Text = "..."
        Me.cmdPCUDClientDef13.UseVisualStyleBackColor = True
        '
        'cboPCUDClientDef13
        '
        Me.cboPCUDClientDef13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef13.FormattingEnabled = True
        Me.cboPCUDClientDef13.Location = New System.Drawing.Point(420, 284)
        Me.cboPCUDClientDef13.Name = "cboPCUDClientDef13"
        Me.cboPCUDClientDef13.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef13.TabIndex = 530
        '
        'lblPCClientDefined13
        '
        Me.lblPCClientDefined13.Location = New System.Drawing.Point(310, 287)
        Me.lblPCClientDefined13.Name = "lblPCClientDefined13"
        Me.lblPCClientDefined13.Size = New System.Drawing.Size(110, 14)
        Me.lblPCClientDefined13.TabIndex = 529
        Me.lblPCClientDefined13.Text = "Client Defined 13"
        '
        'cmdPCUDClientDef12Clear
        '
        Me.cmdPCUDClientDef12Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef12Clear.Location = New System.Drawing.Point(560, 263)
        Me.cmdPCUDClientDef12Clear.Name = "cmdPCUDClientDef12Clear"
        Me.cmdPCUDClientDef12Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef12Clear.TabIndex = 528
        Me.cmdPCUDClientDef12Clear.Text = "Clear"
        Me.cmdPCUDClientDef12Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef12
        '
        Me.cmdPCUDClientDef12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef12.Location = New System.Drawing.Point(532, 263)
        Me.cmdPCUDClientDef12.Name = "cmdPCUDClientDef12"
        Me.cmdPCUDClientDef12.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef12.TabIndex = 527
        Me.cmdPCUDClientDef12.Text = "..."
        Me.cmdPCUDClientDef12.UseVisualStyleBackColor = True
        '
        'cboPCUDClientDef12
        '
        Me.cboPCUDClientDef12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef12.FormattingEnabled = True
        Me.cboPCUDClientDef12.Location = New System.Drawing.Point(420, 264)
        Me.cboPCUDClientDef12.Name = "cboPCUDClientDef12"
        Me.cboPCUDClientDef12.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef12.TabIndex = 526
        '
        'lblPCClientDefined12
        '
        Me.lblPCClientDefined12.Location = New System.Drawing.Point(310, 267)
        Me.lblPCClientDefined12.Name = "lblPCClientDefined12"
        Me.lblPCClientDefined12.Size = New System.Drawing.Size(110, 14)
        Me.lblPCClientDefined12.TabIndex = 525
        Me.lblPCClientDefined12.Text = "Client Defined 12"
        '
        'cmdPCUDClientDef11Clear
        '
        Me.cmdPCUDClientDef11Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef11Clear.Location = New System.Drawing.Point(560, 243)
        Me.cmdPCUDClientDef11Clear.Name = "cmdPCUDClientDef11Clear"
        Me.cmdPCUDClientDef11Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef11Clear.TabIndex = 524
        Me.cmdPCUDClientDef11Clear.Text = "Clear"
        Me.cmdPCUDClientDef11Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef11
        '
        Me.cmdPCUDClientDef11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef11.Location = New System.Drawing.Point(532, 243)
        Me.cmdPCUDClientDef11.Name = "cmdPCUDClientDef11"
        Me.cmdPCUDClientDef11.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef11.TabIndex = 523
        Me.cmdPCUDClientDef11.Text = "..."
        Me.cmdPCUDClientDef11.UseVisualStyleBackColor = True
        '
        'cboPCUDClientDef11
        '
        Me.cboPCUDClientDef11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef11.FormattingEnabled = True
        Me.cboPCUDClientDef11.Location = New System.Drawing.Point(420, 244)
        Me.cboPCUDClientDef11.Name = "cboPCUDClientDef11"
        Me.cboPCUDClientDef11.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef11.TabIndex = 522
        '
        'lblPCClientDefined11
        '
        Me.lblPCClientDefined11.Location = New System.Drawing.Point(310, 247)
        Me.lblPCClientDefined11.Name = "lblPCClientDefined11"
        Me.lblPCClientDefined11.Size = New System.Drawing.Size(110, 14)
        Me.lblPCClientDefined11.TabIndex = 521
        Me.lblPCClientDefined11.Text = "Client Defined 11"
        '
        'cmdPCClear
        '
        Me.cmdPCClear.Location = New System.Drawing.Point(476, 340)
        Me.cmdPCClear.Name = "cmdPCClear"
        Me.cmdPCClear.Size = New System.Drawing.Size(122, 23)
        Me.cmdPCClear.TabIndex = 520
        Me.cmdPCClear.Text = "Clear Patient Chart"
        Me.cmdPCClear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef10Clear
        '
        Me.cmdPCUDClientDef10Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef10Clear.Location = New System.Drawing.Point(560, 224)
        Me.cmdPCUDClientDef10Clear.Name = "cmdPCUDClientDef10Clear"
        Me.cmdPCUDClientDef10Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef10Clear.TabIndex = 519
        Me.cmdPCUDClientDef10Clear.Text = "Clear"
        Me.cmdPCUDClientDef10Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef9Clear
        '
        Me.cmdPCUDClientDef9Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef9Clear.Location = New System.Drawing.Point(560, 204)
        Me.cmdPCUDClientDef9Clear.Name = "cmdPCUDClientDef9Clear"
        Me.cmdPCUDClientDef9Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef9Clear.TabIndex = 518
        Me.cmdPCUDClientDef9Clear.Text = "Clear"
        Me.cmdPCUDClientDef9Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef8Clear
        '
        Me.cmdPCUDClientDef8Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef8Clear.Location = New System.Drawing.Point(560, 184)
        Me.cmdPCUDClientDef8Clear.Name = "cmdPCUDClientDef8Clear"
        Me.cmdPCUDClientDef8Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef8Clear.TabIndex = 517
        Me.cmdPCUDClientDef8Clear.Text = "Clear"
        Me.cmdPCUDClientDef8Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef7Clear
        '
        Me.cmdPCUDClientDef7Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef7Clear.Location = New System.Drawing.Point(560, 164)
        Me.cmdPCUDClientDef7Clear.Name = "cmdPCUDClientDef7Clear"
        Me.cmdPCUDClientDef7Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef7Clear.TabIndex = 516
        Me.cmdPCUDClientDef7Clear.Text = "Clear"
        Me.cmdPCUDClientDef7Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef6Clear
        '
        Me.cmdPCUDClientDef6Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef6Clear.Location = New System.Drawing.Point(560, 144)
        Me.cmdPCUDClientDef6Clear.Name = "cmdPCUDClientDef6Clear"
        Me.cmdPCUDClientDef6Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef6Clear.TabIndex = 515
        Me.cmdPCUDClientDef6Clear.Text = "Clear"
        Me.cmdPCUDClientDef6Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef5Clear
        '
        Me.cmdPCUDClientDef5Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef5Clear.Location = New System.Drawing.Point(560, 124)
        Me.cmdPCUDClientDef5Clear.Name = "cmdPCUDClientDef5Clear"
        Me.cmdPCUDClientDef5Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef5Clear.TabIndex = 514
        Me.cmdPCUDClientDef5Clear.Text = "Clear"
        Me.cmdPCUDClientDef5Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef4Clear
        '
        Me.cmdPCUDClientDef4Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef4Clear.Location = New System.Drawing.Point(560, 104)
        Me.cmdPCUDClientDef4Clear.Name = "cmdPCUDClientDef4Clear"
        Me.cmdPCUDClientDef4Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef4Clear.TabIndex = 513
        Me.cmdPCUDClientDef4Clear.Text = "Clear"
        Me.cmdPCUDClientDef4Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef3Clear
        '
        Me.cmdPCUDClientDef3Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef3Clear.Location = New System.Drawing.Point(560, 84)
        Me.cmdPCUDClientDef3Clear.Name = "cmdPCUDClientDef3Clear"
        Me.cmdPCUDClientDef3Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef3Clear.TabIndex = 512
        Me.cmdPCUDClientDef3Clear.Text = "Clear"
        Me.cmdPCUDClientDef3Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef2Clear
        '
        Me.cmdPCUDClientDef2Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef2Clear.Location = New System.Drawing.Point(560, 64)
        Me.cmdPCUDClientDef2Clear.Name = "cmdPCUDClientDef2Clear"
        Me.cmdPCUDClientDef2Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef2Clear.TabIndex = 511
        Me.cmdPCUDClientDef2Clear.Text = "Clear"
        Me.cmdPCUDClientDef2Clear.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef1Clear
        '
        Me.cmdPCUDClientDef1Clear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef1Clear.Location = New System.Drawing.Point(560, 44)
        Me.cmdPCUDClientDef1Clear.Name = "cmdPCUDClientDef1Clear"
        Me.cmdPCUDClientDef1Clear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCUDClientDef1Clear.TabIndex = 510
        Me.cmdPCUDClientDef1Clear.Text = "Clear"
        Me.cmdPCUDClientDef1Clear.UseVisualStyleBackColor = True
        '
        'cmdPCPovertyCatClear
        '
        Me.cmdPCPovertyCatClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCPovertyCatClear.Location = New System.Drawing.Point(560, 24)
        Me.cmdPCPovertyCatClear.Name = "cmdPCPovertyCatClear"
        Me.cmdPCPovertyCatClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCPovertyCatClear.TabIndex = 509
        Me.cmdPCPovertyCatClear.Text = "Clear"
        Me.cmdPCPovertyCatClear.UseVisualStyleBackColor = True
        '
        'cmdPCPrimaryMedicalCovClear
        '
        Me.cmdPCPrimaryMedicalCovClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCPrimaryMedicalCovClear.Location = New System.Drawing.Point(264, 244)
        Me.cmdPCPrimaryMedicalCovClear.Name = "cmdPCPrimaryMedicalCovClear"
        Me.cmdPCPrimaryMedicalCovClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCPrimaryMedicalCovClear.TabIndex = 508
        Me.cmdPCPrimaryMedicalCovClear.Text = "Clear"
        Me.cmdPCPrimaryMedicalCovClear.UseVisualStyleBackColor = True
        '
        'cmdPCCommunityCodeClear
        '
        Me.cmdPCCommunityCodeClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCCommunityCodeClear.Location = New System.Drawing.Point(264, 224)
        Me.cmdPCCommunityCodeClear.Name = "cmdPCCommunityCodeClear"
        Me.cmdPCCommunityCodeClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCCommunityCodeClear.TabIndex = 507
        Me.cmdPCCommunityCodeClear.Text = "Clear"
        Me.cmdPCCommunityCodeClear.UseVisualStyleBackColor = True
        '
        'cmdPCDescendancyClear
        '
        Me.cmdPCDescendancyClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCDescendancyClear.Location = New System.Drawing.Point(264, 204)
        Me.cmdPCDescendancyClear.Name = "cmdPCDescendancyClear"
        Me.cmdPCDescendancyClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCDescendancyClear.TabIndex = 506
        Me.cmdPCDescendancyClear.Text = "Clear"
        Me.cmdPCDescendancyClear.UseVisualStyleBackColor = True
        '
        'cmdPCClassBeneficiaryClear
        '
        Me.cmdPCClassBeneficiaryClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCClassBeneficiaryClear.Location = New System.Drawing.Point(264, 184)
        Me.cmdPCClassBeneficiaryClear.Name = "cmdPCClassBeneficiaryClear"
        Me.cmdPCClassBeneficiaryClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCClassBeneficiaryClear.TabIndex = 505
        Me.cmdPCClassBeneficiaryClear.Text = "Clear"
        Me.cmdPCClassBeneficiaryClear.UseVisualStyleBackColor = True
        '
        'cmdPCIHSEligStatusClear
        '
        Me.cmdPCIHSEligStatusClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCIHSEligStatusClear.Location = New System.Drawing.Point(264, 164)
        Me.cmdPCIHSEligStatusClear.Name = "cmdPCIHSEligStatusClear"
        Me.cmdPCIHSEligStatusClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCIHSEligStatusClear.TabIndex = 504
        Me.cmdPCIHSEligStatusClear.Text = "Clear"
        Me.cmdPCIHSEligStatusClear.UseVisualStyleBackColor = True
        '
        'cmdPCBloodQuantumClear
        '
        Me.cmdPCBloodQuantumClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCBloodQuantumClear.Location = New System.Drawing.Point(264, 144)
        Me.cmdPCBloodQuantumClear.Name = "cmdPCBloodQuantumClear"
        Me.cmdPCBloodQuantumClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCBloodQuantumClear.TabIndex = 503
        Me.cmdPCBloodQuantumClear.Text = "Clear"
        Me.cmdPCBloodQuantumClear.UseVisualStyleBackColor = True
        '
        'cmdPCTribalAffiliationClear
        '
        Me.cmdPCTribalAffiliationClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCTribalAffiliationClear.Location = New System.Drawing.Point(264, 124)
        Me.cmdPCTribalAffiliationClear.Name = "cmdPCTribalAffiliationClear"
        Me.cmdPCTribalAffiliationClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCTribalAffiliationClear.TabIndex = 502
        Me.cmdPCTribalAffiliationClear.Text = "Clear"
        Me.cmdPCTribalAffiliationClear.UseVisualStyleBackColor = True
        '
        'cmdPCSchoolBasedHlthCtrClear
        '
        Me.cmdPCSchoolBasedHlthCtrClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCSchoolBasedHlthCtrClear.Location = New System.Drawing.Point(264, 104)
        Me.cmdPCSchoolBasedHlthCtrClear.Name = "cmdPCSchoolBasedHlthCtrClear"
        Me.cmdPCSchoolBasedHlthCtrClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCSchoolBasedHlthCtrClear.TabIndex = 501
        Me.cmdPCSchoolBasedHlthCtrClear.Text = "Clear"
        Me.cmdPCSchoolBasedHlthCtrClear.UseVisualStyleBackColor = True
        '
        'cmdPCPubHousingPrimCareClear
        '
        Me.cmdPCPubHousingPrimCareClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCPubHousingPrimCareClear.Location = New System.Drawing.Point(264, 84)
        Me.cmdPCPubHousingPrimCareClear.Name = "cmdPCPubHousingPrimCareClear"
        Me.cmdPCPubHousingPrimCareClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCPubHousingPrimCareClear.TabIndex = 500
        Me.cmdPCPubHousingPrimCareClear.Text = "Clear"
        Me.cmdPCPubHousingPrimCareClear.UseVisualStyleBackColor = True
        '
        'cmdPCSlidingFeeClear
        '
        Me.cmdPCSlidingFeeClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCSlidingFeeClear.Location = New System.Drawing.Point(264, 64)
        Me.cmdPCSlidingFeeClear.Name = "cmdPCSlidingFeeClear"
        Me.cmdPCSlidingFeeClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCSlidingFeeClear.TabIndex = 499
        Me.cmdPCSlidingFeeClear.Text = "Clear"
        Me.cmdPCSlidingFeeClear.UseVisualStyleBackColor = True
        '
        'cmdPCLanguageBarrierClear
        '
        Me.cmdPCLanguageBarrierClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCLanguageBarrierClear.Location = New System.Drawing.Point(264, 44)
        Me.cmdPCLanguageBarrierClear.Name = "cmdPCLanguageBarrierClear"
        Me.cmdPCLanguageBarrierClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCLanguageBarrierClear.TabIndex = 496
        Me.cmdPCLanguageBarrierClear.Text = "Clear"
        Me.cmdPCLanguageBarrierClear.UseVisualStyleBackColor = True
        '
        'cmdPCMigrantWorkerStatusClear
        '
        Me.cmdPCMigrantWorkerStatusClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCMigrantWorkerStatusClear.Location = New System.Drawing.Point(264, 24)
        Me.cmdPCMigrantWorkerStatusClear.Name = "cmdPCMigrantWorkerStatusClear"
        Me.cmdPCMigrantWorkerStatusClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCMigrantWorkerStatusClear.TabIndex = 495
        Me.cmdPCMigrantWorkerStatusClear.Text = "Clear"
        Me.cmdPCMigrantWorkerStatusClear.UseVisualStyleBackColor = True
        '
        'cmdPCHomelessStatusClear
        '
        Me.cmdPCHomelessStatusClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCHomelessStatusClear.Location = New System.Drawing.Point(263, 4)
        Me.cmdPCHomelessStatusClear.Name = "cmdPCHomelessStatusClear"
        Me.cmdPCHomelessStatusClear.Size = New System.Drawing.Size(40, 20)
        Me.cmdPCHomelessStatusClear.TabIndex = 494
        Me.cmdPCHomelessStatusClear.Text = "Clear"
        Me.cmdPCHomelessStatusClear.UseVisualStyleBackColor = True
        '
        'txtPCPovertyPrcnt
        '
        Me.txtPCPovertyPrcnt.Location = New System.Drawing.Point(205, 308)
        Me.txtPCPovertyPrcnt.Name = "txtPCPovertyPrcnt"
        Me.txtPCPovertyPrcnt.Size = New System.Drawing.Size(48, 20)
        Me.txtPCPovertyPrcnt.TabIndex = 98
        '
        'txtPCFamilyIncome
        '
        Me.txtPCFamilyIncome.Location = New System.Drawing.Point(205, 288)
        Me.txtPCFamilyIncome.Name = "txtPCFamilyIncome"
        Me.txtPCFamilyIncome.Size = New System.Drawing.Size(48, 20)
        Me.txtPCFamilyIncome.TabIndex = 97
        '
        'lblPCPovertyPrcntTo
        '
        Me.lblPCPovertyPrcntTo.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblPCPovertyPrcntTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPCPovertyPrcntTo.Location = New System.Drawing.Point(253, 308)
        Me.lblPCPovertyPrcntTo.Name = "lblPCPovertyPrcntTo"
        Me.lblPCPovertyPrcntTo.Size = New System.Drawing.Size(48, 20)
        Me.lblPCPovertyPrcntTo.TabIndex = 96
        '
        'lblPCPovertyPrcntFrom
        '
        Me.lblPCPovertyPrcntFrom.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblPCPovertyPrcntFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPCPovertyPrcntFrom.Location = New System.Drawing.Point(204, 308)
        Me.lblPCPovertyPrcntFrom.Name = "lblPCPovertyPrcntFrom"
        Me.lblPCPovertyPrcntFrom.Size = New System.Drawing.Size(48, 20)
        Me.lblPCPovertyPrcntFrom.TabIndex = 95
        '
        'lblPCFamilyIncomeTo
        '
        Me.lblPCFamilyIncomeTo.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblPCFamilyIncomeTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPCFamilyIncomeTo.Location = New System.Drawing.Point(253, 288)
        Me.lblPCFamilyIncomeTo.Name = "lblPCFamilyIncomeTo"
        Me.lblPCFamilyIncomeTo.Size = New System.Drawing.Size(48, 20)
        Me.lblPCFamilyIncomeTo.TabIndex = 94
        '
        'lblPCFamilyIncomeFrom
        '
        Me.lblPCFamilyIncomeFrom.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblPCFamilyIncomeFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPCFamilyIncomeFrom.Location = New System.Drawing.Point(204, 288)
        Me.lblPCFamilyIncomeFrom.Name = "lblPCFamilyIncomeFrom"
        Me.lblPCFamilyIncomeFrom.Size = New System.Drawing.Size(48, 20)
        Me.lblPCFamilyIncomeFrom.TabIndex = 93
        '
        'lblPCFamilySizeTo
        '
        Me.lblPCFamilySizeTo.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblPCFamilySizeTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPCFamilySizeTo.Location = New System.Drawing.Point(253, 268)
        Me.lblPCFamilySizeTo.Name = "lblPCFamilySizeTo"
        Me.lblPCFamilySizeTo.Size = New System.Drawing.Size(48, 20)
        Me.lblPCFamilySizeTo.TabIndex = 92
        '
        'txtPCFamilySize
        '
        Me.txtPCFamilySize.Location = New System.Drawing.Point(205, 268)
        Me.txtPCFamilySize.Name = "txtPCFamilySize"
        Me.txtPCFamilySize.Size = New System.Drawing.Size(48, 20)
        Me.txtPCFamilySize.TabIndex = 90
        '
        'cmdPCUDClientDef10
        '
        Me.cmdPCUDClientDef10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef10.Location = New System.Drawing.Point(532, 224)
        Me.cmdPCUDClientDef10.Name = "cmdPCUDClientDef10"
        Me.cmdPCUDClientDef10.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef10.TabIndex = 89
        Me.cmdPCUDClientDef10.Text = "..."
        Me.cmdPCUDClientDef10.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef9
        '
        Me.cmdPCUDClientDef9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef9.Location = New System.Drawing.Point(532, 204)
        Me.cmdPCUDClientDef9.Name = "cmdPCUDClientDef9"
        Me.cmdPCUDClientDef9.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef9.TabIndex = 88
        Me.cmdPCUDClientDef9.Text = "..."
        Me.cmdPCUDClientDef9.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef8
        '
        Me.cmdPCUDClientDef8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef8.Location = New System.Drawing.Point(532, 184)
        Me.cmdPCUDClientDef8.Name = "cmdPCUDClientDef8"
        Me.cmdPCUDClientDef8.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef8.TabIndex = 87
        Me.cmdPCUDClientDef8.Text = "..."
        Me.cmdPCUDClientDef8.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef7
        '
        Me.cmdPCUDClientDef7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef7.Location = New System.Drawing.Point(532, 164)
        Me.cmdPCUDClientDef7.Name = "cmdPCUDClientDef7"
        Me.cmdPCUDClientDef7.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef7.TabIndex = 86
        Me.cmdPCUDClientDef7.Text = "..."
        Me.cmdPCUDClientDef7.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef6
        '
        Me.cmdPCUDClientDef6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef6.Location = New System.Drawing.Point(532, 144)
        Me.cmdPCUDClientDef6.Name = "cmdPCUDClientDef6"
        Me.cmdPCUDClientDef6.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef6.TabIndex = 85
        Me.cmdPCUDClientDef6.Text = "..."
        Me.cmdPCUDClientDef6.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef5
        '
        Me.cmdPCUDClientDef5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef5.Location = New System.Drawing.Point(532, 124)
        Me.cmdPCUDClientDef5.Name = "cmdPCUDClientDef5"
        Me.cmdPCUDClientDef5.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef5.TabIndex = 84
        Me.cmdPCUDClientDef5.Text = "..."
        Me.cmdPCUDClientDef5.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef4
        '
        Me.cmdPCUDClientDef4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef4.Location = New System.Drawing.Point(532, 104)
        Me.cmdPCUDClientDef4.Name = "cmdPCUDClientDef4"
        Me.cmdPCUDClientDef4.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef4.TabIndex = 83
        Me.cmdPCUDClientDef4.Text = "..."
        Me.cmdPCUDClientDef4.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef3
        '
        Me.cmdPCUDClientDef3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef3.Location = New System.Drawing.Point(532, 84)
        Me.cmdPCUDClientDef3.Name = "cmdPCUDClientDef3"
        Me.cmdPCUDClientDef3.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef3.TabIndex = 82
        Me.cmdPCUDClientDef3.Text = "..."
        Me.cmdPCUDClientDef3.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef2
        '
        Me.cmdPCUDClientDef2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef2.Location = New System.Drawing.Point(532, 64)
        Me.cmdPCUDClientDef2.Name = "cmdPCUDClientDef2"
        Me.cmdPCUDClientDef2.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef2.TabIndex = 81
        Me.cmdPCUDClientDef2.Text = "..."
        Me.cmdPCUDClientDef2.UseVisualStyleBackColor = True
        '
        'cmdPCUDClientDef1
        '
        Me.cmdPCUDClientDef1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCUDClientDef1.Location = New System.Drawing.Point(532, 44)
        Me.cmdPCUDClientDef1.Name = "cmdPCUDClientDef1"
        Me.cmdPCUDClientDef1.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCUDClientDef1.TabIndex = 80
        Me.cmdPCUDClientDef1.Text = "..."
        Me.cmdPCUDClientDef1.UseVisualStyleBackColor = True
        '
        'cmdPCSlidingFee
        '
        Me.cmdPCSlidingFee.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCSlidingFee.Location = New System.Drawing.Point(236, 63)
        Me.cmdPCSlidingFee.Name = "cmdPCSlidingFee"
        Me.cmdPCSlidingFee.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCSlidingFee.TabIndex = 79
        Me.cmdPCSlidingFee.Text = "..."
        Me.cmdPCSlidingFee.UseVisualStyleBackColor = True
        '
        'cmdPCPovertyCat
        '
        Me.cmdPCPovertyCat.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCPovertyCat.Location = New System.Drawing.Point(532, 23)
        Me.cmdPCPovertyCat.Name = "cmdPCPovertyCat"
        Me.cmdPCPovertyCat.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCPovertyCat.TabIndex = 78
        Me.cmdPCPovertyCat.Text = "..."
        Me.cmdPCPovertyCat.UseVisualStyleBackColor = True
        '
        'cmdPCPrimaryMedicalCov
        '
        Me.cmdPCPrimaryMedicalCov.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCPrimaryMedicalCov.Location = New System.Drawing.Point(236, 244)
        Me.cmdPCPrimaryMedicalCov.Name = "cmdPCPrimaryMedicalCov"
        Me.cmdPCPrimaryMedicalCov.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCPrimaryMedicalCov.TabIndex = 74
        Me.cmdPCPrimaryMedicalCov.Text = "..."
        Me.cmdPCPrimaryMedicalCov.UseVisualStyleBackColor = True
        '
        'cmdPCCommunityCode
        '
        Me.cmdPCCommunityCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCCommunityCode.Location = New System.Drawing.Point(236, 224)
        Me.cmdPCCommunityCode.Name = "cmdPCCommunityCode"
        Me.cmdPCCommunityCode.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCCommunityCode.TabIndex = 73
        Me.cmdPCCommunityCode.Text = "..."
        Me.cmdPCCommunityCode.UseVisualStyleBackColor = True
        '
        'cmdPCDescendancy
        '
        Me.cmdPCDescendancy.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCDescendancy.Location = New System.Drawing.Point(236, 204)
        Me.cmdPCDescendancy.Name = "cmdPCDescendancy"
        Me.cmdPCDescendancy.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCDescendancy.TabIndex = 72
        Me.cmdPCDescendancy.Text = "..."
        Me.cmdPCDescendancy.UseVisualStyleBackColor = True
        '
        'cmdPCClassBeneficiary
        '
        Me.cmdPCClassBeneficiary.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCClassBeneficiary.Location = New System.Drawing.Point(236, 184)
        Me.cmdPCClassBeneficiary.Name = "cmdPCClassBeneficiary"
        Me.cmdPCClassBeneficiary.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCClassBeneficiary.TabIndex = 71
        Me.cmdPCClassBeneficiary.Text = "..."
        Me.cmdPCClassBeneficiary.UseVisualStyleBackColor = True
        '
        'cmdPCIHSEligStatus
        '
        Me.cmdPCIHSEligStatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCIHSEligStatus.Location = New System.Drawing.Point(236, 164)
        Me.cmdPCIHSEligStatus.Name = "cmdPCIHSEligStatus"
        Me.cmdPCIHSEligStatus.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCIHSEligStatus.TabIndex = 70
        Me.cmdPCIHSEligStatus.Text = "..."
        Me.cmdPCIHSEligStatus.UseVisualStyleBackColor = True
        '
        'cmdPCBloodQuantum
        '
        Me.cmdPCBloodQuantum.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCBloodQuantum.Location = New System.Drawing.Point(236, 144)
        Me.cmdPCBloodQuantum.Name = "cmdPCBloodQuantum"
        Me.cmdPCBloodQuantum.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCBloodQuantum.TabIndex = 69
        Me.cmdPCBloodQuantum.Text = "..."
        Me.cmdPCBloodQuantum.UseVisualStyleBackColor = True
        '
        'cmdPCTribalAffiliation
        '
        Me.cmdPCTribalAffiliation.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCTribalAffiliation.Location = New System.Drawing.Point(236, 124)
        Me.cmdPCTribalAffiliation.Name = "cmdPCTribalAffiliation"
        Me.cmdPCTribalAffiliation.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCTribalAffiliation.TabIndex = 68
        Me.cmdPCTribalAffiliation.Text = "..."
        Me.cmdPCTribalAffiliation.UseVisualStyleBackColor = True
        '
        'cmdPCSchoolBasedHlthCtr
        '
        Me.cmdPCSchoolBasedHlthCtr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCSchoolBasedHlthCtr.Location = New System.Drawing.Point(236, 104)
        Me.cmdPCSchoolBasedHlthCtr.Name = "cmdPCSchoolBasedHlthCtr"
        Me.cmdPCSchoolBasedHlthCtr.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCSchoolBasedHlthCtr.TabIndex = 67
        Me.cmdPCSchoolBasedHlthCtr.Text = "..."
        Me.cmdPCSchoolBasedHlthCtr.UseVisualStyleBackColor = True
        '
        'cmdPCPubHousingPrimCare
        '
        Me.cmdPCPubHousingPrimCare.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCPubHousingPrimCare.Location = New System.Drawing.Point(236, 84)
        Me.cmdPCPubHousingPrimCare.Name = "cmdPCPubHousingPrimCare"
        Me.cmdPCPubHousingPrimCare.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCPubHousingPrimCare.TabIndex = 66
        Me.cmdPCPubHousingPrimCare.Text = "..."
        Me.cmdPCPubHousingPrimCare.UseVisualStyleBackColor = True
        '
        'cmdPCLanguageBarrier
        '
        Me.cmdPCLanguageBarrier.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCLanguageBarrier.Location = New System.Drawing.Point(236, 44)
        Me.cmdPCLanguageBarrier.Name = "cmdPCLanguageBarrier"
        Me.cmdPCLanguageBarrier.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCLanguageBarrier.TabIndex = 62
        Me.cmdPCLanguageBarrier.Text = "..."
        Me.cmdPCLanguageBarrier.UseVisualStyleBackColor = True
        '
        'cmdPCMigrantWorkerStatus
        '
        Me.cmdPCMigrantWorkerStatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCMigrantWorkerStatus.Location = New System.Drawing.Point(236, 24)
        Me.cmdPCMigrantWorkerStatus.Name = "cmdPCMigrantWorkerStatus"
        Me.cmdPCMigrantWorkerStatus.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCMigrantWorkerStatus.TabIndex = 61
        Me.cmdPCMigrantWorkerStatus.Text = "..."
        Me.cmdPCMigrantWorkerStatus.UseVisualStyleBackColor = True
        '
        'cmdPCHomelessStatus
        '
        Me.cmdPCHomelessStatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPCHomelessStatus.Location = New System.Drawing.Point(236, 4)
        Me.cmdPCHomelessStatus.Name = "cmdPCHomelessStatus"
        Me.cmdPCHomelessStatus.Size = New System.Drawing.Size(28, 20)
        Me.cmdPCHomelessStatus.TabIndex = 60
        Me.cmdPCHomelessStatus.Text = "..."
        Me.cmdPCHomelessStatus.UseVisualStyleBackColor = True
        '
        'cboPCUDClientDef10
        '
        Me.cboPCUDClientDef10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef10.FormattingEnabled = True
        Me.cboPCUDClientDef10.Location = New System.Drawing.Point(420, 225)
        Me.cboPCUDClientDef10.Name = "cboPCUDClientDef10"
        Me.cboPCUDClientDef10.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef10.TabIndex = 59
        '
        'cboPCUDClientDef9
        '
        Me.cboPCUDClientDef9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef9.FormattingEnabled = True
        Me.cboPCUDClientDef9.Location = New System.Drawing.Point(420, 205)
        Me.cboPCUDClientDef9.Name = "cboPCUDClientDef9"
        Me.cboPCUDClientDef9.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef9.TabIndex = 58
        '
        'cboPCUDClientDef8
        '
        Me.cboPCUDClientDef8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef8.FormattingEnabled = True
        Me.cboPCUDClientDef8.Location = New System.Drawing.Point(420, 185)
        Me.cboPCUDClientDef8.Name = "cboPCUDClientDef8"
        Me.cboPCUDClientDef8.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef8.TabIndex = 57
        '
        'cboPCUDClientDef7
        '
        Me.cboPCUDClientDef7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef7.FormattingEnabled = True
        Me.cboPCUDClientDef7.Location = New System.Drawing.Point(420, 165)
        Me.cboPCUDClientDef7.Name = "cboPCUDClientDef7"
        Me.cboPCUDClientDef7.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef7.TabIndex = 56
        '
        'cboPCUDClientDef6
        '
        Me.cboPCUDClientDef6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef6.FormattingEnabled = True
        Me.cboPCUDClientDef6.Location = New System.Drawing.Point(420, 145)
        Me.cboPCUDClientDef6.Name = "cboPCUDClientDef6"
        Me.cboPCUDClientDef6.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef6.TabIndex = 55
        '
        'cboPCUDClientDef5
        '
        Me.cboPCUDClientDef5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef5.FormattingEnabled = True
        Me.cboPCUDClientDef5.Location = New System.Drawing.Point(420, 124)
        Me.cboPCUDClientDef5.Name = "cboPCUDClientDef5"
        Me.cboPCUDClientDef5.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef5.TabIndex = 54
        '
        'cboPCUDClientDef4
        '
        Me.cboPCUDClientDef4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef4.FormattingEnabled = True
        Me.cboPCUDClientDef4.Location = New System.Drawing.Point(420, 105)
        Me.cboPCUDClientDef4.Name = "cboPCUDClientDef4"
        Me.cboPCUDClientDef4.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef4.TabIndex = 53
        '
        'cboPCUDClientDef3
        '
        Me.cboPCUDClientDef3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef3.FormattingEnabled = True
        Me.cboPCUDClientDef3.Location = New System.Drawing.Point(420, 84)
        Me.cboPCUDClientDef3.Name = "cboPCUDClientDef3"
        Me.cboPCUDClientDef3.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef3.TabIndex = 52
        '
        'cboPCUDClientDef2
        '
        Me.cboPCUDClientDef2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef2.FormattingEnabled = True
        Me.cboPCUDClientDef2.Location = New System.Drawing.Point(420, 65)
        Me.cboPCUDClientDef2.Name = "cboPCUDClientDef2"
        Me.cboPCUDClientDef2.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef2.TabIndex = 51
        '
        'cboPCUDClientDef1
        '
        Me.cboPCUDClientDef1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCUDClientDef1.FormattingEnabled = True
        Me.cboPCUDClientDef1.Location = New System.Drawing.Point(420, 45)
        Me.cboPCUDClientDef1.Name = "cboPCUDClientDef1"
        Me.cboPCUDClientDef1.Size = New System.Drawing.Size(112, 22)
        Me.cboPCUDClientDef1.TabIndex = 50
        '
        'cboPCSlidingFee
        '
        Me.cboPCSlidingFee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCSlidingFee.FormattingEnabled = True
        Me.cboPCSlidingFee.Location = New System.Drawing.Point(124, 64)
        Me.cboPCSlidingFee.Name = "cboPCSlidingFee"
        Me.cboPCSlidingFee.Size = New System.Drawing.Size(112, 22)
        Me.cboPCSlidingFee.TabIndex = 49
        '
        'cboPCPovertyCat
        '
        Me.cboPCPovertyCat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCPovertyCat.FormattingEnabled = True
        Me.cboPCPovertyCat.Location = New System.Drawing.Point(420, 24)
        Me.cboPCPovertyCat.Name = "cboPCPovertyCat"
        Me.cboPCPovertyCat.Size = New System.Drawing.Size(112, 22)
        Me.cboPCPovertyCat.TabIndex = 48
        '
        'cboPCPovertyPrcnt
        '
        Me.cboPCPovertyPrcnt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCPovertyPrcnt.FormattingEnabled = True
        Me.cboPCPovertyPrcnt.Location = New System.Drawing.Point(125, 308)
        Me.cboPCPovertyPrcnt.Name = "cboPCPovertyPrcnt"
        Me.cboPCPovertyPrcnt.Size = New System.Drawing.Size(80, 22)
        Me.cboPCPovertyPrcnt.TabIndex = 47
        '
        'cboPCVeteranStatus
        '
        Me.cboPCVeteranStatus.AddSelectedItemTextToCombo = True
        Me.cboPCVeteranStatus.AutoKeySearch = True
        Me.cboPCVeteranStatus.BulkUpdate = False
        Me.cboPCVeteranStatus.CalledFromTasking = False
        Me.cboPCVeteranStatus.CheckList = True
        Me.cboPCVeteranStatus.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.CheckList
        Me.cboPCVeteranStatus.GrandeItemList = False
        Me.cboPCVeteranStatus.Indented = False
        Me.cboPCVeteranStatus.Location = New System.Drawing.Point(420, 4)
        Me.cboPCVeteranStatus.MaxDropDownLines = 8
        Me.cboPCVeteranStatus.MaxListItems = 2147483647
        Me.cboPCVeteranStatus.MultiSelect = True
        Me.cboPCVeteranStatus.Name = "cboPCVeteranStatus"
        Me.cboPCVeteranStatus.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboPCVeteranStatus.Separator = ";"
        Me.cboPCVeteranStatus.Size = New System.Drawing.Size(112, 22)
        Me.cboPCVeteranStatus.TabIndex = 493
        '
        'cboPCFamilyIncome
        '
        Me.cboPCFamilyIncome.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCFamilyIncome.FormattingEnabled = True
        Me.cboPCFamilyIncome.Location = New System.Drawing.Point(125, 289)
        Me.cboPCFamilyIncome.Name = "cboPCFamilyIncome"
        Me.cboPCFamilyIncome.Size = New System.Drawing.Size(80, 22)
        Me.cboPCFamilyIncome.TabIndex = 46
        '
        'cboPCFamilySize
        '
        Me.cboPCFamilySize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPCFamilySize.FormattingEnabled = True
        Me.cboPCFamilySize.Location = New System.Drawing.Point(125, 268)
        Me.cboPCFamilySize.Name = "cboPCFamilySize"
    End Sub
End Class
