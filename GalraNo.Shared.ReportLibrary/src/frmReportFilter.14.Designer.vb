Partial Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponentPart5()
		Me._chkDHad_0.Name = "_chkDHad_0"
		Me._chkDHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkDHad_0.Size = New System.Drawing.Size(164, 6)
		Me._chkDHad_0.TabIndex = 47
		Me._chkDHad_0.Text = "Who Have Ever Had"
		Me._chkDHad_0.UseVisualStyleBackColor = False
		Me._cboDBeforeAfter_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboDBeforeAfter_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDBeforeAfter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDBeforeAfter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDBeforeAfter_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDBeforeAfter.SetIndex(Me._cboDBeforeAfter_0, CType(0, Short))
		Me._cboDBeforeAfter_0.Location = New System.Drawing.Point(276, 6)
		Me._cboDBeforeAfter_0.Name = "_cboDBeforeAfter_0"
		Me._cboDBeforeAfter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDBeforeAfter_0.Size = New System.Drawing.Size(105, 22)
		Me._cboDBeforeAfter_0.TabIndex = 48
		Me._optDiagnosisExclude_0.BackColor = System.Drawing.SystemColors.Control
		Me._optDiagnosisExclude_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optDiagnosisExclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optDiagnosisExclude_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDiagnosisExclude.SetIndex(Me._optDiagnosisExclude_0, CType(0, Short))
		Me._optDiagnosisExclude_0.Location = New System.Drawing.Point(358, 6)
		Me._optDiagnosisExclude_0.Name = "_optDiagnosisExclude_0"
		Me._optDiagnosisExclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optDiagnosisExclude_0.Size = New System.Drawing.Size(84, 6)
		Me._optDiagnosisExclude_0.TabIndex = 45
		Me._optDiagnosisExclude_0.TabStop = True
		Me._optDiagnosisExclude_0.Text = "Exclude"
		Me._optDiagnosisExclude_0.UseVisualStyleBackColor = False
		Me._optDiagnosisInclude_0.BackColor = System.Drawing.SystemColors.Control
		Me._optDiagnosisInclude_0.Checked = True
		Me._optDiagnosisInclude_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optDiagnosisInclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optDiagnosisInclude_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDiagnosisInclude.SetIndex(Me._optDiagnosisInclude_0, CType(0, Short))
		Me._optDiagnosisInclude_0.Location = New System.Drawing.Point(284, 6)
		Me._optDiagnosisInclude_0.Name = "_optDiagnosisInclude_0"
		Me._optDiagnosisInclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optDiagnosisInclude_0.Size = New System.Drawing.Size(74, 6)
		Me._optDiagnosisInclude_0.TabIndex = 44
		Me._optDiagnosisInclude_0.TabStop = True
		Me._optDiagnosisInclude_0.Text = "Include"
		Me._optDiagnosisInclude_0.UseVisualStyleBackColor = False
		Me._cmdDClear_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdDClear_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdDClear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdDClear_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDClear.SetIndex(Me._cmdDClear_0, CType(0, Short))
		Me._cmdDClear_0.Location = New System.Drawing.Point(300, 6)
		Me._cmdDClear_0.Name = "_cmdDClear_0"
		Me._cmdDClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdDClear_0.Size = New System.Drawing.Size(59, 6)
		Me._cmdDClear_0.TabIndex = 51
		Me._cmdDClear_0.Text = "Clear"
		Me._cmdDClear_0.UseVisualStyleBackColor = False
		Me._cboDiagnosis_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboDiagnosis_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDiagnosis_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDiagnosis_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDiagnosis.SetIndex(Me._cboDiagnosis_0, CType(0, Short))
		Me._cboDiagnosis_0.ItemHeight = 14
		Me._cboDiagnosis_0.Location = New System.Drawing.Point(8, 6)
		Me._cboDiagnosis_0.Name = "_cboDiagnosis_0"
		Me._cboDiagnosis_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDiagnosis_0.Size = New System.Drawing.Size(263, 4)
		Me._cboDiagnosis_0.TabIndex = 43
		Me.cmdDiagnosisSearch.SetIndex(Me._cmdDiagnosisSearch_0, CType(0, Short))
		Me._cmdDiagnosisSearch_0.Location = New System.Drawing.Point(274, 6)
		Me._cmdDiagnosisSearch_0.Name = "_cmdDiagnosisSearch_0"
		Me._cmdDiagnosisSearch_0.Size = New System.Drawing.Size(23, 6)
		Me._cmdDiagnosisSearch_0.TabIndex = 50
		Me._lblDYearMonthDay_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblDYearMonthDay_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDYearMonthDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDYearMonthDay_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDYearMonthDay.SetIndex(Me._lblDYearMonthDay_0, CType(0, Short))
		Me._lblDYearMonthDay_0.Location = New System.Drawing.Point(280, 6)
		Me._lblDYearMonthDay_0.Name = "_lblDYearMonthDay_0"
		Me._lblDYearMonthDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDYearMonthDay_0.Size = New System.Drawing.Size(158, 6)
		Me._lblDYearMonthDay_0.TabIndex = 396
		Me._lblDYearMonthDay_0.Text = "Year     Month     Day"
		Me._linVerticalSep_3.BackColor = System.Drawing.Color.White
		Me.linVerticalSep.SetIndex(Me._linVerticalSep_3, CType(3, Short))
		Me._linVerticalSep_3.Location = New System.Drawing.Point(656, 6)
		Me._linVerticalSep_3.Name = "_linVerticalSep_3"
		Me._linVerticalSep_3.Size = New System.Drawing.Size(1, 6)
		Me._linVerticalSep_3.TabIndex = 40
		Me._linVerticalSep_3.Visible = False
		Me._linVerticalSep_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.linVerticalSep.SetIndex(Me._linVerticalSep_2, CType(2, Short))
		Me._linVerticalSep_2.Location = New System.Drawing.Point(656, 6)
		Me._linVerticalSep_2.Name = "_linVerticalSep_2"
		Me._linVerticalSep_2.Size = New System.Drawing.Size(1, 6)
		Me._linVerticalSep_2.TabIndex = 41
		Me._linVerticalSep_2.Visible = False
		Me._vseSubTab_1.Caption = "Diagnosis Filter"
		Me._vseSubTab_1.Controls.Add(Me.lblDNoKnownDiagnosis)
		Me._vseSubTab_1.Controls.Add(Me.cboDNoKnownDiagnosis)
		Me._vseSubTab_1.Controls.Add(Me._chkMostRecentRecord_0)
		Me._vseSubTab_1.Controls.Add(Me._cboActive_0)
		Me._vseSubTab_1.Controls.Add(Me._fraFilter_0)
		Me._vseSubTab_1.Controls.Add(Me._fraTimeFrame_0)
		Me._vseSubTab_1.Controls.Add(Me._lblActive_0)
		Me._vseSubTab_1.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseSubTab_1.Location = New System.Drawing.Point(0, 0)
		Me._vseSubTab_1.Name = "_vseSubTab_1"
		Me._vseSubTab_1.Size = New System.Drawing.Size(591, 260)
		Me._vseSubTab_1.TabIndex = 54
		Me._vseSubTab_1.Text = "Diagnosis Filter"
		Me.lblDNoKnownDiagnosis.AutoSize = True
		Me.lblDNoKnownDiagnosis.Location = New System.Drawing.Point(382, 212)
		Me.lblDNoKnownDiagnosis.Name = "lblDNoKnownDiagnosis"
		Me.lblDNoKnownDiagnosis.Size = New System.Drawing.Size(106, 13)
		Me.lblDNoKnownDiagnosis.TabIndex = 419
		Me.lblDNoKnownDiagnosis.Text = "No Known Diagnosis"
		Me.cboDNoKnownDiagnosis.BackColor = System.Drawing.SystemColors.Window
		Me.cboDNoKnownDiagnosis.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboDNoKnownDiagnosis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboDNoKnownDiagnosis.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboDNoKnownDiagnosis.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDNoKnownDiagnosis.Location = New System.Drawing.Point(382, 230)
		Me.cboDNoKnownDiagnosis.Name = "cboDNoKnownDiagnosis"
		Me.cboDNoKnownDiagnosis.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboDNoKnownDiagnosis.Size = New System.Drawing.Size(97, 22)
		Me.cboDNoKnownDiagnosis.TabIndex = 418
		Me._chkMostRecentRecord_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkMostRecentRecord_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkMostRecentRecord_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkMostRecentRecord_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMostRecentRecord.SetIndex(Me._chkMostRecentRecord_0, CType(0, Short))
		Me._chkMostRecentRecord_0.Location = New System.Drawing.Point(395, 194)
		Me._chkMostRecentRecord_0.Name = "_chkMostRecentRecord_0"
		Me._chkMostRecentRecord_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkMostRecentRecord_0.Size = New System.Drawing.Size(165, 18)
		Me._chkMostRecentRecord_0.TabIndex = 92
		Me._chkMostRecentRecord_0.Text = "Most Recent Records"
		Me._chkMostRecentRecord_0.UseVisualStyleBackColor = False
		Me._cboActive_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboActive_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboActive_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboActive_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboActive_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboActive.SetIndex(Me._cboActive_0, CType(0, Short))
		Me._cboActive_0.Location = New System.Drawing.Point(385, 28)
		Me._cboActive_0.Name = "_cboActive_0"
		Me._cboActive_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboActive_0.Size = New System.Drawing.Size(97, 22)
		Me._cboActive_0.TabIndex = 86
		Me._fraFilter_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraFilter_0.Controls.Add(Me.txtDCreateTimestamp)
		Me._fraFilter_0.Controls.Add(Me.lblDCreateTimestampFrom)
		Me._fraFilter_0.Controls.Add(Me.lblDCreateTimestampTo)
		Me._fraFilter_0.Controls.Add(Me.cboDCreateTimestamp)
		Me._fraFilter_0.Controls.Add(Me.lblDCreateTimestamp)
		Me._fraFilter_0.Controls.Add(Me.cboDChronic)
		Me._fraFilter_0.Controls.Add(Me.lblDChronic)
		Me._fraFilter_0.Controls.Add(Me.cmdDSeverityClear)
		Me._fraFilter_0.Controls.Add(Me.cmdDStatusClear)
		Me._fraFilter_0.Controls.Add(Me.cboDSeverity)
		Me._fraFilter_0.Controls.Add(Me.cboDStatus)
		Me._fraFilter_0.Controls.Add(Me.txtDNote)
		Me._fraFilter_0.Controls.Add(Me.txtDDescription)
		Me._fraFilter_0.Controls.Add(Me._cboDFilter_4)
		Me._fraFilter_0.Controls.Add(Me._cboDFilter_3)
		Me._fraFilter_0.Controls.Add(Me._cboDFilter_2)
		Me._fraFilter_0.Controls.Add(Me._cboDFilter_1)
		Me._fraFilter_0.Controls.Add(Me._cboDFilter_0)
		Me._fraFilter_0.Controls.Add(Me.txtDDateResolved)
		Me._fraFilter_0.Controls.Add(Me.txtDDateDiagnosed)
		Me._fraFilter_0.Controls.Add(Me.txtDDateOnset)
		Me._fraFilter_0.Controls.Add(Me.cmdDiagnStatus)
		Me._fraFilter_0.Controls.Add(Me.cboDiagnSeverity)
		Me._fraFilter_0.Controls.Add(Me.lblDDateResolvedTo)
		Me._fraFilter_0.Controls.Add(Me.lblDDateResolvedFrom)
		Me._fraFilter_0.Controls.Add(Me.lblDDateDiagnosedTo)
		Me._fraFilter_0.Controls.Add(Me.lblDDateDiagnosedFrom)
		Me._fraFilter_0.Controls.Add(Me.lblDDateOnsetFrom)
		Me._fraFilter_0.Controls.Add(Me.lblDDateOnsetTo)
		Me._fraFilter_0.Controls.Add(Me._lblD_5)
		Me._fraFilter_0.Controls.Add(Me._lblD_6)
		Me._fraFilter_0.Controls.Add(Me._lblD_4)
		Me._fraFilter_0.Controls.Add(Me._lblD_3)
		Me._fraFilter_0.Controls.Add(Me._lblD_2)
		Me._fraFilter_0.Controls.Add(Me._lblD_1)
		Me._fraFilter_0.Controls.Add(Me._lblD_0)
		Me._fraFilter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraFilter_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFilter.SetIndex(Me._fraFilter_0, CType(0, Short))
		Me._fraFilter_0.Location = New System.Drawing.Point(4, 2)
		Me._fraFilter_0.Name = "_fraFilter_0"
		Me._fraFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraFilter_0.Size = New System.Drawing.Size(364, 254)
		Me._fraFilter_0.TabIndex = 55
		Me._fraFilter_0.TabStop = False
		Me._fraFilter_0.Text = "Filter"
		Me.txtDCreateTimestamp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtDCreateTimestamp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtDCreateTimestamp.IsValid = True
		Me.txtDCreateTimestamp.Location = New System.Drawing.Point(190, 158)
		Me.txtDCreateTimestamp.Margin = New System.Windows.Forms.Padding(4)
		Me.txtDCreateTimestamp.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtDCreateTimestamp.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtDCreateTimestamp.Name = "txtDCreateTimestamp"
		Me.txtDCreateTimestamp.Size = New System.Drawing.Size(78, 25)
		Me.txtDCreateTimestamp.TabIndex = 203
		Me.lblDCreateTimestampFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblDCreateTimestampFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblDCreateTimestampFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDCreateTimestampFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDCreateTimestampFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDCreateTimestampFrom.Location = New System.Drawing.Point(190, 158)
		Me.lblDCreateTimestampFrom.Name = "lblDCreateTimestampFrom"
		Me.lblDCreateTimestampFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDCreateTimestampFrom.Size = New System.Drawing.Size(75, 21)
		Me.lblDCreateTimestampFrom.TabIndex = 205
		Me.lblDCreateTimestampFrom.Visible = False
		Me.lblDCreateTimestampTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblDCreateTimestampTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblDCreateTimestampTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDCreateTimestampTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDCreateTimestampTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDCreateTimestampTo.Location = New System.Drawing.Point(267, 159)
		Me.lblDCreateTimestampTo.Name = "lblDCreateTimestampTo"
		Me.lblDCreateTimestampTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDCreateTimestampTo.Size = New System.Drawing.Size(75, 21)
		Me.lblDCreateTimestampTo.TabIndex = 204
		Me.lblDCreateTimestampTo.Visible = False
		Me.cboDCreateTimestamp.BackColor = System.Drawing.SystemColors.Window
		Me.cboDCreateTimestamp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboDCreateTimestamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboDCreateTimestamp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboDCreateTimestamp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDCreateTimestamp.Location = New System.Drawing.Point(105, 159)
		Me.cboDCreateTimestamp.Name = "cboDCreateTimestamp"
		Me.cboDCreateTimestamp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboDCreateTimestamp.Size = New System.Drawing.Size(81, 22)
		Me.cboDCreateTimestamp.TabIndex = 202
		Me.lblDCreateTimestamp.BackColor = System.Drawing.SystemColors.Control
		Me.lblDCreateTimestamp.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDCreateTimestamp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDCreateTimestamp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDCreateTimestamp.Location = New System.Drawing.Point(8, 158)
		Me.lblDCreateTimestamp.Name = "lblDCreateTimestamp"
		Me.lblDCreateTimestamp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDCreateTimestamp.Size = New System.Drawing.Size(79, 17)
		Me.lblDCreateTimestamp.TabIndex = 201
		Me.lblDCreateTimestamp.Text = "Date Time"
		Me.cboDChronic.BackColor = System.Drawing.SystemColors.Window
		Me.cboDChronic.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboDChronic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboDChronic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboDChronic.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDChronic.Location = New System.Drawing.Point(104, 135)
		Me.cboDChronic.Name = "cboDChronic"
		Me.cboDChronic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboDChronic.Size = New System.Drawing.Size(81, 22)
		Me.cboDChronic.TabIndex = 86
		Me.lblDChronic.BackColor = System.Drawing.SystemColors.Control
		Me.lblDChronic.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDChronic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDChronic.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDChronic.Location = New System.Drawing.Point(8, 135)
		Me.lblDChronic.Name = "lblDChronic"
		Me.lblDChronic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDChronic.Size = New System.Drawing.Size(92, 17)
		Me.lblDChronic.TabIndex = 85
		Me.lblDChronic.Text = "Chronic"
		Me.cmdDSeverityClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDSeverityClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDSeverityClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDSeverityClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDSeverityClear.Location = New System.Drawing.Point(293, 207)
		Me.cmdDSeverityClear.Name = "cmdDSeverityClear"
		Me.cmdDSeverityClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDSeverityClear.Size = New System.Drawing.Size(59, 23)
		Me.cmdDSeverityClear.TabIndex = 84
		Me.cmdDSeverityClear.Text = "Clear"
		Me.cmdDSeverityClear.UseVisualStyleBackColor = False
		Me.cmdDStatusClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDStatusClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDStatusClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDStatusClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDStatusClear.Location = New System.Drawing.Point(293, 183)
		Me.cmdDStatusClear.Name = "cmdDStatusClear"
		Me.cmdDStatusClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDStatusClear.Size = New System.Drawing.Size(59, 23)
		Me.cmdDStatusClear.TabIndex = 80
		Me.cmdDStatusClear.Text = "Clear"
		Me.cmdDStatusClear.UseVisualStyleBackColor = False
		Me.cboDSeverity.BackColor = System.Drawing.SystemColors.Window
		Me.cboDSeverity.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboDSeverity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboDSeverity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboDSeverity.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDSeverity.Location = New System.Drawing.Point(104, 207)
		Me.cboDSeverity.Name = "cboDSeverity"
		Me.cboDSeverity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboDSeverity.Size = New System.Drawing.Size(161, 22)
		Me.cboDSeverity.TabIndex = 82
		Me.cboDStatus.BackColor = System.Drawing.SystemColors.Window
		Me.cboDStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboDStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboDStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboDStatus.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDStatus.Location = New System.Drawing.Point(104, 183)
		Me.cboDStatus.Name = "cboDStatus"
		Me.cboDStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboDStatus.Size = New System.Drawing.Size(161, 22)
		Me.cboDStatus.TabIndex = 78
		Me.txtDNote.AcceptsReturn = True
		Me.txtDNote.BackColor = System.Drawing.SystemColors.Window
		Me.txtDNote.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDNote.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDNote.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDNote.Location = New System.Drawing.Point(193, 112)
		Me.txtDNote.MaxLength = 50
		Me.txtDNote.Name = "txtDNote"
		Me.txtDNote.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDNote.Size = New System.Drawing.Size(164, 20)
		Me.txtDNote.TabIndex = 76
		Me.txtDDescription.AcceptsReturn = True
		Me.txtDDescription.BackColor = System.Drawing.SystemColors.Window
		Me.txtDDescription.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDDescription.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDDescription.Location = New System.Drawing.Point(193, 16)
		Me.txtDDescription.MaxLength = 50
		Me.txtDDescription.Name = "txtDDescription"
		Me.txtDDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDDescription.Size = New System.Drawing.Size(161, 20)
		Me.txtDDescription.TabIndex = 58
		Me._cboDFilter_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboDFilter_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDFilter_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDFilter_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDFilter_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDFilter.SetIndex(Me._cboDFilter_4, CType(4, Short))
		Me._cboDFilter_4.Location = New System.Drawing.Point(104, 112)
		Me._cboDFilter_4.Name = "_cboDFilter_4"
		Me._cboDFilter_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDFilter_4.Size = New System.Drawing.Size(81, 22)
		Me._cboDFilter_4.TabIndex = 75
		Me._cboDFilter_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboDFilter_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDFilter_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDFilter_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDFilter_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDFilter.SetIndex(Me._cboDFilter_3, CType(3, Short))
		Me._cboDFilter_3.Location = New System.Drawing.Point(104, 88)
		Me._cboDFilter_3.Name = "_cboDFilter_3"
		Me._cboDFilter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDFilter_3.Size = New System.Drawing.Size(81, 22)
		Me._cboDFilter_3.TabIndex = 70
		Me._cboDFilter_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboDFilter_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDFilter_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDFilter_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDFilter_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDFilter.SetIndex(Me._cboDFilter_2, CType(2, Short))
		Me._cboDFilter_2.Location = New System.Drawing.Point(104, 64)
		Me._cboDFilter_2.Name = "_cboDFilter_2"
		Me._cboDFilter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDFilter_2.Size = New System.Drawing.Size(81, 22)
		Me._cboDFilter_2.TabIndex = 65
		Me._cboDFilter_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboDFilter_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDFilter_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDFilter_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDFilter_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDFilter.SetIndex(Me._cboDFilter_1, CType(1, Short))
		Me._cboDFilter_1.Location = New System.Drawing.Point(104, 40)
		Me._cboDFilter_1.Name = "_cboDFilter_1"
		Me._cboDFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDFilter_1.Size = New System.Drawing.Size(81, 22)
		Me._cboDFilter_1.TabIndex = 61
		Me._cboDFilter_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboDFilter_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDFilter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDFilter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDFilter_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDFilter.SetIndex(Me._cboDFilter_0, CType(0, Short))
		Me._cboDFilter_0.Location = New System.Drawing.Point(104, 16)
		Me._cboDFilter_0.Name = "_cboDFilter_0"
		Me._cboDFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDFilter_0.Size = New System.Drawing.Size(81, 22)
		Me._cboDFilter_0.TabIndex = 57
		Me.txtDDateResolved.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtDDateResolved.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtDDateResolved.IsValid = True
		Me.txtDDateResolved.Location = New System.Drawing.Point(193, 88)
		Me.txtDDateResolved.Margin = New System.Windows.Forms.Padding(4)
		Me.txtDDateResolved.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtDDateResolved.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtDDateResolved.Name = "txtDDateResolved"
		Me.txtDDateResolved.Size = New System.Drawing.Size(87, 22)
		Me.txtDDateResolved.TabIndex = 71
		Me.txtDDateDiagnosed.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtDDateDiagnosed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtDDateDiagnosed.IsValid = True
		Me.txtDDateDiagnosed.Location = New System.Drawing.Point(193, 64)
		Me.txtDDateDiagnosed.Margin = New System.Windows.Forms.Padding(4)
		Me.txtDDateDiagnosed.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtDDateDiagnosed.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtDDateDiagnosed.Name = "txtDDateDiagnosed"
		Me.txtDDateDiagnosed.Size = New System.Drawing.Size(88, 22)
		Me.txtDDateDiagnosed.TabIndex = 67
		Me.txtDDateOnset.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtDDateOnset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtDDateOnset.IsValid = True
		Me.txtDDateOnset.Location = New System.Drawing.Point(193, 38)
		Me.txtDDateOnset.Margin = New System.Windows.Forms.Padding(4)
		Me.txtDDateOnset.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtDDateOnset.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtDDateOnset.Name = "txtDDateOnset"
		Me.txtDDateOnset.Size = New System.Drawing.Size(88, 22)
		Me.txtDDateOnset.TabIndex = 62
		Me.cmdDiagnStatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDiagnStatus.Location = New System.Drawing.Point(266, 183)
		Me.cmdDiagnStatus.Name = "cmdDiagnStatus"
		Me.cmdDiagnStatus.Size = New System.Drawing.Size(26, 23)
		Me.cmdDiagnStatus.TabIndex = 79
		Me.cmdDiagnStatus.Text = "..."
		Me.cboDiagnSeverity.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboDiagnSeverity.Location = New System.Drawing.Point(266, 207)
		Me.cboDiagnSeverity.Name = "cboDiagnSeverity"
		Me.cboDiagnSeverity.Size = New System.Drawing.Size(26, 24)
		Me.cboDiagnSeverity.TabIndex = 83
		Me.cboDiagnSeverity.Text = "..."
		Me.lblDDateResolvedTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblDDateResolvedTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblDDateResolvedTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDDateResolvedTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDDateResolvedTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDDateResolvedTo.Location = New System.Drawing.Point(274, 88)
		Me.lblDDateResolvedTo.Name = "lblDDateResolvedTo"
		Me.lblDDateResolvedTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDDateResolvedTo.Size = New System.Drawing.Size(79, 21)
		Me.lblDDateResolvedTo.TabIndex = 73
		Me.lblDDateResolvedTo.Visible = False
		Me.lblDDateResolvedFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblDDateResolvedFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblDDateResolvedFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDDateResolvedFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDDateResolvedFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDDateResolvedFrom.Location = New System.Drawing.Point(192, 88)
		Me.lblDDateResolvedFrom.Name = "lblDDateResolvedFrom"
		Me.lblDDateResolvedFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDDateResolvedFrom.Size = New System.Drawing.Size(79, 21)
		Me.lblDDateResolvedFrom.TabIndex = 72
		Me.lblDDateResolvedFrom.Visible = False
		Me.lblDDateDiagnosedTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblDDateDiagnosedTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblDDateDiagnosedTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDDateDiagnosedTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDDateDiagnosedTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDDateDiagnosedTo.Location = New System.Drawing.Point(274, 64)
		Me.lblDDateDiagnosedTo.Name = "lblDDateDiagnosedTo"
		Me.lblDDateDiagnosedTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDDateDiagnosedTo.Size = New System.Drawing.Size(79, 21)
		Me.lblDDateDiagnosedTo.TabIndex = 68
		Me.lblDDateDiagnosedTo.Visible = False
		Me.lblDDateDiagnosedFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblDDateDiagnosedFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblDDateDiagnosedFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDDateDiagnosedFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDDateDiagnosedFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDDateDiagnosedFrom.Location = New System.Drawing.Point(192, 64)
		Me.lblDDateDiagnosedFrom.Name = "lblDDateDiagnosedFrom"
		Me.lblDDateDiagnosedFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDDateDiagnosedFrom.Size = New System.Drawing.Size(79, 21)
		Me.lblDDateDiagnosedFrom.TabIndex = 66
		Me.lblDDateDiagnosedFrom.Visible = False
		Me.lblDDateOnsetFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblDDateOnsetFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblDDateOnsetFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDDateOnsetFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDDateOnsetFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDDateOnsetFrom.Location = New System.Drawing.Point(192, 38)
		Me.lblDDateOnsetFrom.Name = "lblDDateOnsetFrom"
		Me.lblDDateOnsetFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDDateOnsetFrom.Size = New System.Drawing.Size(79, 21)
		Me.lblDDateOnsetFrom.TabIndex = 60
		Me.lblDDateOnsetFrom.Visible = False
		Me.lblDDateOnsetTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblDDateOnsetTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblDDateOnsetTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDDateOnsetTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDDateOnsetTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDDateOnsetTo.Location = New System.Drawing.Point(274, 38)
		Me.lblDDateOnsetTo.Name = "lblDDateOnsetTo"
		Me.lblDDateOnsetTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDDateOnsetTo.Size = New System.Drawing.Size(79, 21)
		Me.lblDDateOnsetTo.TabIndex = 62
		Me.lblDDateOnsetTo.Visible = False
		Me._lblD_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblD_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblD_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblD_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblD.SetIndex(Me._lblD_5, CType(5, Short))
		Me._lblD_5.Location = New System.Drawing.Point(8, 183)
		Me._lblD_5.Name = "_lblD_5"
		Me._lblD_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblD_5.Size = New System.Drawing.Size(84, 17)
		Me._lblD_5.TabIndex = 77
		Me._lblD_5.Text = "Status"
		Me._lblD_6.BackColor = System.Drawing.SystemColors.Control
		Me._lblD_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblD_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblD_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblD.SetIndex(Me._lblD_6, CType(6, Short))
		Me._lblD_6.Location = New System.Drawing.Point(8, 207)
		Me._lblD_6.Name = "_lblD_6"
		Me._lblD_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblD_6.Size = New System.Drawing.Size(92, 17)
		Me._lblD_6.TabIndex = 81
		Me._lblD_6.Text = "Severity"
		Me._lblD_4.BackColor = System.Drawing.SystemColors.Control
		Me._lblD_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblD_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblD_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblD.SetIndex(Me._lblD_4, CType(4, Short))
		Me._lblD_4.Location = New System.Drawing.Point(8, 112)
		Me._lblD_4.Name = "_lblD_4"
		Me._lblD_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblD_4.Size = New System.Drawing.Size(92, 17)
		Me._lblD_4.TabIndex = 74
		Me._lblD_4.Text = "Note"
		Me._lblD_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblD_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblD_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblD_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblD.SetIndex(Me._lblD_3, CType(3, Short))
		Me._lblD_3.Location = New System.Drawing.Point(8, 88)
		Me._lblD_3.Name = "_lblD_3"
		Me._lblD_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblD_3.Size = New System.Drawing.Size(92, 17)
		Me._lblD_3.TabIndex = 69
		Me._lblD_3.Text = "Date Resolved"
		Me._lblD_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblD_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblD_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblD_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblD.SetIndex(Me._lblD_2, CType(2, Short))
		Me._lblD_2.Location = New System.Drawing.Point(8, 64)
		Me._lblD_2.Name = "_lblD_2"
		Me._lblD_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblD_2.Size = New System.Drawing.Size(92, 17)
		Me._lblD_2.TabIndex = 64
		Me._lblD_2.Text = "Date Diagnosed"
		Me._lblD_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblD_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblD_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblD_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblD.SetIndex(Me._lblD_1, CType(1, Short))
		Me._lblD_1.Location = New System.Drawing.Point(8, 40)
		Me._lblD_1.Name = "_lblD_1"
		Me._lblD_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblD_1.Size = New System.Drawing.Size(92, 17)
		Me._lblD_1.TabIndex = 59
		Me._lblD_1.Text = "Date Onset"
		Me._lblD_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblD_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblD_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblD_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblD.SetIndex(Me._lblD_0, CType(0, Short))
		Me._lblD_0.Location = New System.Drawing.Point(8, 16)
		Me._lblD_0.Name = "_lblD_0"
		Me._lblD_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblD_0.Size = New System.Drawing.Size(92, 17)
		Me._lblD_0.TabIndex = 56
		Me._lblD_0.Text = "Description"
		Me._fraTimeFrame_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraTimeFrame_0.Controls.Add(Me._cboYear_0)
		Me._fraTimeFrame_0.Controls.Add(Me._cboMonth_0)
		Me._fraTimeFrame_0.Controls.Add(Me._cboDay_0)
		Me._fraTimeFrame_0.Controls.Add(Me._chkHad_0)
		Me._fraTimeFrame_0.Controls.Add(Me._cboBeforeAfter_0)
		Me._fraTimeFrame_0.Controls.Add(Me._chkNotHad_0)
		Me._fraTimeFrame_0.Controls.Add(Me._chkHaveNotHad_0)
		Me._fraTimeFrame_0.Controls.Add(Me._lblYearMonthDay_0)
		Me._fraTimeFrame_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraTimeFrame_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTimeFrame.SetIndex(Me._fraTimeFrame_0, CType(0, Short))
		Me._fraTimeFrame_0.Location = New System.Drawing.Point(381, 50)
		Me._fraTimeFrame_0.Name = "_fraTimeFrame_0"
		Me._fraTimeFrame_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraTimeFrame_0.Size = New System.Drawing.Size(181, 143)
		Me._fraTimeFrame_0.TabIndex = 87
		Me._fraTimeFrame_0.TabStop = False
		Me._fraTimeFrame_0.Text = "Include Patients"
		Me._cboYear_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboYear_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboYear_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboYear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboYear_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboYear.SetIndex(Me._cboYear_0, CType(0, Short))
		Me._cboYear_0.Location = New System.Drawing.Point(6, 98)
		Me._cboYear_0.Name = "_cboYear_0"
		Me._cboYear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboYear_0.Size = New System.Drawing.Size(45, 22)
		Me._cboYear_0.TabIndex = 374
		Me._cboMonth_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboMonth_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMonth_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMonth_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMonth.SetIndex(Me._cboMonth_0, CType(0, Short))
		Me._cboMonth_0.Location = New System.Drawing.Point(60, 98)
		Me._cboMonth_0.Name = "_cboMonth_0"
		Me._cboMonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMonth_0.Size = New System.Drawing.Size(53, 22)
		Me._cboMonth_0.TabIndex = 373
		Me._cboDay_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboDay_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDay_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDay_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDay.SetIndex(Me._cboDay_0, CType(0, Short))
		Me._cboDay_0.Location = New System.Drawing.Point(120, 98)
		Me._cboDay_0.Name = "_cboDay_0"
		Me._cboDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDay_0.Size = New System.Drawing.Size(49, 22)
		Me._cboDay_0.TabIndex = 372
		Me._chkHad_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkHad_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHad_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHad.SetIndex(Me._chkHad_0, CType(0, Short))
		Me._chkHad_0.Location = New System.Drawing.Point(8, 40)
		Me._chkHad_0.Name = "_chkHad_0"
		Me._chkHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHad_0.Size = New System.Drawing.Size(136, 17)
		Me._chkHad_0.TabIndex = 89
		Me._chkHad_0.Text = "Who Have Had"
		Me._chkHad_0.UseVisualStyleBackColor = False
		Me._cboBeforeAfter_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboBeforeAfter_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboBeforeAfter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboBeforeAfter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboBeforeAfter_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboBeforeAfter.SetIndex(Me._cboBeforeAfter_0, CType(0, Short))
		Me._cboBeforeAfter_0.Location = New System.Drawing.Point(8, 56)
		Me._cboBeforeAfter_0.Name = "_cboBeforeAfter_0"
		Me._cboBeforeAfter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboBeforeAfter_0.Size = New System.Drawing.Size(105, 22)
		Me._cboBeforeAfter_0.TabIndex = 90
		Me._chkNotHad_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkNotHad.SetIndex(Me._chkNotHad_0, CType(0, Short))
		Me._chkNotHad_0.Location = New System.Drawing.Point(8, 16)
		Me._chkNotHad_0.Name = "_chkNotHad_0"
		Me._chkNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkNotHad_0.Size = New System.Drawing.Size(165, 17)
		Me._chkNotHad_0.TabIndex = 88
		Me._chkNotHad_0.Text = "Who Have Never Had"
		Me._chkNotHad_0.UseVisualStyleBackColor = False
		Me._chkHaveNotHad_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkHaveNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHaveNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHaveNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHaveNotHad.SetIndex(Me._chkHaveNotHad_0, CType(0, Short))
		Me._chkHaveNotHad_0.Location = New System.Drawing.Point(6, 120)
		Me._chkHaveNotHad_0.Name = "_chkHaveNotHad_0"
		Me._chkHaveNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHaveNotHad_0.Size = New System.Drawing.Size(161, 18)
		Me._chkHaveNotHad_0.TabIndex = 91
		Me._chkHaveNotHad_0.Text = "Who Have Not Had Since"
		Me._chkHaveNotHad_0.UseVisualStyleBackColor = False
		Me._lblYearMonthDay_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblYearMonthDay_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblYearMonthDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblYearMonthDay_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblYearMonthDay.SetIndex(Me._lblYearMonthDay_0, CType(0, Short))
		Me._lblYearMonthDay_0.Location = New System.Drawing.Point(6, 80)
	End Sub
End Class
