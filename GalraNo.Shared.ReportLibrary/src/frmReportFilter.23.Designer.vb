Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart15()
    '
    'cboPCFamilySize
    '
    Me.cboPCFamilySize.Size = New System.Drawing.Size(80, 22)
    Me.cboPCFamilySize.TabIndex = 45

    '
    'cboPCPrimaryMedicalCov
    '
    Me.cboPCPrimaryMedicalCov.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCPrimaryMedicalCov.FormattingEnabled = True
    Me.cboPCPrimaryMedicalCov.Location = New System.Drawing.Point(124, 245)
    Me.cboPCPrimaryMedicalCov.Name = "cboPCPrimaryMedicalCov"
    Me.cboPCPrimaryMedicalCov.Size = New System.Drawing.Size(112, 22)
    Me.cboPCPrimaryMedicalCov.TabIndex = 44

    '
    'cboPCCommunityCode
    '
    Me.cboPCCommunityCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCCommunityCode.FormattingEnabled = True
    Me.cboPCCommunityCode.Location = New System.Drawing.Point(124, 225)
    Me.cboPCCommunityCode.Name = "cboPCCommunityCode"
    Me.cboPCCommunityCode.Size = New System.Drawing.Size(112, 22)
    Me.cboPCCommunityCode.TabIndex = 43

    '
    'cboPCDescendancy
    '
    Me.cboPCDescendancy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCDescendancy.FormattingEnabled = True
    Me.cboPCDescendancy.Location = New System.Drawing.Point(124, 205)
    Me.cboPCDescendancy.Name = "cboPCDescendancy"
    Me.cboPCDescendancy.Size = New System.Drawing.Size(112, 22)
    Me.cboPCDescendancy.TabIndex = 42

    '
    'cboPCClassBeneficiary
    '
    Me.cboPCClassBeneficiary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCClassBeneficiary.FormattingEnabled = True
    Me.cboPCClassBeneficiary.Location = New System.Drawing.Point(124, 185)
    Me.cboPCClassBeneficiary.Name = "cboPCClassBeneficiary"
    Me.cboPCClassBeneficiary.Size = New System.Drawing.Size(112, 22)
    Me.cboPCClassBeneficiary.TabIndex = 41

    '
    'cboPCIHSEligStatus
    '
    Me.cboPCIHSEligStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCIHSEligStatus.FormattingEnabled = True
    Me.cboPCIHSEligStatus.Location = New System.Drawing.Point(124, 164)
    Me.cboPCIHSEligStatus.Name = "cboPCIHSEligStatus"
    Me.cboPCIHSEligStatus.Size = New System.Drawing.Size(112, 22)
    Me.cboPCIHSEligStatus.TabIndex = 40

    '
    'cboPCBloodQuantum
    '
    Me.cboPCBloodQuantum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCBloodQuantum.FormattingEnabled = True
    Me.cboPCBloodQuantum.Location = New System.Drawing.Point(124, 145)
    Me.cboPCBloodQuantum.Name = "cboPCBloodQuantum"
    Me.cboPCBloodQuantum.Size = New System.Drawing.Size(112, 22)
    Me.cboPCBloodQuantum.TabIndex = 39

    '
    'cboPCTribalAffiliation
    '
    Me.cboPCTribalAffiliation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCTribalAffiliation.FormattingEnabled = True
    Me.cboPCTribalAffiliation.Location = New System.Drawing.Point(124, 124)
    Me.cboPCTribalAffiliation.Name = "cboPCTribalAffiliation"
    Me.cboPCTribalAffiliation.Size = New System.Drawing.Size(112, 22)
    Me.cboPCTribalAffiliation.TabIndex = 38

    '
    'cboPCSchoolBasedHlthCtr
    '
    Me.cboPCSchoolBasedHlthCtr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCSchoolBasedHlthCtr.FormattingEnabled = True
    Me.cboPCSchoolBasedHlthCtr.Location = New System.Drawing.Point(124, 105)
    Me.cboPCSchoolBasedHlthCtr.Name = "cboPCSchoolBasedHlthCtr"
    Me.cboPCSchoolBasedHlthCtr.Size = New System.Drawing.Size(112, 22)
    Me.cboPCSchoolBasedHlthCtr.TabIndex = 37

    '
    'cboPCPubHousingPrimCare
    '
    Me.cboPCPubHousingPrimCare.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCPubHousingPrimCare.FormattingEnabled = True
    Me.cboPCPubHousingPrimCare.Location = New System.Drawing.Point(124, 85)
    Me.cboPCPubHousingPrimCare.Name = "cboPCPubHousingPrimCare"
    Me.cboPCPubHousingPrimCare.Size = New System.Drawing.Size(112, 22)
    Me.cboPCPubHousingPrimCare.TabIndex = 36

    '
    'cboPCLanguageBarrier
    '
    Me.cboPCLanguageBarrier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCLanguageBarrier.FormattingEnabled = True
    Me.cboPCLanguageBarrier.Location = New System.Drawing.Point(124, 44)
    Me.cboPCLanguageBarrier.Name = "cboPCLanguageBarrier"
    Me.cboPCLanguageBarrier.Size = New System.Drawing.Size(112, 22)
    Me.cboPCLanguageBarrier.TabIndex = 32

    '
    'cboPCMigrantWorkerStatus
    '
    Me.cboPCMigrantWorkerStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCMigrantWorkerStatus.FormattingEnabled = True
    Me.cboPCMigrantWorkerStatus.Location = New System.Drawing.Point(124, 25)
    Me.cboPCMigrantWorkerStatus.Name = "cboPCMigrantWorkerStatus"
    Me.cboPCMigrantWorkerStatus.Size = New System.Drawing.Size(112, 22)
    Me.cboPCMigrantWorkerStatus.TabIndex = 31

    '
    'cboPCHomelessStatus
    '
    Me.cboPCHomelessStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPCHomelessStatus.FormattingEnabled = True
    Me.cboPCHomelessStatus.Location = New System.Drawing.Point(124, 4)
    Me.cboPCHomelessStatus.Name = "cboPCHomelessStatus"
    Me.cboPCHomelessStatus.Size = New System.Drawing.Size(112, 22)
    Me.cboPCHomelessStatus.TabIndex = 30

    '
    'lblPCClientDefined10
    '
    Me.lblPCClientDefined10.Location = New System.Drawing.Point(310, 228)
    Me.lblPCClientDefined10.Name = "lblPCClientDefined10"
    Me.lblPCClientDefined10.Size = New System.Drawing.Size(110, 14)
    Me.lblPCClientDefined10.TabIndex = 29
    Me.lblPCClientDefined10.Text = "Client Defined 10"

    '
    'lblPCClientDefined9
    '
    Me.lblPCClientDefined9.Location = New System.Drawing.Point(310, 208)
    Me.lblPCClientDefined9.Name = "lblPCClientDefined9"
    Me.lblPCClientDefined9.Size = New System.Drawing.Size(110, 14)
    Me.lblPCClientDefined9.TabIndex = 28
    Me.lblPCClientDefined9.Text = "Client Defined 9"

    '
    'lblPCClientDefined8
    '
    Me.lblPCClientDefined8.Location = New System.Drawing.Point(310, 188)
    Me.lblPCClientDefined8.Name = "lblPCClientDefined8"
    Me.lblPCClientDefined8.Size = New System.Drawing.Size(110, 14)
    Me.lblPCClientDefined8.TabIndex = 27
    Me.lblPCClientDefined8.Text = "Client Defined 8"

    '
    'lblPCClientDefined7
    '
    Me.lblPCClientDefined7.Location = New System.Drawing.Point(310, 168)
    Me.lblPCClientDefined7.Name = "lblPCClientDefined7"
    Me.lblPCClientDefined7.Size = New System.Drawing.Size(110, 14)
    Me.lblPCClientDefined7.TabIndex = 26
    Me.lblPCClientDefined7.Text = "Client Defined 7"

    '
    'lblPCClientDefined6
    '
    Me.lblPCClientDefined6.Location = New System.Drawing.Point(310, 148)
    Me.lblPCClientDefined6.Name = "lblPCClientDefined6"
    Me.lblPCClientDefined6.Size = New System.Drawing.Size(110, 14)
    Me.lblPCClientDefined6.TabIndex = 25
    Me.lblPCClientDefined6.Text = "Client Defined 6"

    '
    'lblPCClientDefined5
    '
    Me.lblPCClientDefined5.Location = New System.Drawing.Point(310, 128)
    Me.lblPCClientDefined5.Name = "lblPCClientDefined5"
    Me.lblPCClientDefined5.Size = New System.Drawing.Size(110, 14)
    Me.lblPCClientDefined5.TabIndex = 24
    Me.lblPCClientDefined5.Text = "Client Defined 5"

    '
    'lblPCClientDefined4
    '
    Me.lblPCClientDefined4.Location = New System.Drawing.Point(310, 108)
    Me.lblPCClientDefined4.Name = "lblPCClientDefined4"
    Me.lblPCClientDefined4.Size = New System.Drawing.Size(110, 14)
    Me.lblPCClientDefined4.TabIndex = 23
    Me.lblPCClientDefined4.Text = "Client Defined 4"

    '
    'lblPCClientDefined3
    '
    Me.lblPCClientDefined3.Location = New System.Drawing.Point(310, 88)
    Me.lblPCClientDefined3.Name = "lblPCClientDefined3"
    Me.lblPCClientDefined3.Size = New System.Drawing.Size(110, 14)
    Me.lblPCClientDefined3.TabIndex = 22
    Me.lblPCClientDefined3.Text = "Client Defined 3"

    '
    'lblPCClientDefined2
    '
    Me.lblPCClientDefined2.Location = New System.Drawing.Point(310, 68)
    Me.lblPCClientDefined2.Name = "lblPCClientDefined2"
    Me.lblPCClientDefined2.Size = New System.Drawing.Size(110, 14)
    Me.lblPCClientDefined2.TabIndex = 21
    Me.lblPCClientDefined2.Text = "Client Defined 2"

    '
    'lblPCClientDefined1
    '
    Me.lblPCClientDefined1.Location = New System.Drawing.Point(310, 48)
    Me.lblPCClientDefined1.Name = "lblPCClientDefined1"
    Me.lblPCClientDefined1.Size = New System.Drawing.Size(110, 14)
    Me.lblPCClientDefined1.TabIndex = 20
    Me.lblPCClientDefined1.Text = "Client Defined 1"

    '
    'lblSlidingFeeSched
    '
    Me.lblSlidingFeeSched.AutoSize = True
    Me.lblSlidingFeeSched.Location = New System.Drawing.Point(4, 67)
    Me.lblSlidingFeeSched.Name = "lblSlidingFeeSched"
    Me.lblSlidingFeeSched.Size = New System.Drawing.Size(93, 14)
    Me.lblSlidingFeeSched.TabIndex = 19
    Me.lblSlidingFeeSched.Text = "Sliding Fee Sched"

    '
    'lblPCPovertyCategory
    '
    Me.lblPCPovertyCategory.AutoSize = True
    Me.lblPCPovertyCategory.Location = New System.Drawing.Point(310, 27)
    Me.lblPCPovertyCategory.Name = "lblPCPovertyCategory"
    Me.lblPCPovertyCategory.Size = New System.Drawing.Size(91, 14)
    Me.lblPCPovertyCategory.TabIndex = 18
    Me.lblPCPovertyCategory.Text = "Poverty Category"

    '
    'lblPCPovertyPercentage
    '
    Me.lblPCPovertyPercentage.AutoSize = True
    Me.lblPCPovertyPercentage.Location = New System.Drawing.Point(5, 312)
    Me.lblPCPovertyPercentage.Name = "lblPCPovertyPercentage"
    Me.lblPCPovertyPercentage.Size = New System.Drawing.Size(102, 14)
    Me.lblPCPovertyPercentage.TabIndex = 17
    Me.lblPCPovertyPercentage.Text = "Poverty Percentage"

    '
    'lblPCFamilyIncome
    '
    Me.lblPCFamilyIncome.AutoSize = True
    Me.lblPCFamilyIncome.Location = New System.Drawing.Point(5, 292)
    Me.lblPCFamilyIncome.Name = "lblPCFamilyIncome"
    Me.lblPCFamilyIncome.Size = New System.Drawing.Size(74, 14)
    Me.lblPCFamilyIncome.TabIndex = 16
    Me.lblPCFamilyIncome.Text = "Family Income"

    '
    'lblPCFamilySize
    '
    Me.lblPCFamilySize.AutoSize = True
    Me.lblPCFamilySize.Location = New System.Drawing.Point(5, 272)
    Me.lblPCFamilySize.Name = "lblPCFamilySize"
    Me.lblPCFamilySize.Size = New System.Drawing.Size(61, 14)
    Me.lblPCFamilySize.TabIndex = 15
    Me.lblPCFamilySize.Text = "Family Size"

    '
    'lblPCPrimaryMedicalCov
    '
    Me.lblPCPrimaryMedicalCov.AutoSize = True
    Me.lblPCPrimaryMedicalCov.Location = New System.Drawing.Point(4, 248)
    Me.lblPCPrimaryMedicalCov.Name = "lblPCPrimaryMedicalCov"
    Me.lblPCPrimaryMedicalCov.Size = New System.Drawing.Size(104, 14)
    Me.lblPCPrimaryMedicalCov.TabIndex = 14
    Me.lblPCPrimaryMedicalCov.Text = "Primary Medical Cov"

    '
    'lblPCCommunityCode
    '
    Me.lblPCCommunityCode.AutoSize = True
    Me.lblPCCommunityCode.Location = New System.Drawing.Point(4, 228)
    Me.lblPCCommunityCode.Name = "lblPCCommunityCode"
    Me.lblPCCommunityCode.Size = New System.Drawing.Size(87, 14)
    Me.lblPCCommunityCode.TabIndex = 13
    Me.lblPCCommunityCode.Text = "Community Code"

    '
    'lblPCDescendancy
    '
    Me.lblPCDescendancy.AutoSize = True
    Me.lblPCDescendancy.Location = New System.Drawing.Point(4, 208)
    Me.lblPCDescendancy.Name = "lblPCDescendancy"
    Me.lblPCDescendancy.Size = New System.Drawing.Size(74, 14)
    Me.lblPCDescendancy.TabIndex = 12
    Me.lblPCDescendancy.Text = "Descendancy"

    '
    'lblPCClassBeneficiary
    '
    Me.lblPCClassBeneficiary.AutoSize = True
    Me.lblPCClassBeneficiary.Location = New System.Drawing.Point(4, 188)
    Me.lblPCClassBeneficiary.Name = "lblPCClassBeneficiary"
    Me.lblPCClassBeneficiary.Size = New System.Drawing.Size(92, 14)
    Me.lblPCClassBeneficiary.TabIndex = 11
    Me.lblPCClassBeneficiary.Text = "Class/Beneficiary"

    '
    'lblPCIHSEligStatus
    '
    Me.lblPCIHSEligStatus.AutoSize = True
    Me.lblPCIHSEligStatus.Location = New System.Drawing.Point(4, 168)
    Me.lblPCIHSEligStatus.Name = "lblPCIHSEligStatus"
    Me.lblPCIHSEligStatus.Size = New System.Drawing.Size(76, 14)
    Me.lblPCIHSEligStatus.TabIndex = 10
    Me.lblPCIHSEligStatus.Text = "IHS Elig Status"

    '
    'lblPCBloodQuantum
    '
    Me.lblPCBloodQuantum.AutoSize = True
    Me.lblPCBloodQuantum.Location = New System.Drawing.Point(4, 148)
    Me.lblPCBloodQuantum.Name = "lblPCBloodQuantum"
    Me.lblPCBloodQuantum.Size = New System.Drawing.Size(80, 14)
    Me.lblPCBloodQuantum.TabIndex = 9
    Me.lblPCBloodQuantum.Text = "Blood Quantum"

    '
    'lblPCTribalAffiliation
    '
    Me.lblPCTribalAffiliation.AutoSize = True
    Me.lblPCTribalAffiliation.Location = New System.Drawing.Point(4, 128)
    Me.lblPCTribalAffiliation.Name = "lblPCTribalAffiliation"
    Me.lblPCTribalAffiliation.Size = New System.Drawing.Size(80, 14)
    Me.lblPCTribalAffiliation.TabIndex = 8
    Me.lblPCTribalAffiliation.Text = "Tribal Affiliation"

    '
    'lblPCScoolBasedHlthCtr
    '
    Me.lblPCScoolBasedHlthCtr.AutoSize = True
    Me.lblPCScoolBasedHlthCtr.Location = New System.Drawing.Point(4, 108)
    Me.lblPCScoolBasedHlthCtr.Name = "lblPCScoolBasedHlthCtr"
    Me.lblPCScoolBasedHlthCtr.Size = New System.Drawing.Size(112, 14)
    Me.lblPCScoolBasedHlthCtr.TabIndex = 7
    Me.lblPCScoolBasedHlthCtr.Text = "School Based Hlth Ctr"

    '
    'lblPCPubHousingPrimCare
    '
    Me.lblPCPubHousingPrimCare.AutoSize = True
    Me.lblPCPubHousingPrimCare.Location = New System.Drawing.Point(4, 88)
    Me.lblPCPubHousingPrimCare.Name = "lblPCPubHousingPrimCare"
    Me.lblPCPubHousingPrimCare.Size = New System.Drawing.Size(116, 14)
    Me.lblPCPubHousingPrimCare.TabIndex = 6
    Me.lblPCPubHousingPrimCare.Text = "Pub Housing Prim Care"

    '
    'lblPCVeteranStatus
    '
    Me.lblPCVeteranStatus.AutoSize = True
    Me.lblPCVeteranStatus.Location = New System.Drawing.Point(310, 8)
    Me.lblPCVeteranStatus.Name = "lblPCVeteranStatus"
    Me.lblPCVeteranStatus.Size = New System.Drawing.Size(79, 14)
    Me.lblPCVeteranStatus.TabIndex = 5
    Me.lblPCVeteranStatus.Text = "Veteran Status"

    '
    'lblPCLanguageBarrier
    '
    Me.lblPCLanguageBarrier.AutoSize = True
    Me.lblPCLanguageBarrier.Location = New System.Drawing.Point(4, 48)
    Me.lblPCLanguageBarrier.Name = "lblPCLanguageBarrier"
    Me.lblPCLanguageBarrier.Size = New System.Drawing.Size(91, 14)
    Me.lblPCLanguageBarrier.TabIndex = 2
    Me.lblPCLanguageBarrier.Text = "Language Barrier"

    '
    'lblPCMigrantWorker
    '
    Me.lblPCMigrantWorker.AutoSize = True
    Me.lblPCMigrantWorker.Location = New System.Drawing.Point(4, 28)
    Me.lblPCMigrantWorker.Name = "lblPCMigrantWorker"
    Me.lblPCMigrantWorker.Size = New System.Drawing.Size(114, 14)
    Me.lblPCMigrantWorker.TabIndex = 1
    Me.lblPCMigrantWorker.Text = "Migrant Worker Status"

    '
    'lblPCHomelessStatus
    '
    Me.lblPCHomelessStatus.AutoSize = True
    Me.lblPCHomelessStatus.Location = New System.Drawing.Point(4, 8)
    Me.lblPCHomelessStatus.Name = "lblPCHomelessStatus"
    Me.lblPCHomelessStatus.Size = New System.Drawing.Size(88, 14)
    Me.lblPCHomelessStatus.TabIndex = 0
    Me.lblPCHomelessStatus.Text = "Homeless Status"

    '
    'lblPCFamilySizeFrom
    '
    Me.lblPCFamilySizeFrom.BackColor = System.Drawing.SystemColors.ActiveCaptionText
    Me.lblPCFamilySizeFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblPCFamilySizeFrom.Location = New System.Drawing.Point(204, 268)
    Me.lblPCFamilySizeFrom.Name = "lblPCFamilySizeFrom"
    Me.lblPCFamilySizeFrom.Size = New System.Drawing.Size(48, 20)
    Me.lblPCFamilySizeFrom.TabIndex = 91

    '
    '_vseTab_16
    '
    Me._vseTab_16.Caption = "Problems"
    Me._vseTab_16.Controls.Add(Me.cboProbNumberFilter)
    Me._vseTab_16.Controls.Add(Me.cboProbNumber)
    Me._vseTab_16.Controls.Add(Me.lblProbNumber)
    Me._vseTab_16.Controls.Add(Me.cmdProbClearTab)
    Me._vseTab_16.Controls.Add(Me.tabProblemTab)
    Me._vseTab_16.Dock = System.Windows.Forms.DockStyle.Fill
    Me._vseTab_16.Location = New System.Drawing.Point(0, 0)
    Me._vseTab_16.Name = "_vseTab_16"
    Me._vseTab_16.Size = New System.Drawing.Size(608, 392)
    Me._vseTab_16.TabIndex = 0
    Me._vseTab_16.Text = "Problems"

    '
    'cboProbNumberFilter
    '
    Me.cboProbNumberFilter.BackColor = System.Drawing.SystemColors.Window
    Me.cboProbNumberFilter.Cursor = System.Windows.Forms.Cursors.Default
    Me.cboProbNumberFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboProbNumberFilter.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboProbNumberFilter.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboProbNumberFilter.Location = New System.Drawing.Point(314, 301)
    Me.cboProbNumberFilter.Name = "cboProbNumberFilter"
    Me.cboProbNumberFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cboProbNumberFilter.Size = New System.Drawing.Size(112, 22)
    Me.cboProbNumberFilter.TabIndex = 412

    '
    'cboProbNumber
    '
    Me.cboProbNumber.BackColor = System.Drawing.SystemColors.Window
    Me.cboProbNumber.Cursor = System.Windows.Forms.Cursors.Default
    Me.cboProbNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboProbNumber.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboProbNumber.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboProbNumber.Location = New System.Drawing.Point(431, 301)
    Me.cboProbNumber.Name = "cboProbNumber"
    Me.cboProbNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cboProbNumber.Size = New System.Drawing.Size(45, 22)
    Me.cboProbNumber.TabIndex = 413

    '
    'lblProbNumber
    '
    Me.lblProbNumber.BackColor = System.Drawing.SystemColors.Control
    Me.lblProbNumber.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblProbNumber.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblProbNumber.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblProbNumber.Location = New System.Drawing.Point(199, 301)
    Me.lblProbNumber.Name = "lblProbNumber"
    Me.lblProbNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblProbNumber.Size = New System.Drawing.Size(113, 17)
    Me.lblProbNumber.TabIndex = 414
    Me.lblProbNumber.Text = "Number of Problems"

    '
    'cmdProbClearTab
    '
    Me.cmdProbClearTab.Location = New System.Drawing.Point(483, 298)
    Me.cmdProbClearTab.Name = "cmdProbClearTab"
    Me.cmdProbClearTab.Size = New System.Drawing.Size(117, 27)
    Me.cmdProbClearTab.TabIndex = 4
    Me.cmdProbClearTab.Text = "Clear Problems"
    Me.cmdProbClearTab.UseVisualStyleBackColor = True

    '
    'tabProblemTab
    '
    Me.tabProblemTab.Alignment = System.Windows.Forms.TabAlignment.Top
    Me.tabProblemTab.CurrTab = 1
    Me.tabProblemTab.FlatMode = False
    Me.tabProblemTab.Location = New System.Drawing.Point(4, 2)
    Me.tabProblemTab.MinTabWidth = 60
    Me.tabProblemTab.MultiRow = False
    Me.tabProblemTab.Name = "tabProblemTab"
    Me.tabProblemTab.Processing = False
    Me.tabProblemTab.Size = New System.Drawing.Size(595, 310)
    Me.tabProblemTab.TabIndex = 3
    Me.tabProblemTab.TabPages.Add(Me.tabProblemsPage1)
    Me.tabProblemTab.TabPages.Add(Me.tabProblemsPage2)
    Me.tabProblemTab.TabsPerPage = 2

    '
    'tabProblemsPage1
    '
    Me.tabProblemsPage1.Caption = "Problems Search"
    Me.tabProblemsPage1.Controls.Add(Me.vscrProbSearch)
    Me.tabProblemsPage1.Controls.Add(Me.cmdProbRemoveSearch)
    Me.tabProblemsPage1.Controls.Add(Me.cmdProbAddSearch)
    Me.tabProblemsPage1.Controls.Add(Me.picProbFrameSearch)
    Me.tabProblemsPage1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tabProblemsPage1.Location = New System.Drawing.Point(0, 0)
    Me.tabProblemsPage1.Name = "tabProblemsPage1"
    Me.tabProblemsPage1.Size = New System.Drawing.Size(591, 286)
    Me.tabProblemsPage1.TabIndex = 0
    Me.tabProblemsPage1.Text = "Problems Search"

    '
    'vscrProbSearch
    '
    Me.vscrProbSearch.Cursor = System.Windows.Forms.Cursors.Default
    Me.vscrProbSearch.LargeChange = 1
    Me.vscrProbSearch.Location = New System.Drawing.Point(470, 0)
    Me.vscrProbSearch.Maximum = 32767
    Me.vscrProbSearch.Name = "vscrProbSearch"
    Me.vscrProbSearch.Size = New System.Drawing.Size(17, 6)
    Me.vscrProbSearch.TabIndex = 94
    Me.vscrProbSearch.TabStop = True

    '
    'cmdProbRemoveSearch
    '
    Me.cmdProbRemoveSearch.BackColor = System.Drawing.SystemColors.Control
    Me.cmdProbRemoveSearch.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdProbRemoveSearch.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdProbRemoveSearch.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdProbRemoveSearch.Location = New System.Drawing.Point(498, 6)
    Me.cmdProbRemoveSearch.Name = "cmdProbRemoveSearch"
    Me.cmdProbRemoveSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdProbRemoveSearch.Size = New System.Drawing.Size(76, 6)
    Me.cmdProbRemoveSearch.TabIndex = 93
    Me.cmdProbRemoveSearch.Text = "Remove"
    Me.cmdProbRemoveSearch.UseVisualStyleBackColor = False

    '
    'cmdProbAddSearch
    '
    Me.cmdProbAddSearch.BackColor = System.Drawing.SystemColors.Control
    Me.cmdProbAddSearch.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdProbAddSearch.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdProbAddSearch.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdProbAddSearch.Location = New System.Drawing.Point(498, 6)
    Me.cmdProbAddSearch.Name = "cmdProbAddSearch"
    Me.cmdProbAddSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdProbAddSearch.Size = New System.Drawing.Size(76, 6)
    Me.cmdProbAddSearch.TabIndex = 92
    Me.cmdProbAddSearch.Text = "Add"
    Me.cmdProbAddSearch.UseVisualStyleBackColor = False

    '
    'picProbFrameSearch
    '
    Me.picProbFrameSearch.BackColor = System.Drawing.SystemColors.Control
    Me.picProbFrameSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.picProbFrameSearch.Controls.Add(Me.picProbSearch)
    Me.picProbFrameSearch.Cursor = System.Windows.Forms.Cursors.Default
    Me.picProbFrameSearch.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picProbFrameSearch.ForeColor = System.Drawing.SystemColors.ControlText
    Me.picProbFrameSearch.Location = New System.Drawing.Point(1, 0)
    Me.picProbFrameSearch.Name = "picProbFrameSearch"
    Me.picProbFrameSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.picProbFrameSearch.Size = New System.Drawing.Size(469, 10)
    Me.picProbFrameSearch.TabIndex = 90
    Me.picProbFrameSearch.TabStop = True

    '
    'picProbSearch
    '
    Me.picProbSearch.BackColor = System.Drawing.SystemColors.Control
    Me.picProbSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.picProbSearch.Controls.Add(Me._fraProbSearchCode_0)
    Me.picProbSearch.Controls.Add(Me.Label1)
    Me.picProbSearch.Controls.Add(Me.Label2)
    Me.picProbSearch.Cursor = System.Windows.Forms.Cursors.Default
    Me.picProbSearch.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picProbSearch.ForeColor = System.Drawing.SystemColors.ControlText
    Me.picProbSearch.Location = New System.Drawing.Point(4, -2)
    Me.picProbSearch.Name = "picProbSearch"
    Me.picProbSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.picProbSearch.Size = New System.Drawing.Size(460, 10)
    Me.picProbSearch.TabIndex = 38
    Me.picProbSearch.TabStop = True

    '
    '_fraProbSearchCode_0
    '
    Me._fraProbSearchCode_0.BackColor = System.Drawing.SystemColors.Control
    Me._fraProbSearchCode_0.Controls.Add(Me._lblProbDateTo_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._lblProbDateFrom_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._cboProbDay_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._cboProbMonth_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._cboProbYear_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._chkProbHaveNotHad_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._chkProbNotHad_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._fraProbANDOR_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._chkProbHad_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._cboProbBeforeAfter_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._optProblemsExclude_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._optProblemsInclude_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._cmdProbClear_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._cboProblems_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._cmdProblemsSearch_0)
    Me._fraProbSearchCode_0.Controls.Add(Me._lblProbYearMonthDay_0)
    Me._fraProbSearchCode_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._fraProbSearchCode_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraProbSearchCode.SetIndex(Me._fraProbSearchCode_0, CType(0, Short))
    Me._fraProbSearchCode_0.Location = New System.Drawing.Point(4, 0)
    Me._fraProbSearchCode_0.Name = "_fraProbSearchCode_0"
    Me._fraProbSearchCode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._fraProbSearchCode_0.Size = New System.Drawing.Size(454, 6)
    Me._fraProbSearchCode_0.TabIndex = 39
    Me._fraProbSearchCode_0.TabStop = False

    '
    '_lblProbDateTo_0
    '
    Me._lblProbDateTo_0.BackColor = System.Drawing.SystemColors.Control
    Me._lblProbDateTo_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me._lblProbDateTo_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._lblProbDateTo_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._lblProbDateTo_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblProbDateTo.SetIndex(Me._lblProbDateTo_0, CType(0, Short))
    Me._lblProbDateTo_0.Location = New System.Drawing.Point(375, 6)
    Me._lblProbDateTo_0.Name = "_lblProbDateTo_0"
    Me._lblProbDateTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._lblProbDateTo_0.Size = New System.Drawing.Size(73, 6)
    Me._lblProbDateTo_0.TabIndex = 0

    '
    '_lblProbDateFrom_0
    '
    Me._lblProbDateFrom_0.BackColor = System.Drawing.SystemColors.Control
    Me._lblProbDateFrom_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me._lblProbDateFrom_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._lblProbDateFrom_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._lblProbDateFrom_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblProbDateFrom.SetIndex(Me._lblProbDateFrom_0, CType(0, Short))
    Me._lblProbDateFrom_0.Location = New System.Drawing.Point(293, 6)
    Me._lblProbDateFrom_0.Name = "_lblProbDateFrom_0"
    Me._lblProbDateFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._lblProbDateFrom_0.Size = New System.Drawing.Size(73, 6)
    Me._lblProbDateFrom_0.TabIndex = 1

    '
    '_cboProbDay_0
    '
    Me._cboProbDay_0.BackColor = System.Drawing.SystemColors.Window
    Me._cboProbDay_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._cboProbDay_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me._cboProbDay_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._cboProbDay_0.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboProbDay.SetIndex(Me._cboProbDay_0, CType(0, Short))
    Me._cboProbDay_0.Location = New System.Drawing.Point(382, 6)
    Me._cboProbDay_0.Name = "_cboProbDay_0"
    Me._cboProbDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._cboProbDay_0.Size = New System.Drawing.Size(49, 22)
    Me._cboProbDay_0.TabIndex = 395

    '
    '_cboProbMonth_0
    '
    Me._cboProbMonth_0.BackColor = System.Drawing.SystemColors.Window
    Me._cboProbMonth_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._cboProbMonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me._cboProbMonth_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._cboProbMonth_0.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboProbMonth.SetIndex(Me._cboProbMonth_0, CType(0, Short))
    Me._cboProbMonth_0.Location = New System.Drawing.Point(324, 6)
    Me._cboProbMonth_0.Name = "_cboProbMonth_0"
    Me._cboProbMonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._cboProbMonth_0.Size = New System.Drawing.Size(53, 22)
    Me._cboProbMonth_0.TabIndex = 394

    '
    '_cboProbYear_0
    '
    Me._cboProbYear_0.BackColor = System.Drawing.SystemColors.Window
    Me._cboProbYear_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._cboProbYear_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me._cboProbYear_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._cboProbYear_0.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboProbYear.SetIndex(Me._cboProbYear_0, CType(0, Short))
    Me._cboProbYear_0.Location = New System.Drawing.Point(274, 6)
    Me._cboProbYear_0.Name = "_cboProbYear_0"
    Me._cboProbYear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._cboProbYear_0.Size = New System.Drawing.Size(45, 22)
    Me._cboProbYear_0.TabIndex = 393

    '
    '_chkProbHaveNotHad_0
    '
    Me._chkProbHaveNotHad_0.BackColor = System.Drawing.SystemColors.Control
    Me._chkProbHaveNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._chkProbHaveNotHad_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._chkProbHaveNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkProbHaveNotHad.SetIndex(Me._chkProbHaveNotHad_0, CType(0, Short))
    Me._chkProbHaveNotHad_0.Location = New System.Drawing.Point(272, 6)
    Me._chkProbHaveNotHad_0.Name = "_chkProbHaveNotHad_0"
    Me._chkProbHaveNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._chkProbHaveNotHad_0.Size = New System.Drawing.Size(157, 6)
    Me._chkProbHaveNotHad_0.TabIndex = 49
    Me._chkProbHaveNotHad_0.Text = "Who Have Not Had Since"
    Me._chkProbHaveNotHad_0.UseVisualStyleBackColor = False

    '
    '_chkProbNotHad_0
    '
    Me._chkProbNotHad_0.BackColor = System.Drawing.SystemColors.Control
    Me._chkProbNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._chkProbNotHad_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._chkProbNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkProbNotHad.SetIndex(Me._chkProbNotHad_0, CType(0, Short))
    Me._chkProbNotHad_0.Location = New System.Drawing.Point(269, 6)
    Me._chkProbNotHad_0.Name = "_chkProbNotHad_0"
    Me._chkProbNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._chkProbNotHad_0.Size = New System.Drawing.Size(176, 6)
    Me._chkProbNotHad_0.TabIndex = 46
    Me._chkProbNotHad_0.Text = "Who Have Never Had"
    Me._chkProbNotHad_0.UseVisualStyleBackColor = False

    '
    '_fraProbANDOR_0
    '
    Me._fraProbANDOR_0.BackColor = System.Drawing.SystemColors.Control
    Me._fraProbANDOR_0.Controls.Add(Me._optProbAnd_0)
    Me._fraProbANDOR_0.Controls.Add(Me._optProbOr_0)
    Me._fraProbANDOR_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._fraProbANDOR_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraProbANDOR.SetIndex(Me._fraProbANDOR_0, CType(0, Short))
    Me._fraProbANDOR_0.Location = New System.Drawing.Point(285, 6)
    Me._fraProbANDOR_0.Name = "_fraProbANDOR_0"
    Me._fraProbANDOR_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._fraProbANDOR_0.Size = New System.Drawing.Size(145, 6)
    Me._fraProbANDOR_0.TabIndex = 40
    Me._fraProbANDOR_0.TabStop = False

    '
    '_optProbAnd_0
    '
    Me._optProbAnd_0.BackColor = System.Drawing.SystemColors.Control
    Me._optProbAnd_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._optProbAnd_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._optProbAnd_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optProbAnd.SetIndex(Me._optProbAnd_0, CType(0, Short))
    Me._optProbAnd_0.Location = New System.Drawing.Point(9, 6)
    Me._optProbAnd_0.Name = "_optProbAnd_0"
    Me._optProbAnd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._optProbAnd_0.Size = New System.Drawing.Size(66, 6)
    Me._optProbAnd_0.TabIndex = 41
    Me._optProbAnd_0.TabStop = True
    Me._optProbAnd_0.Text = "AND"
    Me._optProbAnd_0.UseVisualStyleBackColor = False

    '
    '_optProbOr_0
    '
    Me._optProbOr_0.BackColor = System.Drawing.SystemColors.Control
    Me._optProbOr_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._optProbOr_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._optProbOr_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optProbOr.SetIndex(Me._optProbOr_0, CType(0, Short))
    Me._optProbOr_0.Location = New System.Drawing.Point(82, 6)
    Me._optProbOr_0.Name = "_optProbOr_0"
    Me._optProbOr_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._optProbOr_0.Size = New System.Drawing.Size(57, 6)
    Me._optProbOr_0.TabIndex = 42
    Me._optProbOr_0.TabStop = True
    Me._optProbOr_0.Text = "OR"
    Me._optProbOr_0.UseVisualStyleBackColor = False

    '
    '_chkProbHad_0
    '
    Me._chkProbHad_0.BackColor = System.Drawing.SystemColors.Control
    Me._chkProbHad_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._chkProbHad_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._chkProbHad_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkProbHad.SetIndex(Me._chkProbHad_0, CType(0, Short))
    Me._chkProbHad_0.Location = New System.Drawing.Point(269, 6)
    Me._chkProbHad_0.Name = "_chkProbHad_0"
    Me._chkProbHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._chkProbHad_0.Size = New System.Drawing.Size(164, 6)
    Me._chkProbHad_0.TabIndex = 47
    Me._chkProbHad_0.Text = "Who Have Ever Had"
    Me._chkProbHad_0.UseVisualStyleBackColor = False

    '
    '_cboProbBeforeAfter_0
    '
    Me._cboProbBeforeAfter_0.BackColor = System.Drawing.SystemColors.Window
    Me._cboProbBeforeAfter_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._cboProbBeforeAfter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me._cboProbBeforeAfter_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._cboProbBeforeAfter_0.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboProbBeforeAfter.SetIndex(Me._cboProbBeforeAfter_0, CType(0, Short))
    Me._cboProbBeforeAfter_0.Location = New System.Drawing.Point(270, 6)
    Me._cboProbBeforeAfter_0.Name = "_cboProbBeforeAfter_0"
    Me._cboProbBeforeAfter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._cboProbBeforeAfter_0.Size = New System.Drawing.Size(105, 22)
    Me._cboProbBeforeAfter_0.TabIndex = 48

    '
    '_optProblemsExclude_0
    '
    Me._optProblemsExclude_0.BackColor = System.Drawing.SystemColors.Control
    Me._optProblemsExclude_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._optProblemsExclude_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._optProblemsExclude_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optProblemsExclude.SetIndex(Me._optProblemsExclude_0, CType(0, Short))
    Me._optProblemsExclude_0.Location = New System.Drawing.Point(364, 6)
    Me._optProblemsExclude_0.Name = "_optProblemsExclude_0"
    Me._optProblemsExclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._optProblemsExclude_0.Size = New System.Drawing.Size(84, 6)
    Me._optProblemsExclude_0.TabIndex = 45
    Me._optProblemsExclude_0.TabStop = True
    Me._optProblemsExclude_0.Text = "Exclude"
    Me._optProblemsExclude_0.UseVisualStyleBackColor = False

    '
    '_optProblemsInclude_0
    '
    Me._optProblemsInclude_0.BackColor = System.Drawing.SystemColors.Control
    Me._optProblemsInclude_0.Checked = True
    Me._optProblemsInclude_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._optProblemsInclude_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._optProblemsInclude_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optProblemsInclude.SetIndex(Me._optProblemsInclude_0, CType(0, Short))
    Me._optProblemsInclude_0.Location = New System.Drawing.Point(286, 6)
    Me._optProblemsInclude_0.Name = "_optProblemsInclude_0"
    Me._optProblemsInclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._optProblemsInclude_0.Size = New System.Drawing.Size(74, 6)
    Me._optProblemsInclude_0.TabIndex = 44
    Me._optProblemsInclude_0.TabStop = True
    Me._optProblemsInclude_0.Text = "Include"
    Me._optProblemsInclude_0.UseVisualStyleBackColor = False

    '
    '_cmdProbClear_0
    '
    Me._cmdProbClear_0.BackColor = System.Drawing.SystemColors.Control
    Me._cmdProbClear_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._cmdProbClear_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._cmdProbClear_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdProbClear.SetIndex(Me._cmdProbClear_0, CType(0, Short))
    Me._cmdProbClear_0.Location = New System.Drawing.Point(305, 6)
    Me._cmdProbClear_0.Name = "_cmdProbClear_0"
    Me._cmdProbClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._cmdProbClear_0.Size = New System.Drawing.Size(59, 6)
    Me._cmdProbClear_0.TabIndex = 51
    Me._cmdProbClear_0.Text = "Clear"
    Me._cmdProbClear_0.UseVisualStyleBackColor = False

    '
    '_cboProblems_0
    '
    Me._cboProblems_0.BackColor = System.Drawing.SystemColors.Window
    Me._cboProblems_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._cboProblems_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._cboProblems_0.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboProblems.SetIndex(Me._cboProblems_0, CType(0, Short))
    Me._cboProblems_0.ItemHeight = 14
    Me._cboProblems_0.Location = New System.Drawing.Point(5, 6)
    Me._cboProblems_0.Name = "_cboProblems_0"
    Me._cboProblems_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._cboProblems_0.Size = New System.Drawing.Size(263, 4)
    Me._cboProblems_0.TabIndex = 43

    '
    '_cmdProblemsSearch_0
    '
    Me.cmdProblemsSearch.SetIndex(Me._cmdProblemsSearch_0, CType(0, Short))
    Me._cmdProblemsSearch_0.Location = New System.Drawing.Point(276, 6)
    Me._cmdProblemsSearch_0.Name = "_cmdProblemsSearch_0"
    Me._cmdProblemsSearch_0.Size = New System.Drawing.Size(29, 6)
    Me._cmdProblemsSearch_0.TabIndex = 50
    Me._cmdProblemsSearch_0.Text = "..."

    '
    '_lblProbYearMonthDay_0
    '
    Me._lblProbYearMonthDay_0.BackColor = System.Drawing.SystemColors.Control
    Me._lblProbYearMonthDay_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._lblProbYearMonthDay_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._lblProbYearMonthDay_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblProbYearMonthDay.SetIndex(Me._lblProbYearMonthDay_0, CType(0, Short))
    Me._lblProbYearMonthDay_0.Location = New System.Drawing.Point(283, 6)
    Me._lblProbYearMonthDay_0.Name = "_lblProbYearMonthDay_0"
    Me._lblProbYearMonthDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._lblProbYearMonthDay_0.Size = New System.Drawing.Size(131, 6)
    Me._lblProbYearMonthDay_0.TabIndex = 396
    Me._lblProbYearMonthDay_0.Text = "Year     Month     Day"

    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.Color.White
    Me.Label1.Location = New System.Drawing.Point(656, 6)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(1, 6)
    Me.Label1.TabIndex = 40
    Me.Label1.Visible = False

    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.Color.FromArgb(128, 128, 128)
    Me.Label2.Location = New System.Drawing.Point(656, 6)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(1, 6)
    Me.Label2.TabIndex = 41
    Me.Label2.Visible = False

    '
    'tabProblemsPage2
    '
    Me.tabProblemsPage2.Caption = "Problems Filter"
    Me.tabProblemsPage2.Controls.Add(Me.cboProbActive)
    Me.tabProblemsPage2.Controls.Add(Me.lblProbeActive)
    Me.tabProblemsPage2.Controls.Add(Me.fraProbFilter)
    Me.tabProblemsPage2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tabProblemsPage2.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.tabProblemsPage2.Location = New System.Drawing.Point(0, 0)
    Me.tabProblemsPage2.Name = "tabProblemsPage2"
    Me.tabProblemsPage2.Size = New System.Drawing.Size(591, 286)
    Me.tabProblemsPage2.TabIndex = 0
    Me.tabProblemsPage2.Text = "Problems Filter"

    '
    'cboProbActive
    '
    Me.cboProbActive.BackColor = System.Drawing.SystemColors.Window
    Me.cboProbActive.Cursor = System.Windows.Forms.Cursors.Default
    Me.cboProbActive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboProbActive.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboProbActive.ForeColor = System.Drawing.SystemColors.WindowText
    Me.cboProbActive.Location = New System.Drawing.Point(421, 25)
    Me.cboProbActive.Name = "cboProbActive"
    Me.cboProbActive.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cboProbActive.Size = New System.Drawing.Size(97, 22)
    Me.cboProbActive.TabIndex = 90

    '
    'lblProbeActive
    '
    Me.lblProbeActive.BackColor = System.Drawing.SystemColors.Control
    Me.lblProbeActive.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblProbeActive.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblProbeActive.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblProbeActive.Location = New System.Drawing.Point(421, 5)
    Me.lblProbeActive.Name = "lblProbeActive"
    Me.lblProbeActive.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblProbeActive.Size = New System.Drawing.Size(109, 19)
    Me.lblProbeActive.TabIndex = 89
    Me.lblProbeActive.Text = "Problem Status"

    '
    'fraProbFilter
    '
    Me.fraProbFilter.BackColor = System.Drawing.SystemColors.Control
    Me.fraProbFilter.Controls.Add(Me.lblProbCreateTimestampTo)
    Me.fraProbFilter.Controls.Add(Me.txtProbCreateTimestamp)
    Me.fraProbFilter.Controls.Add(Me.cboProbCreateTimestamp)
    Me.fraProbFilter.Controls.Add(Me.lblProbCreateTimestamp)
    Me.fraProbFilter.Controls.Add(Me.cmdProbUserSearchClear)
    Me.fraProbFilter.Controls.Add(Me.cboProbUserSearch)
    Me.fraProbFilter.Controls.Add(Me.cmdProbUserSearch)
    Me.fraProbFilter.Controls.Add(Me.lblProbResolvedBy)
    Me.fraProbFilter.Controls.Add(Me.txtProbOnsetDate)
    Me.fraProbFilter.Controls.Add(Me.txtProbResolvedDate)
    Me.fraProbFilter.Controls.Add(Me.txtProbSite)
    Me.fraProbFilter.Controls.Add(Me.cboProbSite)
    Me.fraProbFilter.Controls.Add(Me.lblProbSite)
    Me.fraProbFilter.Controls.Add(Me.cboProbSide)
    Me.fraProbFilter.Controls.Add(Me.lblProbSide)
    Me.fraProbFilter.Controls.Add(Me.cboProbSecondCondition)
    Me.fraProbFilter.Controls.Add(Me.lblProbSecondCondition)
    Me.fraProbFilter.Controls.Add(Me.cboProbChronic)
    Me.fraProbFilter.Controls.Add(Me.lblProbChronic)
    Me.fraProbFilter.Controls.Add(Me.cmdProbClinicStatusClear)
    Me.fraProbFilter.Controls.Add(Me.cboProbClinicStatus)
    Me.fraProbFilter.Controls.Add(Me.txtProbResolvedReason)
    Me.fraProbFilter.Controls.Add(Me.txtProbDescription)
    Me.fraProbFilter.Controls.Add(Me.cboProbResolvedReason)
    Me.fraProbFilter.Controls.Add(Me.cboProbResolvedDate)
    Me.fraProbFilter.Controls.Add(Me.cboProbOnsetDate)
    Me.fraProbFilter.Controls.Add(Me.cboProbDescription)
    Me.fraProbFilter.Controls.Add(Me.cmdProbClinicStatus)
    Me.fraProbFilter.Controls.Add(Me.lblProbResolvedDateTo)
    Me.fraProbFilter.Controls.Add(Me.lblProbResolvedDateFrom)
    Me.fraProbFilter.Controls.Add(Me.lblProbOnsetDateFrom)
    Me.fraProbFilter.Controls.Add(Me.lblProbOnsetDateTo)
    Me.fraProbFilter.Controls.Add(Me.lblProbClinicStatus)
    Me.fraProbFilter.Controls.Add(Me.lblProbResolvedReason)
    Me.fraProbFilter.Controls.Add(Me.lblProbResolvedDate)
    Me.fraProbFilter.Controls.Add(Me.lblProbOnsetDate)

    End Sub

#End Region
End Class
