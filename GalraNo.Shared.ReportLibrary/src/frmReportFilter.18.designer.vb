Partial Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart9()
		Me._cmdMClear_0.Name = "_cmdMClear_0"
		Me._cmdMClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdMClear_0.Size = New System.Drawing.Size(58, 6)
		Me._cmdMClear_0.TabIndex = 223
		Me._cmdMClear_0.Text = "Clear"
		Me._cmdMClear_0.UseVisualStyleBackColor = False
		Me._cboMedication_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboMedication_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMedication_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMedication_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMedication.SetIndex(Me._cboMedication_0, CType(0, Short))
		Me._cboMedication_0.ItemHeight = 14
		Me._cboMedication_0.Location = New System.Drawing.Point(4, 6)
		Me._cboMedication_0.Name = "_cboMedication_0"
		Me._cboMedication_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMedication_0.Size = New System.Drawing.Size(267, 4)
		Me._cboMedication_0.TabIndex = 215
		Me._chkMHad_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkMHad_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkMHad_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkMHad_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMHad.SetIndex(Me._chkMHad_0, CType(0, Short))
		Me._chkMHad_0.Location = New System.Drawing.Point(276, 6)
		Me._chkMHad_0.Name = "_chkMHad_0"
		Me._chkMHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkMHad_0.Size = New System.Drawing.Size(157, 6)
		Me._chkMHad_0.TabIndex = 219
		Me._chkMHad_0.Text = "Who Have Ever Had"
		Me._chkMHad_0.UseVisualStyleBackColor = False
		Me._cboMBeforeAfter_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboMBeforeAfter_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMBeforeAfter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMBeforeAfter_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMBeforeAfter_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMBeforeAfter.SetIndex(Me._cboMBeforeAfter_0, CType(0, Short))
		Me._cboMBeforeAfter_0.Location = New System.Drawing.Point(278, 6)
		Me._cboMBeforeAfter_0.Name = "_cboMBeforeAfter_0"
		Me._cboMBeforeAfter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMBeforeAfter_0.Size = New System.Drawing.Size(105, 22)
		Me._cboMBeforeAfter_0.TabIndex = 220
		Me._optMExclude_0.BackColor = System.Drawing.SystemColors.Control
		Me._optMExclude_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optMExclude_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optMExclude_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMExclude.SetIndex(Me._optMExclude_0, CType(0, Short))
		Me._optMExclude_0.Location = New System.Drawing.Point(366, 6)
		Me._optMExclude_0.Name = "_optMExclude_0"
		Me._optMExclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optMExclude_0.Size = New System.Drawing.Size(68, 6)
		Me._optMExclude_0.TabIndex = 217
		Me._optMExclude_0.TabStop = True
		Me._optMExclude_0.Text = "Exclude"
		Me._optMExclude_0.UseVisualStyleBackColor = False
		Me._optMInclude_0.BackColor = System.Drawing.SystemColors.Control
		Me._optMInclude_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optMInclude_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optMInclude_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMInclude.SetIndex(Me._optMInclude_0, CType(0, Short))
		Me._optMInclude_0.Location = New System.Drawing.Point(292, 6)
		Me._optMInclude_0.Name = "_optMInclude_0"
		Me._optMInclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optMInclude_0.Size = New System.Drawing.Size(60, 6)
		Me._optMInclude_0.TabIndex = 216
		Me._optMInclude_0.TabStop = True
		Me._optMInclude_0.Text = "Include"
		Me._optMInclude_0.UseVisualStyleBackColor = False
		Me._fraMANDOR_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraMANDOR_0.Controls.Add(_optMAnd_0)
		Me._fraMANDOR_0.Controls.Add(_optMOr_0)
		Me._fraMANDOR_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraMANDOR_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraMANDOR.SetIndex(Me._fraMANDOR_0, CType(0, Short))
		Me._fraMANDOR_0.Location = New System.Drawing.Point(280, 6)
		Me._fraMANDOR_0.Name = "_fraMANDOR_0"
		Me._fraMANDOR_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraMANDOR_0.Size = New System.Drawing.Size(159, 6)
		Me._fraMANDOR_0.TabIndex = 212
		Me._fraMANDOR_0.TabStop = False
		Me._optMAnd_0.BackColor = System.Drawing.SystemColors.Control
		Me._optMAnd_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optMAnd_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optMAnd_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMAnd.SetIndex(Me._optMAnd_0, CType(0, Short))
		Me._optMAnd_0.Location = New System.Drawing.Point(11, 6)
		Me._optMAnd_0.Name = "_optMAnd_0"
		Me._optMAnd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optMAnd_0.Size = New System.Drawing.Size(60, 6)
		Me._optMAnd_0.TabIndex = 213
		Me._optMAnd_0.TabStop = True
		Me._optMAnd_0.Text = "AND"
		Me._optMAnd_0.UseVisualStyleBackColor = False
		Me._optMOr_0.BackColor = System.Drawing.SystemColors.Control
		Me._optMOr_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optMOr_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optMOr_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMOr.SetIndex(Me._optMOr_0, CType(0, Short))
		Me._optMOr_0.Location = New System.Drawing.Point(86, 6)
		Me._optMOr_0.Name = "_optMOr_0"
		Me._optMOr_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optMOr_0.Size = New System.Drawing.Size(64, 6)
		Me._optMOr_0.TabIndex = 214
		Me._optMOr_0.TabStop = True
		Me._optMOr_0.Text = "OR"
		Me._optMOr_0.UseVisualStyleBackColor = False
		Me._chkMNotHad_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkMNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkMNotHad_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkMNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMNotHad.SetIndex(Me._chkMNotHad_0, CType(0, Short))
		Me._chkMNotHad_0.Location = New System.Drawing.Point(280, 6)
		Me._chkMNotHad_0.Name = "_chkMNotHad_0"
		Me._chkMNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkMNotHad_0.Size = New System.Drawing.Size(173, 6)
		Me._chkMNotHad_0.TabIndex = 218
		Me._chkMNotHad_0.Text = "Who Have Never Had"
		Me._chkMNotHad_0.UseVisualStyleBackColor = False
		Me._chkMHaveNotHad_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkMHaveNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkMHaveNotHad_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkMHaveNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMHaveNotHad.SetIndex(Me._chkMHaveNotHad_0, CType(0, Short))
		Me._chkMHaveNotHad_0.Location = New System.Drawing.Point(268, 6)
		Me._chkMHaveNotHad_0.Name = "_chkMHaveNotHad_0"
		Me._chkMHaveNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkMHaveNotHad_0.Size = New System.Drawing.Size(153, 6)
		Me._chkMHaveNotHad_0.TabIndex = 221
		Me._chkMHaveNotHad_0.Text = "Who Have Not Had Since"
		Me._chkMHaveNotHad_0.UseVisualStyleBackColor = False
		Me._cmdMSearch_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdMSearch_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdMSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMSearch.SetIndex(Me._cmdMSearch_0, CType(0, Short))
		Me._cmdMSearch_0.Location = New System.Drawing.Point(272, 6)
		Me._cmdMSearch_0.Name = "_cmdMSearch_0"
		Me._cmdMSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdMSearch_0.Size = New System.Drawing.Size(28, 6)
		Me._cmdMSearch_0.TabIndex = 222
		Me._cmdMSearch_0.UseVisualStyleBackColor = False
		Me._lblMYearMonthDay_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblMYearMonthDay_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblMYearMonthDay_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblMYearMonthDay_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMYearMonthDay.SetIndex(Me._lblMYearMonthDay_0, CType(0, Short))
		Me._lblMYearMonthDay_0.Location = New System.Drawing.Point(278, 6)
		Me._lblMYearMonthDay_0.Name = "_lblMYearMonthDay_0"
		Me._lblMYearMonthDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblMYearMonthDay_0.Size = New System.Drawing.Size(157, 6)
		Me._lblMYearMonthDay_0.TabIndex = 404
		Me._lblMYearMonthDay_0.Text = "Year         Month         Day "
		Me._linVerticalSep_7.BackColor = System.Drawing.Color.White
		Me.linVerticalSep.SetIndex(Me._linVerticalSep_7, CType(7, Short))
		Me._linVerticalSep_7.Location = New System.Drawing.Point(656, 6)
		Me._linVerticalSep_7.Name = "_linVerticalSep_7"
		Me._linVerticalSep_7.Size = New System.Drawing.Size(1, 6)
		Me._linVerticalSep_7.TabIndex = 212
		Me._linVerticalSep_7.Visible = False
		Me._linVerticalSep_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.linVerticalSep.SetIndex(Me._linVerticalSep_6, CType(6, Short))
		Me._linVerticalSep_6.Location = New System.Drawing.Point(656, 6)
		Me._linVerticalSep_6.Name = "_linVerticalSep_6"
		Me._linVerticalSep_6.Size = New System.Drawing.Size(1, 6)
		Me._linVerticalSep_6.TabIndex = 213
		Me._linVerticalSep_6.Visible = False
		Me._vseSubTab_5.Caption = "Medication Filter"
		Me._vseSubTab_5.Controls.Add(lblMDateTime)
		Me._vseSubTab_5.Controls.Add(cboMCreateTimestamp)
		Me._vseSubTab_5.Controls.Add(txtMCreateTimestamp)
		Me._vseSubTab_5.Controls.Add(lblMCreateTimestampFrom)
		Me._vseSubTab_5.Controls.Add(lblMCreateTimestampTo)
		Me._vseSubTab_5.Controls.Add(lblMYear)
		Me._vseSubTab_5.Controls.Add(lblMMonth)
		Me._vseSubTab_5.Controls.Add(cboMExpMonth)
		Me._vseSubTab_5.Controls.Add(cboMExpYear)
		Me._vseSubTab_5.Controls.Add(cboMFilterDEALevel)
		Me._vseSubTab_5.Controls.Add(cmdMDEALevelClear)
		Me._vseSubTab_5.Controls.Add(cmdMDEALevelSearch)
		Me._vseSubTab_5.Controls.Add(lblMDispenseAsWritten)
		Me._vseSubTab_5.Controls.Add(lblMPriorAuthorization)
		Me._vseSubTab_5.Controls.Add(lblMPrescribedElsewhere)
		Me._vseSubTab_5.Controls.Add(lblMLimitRenuwals)
		Me._vseSubTab_5.Controls.Add(lblMSample)
		Me._vseSubTab_5.Controls.Add(lblMPRN)
		Me._vseSubTab_5.Controls.Add(cboMDispenseAsWritten)
		Me._vseSubTab_5.Controls.Add(cboMPriorAuthoriztn)
		Me._vseSubTab_5.Controls.Add(cboMPrescrElsewhere)
		Me._vseSubTab_5.Controls.Add(cboMLimitRenewals)
		Me._vseSubTab_5.Controls.Add(cboMSample)
		Me._vseSubTab_5.Controls.Add(cboMPRN)
		Me._vseSubTab_5.Controls.Add(cboMFilterLocation)
		Me._vseSubTab_5.Controls.Add(cmdMLocationClear)
		Me._vseSubTab_5.Controls.Add(cmdMLocationSearch)
		Me._vseSubTab_5.Controls.Add(lblMLocation)
		Me._vseSubTab_5.Controls.Add(cboMFilterProvider)
		Me._vseSubTab_5.Controls.Add(cmdMProviderClear)
		Me._vseSubTab_5.Controls.Add(cmdMProviderSearch)
		Me._vseSubTab_5.Controls.Add(lblMProvider)
		Me._vseSubTab_5.Controls.Add(txtMUnits)
		Me._vseSubTab_5.Controls.Add(cboMFilterUnits)
		Me._vseSubTab_5.Controls.Add(lblMUnits)
		Me._vseSubTab_5.Controls.Add(cboMFilterExpirationDate)
		Me._vseSubTab_5.Controls.Add(lblMExpirationDate)
		Me._vseSubTab_5.Controls.Add(txtMReason)
		Me._vseSubTab_5.Controls.Add(cboMFilterReason)
		Me._vseSubTab_5.Controls.Add(lblMReason)
		Me._vseSubTab_5.Controls.Add(txtMDuration)
		Me._vseSubTab_5.Controls.Add(cboMFilterDuration)
		Me._vseSubTab_5.Controls.Add(lblMDuration)
		Me._vseSubTab_5.Controls.Add(txtMRxRefills)
		Me._vseSubTab_5.Controls.Add(cboMFilterRxRefills)
		Me._vseSubTab_5.Controls.Add(lblMRxRefills)
		Me._vseSubTab_5.Controls.Add(txtMRxQuanity)
		Me._vseSubTab_5.Controls.Add(cboMFilterRxQuanity)
		Me._vseSubTab_5.Controls.Add(lblMRx_quanity)
		Me._vseSubTab_5.Controls.Add(lblMPrescribedElseLocation)
		Me._vseSubTab_5.Controls.Add(cboMDiagnosis)
		Me._vseSubTab_5.Controls.Add(cmdMDiagnosisClear)
		Me._vseSubTab_5.Controls.Add(cmdMDiagnosisSearch)
		Me._vseSubTab_5.Controls.Add(lblMDiagnosis)
		Me._vseSubTab_5.Controls.Add(txtMLotNumber)
		Me._vseSubTab_5.Controls.Add(_cboMFilter_9)
		Me._vseSubTab_5.Controls.Add(lblMLotNumber)
		Me._vseSubTab_5.Controls.Add(txtMLastRefilDate)
		Me._vseSubTab_5.Controls.Add(lblMRefilDateFrom)
		Me._vseSubTab_5.Controls.Add(txtMStopDate)
		Me._vseSubTab_5.Controls.Add(lblMStopDateFrom)
		Me._vseSubTab_5.Controls.Add(txtMStartDate)
		Me._vseSubTab_5.Controls.Add(lblMStartDateFrom)
		Me._vseSubTab_5.Controls.Add(_txtMFilter_5)
		Me._vseSubTab_5.Controls.Add(_txtMFilter_4)
		Me._vseSubTab_5.Controls.Add(_txtMFilter_3)
		Me._vseSubTab_5.Controls.Add(_txtMFilter_2)
		Me._vseSubTab_5.Controls.Add(_txtMFilter_1)
		Me._vseSubTab_5.Controls.Add(_txtMFilter_0)
		Me._vseSubTab_5.Controls.Add(_cboMFilter_3)
		Me._vseSubTab_5.Controls.Add(_cboMFilter_8)
		Me._vseSubTab_5.Controls.Add(_cboMFilter_7)
		Me._vseSubTab_5.Controls.Add(_cboMFilter_6)
		Me._vseSubTab_5.Controls.Add(_cboMFilter_0)
		Me._vseSubTab_5.Controls.Add(_cboMFilter_1)
		Me._vseSubTab_5.Controls.Add(_cboMFilter_2)
		Me._vseSubTab_5.Controls.Add(_cboMFilter_4)
		Me._vseSubTab_5.Controls.Add(_cboMFilter_5)
		Me._vseSubTab_5.Controls.Add(_lblM_3)
		Me._vseSubTab_5.Controls.Add(_lblM_8)
		Me._vseSubTab_5.Controls.Add(_lblM_7)
		Me._vseSubTab_5.Controls.Add(_lblM_6)
		Me._vseSubTab_5.Controls.Add(_lblM_0)
		Me._vseSubTab_5.Controls.Add(_lblM_1)
		Me._vseSubTab_5.Controls.Add(_lblM_2)
		Me._vseSubTab_5.Controls.Add(_lblM_4)
		Me._vseSubTab_5.Controls.Add(_lblM_5)
		Me._vseSubTab_5.Controls.Add(lblMStartDateTo)
		Me._vseSubTab_5.Controls.Add(lblMStopDateTo)
		Me._vseSubTab_5.Controls.Add(lblMRefilDateTo)
		Me._vseSubTab_5.Controls.Add(_fraTimeFrame_3)
		Me._vseSubTab_5.Controls.Add(lblMExpirationDateFrom)
		Me._vseSubTab_5.Controls.Add(lblMExpirationDateTo)
		Me._vseSubTab_5.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseSubTab_5.Location = New System.Drawing.Point(0, 0)
		Me._vseSubTab_5.Name = "_vseSubTab_5"
		Me._vseSubTab_5.Size = New System.Drawing.Size(594, 321)
		Me._vseSubTab_5.TabIndex = 226
		Me._vseSubTab_5.Text = "Medication Filter"
		Me.lblMDateTime.AutoSize = True
		Me.lblMDateTime.Location = New System.Drawing.Point(4, 199)
		Me.lblMDateTime.Name = "lblMDateTime"
		Me.lblMDateTime.Size = New System.Drawing.Size(56, 13)
		Me.lblMDateTime.TabIndex = 504
		Me.lblMDateTime.Text = "Date Time"
		Me.cboMCreateTimestamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMCreateTimestamp.FormattingEnabled = True
		Me.cboMCreateTimestamp.Location = New System.Drawing.Point(80, 197)
		Me.cboMCreateTimestamp.Name = "cboMCreateTimestamp"
		Me.cboMCreateTimestamp.Size = New System.Drawing.Size(81, 21)
		Me.cboMCreateTimestamp.TabIndex = 503
		Me.txtMCreateTimestamp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtMCreateTimestamp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtMCreateTimestamp.IsValid = True
		Me.txtMCreateTimestamp.Location = New System.Drawing.Point(162, 196)
		Me.txtMCreateTimestamp.Margin = New System.Windows.Forms.Padding(4)
		Me.txtMCreateTimestamp.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtMCreateTimestamp.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtMCreateTimestamp.Name = "txtMCreateTimestamp"
		Me.txtMCreateTimestamp.Size = New System.Drawing.Size(82, 21)
		Me.txtMCreateTimestamp.TabIndex = 500
		Me.lblMCreateTimestampFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblMCreateTimestampFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblMCreateTimestampFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMCreateTimestampFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMCreateTimestampFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMCreateTimestampFrom.Location = New System.Drawing.Point(163, 196)
		Me.lblMCreateTimestampFrom.Name = "lblMCreateTimestampFrom"
		Me.lblMCreateTimestampFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMCreateTimestampFrom.Size = New System.Drawing.Size(67, 21)
		Me.lblMCreateTimestampFrom.TabIndex = 502
		Me.lblMCreateTimestampFrom.Visible = False
		Me.lblMCreateTimestampTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblMCreateTimestampTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblMCreateTimestampTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMCreateTimestampTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMCreateTimestampTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMCreateTimestampTo.Location = New System.Drawing.Point(234, 197)
		Me.lblMCreateTimestampTo.Name = "lblMCreateTimestampTo"
		Me.lblMCreateTimestampTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMCreateTimestampTo.Size = New System.Drawing.Size(67, 21)
		Me.lblMCreateTimestampTo.TabIndex = 501
		Me.lblMCreateTimestampTo.Visible = False
		Me.lblMYear.AutoSize = True
		Me.lblMYear.Location = New System.Drawing.Point(520, 180)
		Me.lblMYear.Name = "lblMYear"
		Me.lblMYear.Size = New System.Drawing.Size(14, 13)
		Me.lblMYear.TabIndex = 497
		Me.lblMYear.Text = "Y"
		Me.lblMMonth.AutoSize = True
		Me.lblMMonth.Location = New System.Drawing.Point(452, 180)
		Me.lblMMonth.Name = "lblMMonth"
		Me.lblMMonth.Size = New System.Drawing.Size(16, 13)
		Me.lblMMonth.TabIndex = 496
		Me.lblMMonth.Text = "M"
		Me.cboMExpMonth.BackColor = System.Drawing.SystemColors.Window
		Me.cboMExpMonth.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMExpMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMExpMonth.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMExpMonth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMExpMonth.Location = New System.Drawing.Point(472, 176)
		Me.cboMExpMonth.Name = "cboMExpMonth"
		Me.cboMExpMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMExpMonth.Size = New System.Drawing.Size(45, 22)
		Me.cboMExpMonth.TabIndex = 492
		Me.cboMExpYear.BackColor = System.Drawing.SystemColors.Window
		Me.cboMExpYear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMExpYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMExpYear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMExpYear.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMExpYear.Location = New System.Drawing.Point(536, 176)
		Me.cboMExpYear.Name = "cboMExpYear"
		Me.cboMExpYear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMExpYear.Size = New System.Drawing.Size(53, 22)
		Me.cboMExpYear.TabIndex = 493
		Me.cboMFilterDEALevel.BackColor = System.Drawing.SystemColors.Window
		Me.cboMFilterDEALevel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMFilterDEALevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMFilterDEALevel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMFilterDEALevel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilterDEALevel.Location = New System.Drawing.Point(122, 222)
		Me.cboMFilterDEALevel.Name = "cboMFilterDEALevel"
		Me.cboMFilterDEALevel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMFilterDEALevel.Size = New System.Drawing.Size(140, 22)
		Me.cboMFilterDEALevel.TabIndex = 489
		Me.cmdMDEALevelClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMDEALevelClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMDEALevelClear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMDEALevelClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMDEALevelClear.Location = New System.Drawing.Point(290, 221)
		Me.cmdMDEALevelClear.Name = "cmdMDEALevelClear"
		Me.cmdMDEALevelClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMDEALevelClear.Size = New System.Drawing.Size(55, 25)
		Me.cmdMDEALevelClear.TabIndex = 491
		Me.cmdMDEALevelClear.Text = "Clear"
		Me.cmdMDEALevelClear.UseVisualStyleBackColor = False
		Me.cmdMDEALevelSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMDEALevelSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMDEALevelSearch.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMDEALevelSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMDEALevelSearch.Location = New System.Drawing.Point(263, 221)
		Me.cmdMDEALevelSearch.Name = "cmdMDEALevelSearch"
		Me.cmdMDEALevelSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMDEALevelSearch.Size = New System.Drawing.Size(26, 24)
		Me.cmdMDEALevelSearch.TabIndex = 490
		Me.cmdMDEALevelSearch.Text = "..."
		Me.cmdMDEALevelSearch.UseVisualStyleBackColor = False
		Me.lblMDispenseAsWritten.AutoSize = True
		Me.lblMDispenseAsWritten.Location = New System.Drawing.Point(352, 269)
		Me.lblMDispenseAsWritten.Name = "lblMDispenseAsWritten"
		Me.lblMDispenseAsWritten.Size = New System.Drawing.Size(103, 13)
		Me.lblMDispenseAsWritten.TabIndex = 488
		Me.lblMDispenseAsWritten.Text = "Dispense As Written"
		Me.lblMPriorAuthorization.AutoSize = True
		Me.lblMPriorAuthorization.Location = New System.Drawing.Point(352, 248)
		Me.lblMPriorAuthorization.Name = "lblMPriorAuthorization"
		Me.lblMPriorAuthorization.Size = New System.Drawing.Size(92, 13)
		Me.lblMPriorAuthorization.TabIndex = 487
		Me.lblMPriorAuthorization.Text = "Prior Authorization"
		Me.lblMPrescribedElsewhere.AutoSize = True
		Me.lblMPrescribedElsewhere.Location = New System.Drawing.Point(352, 226)
		Me.lblMPrescribedElsewhere.Name = "lblMPrescribedElsewhere"
		Me.lblMPrescribedElsewhere.Size = New System.Drawing.Size(103, 13)
		Me.lblMPrescribedElsewhere.TabIndex = 486
		Me.lblMPrescribedElsewhere.Text = "Prescribe Elsewhere"
		Me.lblMLimitRenuwals.AutoSize = True
		Me.lblMLimitRenuwals.Location = New System.Drawing.Point(352, 204)
		Me.lblMLimitRenuwals.Name = "lblMLimitRenuwals"
		Me.lblMLimitRenuwals.Size = New System.Drawing.Size(78, 13)
		Me.lblMLimitRenuwals.TabIndex = 485
		Me.lblMLimitRenuwals.Text = "Limit Renewals"
		Me.lblMSample.AutoSize = True
		Me.lblMSample.Location = New System.Drawing.Point(303, 130)
		Me.lblMSample.Name = "lblMSample"
		Me.lblMSample.Size = New System.Drawing.Size(42, 13)
		Me.lblMSample.TabIndex = 484
		Me.lblMSample.Text = "Sample"
		Me.lblMPRN.AutoSize = True
		Me.lblMPRN.Location = New System.Drawing.Point(303, 88)
		Me.lblMPRN.Name = "lblMPRN"
		Me.lblMPRN.Size = New System.Drawing.Size(30, 13)
		Me.lblMPRN.TabIndex = 483
		Me.lblMPRN.Text = "PRN"
		Me.cboMDispenseAsWritten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMDispenseAsWritten.FormattingEnabled = True
		Me.cboMDispenseAsWritten.Location = New System.Drawing.Point(470, 269)
		Me.cboMDispenseAsWritten.Name = "cboMDispenseAsWritten"
		Me.cboMDispenseAsWritten.Size = New System.Drawing.Size(74, 21)
		Me.cboMDispenseAsWritten.TabIndex = 482
		Me.cboMPriorAuthoriztn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMPriorAuthoriztn.FormattingEnabled = True
		Me.cboMPriorAuthoriztn.Location = New System.Drawing.Point(470, 246)
		Me.cboMPriorAuthoriztn.Name = "cboMPriorAuthoriztn"
		Me.cboMPriorAuthoriztn.Size = New System.Drawing.Size(74, 21)
		Me.cboMPriorAuthoriztn.TabIndex = 481
		Me.cboMPrescrElsewhere.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMPrescrElsewhere.FormattingEnabled = True
		Me.cboMPrescrElsewhere.Location = New System.Drawing.Point(470, 223)
		Me.cboMPrescrElsewhere.Name = "cboMPrescrElsewhere"
		Me.cboMPrescrElsewhere.Size = New System.Drawing.Size(74, 21)
		Me.cboMPrescrElsewhere.TabIndex = 480
		Me.cboMLimitRenewals.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMLimitRenewals.FormattingEnabled = True
		Me.cboMLimitRenewals.Location = New System.Drawing.Point(470, 200)
		Me.cboMLimitRenewals.Name = "cboMLimitRenewals"
		Me.cboMLimitRenewals.Size = New System.Drawing.Size(74, 21)
		Me.cboMLimitRenewals.TabIndex = 479
		Me.cboMSample.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMSample.FormattingEnabled = True
		Me.cboMSample.Location = New System.Drawing.Point(371, 130)
		Me.cboMSample.Name = "cboMSample"
		Me.cboMSample.Size = New System.Drawing.Size(81, 21)
		Me.cboMSample.TabIndex = 478
		Me.cboMPRN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMPRN.FormattingEnabled = True
		Me.cboMPRN.Location = New System.Drawing.Point(371, 86)
		Me.cboMPRN.Name = "cboMPRN"
		Me.cboMPRN.Size = New System.Drawing.Size(81, 21)
		Me.cboMPRN.TabIndex = 477
		Me.cboMFilterLocation.BackColor = System.Drawing.SystemColors.Window
		Me.cboMFilterLocation.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMFilterLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMFilterLocation.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMFilterLocation.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilterLocation.Location = New System.Drawing.Point(122, 294)
		Me.cboMFilterLocation.Name = "cboMFilterLocation"
		Me.cboMFilterLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMFilterLocation.Size = New System.Drawing.Size(140, 22)
		Me.cboMFilterLocation.TabIndex = 473
		Me.cmdMLocationClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMLocationClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMLocationClear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMLocationClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMLocationClear.Location = New System.Drawing.Point(290, 293)
		Me.cmdMLocationClear.Name = "cmdMLocationClear"
		Me.cmdMLocationClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMLocationClear.Size = New System.Drawing.Size(55, 25)
		Me.cmdMLocationClear.TabIndex = 475
		Me.cmdMLocationClear.Text = "Clear"
		Me.cmdMLocationClear.UseVisualStyleBackColor = False
		Me.cmdMLocationSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMLocationSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMLocationSearch.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMLocationSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMLocationSearch.Location = New System.Drawing.Point(263, 293)
		Me.cmdMLocationSearch.Name = "cmdMLocationSearch"
		Me.cmdMLocationSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMLocationSearch.Size = New System.Drawing.Size(26, 24)
		Me.cmdMLocationSearch.TabIndex = 474
		Me.cmdMLocationSearch.Text = "..."
		Me.cmdMLocationSearch.UseVisualStyleBackColor = False
		Me.lblMLocation.BackColor = System.Drawing.SystemColors.Control
		Me.lblMLocation.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMLocation.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMLocation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMLocation.Location = New System.Drawing.Point(3, 294)
		Me.lblMLocation.Name = "lblMLocation"
		Me.lblMLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMLocation.Size = New System.Drawing.Size(112, 17)
		Me.lblMLocation.TabIndex = 476
		Me.lblMLocation.Text = "Prescribing Location"
		Me.cboMFilterProvider.BackColor = System.Drawing.SystemColors.Window
		Me.cboMFilterProvider.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMFilterProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMFilterProvider.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMFilterProvider.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilterProvider.Location = New System.Drawing.Point(122, 270)
		Me.cboMFilterProvider.Name = "cboMFilterProvider"
		Me.cboMFilterProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMFilterProvider.Size = New System.Drawing.Size(140, 22)
		Me.cboMFilterProvider.TabIndex = 469
		Me.cmdMProviderClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMProviderClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMProviderClear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMProviderClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMProviderClear.Location = New System.Drawing.Point(290, 269)
		Me.cmdMProviderClear.Name = "cmdMProviderClear"
		Me.cmdMProviderClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMProviderClear.Size = New System.Drawing.Size(55, 25)
		Me.cmdMProviderClear.TabIndex = 471
		Me.cmdMProviderClear.Text = "Clear"
		Me.cmdMProviderClear.UseVisualStyleBackColor = False
		Me.cmdMProviderSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMProviderSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMProviderSearch.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMProviderSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMProviderSearch.Location = New System.Drawing.Point(263, 269)
		Me.cmdMProviderSearch.Name = "cmdMProviderSearch"
		Me.cmdMProviderSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMProviderSearch.Size = New System.Drawing.Size(26, 24)
		Me.cmdMProviderSearch.TabIndex = 470
		Me.cmdMProviderSearch.Text = "..."
		Me.cmdMProviderSearch.UseVisualStyleBackColor = False
		Me.lblMProvider.BackColor = System.Drawing.SystemColors.Control
		Me.lblMProvider.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMProvider.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMProvider.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMProvider.Location = New System.Drawing.Point(3, 270)
		Me.lblMProvider.Name = "lblMProvider"
		Me.lblMProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMProvider.Size = New System.Drawing.Size(112, 17)
		Me.lblMProvider.TabIndex = 472
		Me.lblMProvider.Text = "Prescribing Provider"
		Me.txtMUnits.Location = New System.Drawing.Point(453, 66)
		Me.txtMUnits.MaxLength = 100
		Me.txtMUnits.Name = "txtMUnits"
		Me.txtMUnits.Size = New System.Drawing.Size(124, 20)
		Me.txtMUnits.TabIndex = 456
		Me.cboMFilterUnits.BackColor = System.Drawing.SystemColors.Window
		Me.cboMFilterUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMFilterUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMFilterUnits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMFilterUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilterUnits.Location = New System.Drawing.Point(371, 64)
		Me.cboMFilterUnits.Name = "cboMFilterUnits"
		Me.cboMFilterUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMFilterUnits.Size = New System.Drawing.Size(81, 22)
		Me.cboMFilterUnits.TabIndex = 455
		Me.lblMUnits.AutoSize = True
		Me.lblMUnits.Location = New System.Drawing.Point(303, 68)
		Me.lblMUnits.Name = "lblMUnits"
		Me.lblMUnits.Size = New System.Drawing.Size(47, 13)
		Me.lblMUnits.TabIndex = 454
		Me.lblMUnits.Text = "Rx Units"
		Me.cboMFilterExpirationDate.BackColor = System.Drawing.SystemColors.Window
		Me.cboMFilterExpirationDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMFilterExpirationDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMFilterExpirationDate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMFilterExpirationDate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilterExpirationDate.Location = New System.Drawing.Point(371, 175)
		Me.cboMFilterExpirationDate.Name = "cboMFilterExpirationDate"
		Me.cboMFilterExpirationDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMFilterExpirationDate.Size = New System.Drawing.Size(81, 22)
		Me.cboMFilterExpirationDate.TabIndex = 449
		Me.lblMExpirationDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblMExpirationDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMExpirationDate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMExpirationDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMExpirationDate.Location = New System.Drawing.Point(303, 176)
		Me.lblMExpirationDate.Name = "lblMExpirationDate"
		Me.lblMExpirationDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMExpirationDate.Size = New System.Drawing.Size(48, 17)
		Me.lblMExpirationDate.TabIndex = 451
		Me.lblMExpirationDate.Text = "Exp"
		Me.txtMReason.Location = New System.Drawing.Point(453, 107)
		Me.txtMReason.MaxLength = 100
		Me.txtMReason.Name = "txtMReason"
		Me.txtMReason.Size = New System.Drawing.Size(122, 20)
		Me.txtMReason.TabIndex = 448
		Me.cboMFilterReason.BackColor = System.Drawing.SystemColors.Window
		Me.cboMFilterReason.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMFilterReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMFilterReason.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMFilterReason.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilterReason.Location = New System.Drawing.Point(371, 108)
		Me.cboMFilterReason.Name = "cboMFilterReason"
		Me.cboMFilterReason.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMFilterReason.Size = New System.Drawing.Size(81, 22)
		Me.cboMFilterReason.TabIndex = 447
		Me.lblMReason.AutoSize = True
		Me.lblMReason.Location = New System.Drawing.Point(303, 107)
		Me.lblMReason.Name = "lblMReason"
		Me.lblMReason.Size = New System.Drawing.Size(44, 13)
		Me.lblMReason.TabIndex = 446
		Me.lblMReason.Text = "Reason"
		Me.txtMDuration.Location = New System.Drawing.Point(453, 24)
		Me.txtMDuration.MaxLength = 100
		Me.txtMDuration.Name = "txtMDuration"
		Me.txtMDuration.Size = New System.Drawing.Size(124, 20)
		Me.txtMDuration.TabIndex = 445
		Me.cboMFilterDuration.BackColor = System.Drawing.SystemColors.Window
		Me.cboMFilterDuration.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMFilterDuration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMFilterDuration.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMFilterDuration.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilterDuration.Location = New System.Drawing.Point(371, 24)
		Me.cboMFilterDuration.Name = "cboMFilterDuration"
		Me.cboMFilterDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMFilterDuration.Size = New System.Drawing.Size(81, 22)
		Me.cboMFilterDuration.TabIndex = 444
		Me.lblMDuration.AutoSize = True
		Me.lblMDuration.Location = New System.Drawing.Point(303, 28)
		Me.lblMDuration.Name = "lblMDuration"
		Me.lblMDuration.Size = New System.Drawing.Size(47, 13)
		Me.lblMDuration.TabIndex = 443
		Me.lblMDuration.Text = "Duration"
		Me.txtMRxRefills.Location = New System.Drawing.Point(453, 4)
		Me.txtMRxRefills.MaxLength = 100
		Me.txtMRxRefills.Name = "txtMRxRefills"
		Me.txtMRxRefills.Size = New System.Drawing.Size(124, 20)
		Me.txtMRxRefills.TabIndex = 442
		Me.cboMFilterRxRefills.BackColor = System.Drawing.SystemColors.Window
		Me.cboMFilterRxRefills.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMFilterRxRefills.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMFilterRxRefills.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMFilterRxRefills.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilterRxRefills.Location = New System.Drawing.Point(371, 4)
		Me.cboMFilterRxRefills.Name = "cboMFilterRxRefills"
		Me.cboMFilterRxRefills.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMFilterRxRefills.Size = New System.Drawing.Size(81, 22)
		Me.cboMFilterRxRefills.TabIndex = 441
		Me.lblMRxRefills.AutoSize = True
		Me.lblMRxRefills.Location = New System.Drawing.Point(303, 8)
		Me.lblMRxRefills.Name = "lblMRxRefills"
		Me.lblMRxRefills.Size = New System.Drawing.Size(51, 13)
		Me.lblMRxRefills.TabIndex = 440
		Me.lblMRxRefills.Text = "Rx Refills"
		Me.txtMRxQuanity.Location = New System.Drawing.Point(453, 45)
		Me.txtMRxQuanity.MaxLength = 100
		Me.txtMRxQuanity.Name = "txtMRxQuanity"
		Me.txtMRxQuanity.Size = New System.Drawing.Size(124, 20)
		Me.txtMRxQuanity.TabIndex = 439
		Me.cboMFilterRxQuanity.BackColor = System.Drawing.SystemColors.Window
		Me.cboMFilterRxQuanity.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMFilterRxQuanity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMFilterRxQuanity.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMFilterRxQuanity.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilterRxQuanity.Location = New System.Drawing.Point(371, 44)
		Me.cboMFilterRxQuanity.Name = "cboMFilterRxQuanity"
		Me.cboMFilterRxQuanity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMFilterRxQuanity.Size = New System.Drawing.Size(81, 22)
		Me.cboMFilterRxQuanity.TabIndex = 438
		Me.lblMRx_quanity.AutoSize = True
		Me.lblMRx_quanity.Location = New System.Drawing.Point(303, 48)
		Me.lblMRx_quanity.Name = "lblMRx_quanity"
		Me.lblMRx_quanity.Size = New System.Drawing.Size(62, 13)
		Me.lblMRx_quanity.TabIndex = 437
		Me.lblMRx_quanity.Text = "Rx Quantity"
		Me.lblMPrescribedElseLocation.Location = New System.Drawing.Point(3, 225)
		Me.lblMPrescribedElseLocation.Name = "lblMPrescribedElseLocation"
		Me.lblMPrescribedElseLocation.Size = New System.Drawing.Size(74, 14)
		Me.lblMPrescribedElseLocation.TabIndex = 436
		Me.lblMPrescribedElseLocation.Text = "DEA Level"
		Me.cboMDiagnosis.BackColor = System.Drawing.SystemColors.Window
		Me.cboMDiagnosis.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboMDiagnosis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
	End Sub
#End Region 
End Class
