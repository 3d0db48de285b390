Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
		Me.fraPatient.Controls.Add(lblPPatientContact)
		Me.fraPatient.Controls.Add(cbdPPatientContactClear)
		Me.fraPatient.Controls.Add(cboPPatientContact)
		Me.fraPatient.Controls.Add(cmdPPatientContactSearch)
		Me.fraPatient.Controls.Add(cmdPtZipClear)
		Me.fraPatient.Controls.Add(cmdPtZip)
		Me.fraPatient.Controls.Add(cboPtZip)
		Me.fraPatient.Controls.Add(lblPtZip)
		Me.fraPatient.Controls.Add(cmdPtSexClear)
		Me.fraPatient.Controls.Add(cmdPtSex)
		Me.fraPatient.Controls.Add(cboPtSex)
		Me.fraPatient.Controls.Add(lblPtSex)
		Me.fraPatient.Controls.Add(lblPPatientStatus)
		Me.fraPatient.Controls.Add(cmdPPatientSearchClear)
		Me.fraPatient.Controls.Add(cboPPatientStatus)
		Me.fraPatient.Controls.Add(cmdPPatientSearch)
		Me.fraPatient.Controls.Add(txtPtPersonNumber)
		Me.fraPatient.Controls.Add(lblPPersonNumber)
		Me.fraPatient.Controls.Add(cmdPCEtnicityClear)
		Me.fraPatient.Controls.Add(cmdPCEtnicity)
		Me.fraPatient.Controls.Add(cboPCEtnicity)
		Me.fraPatient.Controls.Add(lblPCEtnicity)
		Me.fraPatient.Controls.Add(cmdPCRaceClear)
		Me.fraPatient.Controls.Add(cmdPCRace)
		Me.fraPatient.Controls.Add(cboPCRace)
		Me.fraPatient.Controls.Add(optNextMDOnly)
		Me.fraPatient.Controls.Add(optNextMDExclude)
		Me.fraPatient.Controls.Add(optNextMDAndAll)
		Me.fraPatient.Controls.Add(txtPtDeceased)
		Me.fraPatient.Controls.Add(_chkPatient_0)
		Me.fraPatient.Controls.Add(_cboPtFilter_0)
		Me.fraPatient.Controls.Add(_cboPtFilter_2)
		Me.fraPatient.Controls.Add(_cboPtFilter_3)
		Me.fraPatient.Controls.Add(_cboPtFilter_4)
		Me.fraPatient.Controls.Add(_cboPtFilter_5)
		Me.fraPatient.Controls.Add(_cboPtFilter_6)
		Me.fraPatient.Controls.Add(_cboPtFilter_7)
		Me.fraPatient.Controls.Add(_cboPtFilter_8)
		Me.fraPatient.Controls.Add(_cboPtFilter_9)
		Me.fraPatient.Controls.Add(_cboPtFilter_10)
		Me.fraPatient.Controls.Add(txtPtLastName)
		Me.fraPatient.Controls.Add(txtPtFirstName)
		Me.fraPatient.Controls.Add(txtPtAddress1)
		Me.fraPatient.Controls.Add(txtPtCity)
		Me.fraPatient.Controls.Add(txtPtHomePhone)
		Me.fraPatient.Controls.Add(txtPtAge)
		Me.fraPatient.Controls.Add(txtPtState)
		Me.fraPatient.Controls.Add(txtPMidName)
		Me.fraPatient.Controls.Add(_cboPtFilter_1)
		Me.fraPatient.Controls.Add(_cmdPatientTabClear_0)
		Me.fraPatient.Controls.Add(cboPersonPayer)
		Me.fraPatient.Controls.Add(_cmdClearTab_5)
		Me.fraPatient.Controls.Add(_cmbPatientTabSearch_0)
		Me.fraPatient.Controls.Add(txtPtDOB)
		Me.fraPatient.Controls.Add(_lblPatient_12)
		Me.fraPatient.Controls.Add(lblPtDOBTo)
		Me.fraPatient.Controls.Add(lblPtAgeTo)
		Me.fraPatient.Controls.Add(_lblPatient_11)
		Me.fraPatient.Controls.Add(_lblPatient_2)
		Me.fraPatient.Controls.Add(_lblPatient_0)
		Me.fraPatient.Controls.Add(_lblPatient_4)
		Me.fraPatient.Controls.Add(_lblPatient_5)
		Me.fraPatient.Controls.Add(_lblPatient_6)
		Me.fraPatient.Controls.Add(_lblPatient_7)
		Me.fraPatient.Controls.Add(_lblPatient_8)
		Me.fraPatient.Controls.Add(_lblPatient_10)
		Me.fraPatient.Controls.Add(_lblPatient_1)
		Me.fraPatient.Controls.Add(lblPtDOBFrom)
		Me.fraPatient.Controls.Add(lblPtAgeFrom)
		Me.fraPatient.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraPatient.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraPatient.Location = New System.Drawing.Point(4, 2)
		Me.fraPatient.Name = "fraPatient"
		Me.fraPatient.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraPatient.Size = New System.Drawing.Size(596, 394)
		Me.fraPatient.TabIndex = 8
		Me.fraPatient.TabStop = False
		Me.fraPatient.Text = "Filter"
		Me.cmdPRiskLevelClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPRiskLevelClear.Location = New System.Drawing.Point(268, 328)
		Me.cmdPRiskLevelClear.Name = "cmdPRiskLevelClear"
		Me.cmdPRiskLevelClear.Size = New System.Drawing.Size(40, 20)
		Me.cmdPRiskLevelClear.TabIndex = 529
		Me.cmdPRiskLevelClear.Text = "Clear"
		Me.cmdPRiskLevelClear.UseVisualStyleBackColor = True
		Me.cmdPRiskLevel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPRiskLevel.Location = New System.Drawing.Point(240, 328)
		Me.cmdPRiskLevel.Name = "cmdPRiskLevel"
		Me.cmdPRiskLevel.Size = New System.Drawing.Size(28, 20)
		Me.cmdPRiskLevel.TabIndex = 528
		Me.cmdPRiskLevel.Text = "..."
		Me.cmdPRiskLevel.UseVisualStyleBackColor = True
		Me.cboPRiskLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPRiskLevel.FormattingEnabled = True
		Me.cboPRiskLevel.Location = New System.Drawing.Point(76, 329)
		Me.cboPRiskLevel.Name = "cboPRiskLevel"
		Me.cboPRiskLevel.Size = New System.Drawing.Size(159, 22)
		Me.cboPRiskLevel.TabIndex = 527
		Me.lblPRiskLevel.AutoSize = True
		Me.lblPRiskLevel.Location = New System.Drawing.Point(4, 330)
		Me.lblPRiskLevel.Name = "lblPRiskLevel"
		Me.lblPRiskLevel.Size = New System.Drawing.Size(56, 14)
		Me.lblPRiskLevel.TabIndex = 526
		Me.lblPRiskLevel.Text = "Risk Level"
		Me.cboPNextMdStatus.FormattingEnabled = True
		Me.cboPNextMdStatus.Location = New System.Drawing.Point(398, 311)
		Me.cboPNextMdStatus.Name = "cboPNextMdStatus"
		Me.cboPNextMdStatus.Size = New System.Drawing.Size(121, 22)
		Me.cboPNextMdStatus.TabIndex = 525
		Me.lblPNextMDStatus.AutoSize = True
		Me.lblPNextMDStatus.Location = New System.Drawing.Point(395, 294)
		Me.lblPNextMDStatus.Name = "lblPNextMDStatus"
		Me.lblPNextMDStatus.Size = New System.Drawing.Size(138, 14)
		Me.lblPNextMDStatus.TabIndex = 524
		Me.lblPNextMDStatus.Text = "Patient Portal Patient Status"
		Me.lblPPatientContact.AutoSize = True
		Me.lblPPatientContact.Location = New System.Drawing.Point(388, 110)
		Me.lblPPatientContact.Name = "lblPPatientContact"
		Me.lblPPatientContact.Size = New System.Drawing.Size(131, 14)
		Me.lblPPatientContact.TabIndex = 523
		Me.lblPPatientContact.Text = "Preferred Contact Method"
		Me.cbdPPatientContactClear.BackColor = System.Drawing.SystemColors.Control
		Me.cbdPPatientContactClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbdPPatientContactClear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbdPPatientContactClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cbdPPatientContactClear.Location = New System.Drawing.Point(529, 152)
		Me.cbdPPatientContactClear.Name = "cbdPPatientContactClear"
		Me.cbdPPatientContactClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbdPPatientContactClear.Size = New System.Drawing.Size(55, 22)
		Me.cbdPPatientContactClear.TabIndex = 522
		Me.cbdPPatientContactClear.Text = "Clear"
		Me.cbdPPatientContactClear.UseVisualStyleBackColor = False
		Me.cboPPatientContact.BackColor = System.Drawing.SystemColors.Window
		Me.cboPPatientContact.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboPPatientContact.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPPatientContact.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboPPatientContact.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPPatientContact.Location = New System.Drawing.Point(392, 127)
		Me.cboPPatientContact.Name = "cboPPatientContact"
		Me.cboPPatientContact.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboPPatientContact.Size = New System.Drawing.Size(161, 22)
		Me.cboPPatientContact.TabIndex = 520
		Me.cmdPPatientContactSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPPatientContactSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPPatientContactSearch.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPPatientContactSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPPatientContactSearch.Location = New System.Drawing.Point(558, 127)
		Me.cmdPPatientContactSearch.Name = "cmdPPatientContactSearch"
		Me.cmdPPatientContactSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPPatientContactSearch.Size = New System.Drawing.Size(27, 24)
		Me.cmdPPatientContactSearch.TabIndex = 521
		Me.cmdPPatientContactSearch.Text = "..."
		Me.cmdPPatientContactSearch.UseVisualStyleBackColor = False
		Me.cmdPtZipClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPtZipClear.Location = New System.Drawing.Point(268, 213)
		Me.cmdPtZipClear.Name = "cmdPtZipClear"
		Me.cmdPtZipClear.Size = New System.Drawing.Size(40, 20)
		Me.cmdPtZipClear.TabIndex = 519
		Me.cmdPtZipClear.Text = "Clear"
		Me.cmdPtZipClear.UseVisualStyleBackColor = True
		Me.cmdPtZip.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPtZip.Location = New System.Drawing.Point(240, 213)
		Me.cmdPtZip.Name = "cmdPtZip"
		Me.cmdPtZip.Size = New System.Drawing.Size(28, 20)
		Me.cmdPtZip.TabIndex = 518
		Me.cmdPtZip.Text = "..."
		Me.cmdPtZip.UseVisualStyleBackColor = True
		Me.cboPtZip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPtZip.FormattingEnabled = True
		Me.cboPtZip.Location = New System.Drawing.Point(76, 213)
		Me.cboPtZip.Name = "cboPtZip"
		Me.cboPtZip.Size = New System.Drawing.Size(160, 22)
		Me.cboPtZip.TabIndex = 517
		Me.lblPtZip.BackColor = System.Drawing.SystemColors.Control
		Me.lblPtZip.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPtZip.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPtZip.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPtZip.Location = New System.Drawing.Point(6, 217)
		Me.lblPtZip.Name = "lblPtZip"
		Me.lblPtZip.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPtZip.Size = New System.Drawing.Size(67, 17)
		Me.lblPtZip.TabIndex = 516
		Me.lblPtZip.Text = "Zip"
		Me.cmdPtSexClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPtSexClear.Location = New System.Drawing.Point(268, 122)
		Me.cmdPtSexClear.Name = "cmdPtSexClear"
		Me.cmdPtSexClear.Size = New System.Drawing.Size(40, 20)
		Me.cmdPtSexClear.TabIndex = 515
		Me.cmdPtSexClear.Text = "Clear"
		Me.cmdPtSexClear.UseVisualStyleBackColor = True
		Me.cmdPtSex.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPtSex.Location = New System.Drawing.Point(240, 122)
		Me.cmdPtSex.Name = "cmdPtSex"
		Me.cmdPtSex.Size = New System.Drawing.Size(28, 20)
		Me.cmdPtSex.TabIndex = 514
		Me.cmdPtSex.Text = "..."
		Me.cmdPtSex.UseVisualStyleBackColor = True
		Me.cboPtSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPtSex.FormattingEnabled = True
		Me.cboPtSex.Location = New System.Drawing.Point(76, 123)
		Me.cboPtSex.Name = "cboPtSex"
		Me.cboPtSex.Size = New System.Drawing.Size(160, 22)
		Me.cboPtSex.TabIndex = 513
		Me.lblPtSex.BackColor = System.Drawing.SystemColors.Control
		Me.lblPtSex.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPtSex.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPtSex.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPtSex.Location = New System.Drawing.Point(4, 127)
		Me.lblPtSex.Name = "lblPtSex"
		Me.lblPtSex.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPtSex.Size = New System.Drawing.Size(67, 17)
		Me.lblPtSex.TabIndex = 512
		Me.lblPtSex.Text = "Gender"
		Me.lblPPatientStatus.AutoSize = True
		Me.lblPPatientStatus.Location = New System.Drawing.Point(388, 57)
		Me.lblPPatientStatus.Name = "lblPPatientStatus"
		Me.lblPPatientStatus.Size = New System.Drawing.Size(73, 14)
		Me.lblPPatientStatus.TabIndex = 511
		Me.lblPPatientStatus.Text = "Patient Status"
		Me.cmdPPatientSearchClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPPatientSearchClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPPatientSearchClear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPPatientSearchClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPPatientSearchClear.Location = New System.Drawing.Point(529, 99)
		Me.cmdPPatientSearchClear.Name = "cmdPPatientSearchClear"
		Me.cmdPPatientSearchClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPPatientSearchClear.Size = New System.Drawing.Size(55, 22)
		Me.cmdPPatientSearchClear.TabIndex = 510
		Me.cmdPPatientSearchClear.Text = "Clear"
		Me.cmdPPatientSearchClear.UseVisualStyleBackColor = False
		Me.cboPPatientStatus.BackColor = System.Drawing.SystemColors.Window
		Me.cboPPatientStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboPPatientStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPPatientStatus.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboPPatientStatus.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPPatientStatus.Location = New System.Drawing.Point(392, 74)
		Me.cboPPatientStatus.Name = "cboPPatientStatus"
		Me.cboPPatientStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboPPatientStatus.Size = New System.Drawing.Size(161, 22)
		Me.cboPPatientStatus.TabIndex = 508
		Me.cmdPPatientSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPPatientSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPPatientSearch.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPPatientSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPPatientSearch.Location = New System.Drawing.Point(558, 74)
		Me.cmdPPatientSearch.Name = "cmdPPatientSearch"
		Me.cmdPPatientSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPPatientSearch.Size = New System.Drawing.Size(27, 24)
		Me.cmdPPatientSearch.TabIndex = 509
		Me.cmdPPatientSearch.Text = "..."
		Me.cmdPPatientSearch.UseVisualStyleBackColor = False
		Me.txtPtPersonNumber.AcceptsReturn = True
		Me.txtPtPersonNumber.BackColor = System.Drawing.SystemColors.Window
		Me.txtPtPersonNumber.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPtPersonNumber.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPtPersonNumber.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPtPersonNumber.Location = New System.Drawing.Point(472, 28)
		Me.txtPtPersonNumber.MaxLength = 50
		Me.txtPtPersonNumber.Name = "txtPtPersonNumber"
		Me.txtPtPersonNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPtPersonNumber.Size = New System.Drawing.Size(111, 20)
		Me.txtPtPersonNumber.TabIndex = 507
		Me.lblPPersonNumber.BackColor = System.Drawing.SystemColors.Control
		Me.lblPPersonNumber.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPPersonNumber.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPPersonNumber.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPPersonNumber.Location = New System.Drawing.Point(388, 12)
		Me.lblPPersonNumber.Name = "lblPPersonNumber"
		Me.lblPPersonNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPPersonNumber.Size = New System.Drawing.Size(68, 15)
		Me.lblPPersonNumber.TabIndex = 505
		Me.lblPPersonNumber.Text = "Person Nbr"
		Me.cmdPCEtnicityClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPCEtnicityClear.Location = New System.Drawing.Point(268, 303)
		Me.cmdPCEtnicityClear.Name = "cmdPCEtnicityClear"
		Me.cmdPCEtnicityClear.Size = New System.Drawing.Size(40, 20)
		Me.cmdPCEtnicityClear.TabIndex = 504
		Me.cmdPCEtnicityClear.Text = "Clear"
		Me.cmdPCEtnicityClear.UseVisualStyleBackColor = True
		Me.cmdPCEtnicity.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPCEtnicity.Location = New System.Drawing.Point(240, 303)
		Me.cmdPCEtnicity.Name = "cmdPCEtnicity"
		Me.cmdPCEtnicity.Size = New System.Drawing.Size(28, 20)
		Me.cmdPCEtnicity.TabIndex = 503
		Me.cmdPCEtnicity.Text = "..."
		Me.cmdPCEtnicity.UseVisualStyleBackColor = True
		Me.cboPCEtnicity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPCEtnicity.FormattingEnabled = True
		Me.cboPCEtnicity.Location = New System.Drawing.Point(76, 304)
		Me.cboPCEtnicity.Name = "cboPCEtnicity"
		Me.cboPCEtnicity.Size = New System.Drawing.Size(159, 22)
		Me.cboPCEtnicity.TabIndex = 502
		Me.lblPCEtnicity.AutoSize = True
		Me.lblPCEtnicity.Location = New System.Drawing.Point(4, 305)
		Me.lblPCEtnicity.Name = "lblPCEtnicity"
		Me.lblPCEtnicity.Size = New System.Drawing.Size(47, 14)
		Me.lblPCEtnicity.TabIndex = 501
		Me.lblPCEtnicity.Text = "Ethnicity"
		Me.cmdPCRaceClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPCRaceClear.Location = New System.Drawing.Point(268, 281)
		Me.cmdPCRaceClear.Name = "cmdPCRaceClear"
		Me.cmdPCRaceClear.Size = New System.Drawing.Size(40, 20)
		Me.cmdPCRaceClear.TabIndex = 500
		Me.cmdPCRaceClear.Text = "Clear"
		Me.cmdPCRaceClear.UseVisualStyleBackColor = True
		Me.cmdPCRace.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPCRace.Location = New System.Drawing.Point(240, 281)
		Me.cmdPCRace.Name = "cmdPCRace"
		Me.cmdPCRace.Size = New System.Drawing.Size(28, 20)
		Me.cmdPCRace.TabIndex = 499
		Me.cmdPCRace.Text = "..."
		Me.cmdPCRace.UseVisualStyleBackColor = True
		Me.cboPCRace.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPCRace.FormattingEnabled = True
		Me.cboPCRace.Location = New System.Drawing.Point(76, 281)
		Me.cboPCRace.Name = "cboPCRace"
		Me.cboPCRace.Size = New System.Drawing.Size(160, 22)
		Me.cboPCRace.TabIndex = 498
		Me.optNextMDOnly.AutoSize = True
		Me.optNextMDOnly.Location = New System.Drawing.Point(397, 273)
		Me.optNextMDOnly.Name = "optNextMDOnly"
		Me.optNextMDOnly.Size = New System.Drawing.Size(153, 18)
		Me.optNextMDOnly.TabIndex = 491
		Me.optNextMDOnly.Text = "Only Patient Portal Patients"
		Me.optNextMDOnly.UseVisualStyleBackColor = True
		Me.optNextMDExclude.AutoSize = True
		Me.optNextMDExclude.Location = New System.Drawing.Point(397, 252)
		Me.optNextMDExclude.Name = "optNextMDExclude"
		Me.optNextMDExclude.Size = New System.Drawing.Size(169, 18)
		Me.optNextMDExclude.TabIndex = 490
		Me.optNextMDExclude.Text = "Exclude Patient Portal Patients"
		Me.optNextMDExclude.UseVisualStyleBackColor = True
		Me.optNextMDAndAll.AutoSize = True
		Me.optNextMDAndAll.Checked = True
		Me.optNextMDAndAll.Location = New System.Drawing.Point(397, 231)
		Me.optNextMDAndAll.Name = "optNextMDAndAll"
		Me.optNextMDAndAll.Size = New System.Drawing.Size(165, 18)
		Me.optNextMDAndAll.TabIndex = 489
		Me.optNextMDAndAll.TabStop = True
		Me.optNextMDAndAll.Text = "Include Patient Portal Patients"
		Me.optNextMDAndAll.UseVisualStyleBackColor = True
		Me.txtPtDeceased.AcceptsReturn = True
		Me.txtPtDeceased.BackColor = System.Drawing.SystemColors.Window
		Me.txtPtDeceased.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPtDeceased.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPtDeceased.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPtDeceased.Location = New System.Drawing.Point(156, 258)
		Me.txtPtDeceased.MaxLength = 50
		Me.txtPtDeceased.Name = "txtPtDeceased"
		Me.txtPtDeceased.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPtDeceased.Size = New System.Drawing.Size(227, 20)
		Me.txtPtDeceased.TabIndex = 463
		Me._chkPatient_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkPatient_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkPatient_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkPatient_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPatient.SetIndex(_chkPatient_0, CType(0, Short))
		Me._chkPatient_0.Location = New System.Drawing.Point(392, 162)
		Me._chkPatient_0.Name = "_chkPatient_0"
		Me._chkPatient_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkPatient_0.Size = New System.Drawing.Size(122, 15)
		Me._chkPatient_0.TabIndex = 477
		Me._chkPatient_0.Text = "Patient coverage"
		Me._chkPatient_0.UseVisualStyleBackColor = False
		Me._cboPtFilter_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPtFilter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPtFilter_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPtFilter_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPtFilter.SetIndex(_cboPtFilter_0, CType(0, Short))
		Me._cboPtFilter_0.Location = New System.Drawing.Point(76, 12)
		Me._cboPtFilter_0.Name = "_cboPtFilter_0"
		Me._cboPtFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPtFilter_0.Size = New System.Drawing.Size(79, 22)
		Me._cboPtFilter_0.TabIndex = 438
		Me._cboPtFilter_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPtFilter_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPtFilter_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPtFilter_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPtFilter.SetIndex(_cboPtFilter_2, CType(2, Short))
		Me._cboPtFilter_2.Location = New System.Drawing.Point(76, 56)
		Me._cboPtFilter_2.Name = "_cboPtFilter_2"
		Me._cboPtFilter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPtFilter_2.Size = New System.Drawing.Size(79, 22)
		Me._cboPtFilter_2.TabIndex = 442
		Me._cboPtFilter_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPtFilter_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPtFilter_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPtFilter_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPtFilter.SetIndex(_cboPtFilter_3, CType(3, Short))
		Me._cboPtFilter_3.Location = New System.Drawing.Point(76, 78)
		Me._cboPtFilter_3.Name = "_cboPtFilter_3"
		Me._cboPtFilter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPtFilter_3.Size = New System.Drawing.Size(79, 22)
		Me._cboPtFilter_3.TabIndex = 444
		Me._cboPtFilter_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPtFilter_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPtFilter_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPtFilter_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPtFilter.SetIndex(_cboPtFilter_4, CType(4, Short))
		Me._cboPtFilter_4.Location = New System.Drawing.Point(76, 100)
		Me._cboPtFilter_4.Name = "_cboPtFilter_4"
		Me._cboPtFilter_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPtFilter_4.Size = New System.Drawing.Size(79, 22)
		Me._cboPtFilter_4.TabIndex = 446
		Me._cboPtFilter_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPtFilter_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPtFilter_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPtFilter_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPtFilter.SetIndex(_cboPtFilter_5, CType(5, Short))
		Me._cboPtFilter_5.Location = New System.Drawing.Point(76, 146)
		Me._cboPtFilter_5.Name = "_cboPtFilter_5"
		Me._cboPtFilter_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPtFilter_5.Size = New System.Drawing.Size(79, 22)
		Me._cboPtFilter_5.TabIndex = 448
		Me._cboPtFilter_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPtFilter_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPtFilter_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPtFilter_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPtFilter.SetIndex(_cboPtFilter_6, CType(6, Short))
		Me._cboPtFilter_6.Location = New System.Drawing.Point(76, 168)
		Me._cboPtFilter_6.Name = "_cboPtFilter_6"
		Me._cboPtFilter_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPtFilter_6.Size = New System.Drawing.Size(79, 22)
		Me._cboPtFilter_6.TabIndex = 452
		Me._cboPtFilter_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPtFilter_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPtFilter_7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPtFilter_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPtFilter.SetIndex(_cboPtFilter_7, CType(7, Short))
		Me._cboPtFilter_7.Location = New System.Drawing.Point(76, 190)
		Me._cboPtFilter_7.Name = "_cboPtFilter_7"
		Me._cboPtFilter_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPtFilter_7.Size = New System.Drawing.Size(79, 22)
		Me._cboPtFilter_7.TabIndex = 454
		Me._cboPtFilter_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPtFilter_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPtFilter_8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPtFilter_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPtFilter.SetIndex(_cboPtFilter_8, CType(8, Short))
		Me._cboPtFilter_8.Location = New System.Drawing.Point(76, 236)
		Me._cboPtFilter_8.Name = "_cboPtFilter_8"
		Me._cboPtFilter_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPtFilter_8.Size = New System.Drawing.Size(79, 22)
		Me._cboPtFilter_8.TabIndex = 456
		Me._cboPtFilter_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPtFilter_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPtFilter_9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPtFilter_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPtFilter.SetIndex(_cboPtFilter_9, CType(9, Short))
		Me._cboPtFilter_9.Location = New System.Drawing.Point(76, 258)
		Me._cboPtFilter_9.Name = "_cboPtFilter_9"
		Me._cboPtFilter_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPtFilter_9.Size = New System.Drawing.Size(79, 22)
		Me._cboPtFilter_9.TabIndex = 458
		Me._cboPtFilter_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPtFilter_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPtFilter_10.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPtFilter_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPtFilter.SetIndex(_cboPtFilter_10, CType(10, Short))
		Me._cboPtFilter_10.Location = New System.Drawing.Point(392, 28)
		Me._cboPtFilter_10.Name = "_cboPtFilter_10"
		Me._cboPtFilter_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPtFilter_10.Size = New System.Drawing.Size(79, 22)
		Me._cboPtFilter_10.TabIndex = 460
		Me.txtPtLastName.AcceptsReturn = True
		Me.txtPtLastName.BackColor = System.Drawing.SystemColors.Window
		Me.txtPtLastName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPtLastName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPtLastName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPtLastName.Location = New System.Drawing.Point(156, 12)
		Me.txtPtLastName.MaxLength = 50
		Me.txtPtLastName.Name = "txtPtLastName"
		Me.txtPtLastName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPtLastName.Size = New System.Drawing.Size(227, 20)
		Me.txtPtLastName.TabIndex = 439
		Me.txtPtFirstName.AcceptsReturn = True
		Me.txtPtFirstName.BackColor = System.Drawing.SystemColors.Window
		Me.txtPtFirstName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPtFirstName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPtFirstName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPtFirstName.Location = New System.Drawing.Point(156, 56)
		Me.txtPtFirstName.MaxLength = 50
		Me.txtPtFirstName.Name = "txtPtFirstName"
		Me.txtPtFirstName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPtFirstName.Size = New System.Drawing.Size(227, 20)
		Me.txtPtFirstName.TabIndex = 443
		Me.txtPtAddress1.AcceptsReturn = True
		Me.txtPtAddress1.BackColor = System.Drawing.SystemColors.Window
		Me.txtPtAddress1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPtAddress1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPtAddress1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPtAddress1.Location = New System.Drawing.Point(156, 147)
		Me.txtPtAddress1.MaxLength = 50
		Me.txtPtAddress1.Name = "txtPtAddress1"
		Me.txtPtAddress1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPtAddress1.Size = New System.Drawing.Size(227, 20)
		Me.txtPtAddress1.TabIndex = 453
		Me.txtPtCity.AcceptsReturn = True
		Me.txtPtCity.BackColor = System.Drawing.SystemColors.Window
		Me.txtPtCity.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPtCity.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPtCity.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPtCity.Location = New System.Drawing.Point(156, 169)
		Me.txtPtCity.MaxLength = 50
		Me.txtPtCity.Name = "txtPtCity"
		Me.txtPtCity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPtCity.Size = New System.Drawing.Size(227, 20)
		Me.txtPtCity.TabIndex = 455
		Me.txtPtHomePhone.AcceptsReturn = True
		Me.txtPtHomePhone.BackColor = System.Drawing.SystemColors.Window
		Me.txtPtHomePhone.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPtHomePhone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPtHomePhone.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPtHomePhone.Location = New System.Drawing.Point(156, 236)
		Me.txtPtHomePhone.MaxLength = 50
		Me.txtPtHomePhone.Name = "txtPtHomePhone"
		Me.txtPtHomePhone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPtHomePhone.Size = New System.Drawing.Size(227, 20)
		Me.txtPtHomePhone.TabIndex = 461
		Me.txtPtAge.AcceptsReturn = True
		Me.txtPtAge.BackColor = System.Drawing.SystemColors.Window
		Me.txtPtAge.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPtAge.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPtAge.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPtAge.Location = New System.Drawing.Point(156, 101)
		Me.txtPtAge.MaxLength = 50
		Me.txtPtAge.Name = "txtPtAge"
		Me.txtPtAge.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPtAge.Size = New System.Drawing.Size(126, 20)
		Me.txtPtAge.TabIndex = 449
		Me.txtPtState.AcceptsReturn = True
		Me.txtPtState.BackColor = System.Drawing.SystemColors.Window
		Me.txtPtState.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPtState.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPtState.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPtState.Location = New System.Drawing.Point(156, 191)
		Me.txtPtState.MaxLength = 50
		Me.txtPtState.Name = "txtPtState"
		Me.txtPtState.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPtState.Size = New System.Drawing.Size(227, 20)
		Me.txtPtState.TabIndex = 457
		Me.txtPMidName.AcceptsReturn = True
		Me.txtPMidName.BackColor = System.Drawing.SystemColors.Window
		Me.txtPMidName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPMidName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPMidName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPMidName.Location = New System.Drawing.Point(156, 34)
		Me.txtPMidName.MaxLength = 50
		Me.txtPMidName.Name = "txtPMidName"
		Me.txtPMidName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPMidName.Size = New System.Drawing.Size(227, 20)
		Me.txtPMidName.TabIndex = 441
		Me._cboPtFilter_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPtFilter_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPtFilter_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPtFilter_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPtFilter.SetIndex(_cboPtFilter_1, CType(1, Short))
		Me._cboPtFilter_1.Location = New System.Drawing.Point(76, 34)
		Me._cboPtFilter_1.Name = "_cboPtFilter_1"
		Me._cboPtFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPtFilter_1.Size = New System.Drawing.Size(79, 22)
		Me._cboPtFilter_1.TabIndex = 440
		Me._cmdPatientTabClear_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdPatientTabClear_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdPatientTabClear_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdPatientTabClear_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPatientTabClear.SetIndex(_cmdPatientTabClear_0, CType(0, Short))
		Me._cmdPatientTabClear_0.Location = New System.Drawing.Point(528, 208)
		Me._cmdPatientTabClear_0.Name = "_cmdPatientTabClear_0"
		Me._cmdPatientTabClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdPatientTabClear_0.Size = New System.Drawing.Size(55, 22)
		Me._cmdPatientTabClear_0.TabIndex = 436
		Me._cmdPatientTabClear_0.Text = "Clear"
		Me._cmdPatientTabClear_0.UseVisualStyleBackColor = False
		Me.cboPersonPayer.BackColor = System.Drawing.SystemColors.Window
		Me.cboPersonPayer.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboPersonPayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPersonPayer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboPersonPayer.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPersonPayer.Location = New System.Drawing.Point(392, 183)
		Me.cboPersonPayer.Name = "cboPersonPayer"
		Me.cboPersonPayer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboPersonPayer.Size = New System.Drawing.Size(161, 22)
		Me.cboPersonPayer.TabIndex = 434
		Me._cmdClearTab_5.BackColor = System.Drawing.SystemColors.Control
		Me._cmdClearTab_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdClearTab_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdClearTab_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClearTab.SetIndex(_cmdClearTab_5, CType(5, Short))
		Me._cmdClearTab_5.Location = New System.Drawing.Point(494, 346)
		Me._cmdClearTab_5.Name = "_cmdClearTab_5"
		Me._cmdClearTab_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdClearTab_5.Size = New System.Drawing.Size(95, 27)
		Me._cmdClearTab_5.TabIndex = 433
		Me._cmdClearTab_5.Text = "Clear Patient"
		Me._cmdClearTab_5.UseVisualStyleBackColor = False
		Me._cmbPatientTabSearch_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmbPatientTabSearch_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmbPatientTabSearch_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmbPatientTabSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbPatientTabSearch.SetIndex(_cmbPatientTabSearch_0, CType(0, Short))
		Me._cmbPatientTabSearch_0.Location = New System.Drawing.Point(557, 183)
		Me._cmbPatientTabSearch_0.Name = "_cmbPatientTabSearch_0"
		Me._cmbPatientTabSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmbPatientTabSearch_0.Size = New System.Drawing.Size(27, 24)
		Me._cmbPatientTabSearch_0.TabIndex = 435
		Me._cmbPatientTabSearch_0.Text = "..."
		Me._cmbPatientTabSearch_0.UseVisualStyleBackColor = False
		Me.txtPtDOB.AutoValidate = System.Windows.Forms.AutoValidate.Disable
		Me.txtPtDOB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtPtDOB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtPtDOB.CausesValidation = False
		Me.txtPtDOB.IsValid = True
		Me.txtPtDOB.Location = New System.Drawing.Point(156, 78)
		Me.txtPtDOB.Margin = New System.Windows.Forms.Padding(4)
		Me.txtPtDOB.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtPtDOB.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtPtDOB.Name = "txtPtDOB"
		Me.txtPtDOB.Size = New System.Drawing.Size(84, 22)
		Me.txtPtDOB.TabIndex = 447
		Me._lblPatient_12.BackColor = System.Drawing.SystemColors.Control
		Me._lblPatient_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblPatient_12.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblPatient_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatient.SetIndex(_lblPatient_12, CType(12, Short))
		Me._lblPatient_12.Location = New System.Drawing.Point(6, 262)
		Me._lblPatient_12.Name = "_lblPatient_12"
		Me._lblPatient_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblPatient_12.Size = New System.Drawing.Size(67, 17)
		Me._lblPatient_12.TabIndex = 486
		Me._lblPatient_12.Text = "Deceased"
		Me.lblPtDOBTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblPtDOBTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblPtDOBTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPtDOBTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPtDOBTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPtDOBTo.Location = New System.Drawing.Point(282, 78)
		Me.lblPtDOBTo.Name = "lblPtDOBTo"
		Me.lblPtDOBTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPtDOBTo.Size = New System.Drawing.Size(100, 21)
		Me.lblPtDOBTo.TabIndex = 476
		Me.lblPtDOBTo.Visible = False
		Me.lblPtAgeTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblPtAgeTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblPtAgeTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPtAgeTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPtAgeTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPtAgeTo.Location = New System.Drawing.Point(282, 100)
		Me.lblPtAgeTo.Name = "lblPtAgeTo"
		Me.lblPtAgeTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPtAgeTo.Size = New System.Drawing.Size(100, 21)
		Me.lblPtAgeTo.TabIndex = 475
		Me.lblPtAgeTo.Visible = False
		Me._lblPatient_11.BackColor = System.Drawing.SystemColors.Control
		Me._lblPatient_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblPatient_11.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblPatient_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatient.SetIndex(_lblPatient_11, CType(11, Short))
		Me._lblPatient_11.Location = New System.Drawing.Point(4, 285)
		Me._lblPatient_11.Name = "_lblPatient_11"
		Me._lblPatient_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblPatient_11.Size = New System.Drawing.Size(67, 17)
		Me._lblPatient_11.TabIndex = 474
		Me._lblPatient_11.Text = "Race"
		Me._lblPatient_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblPatient_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblPatient_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblPatient_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatient.SetIndex(_lblPatient_2, CType(2, Short))
		Me._lblPatient_2.Location = New System.Drawing.Point(6, 58)
		Me._lblPatient_2.Name = "_lblPatient_2"
		Me._lblPatient_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblPatient_2.Size = New System.Drawing.Size(63, 15)
		Me._lblPatient_2.TabIndex = 473
		Me._lblPatient_2.Text = "First Name"
		Me._lblPatient_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblPatient_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblPatient_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblPatient_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatient.SetIndex(_lblPatient_0, CType(0, Short))
		Me._lblPatient_0.Location = New System.Drawing.Point(6, 14)
		Me._lblPatient_0.Name = "_lblPatient_0"
		Me._lblPatient_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblPatient_0.Size = New System.Drawing.Size(63, 15)
		Me._lblPatient_0.TabIndex = 472
		Me._lblPatient_0.Text = "Last Name"
		Me._lblPatient_4.BackColor = System.Drawing.SystemColors.Control
		Me._lblPatient_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblPatient_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblPatient_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatient.SetIndex(_lblPatient_4, CType(4, Short))
		Me._lblPatient_4.Location = New System.Drawing.Point(6, 80)
		Me._lblPatient_4.Name = "_lblPatient_4"
		Me._lblPatient_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblPatient_4.Size = New System.Drawing.Size(63, 17)
		Me._lblPatient_4.TabIndex = 470
		Me._lblPatient_4.Text = "DOB"
		Me._lblPatient_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblPatient_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblPatient_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblPatient_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatient.SetIndex(_lblPatient_5, CType(5, Short))
	End Sub
#End Region 
End Class
