Partial Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponentPart8()
		Me.chkHad.SetIndex(_chkHad_2, CType(2, Short))
        Me._chkHad_2.Location = New System.Drawing.Point(8, 33)
        Me._chkHad_2.Name = "_chkHad_2"
        Me._chkHad_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHad_2.Size = New System.Drawing.Size(159, 15)
        Me._chkHad_2.TabIndex = 198
        Me._chkHad_2.Text = "Who Have Ever Had"
        Me._chkHad_2.UseVisualStyleBackColor = False
        Me._cboBeforeAfter_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboBeforeAfter_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboBeforeAfter_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboBeforeAfter_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboBeforeAfter_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboBeforeAfter.SetIndex(_cboBeforeAfter_2, CType(2, Short))
        Me._cboBeforeAfter_2.Location = New System.Drawing.Point(8, 52)
        Me._cboBeforeAfter_2.Name = "_cboBeforeAfter_2"
        Me._cboBeforeAfter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboBeforeAfter_2.Size = New System.Drawing.Size(105, 22)
        Me._cboBeforeAfter_2.TabIndex = 199
        Me._chkNotHad_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkNotHad_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNotHad_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNotHad_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNotHad.SetIndex(_chkNotHad_2, CType(2, Short))
        Me._chkNotHad_2.Location = New System.Drawing.Point(8, 16)
        Me._chkNotHad_2.Name = "_chkNotHad_2"
        Me._chkNotHad_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNotHad_2.Size = New System.Drawing.Size(172, 17)
        Me._chkNotHad_2.TabIndex = 197
        Me._chkNotHad_2.Text = "Who Have Never Had"
        Me._chkNotHad_2.UseVisualStyleBackColor = False
        Me._lblYearMonthDay_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblYearMonthDay_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblYearMonthDay_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblYearMonthDay_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblYearMonthDay.SetIndex(_lblYearMonthDay_2, CType(2, Short))
        Me._lblYearMonthDay_2.Location = New System.Drawing.Point(8, 76)
        Me._lblYearMonthDay_2.Name = "_lblYearMonthDay_2"
        Me._lblYearMonthDay_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblYearMonthDay_2.Size = New System.Drawing.Size(165, 17)
        Me._lblYearMonthDay_2.TabIndex = 383
        Me._lblYearMonthDay_2.Text = "Year      Month      Day"
        Me._cmdClearTab_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmdClearTab_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdClearTab_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdClearTab_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearTab.SetIndex(_cmdClearTab_2, CType(2, Short))
        Me._cmdClearTab_2.Location = New System.Drawing.Point(454, 290)
        Me._cmdClearTab_2.Name = "_cmdClearTab_2"
        Me._cmdClearTab_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdClearTab_2.Size = New System.Drawing.Size(95, 27)
        Me._cmdClearTab_2.TabIndex = 207
        Me._cmdClearTab_2.Text = "Clear Allergy"
        Me._cmdClearTab_2.UseVisualStyleBackColor = False
        Me._cboActive_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboActive_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboActive_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboActive_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboActive_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboActive.SetIndex(_cboActive_2, CType(2, Short))
        Me._cboActive_2.Location = New System.Drawing.Point(8, 294)
        Me._cboActive_2.Name = "_cboActive_2"
        Me._cboActive_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboActive_2.Size = New System.Drawing.Size(97, 22)
        Me._cboActive_2.TabIndex = 204
        Me._fraFilter_2.BackColor = System.Drawing.SystemColors.Control
        Me._fraFilter_2.Controls.Add(Me.lblACreateTimestampTo)
        Me._fraFilter_2.Controls.Add(Me.txtACreateTimestamp)
        Me._fraFilter_2.Controls.Add(Me.cboACreateTimestamp)
        Me._fraFilter_2.Controls.Add(Me.lblACreateTimestampFrom)
        Me._fraFilter_2.Controls.Add(Me.lblACreateTimestamp)
        Me._fraFilter_2.Controls.Add(Me._cboAFilter_3)
        Me._fraFilter_2.Controls.Add(Me._cboAFilter_2)
        Me._fraFilter_2.Controls.Add(Me._cboAFilter_1)
        Me._fraFilter_2.Controls.Add(Me._cboAFilter_0)
        Me._fraFilter_2.Controls.Add(Me.txtRxn_desc)
        Me._fraFilter_2.Controls.Add(Me.txtAllergyComment)
        Me._fraFilter_2.Controls.Add(Me.txtADateResolved)
        Me._fraFilter_2.Controls.Add(Me.txtADateOnset)
        Me._fraFilter_2.Controls.Add(Me.lblADateResolvedTo)
        Me._fraFilter_2.Controls.Add(Me.lblADateResolvedFrom)
        Me._fraFilter_2.Controls.Add(Me.lblADateOnset2)
        Me._fraFilter_2.Controls.Add(Me.lblADateOnset1)
        Me._fraFilter_2.Controls.Add(Me._lblA_3)
        Me._fraFilter_2.Controls.Add(Me._lblA_2)
        Me._fraFilter_2.Controls.Add(Me._lblA_1)
        Me._fraFilter_2.Controls.Add(Me._lblA_0)
        Me._fraFilter_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraFilter_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFilter.SetIndex(_fraFilter_2, CType(2, Short))
        Me._fraFilter_2.Location = New System.Drawing.Point(230, 10)
        Me._fraFilter_2.Name = "_fraFilter_2"
        Me._fraFilter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraFilter_2.Size = New System.Drawing.Size(358, 209)
        Me._fraFilter_2.TabIndex = 179
        Me._fraFilter_2.TabStop = False
        Me._fraFilter_2.Text = "Filter"
        Me.lblACreateTimestampTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblACreateTimestampTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblACreateTimestampTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblACreateTimestampTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACreateTimestampTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblACreateTimestampTo.Location = New System.Drawing.Point(255, 111)
        Me.lblACreateTimestampTo.Name = "lblACreateTimestampTo"
        Me.lblACreateTimestampTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblACreateTimestampTo.Size = New System.Drawing.Size(75, 21)
        Me.lblACreateTimestampTo.TabIndex = 200
        Me.lblACreateTimestampTo.Visible = False
        Me.txtACreateTimestamp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtACreateTimestamp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtACreateTimestamp.IsValid = True
        Me.txtACreateTimestamp.Location = New System.Drawing.Point(176, 110)
        Me.txtACreateTimestamp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtACreateTimestamp.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtACreateTimestamp.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtACreateTimestamp.Name = "txtACreateTimestamp"
        Me.txtACreateTimestamp.Size = New System.Drawing.Size(78, 23)
        Me.txtACreateTimestamp.TabIndex = 199
        Me.cboACreateTimestamp.BackColor = System.Drawing.SystemColors.Window
        Me.cboACreateTimestamp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboACreateTimestamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboACreateTimestamp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboACreateTimestamp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboACreateTimestamp.Location = New System.Drawing.Point(93, 111)
        Me.cboACreateTimestamp.Name = "cboACreateTimestamp"
        Me.cboACreateTimestamp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboACreateTimestamp.Size = New System.Drawing.Size(81, 22)
        Me.cboACreateTimestamp.TabIndex = 197
        Me.lblACreateTimestampFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblACreateTimestampFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblACreateTimestampFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblACreateTimestampFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACreateTimestampFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblACreateTimestampFrom.Location = New System.Drawing.Point(177, 112)
        Me.lblACreateTimestampFrom.Name = "lblACreateTimestampFrom"
        Me.lblACreateTimestampFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblACreateTimestampFrom.Size = New System.Drawing.Size(75, 21)
        Me.lblACreateTimestampFrom.TabIndex = 198
        Me.lblACreateTimestampFrom.Visible = False
        Me.lblACreateTimestamp.BackColor = System.Drawing.SystemColors.Control
        Me.lblACreateTimestamp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblACreateTimestamp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACreateTimestamp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblACreateTimestamp.Location = New System.Drawing.Point(5, 111)
        Me.lblACreateTimestamp.Name = "lblACreateTimestamp"
        Me.lblACreateTimestamp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblACreateTimestamp.Size = New System.Drawing.Size(79, 17)
        Me.lblACreateTimestamp.TabIndex = 196
        Me.lblACreateTimestamp.Text = "Date Time"
        Me._cboAFilter_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboAFilter_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAFilter_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboAFilter_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAFilter_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAFilter.SetIndex(_cboAFilter_3, CType(3, Short))
        Me._cboAFilter_3.Location = New System.Drawing.Point(92, 88)
        Me._cboAFilter_3.Name = "_cboAFilter_3"
        Me._cboAFilter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAFilter_3.Size = New System.Drawing.Size(81, 22)
        Me._cboAFilter_3.TabIndex = 194
        Me._cboAFilter_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboAFilter_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAFilter_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboAFilter_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAFilter_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAFilter.SetIndex(_cboAFilter_2, CType(2, Short))
        Me._cboAFilter_2.Location = New System.Drawing.Point(92, 64)
        Me._cboAFilter_2.Name = "_cboAFilter_2"
        Me._cboAFilter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAFilter_2.Size = New System.Drawing.Size(81, 22)
        Me._cboAFilter_2.TabIndex = 191
        Me._cboAFilter_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboAFilter_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAFilter_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboAFilter_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAFilter_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAFilter.SetIndex(_cboAFilter_1, CType(1, Short))
        Me._cboAFilter_1.Location = New System.Drawing.Point(92, 40)
        Me._cboAFilter_1.Name = "_cboAFilter_1"
        Me._cboAFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAFilter_1.Size = New System.Drawing.Size(81, 22)
        Me._cboAFilter_1.TabIndex = 186
        Me._cboAFilter_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboAFilter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAFilter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboAFilter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAFilter_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAFilter.SetIndex(_cboAFilter_0, CType(0, Short))
        Me._cboAFilter_0.Location = New System.Drawing.Point(92, 16)
        Me._cboAFilter_0.Name = "_cboAFilter_0"
        Me._cboAFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAFilter_0.Size = New System.Drawing.Size(81, 22)
        Me._cboAFilter_0.TabIndex = 181
        Me.txtRxn_desc.AcceptsReturn = True
        Me.txtRxn_desc.BackColor = System.Drawing.SystemColors.Window
        Me.txtRxn_desc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRxn_desc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRxn_desc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRxn_desc.Location = New System.Drawing.Point(176, 88)
        Me.txtRxn_desc.MaxLength = 50
        Me.txtRxn_desc.Name = "txtRxn_desc"
        Me.txtRxn_desc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRxn_desc.Size = New System.Drawing.Size(153, 20)
        Me.txtRxn_desc.TabIndex = 195
        Me.txtAllergyComment.AcceptsReturn = True
        Me.txtAllergyComment.BackColor = System.Drawing.SystemColors.Window
        Me.txtAllergyComment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAllergyComment.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAllergyComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAllergyComment.Location = New System.Drawing.Point(176, 64)
        Me.txtAllergyComment.MaxLength = 50
        Me.txtAllergyComment.Name = "txtAllergyComment"
        Me.txtAllergyComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAllergyComment.Size = New System.Drawing.Size(153, 20)
        Me.txtAllergyComment.TabIndex = 192
        Me.txtADateResolved.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtADateResolved.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtADateResolved.IsValid = True
        Me.txtADateResolved.Location = New System.Drawing.Point(176, 40)
        Me.txtADateResolved.Margin = New System.Windows.Forms.Padding(4)
        Me.txtADateResolved.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtADateResolved.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtADateResolved.Name = "txtADateResolved"
        Me.txtADateResolved.Size = New System.Drawing.Size(84, 22)
        Me.txtADateResolved.TabIndex = 187
        Me.txtADateOnset.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtADateOnset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtADateOnset.IsValid = True
        Me.txtADateOnset.Location = New System.Drawing.Point(176, 16)
        Me.txtADateOnset.Margin = New System.Windows.Forms.Padding(4)
        Me.txtADateOnset.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtADateOnset.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtADateOnset.Name = "txtADateOnset"
        Me.txtADateOnset.Size = New System.Drawing.Size(84, 22)
        Me.txtADateOnset.TabIndex = 182
        Me.lblADateResolvedTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblADateResolvedTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblADateResolvedTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblADateResolvedTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADateResolvedTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblADateResolvedTo.Location = New System.Drawing.Point(258, 40)
        Me.lblADateResolvedTo.Name = "lblADateResolvedTo"
        Me.lblADateResolvedTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblADateResolvedTo.Size = New System.Drawing.Size(73, 21)
        Me.lblADateResolvedTo.TabIndex = 189
        Me.lblADateResolvedTo.Visible = False
        Me.lblADateResolvedFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblADateResolvedFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblADateResolvedFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblADateResolvedFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADateResolvedFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblADateResolvedFrom.Location = New System.Drawing.Point(176, 40)
        Me.lblADateResolvedFrom.Name = "lblADateResolvedFrom"
        Me.lblADateResolvedFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblADateResolvedFrom.Size = New System.Drawing.Size(73, 21)
        Me.lblADateResolvedFrom.TabIndex = 188
        Me.lblADateResolvedFrom.Visible = False
        Me.lblADateOnset2.BackColor = System.Drawing.SystemColors.Control
        Me.lblADateOnset2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblADateOnset2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblADateOnset2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADateOnset2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblADateOnset2.Location = New System.Drawing.Point(258, 16)
        Me.lblADateOnset2.Name = "lblADateOnset2"
        Me.lblADateOnset2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblADateOnset2.Size = New System.Drawing.Size(73, 21)
        Me.lblADateOnset2.TabIndex = 184
        Me.lblADateOnset2.Visible = False
        Me.lblADateOnset1.BackColor = System.Drawing.SystemColors.Control
        Me.lblADateOnset1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblADateOnset1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblADateOnset1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADateOnset1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblADateOnset1.Location = New System.Drawing.Point(176, 16)
        Me.lblADateOnset1.Name = "lblADateOnset1"
        Me.lblADateOnset1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblADateOnset1.Size = New System.Drawing.Size(73, 21)
        Me.lblADateOnset1.TabIndex = 183
        Me.lblADateOnset1.Visible = False
        Me._lblA_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblA_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblA_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblA_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblA.SetIndex(_lblA_3, CType(3, Short))
        Me._lblA_3.Location = New System.Drawing.Point(5, 88)
        Me._lblA_3.Name = "_lblA_3"
        Me._lblA_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblA_3.Size = New System.Drawing.Size(87, 17)
        Me._lblA_3.TabIndex = 193
        Me._lblA_3.Text = "Reaction"
        Me._lblA_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblA_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblA_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblA_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblA.SetIndex(_lblA_2, CType(2, Short))
        Me._lblA_2.Location = New System.Drawing.Point(5, 64)
        Me._lblA_2.Name = "_lblA_2"
        Me._lblA_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblA_2.Size = New System.Drawing.Size(87, 17)
        Me._lblA_2.TabIndex = 190
        Me._lblA_2.Text = "Comment"
        Me._lblA_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblA_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblA_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblA_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblA.SetIndex(_lblA_1, CType(1, Short))
        Me._lblA_1.Location = New System.Drawing.Point(5, 40)
        Me._lblA_1.Name = "_lblA_1"
        Me._lblA_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblA_1.Size = New System.Drawing.Size(87, 17)
        Me._lblA_1.TabIndex = 185
        Me._lblA_1.Text = "Date Resolved"
        Me._lblA_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblA_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblA_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblA_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblA.SetIndex(_lblA_0, CType(0, Short))
        Me._lblA_0.Location = New System.Drawing.Point(5, 16)
        Me._lblA_0.Name = "_lblA_0"
        Me._lblA_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblA_0.Size = New System.Drawing.Size(87, 17)
        Me._lblA_0.TabIndex = 180
        Me._lblA_0.Text = "Date Onset"
        Me._fraSearchCode_2.BackColor = System.Drawing.SystemColors.Control
        Me._fraSearchCode_2.Controls.Add(Me.cmdClearAllergy)
        Me._fraSearchCode_2.Controls.Add(Me.cboAllergy)
        Me._fraSearchCode_2.Controls.Add(Me._cmdSearch_2)
        Me._fraSearchCode_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraSearchCode_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSearchCode.SetIndex(_fraSearchCode_2, CType(2, Short))
        Me._fraSearchCode_2.Location = New System.Drawing.Point(6, 10)
        Me._fraSearchCode_2.Name = "_fraSearchCode_2"
        Me._fraSearchCode_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraSearchCode_2.Size = New System.Drawing.Size(213, 68)
        Me._fraSearchCode_2.TabIndex = 175
        Me._fraSearchCode_2.TabStop = False
        Me._fraSearchCode_2.Text = "Select Allergy"
        Me.cmdClearAllergy.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClearAllergy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClearAllergy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearAllergy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearAllergy.Location = New System.Drawing.Point(144, 43)
        Me.cmdClearAllergy.Name = "cmdClearAllergy"
        Me.cmdClearAllergy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClearAllergy.Size = New System.Drawing.Size(52, 22)
        Me.cmdClearAllergy.TabIndex = 178
        Me.cmdClearAllergy.Text = "Clear"
        Me.cmdClearAllergy.UseVisualStyleBackColor = False
        Me.cboAllergy.BackColor = System.Drawing.SystemColors.Window
        Me.cboAllergy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAllergy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAllergy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAllergy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAllergy.Location = New System.Drawing.Point(8, 18)
        Me.cboAllergy.Name = "cboAllergy"
        Me.cboAllergy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAllergy.Size = New System.Drawing.Size(153, 22)
        Me.cboAllergy.Sorted = True
        Me.cboAllergy.TabIndex = 176
        Me._cmdSearch_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmdSearch_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdSearch_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdSearch_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearch.SetIndex(_cmdSearch_2, CType(0, Short))
        Me._cmdSearch_2.Location = New System.Drawing.Point(163, 18)
        Me._cmdSearch_2.Name = "_cmdSearch_2"
        Me._cmdSearch_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdSearch_2.Size = New System.Drawing.Size(25, 23)
        Me._cmdSearch_2.TabIndex = 177
        Me._cmdSearch_2.Text = "..."
        Me._cmdSearch_2.UseVisualStyleBackColor = False
        Me._lblA_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblA_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblA_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblA_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblA.SetIndex(_lblA_4, CType(4, Short))
        Me._lblA_4.Location = New System.Drawing.Point(120, 276)
        Me._lblA_4.Name = "_lblA_4"
        Me._lblA_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblA_4.Size = New System.Drawing.Size(132, 17)
        Me._lblA_4.TabIndex = 413
        Me._lblA_4.Text = "Number of Allergies"
        Me._lblActive_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblActive_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblActive_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblActive_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblActive.SetIndex(_lblActive_1, CType(1, Short))
        Me._lblActive_1.Location = New System.Drawing.Point(8, 276)
        Me._lblActive_1.Name = "_lblActive_1"
        Me._lblActive_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblActive_1.Size = New System.Drawing.Size(100, 19)
        Me._lblActive_1.TabIndex = 201
        Me._lblActive_1.Text = "Active/Inactive"
        Me._vseTab_8.Caption = "Medication"
        Me._vseTab_8.Controls.Add(Me.lblMAuditType)
        Me._vseTab_8.Controls.Add(Me.cboMAuditType)
        Me._vseTab_8.Controls.Add(Me.lblMNoActiveMedications)
        Me._vseTab_8.Controls.Add(Me.cboMNoActiveMedications)
        Me._vseTab_8.Controls.Add(Me._cboActive_3)
        Me._vseTab_8.Controls.Add(Me._cboNumberFilter_3)
        Me._vseTab_8.Controls.Add(Me._cboNumber_3)
        Me._vseTab_8.Controls.Add(Me._cmdClearTab_3)
        Me._vseTab_8.Controls.Add(Me._lblM_9)
        Me._vseTab_8.Controls.Add(Me._lblActive_2)
        Me._vseTab_8.Controls.Add(Me.tabMedicationsTab)
        Me._vseTab_8.Controls.Add(Me._chkMostRecentRecord_3)
        Me._vseTab_8.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseTab_8.Location = New System.Drawing.Point(0, 0)
        Me._vseTab_8.Name = "_vseTab_8"
        Me._vseTab_8.Size = New System.Drawing.Size(604, 397)
        Me._vseTab_8.TabIndex = 205
        Me._vseTab_8.Text = "Medication"
        Me.lblMAuditType.AutoSize = True
        Me.lblMAuditType.Location = New System.Drawing.Point(428, 348)
        Me.lblMAuditType.Name = "lblMAuditType"
        Me.lblMAuditType.Size = New System.Drawing.Size(58, 13)
        Me.lblMAuditType.TabIndex = 495
        Me.lblMAuditType.Text = "Audit Type"
        Me.cboMAuditType.AddSelectedItemTextToCombo = True
        Me.cboMAuditType.AutoKeySearch = True
        Me.cboMAuditType.BulkUpdate = False
        Me.cboMAuditType.CalledFromTasking = False
        Me.cboMAuditType.CheckList = True
        Me.cboMAuditType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.NG_DROP_DOWN_LIST
        Me.cboMAuditType.GrandeItemList = False
        Me.cboMAuditType.Indented = False
        Me.cboMAuditType.Location = New System.Drawing.Point(426, 365)
        Me.cboMAuditType.MaxDropDownLines = 8
        Me.cboMAuditType.MaxListItems = 2147483647
        Me.cboMAuditType.MultiSelect = True
        Me.cboMAuditType.Name = "cboMAuditType"
        Me.cboMAuditType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboMAuditType.Separator = ";"
        Me.cboMAuditType.Size = New System.Drawing.Size(68, 22)
        Me.cboMAuditType.TabIndex = 494
        Me.lblMNoActiveMedications.AutoSize = True
        Me.lblMNoActiveMedications.Location = New System.Drawing.Point(299, 348)
        Me.lblMNoActiveMedications.Name = "lblMNoActiveMedications"
        Me.lblMNoActiveMedications.Size = New System.Drawing.Size(114, 13)
        Me.lblMNoActiveMedications.TabIndex = 428
        Me.lblMNoActiveMedications.Text = "No Active Medications"
        Me.cboMNoActiveMedications.FormattingEnabled = True
        Me.cboMNoActiveMedications.Location = New System.Drawing.Point(300, 365)
        Me.cboMNoActiveMedications.Name = "cboMNoActiveMedications"
        Me.cboMNoActiveMedications.Size = New System.Drawing.Size(108, 21)
        Me.cboMNoActiveMedications.TabIndex = 427
        Me._cboActive_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboActive_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboActive_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboActive_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboActive_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboActive.SetIndex(_cboActive_3, CType(3, Short))
        Me._cboActive_3.Location = New System.Drawing.Point(12, 365)
        Me._cboActive_3.Name = "_cboActive_3"
        Me._cboActive_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboActive_3.Size = New System.Drawing.Size(97, 22)
        Me._cboActive_3.TabIndex = 421
        Me._cboNumberFilter_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboNumberFilter_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboNumberFilter_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboNumberFilter_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboNumberFilter_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboNumberFilter.SetIndex(_cboNumberFilter_3, CType(3, Short))
        Me._cboNumberFilter_3.Location = New System.Drawing.Point(147, 365)
        Me._cboNumberFilter_3.Name = "_cboNumberFilter_3"
        Me._cboNumberFilter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboNumberFilter_3.Size = New System.Drawing.Size(85, 22)
        Me._cboNumberFilter_3.TabIndex = 419
        Me._cboNumber_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboNumber_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboNumber_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboNumber_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboNumber_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboNumber.SetIndex(_cboNumber_3, CType(3, Short))
        Me._cboNumber_3.Location = New System.Drawing.Point(235, 365)
        Me._cboNumber_3.Name = "_cboNumber_3"
        Me._cboNumber_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboNumber_3.Size = New System.Drawing.Size(48, 22)
        Me._cboNumber_3.TabIndex = 420
        Me._cmdClearTab_3.BackColor = System.Drawing.SystemColors.Control
        Me._cmdClearTab_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdClearTab_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdClearTab_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearTab.SetIndex(_cmdClearTab_3, CType(3, Short))
        Me._cmdClearTab_3.Location = New System.Drawing.Point(503, 359)
        Me._cmdClearTab_3.Name = "_cmdClearTab_3"
        Me._cmdClearTab_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdClearTab_3.Size = New System.Drawing.Size(95, 28)
        Me._cmdClearTab_3.TabIndex = 264
        Me._cmdClearTab_3.Text = "Clear Medication"
        Me._cmdClearTab_3.UseVisualStyleBackColor = False
        Me._lblM_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblM_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblM_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblM_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblM.SetIndex(_lblM_9, CType(9, Short))
        Me._lblM_9.Location = New System.Drawing.Point(146, 348)
        Me._lblM_9.Name = "_lblM_9"
        Me._lblM_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblM_9.Size = New System.Drawing.Size(133, 13)
        Me._lblM_9.TabIndex = 416
        Me._lblM_9.Text = "Number of Medications"
        Me._lblActive_2.AutoSize = True
        Me._lblActive_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblActive_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblActive_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblActive_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblActive.SetIndex(_lblActive_2, CType(2, Short))
        Me._lblActive_2.Location = New System.Drawing.Point(9, 348)
        Me._lblActive_2.Name = "_lblActive_2"
        Me._lblActive_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblActive_2.Size = New System.Drawing.Size(93, 14)
        Me._lblActive_2.TabIndex = 262
        Me._lblActive_2.Text = "Patient Medication"
        Me.tabMedicationsTab.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.tabMedicationsTab.CurrTab = 0
        Me.tabMedicationsTab.FlatMode = False
        Me.tabMedicationsTab.Location = New System.Drawing.Point(0, 0)
        Me.tabMedicationsTab.MinTabWidth = 299
        Me.tabMedicationsTab.MultiRow = True
        Me.tabMedicationsTab.Name = "tabMedicationsTab"
        Me.tabMedicationsTab.Processing = False
        Me.tabMedicationsTab.Size = New System.Drawing.Size(598, 345)
        Me.tabMedicationsTab.TabIndex = 0
        Me.tabMedicationsTab.TabPages.Add(Me._vseSubTab_4)
        Me.tabMedicationsTab.TabPages.Add(Me._vseSubTab_5)
        Me.tabMedicationsTab.TabsPerPage = 2
        Me._vseSubTab_4.Caption = "Medication Search"
        Me._vseSubTab_4.Controls.Add(Me._cmdRemoveSearch_2)
        Me._vseSubTab_4.Controls.Add(Me._cmdAddSearch_2)
        Me._vseSubTab_4.Controls.Add(Me._vscrSearch_2)
        Me._vseSubTab_4.Controls.Add(Me._picFrameSearch_2)
        Me._vseSubTab_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseSubTab_4.Location = New System.Drawing.Point(0, 0)
        Me._vseSubTab_4.Name = "_vseSubTab_4"
        Me._vseSubTab_4.Size = New System.Drawing.Size(594, 321)
        Me._vseSubTab_4.TabIndex = 207
        Me._vseSubTab_4.Text = "Medication Search"
        Me._cmdRemoveSearch_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmdRemoveSearch_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdRemoveSearch_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdRemoveSearch_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveSearch.SetIndex(_cmdRemoveSearch_2, CType(2, Short))
        Me._cmdRemoveSearch_2.Location = New System.Drawing.Point(509, 6)
        Me._cmdRemoveSearch_2.Name = "_cmdRemoveSearch_2"
        Me._cmdRemoveSearch_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdRemoveSearch_2.Size = New System.Drawing.Size(76, 6)
        Me._cmdRemoveSearch_2.TabIndex = 225
        Me._cmdRemoveSearch_2.Text = "Remove"
        Me._cmdRemoveSearch_2.UseVisualStyleBackColor = False
        Me._cmdAddSearch_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmdAddSearch_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddSearch_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdAddSearch_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddSearch.SetIndex(_cmdAddSearch_2, CType(2, Short))
        Me._cmdAddSearch_2.Location = New System.Drawing.Point(509, 6)
        Me._cmdAddSearch_2.Name = "_cmdAddSearch_2"
        Me._cmdAddSearch_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddSearch_2.Size = New System.Drawing.Size(76, 6)
        Me._cmdAddSearch_2.TabIndex = 224
        Me._cmdAddSearch_2.Text = "Add"
        Me._cmdAddSearch_2.UseVisualStyleBackColor = False
        Me._vscrSearch_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscrSearch.SetIndex(_vscrSearch_2, CType(2, Short))
        Me._vscrSearch_2.LargeChange = 1
        Me._vscrSearch_2.Location = New System.Drawing.Point(484, 4)
        Me._vscrSearch_2.Maximum = 32767
        Me._vscrSearch_2.Name = "_vscrSearch_2"
        Me._vscrSearch_2.Size = New System.Drawing.Size(17, 6)
        Me._vscrSearch_2.TabIndex = 208
        Me._vscrSearch_2.TabStop = True
        Me._picFrameSearch_2.BackColor = System.Drawing.SystemColors.Control
        Me._picFrameSearch_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picFrameSearch_2.Controls.Add(Me._picSearch_2)
        Me._picFrameSearch_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._picFrameSearch_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picFrameSearch_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picFrameSearch.SetIndex(_picFrameSearch_2, CType(2, Short))
        Me._picFrameSearch_2.Location = New System.Drawing.Point(2, 4)
        Me._picFrameSearch_2.Name = "_picFrameSearch_2"
        Me._picFrameSearch_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picFrameSearch_2.Size = New System.Drawing.Size(481, 10)
        Me._picFrameSearch_2.TabIndex = 209
        Me._picFrameSearch_2.TabStop = True
        Me._picSearch_2.BackColor = System.Drawing.SystemColors.Control
        Me._picSearch_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picSearch_2.Controls.Add(Me._fraMSearchCode_0)
        Me._picSearch_2.Controls.Add(Me._linVerticalSep_7)
        Me._picSearch_2.Controls.Add(Me._linVerticalSep_6)
        Me._picSearch_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._picSearch_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picSearch_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picSearch.SetIndex(_picSearch_2, CType(2, Short))
        Me._picSearch_2.Location = New System.Drawing.Point(4, 4)
        Me._picSearch_2.Name = "_picSearch_2"
        Me._picSearch_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picSearch_2.Size = New System.Drawing.Size(470, 10)
        Me._picSearch_2.TabIndex = 210
        Me._picSearch_2.TabStop = True
        Me._fraMSearchCode_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraMSearchCode_0.Controls.Add(Me._lblMDateTo_0)
        Me._fraMSearchCode_0.Controls.Add(Me._lblMDateFrom_0)
        Me._fraMSearchCode_0.Controls.Add(Me._cboMDay_0)
        Me._fraMSearchCode_0.Controls.Add(Me._cboMMonth_0)
        Me._fraMSearchCode_0.Controls.Add(Me._cboMYear_0)
        Me._fraMSearchCode_0.Controls.Add(Me._cmdMClear_0)
        Me._fraMSearchCode_0.Controls.Add(Me._cboMedication_0)
        Me._fraMSearchCode_0.Controls.Add(Me._chkMHad_0)
        Me._fraMSearchCode_0.Controls.Add(Me._cboMBeforeAfter_0)
        Me._fraMSearchCode_0.Controls.Add(Me._optMExclude_0)
        Me._fraMSearchCode_0.Controls.Add(Me._optMInclude_0)
        Me._fraMSearchCode_0.Controls.Add(Me._fraMANDOR_0)
        Me._fraMSearchCode_0.Controls.Add(Me._chkMNotHad_0)
        Me._fraMSearchCode_0.Controls.Add(Me._chkMHaveNotHad_0)
        Me._fraMSearchCode_0.Controls.Add(Me._cmdMSearch_0)
        Me._fraMSearchCode_0.Controls.Add(Me._lblMYearMonthDay_0)
        Me._fraMSearchCode_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraMSearchCode_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMSearchCode.SetIndex(_fraMSearchCode_0, CType(0, Short))
        Me._fraMSearchCode_0.Location = New System.Drawing.Point(4, -1)
        Me._fraMSearchCode_0.Name = "_fraMSearchCode_0"
        Me._fraMSearchCode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraMSearchCode_0.Size = New System.Drawing.Size(461, 6)
        Me._fraMSearchCode_0.TabIndex = 211
        Me._fraMSearchCode_0.TabStop = False
        Me._lblMDateTo_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblMDateTo_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblMDateTo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMDateTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblMDateTo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMDateTo.SetIndex(_lblMDateTo_0, CType(0, Short))
        Me._lblMDateTo_0.Location = New System.Drawing.Point(144, 6)
        Me._lblMDateTo_0.Name = "_lblMDateTo_0"
        Me._lblMDateTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMDateTo_0.Size = New System.Drawing.Size(73, 6)
        Me._lblMDateTo_0.TabIndex = 0
        Me._lblMDateFrom_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblMDateFrom_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblMDateFrom_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMDateFrom_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblMDateFrom_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMDateFrom.SetIndex(_lblMDateFrom_0, CType(0, Short))
        Me._lblMDateFrom_0.Location = New System.Drawing.Point(147, 6)
        Me._lblMDateFrom_0.Name = "_lblMDateFrom_0"
        Me._lblMDateFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMDateFrom_0.Size = New System.Drawing.Size(73, 6)
        Me._lblMDateFrom_0.TabIndex = 1
        Me._cboMDay_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboMDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMDay_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMDay_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMDay.SetIndex(_cboMDay_0, CType(0, Short))
        Me._cboMDay_0.Location = New System.Drawing.Point(386, 6)
        Me._cboMDay_0.Name = "_cboMDay_0"
        Me._cboMDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMDay_0.Size = New System.Drawing.Size(49, 22)
        Me._cboMDay_0.TabIndex = 403
        Me._cboMMonth_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboMMonth_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMMonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMMonth_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMMonth_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMMonth.SetIndex(_cboMMonth_0, CType(0, Short))
        Me._cboMMonth_0.Location = New System.Drawing.Point(328, 6)
        Me._cboMMonth_0.Name = "_cboMMonth_0"
        Me._cboMMonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMMonth_0.Size = New System.Drawing.Size(53, 22)
        Me._cboMMonth_0.TabIndex = 402
        Me._cboMYear_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboMYear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMYear_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMYear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMYear_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMYear.SetIndex(_cboMYear_0, CType(0, Short))
        Me._cboMYear_0.Location = New System.Drawing.Point(278, 6)
        Me._cboMYear_0.Name = "_cboMYear_0"
        Me._cboMYear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMYear_0.Size = New System.Drawing.Size(45, 22)
        Me._cboMYear_0.TabIndex = 401
        Me._cmdMClear_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdMClear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdMClear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdMClear_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMClear.SetIndex(_cmdMClear_0, CType(0, Short))
        Me._cmdMClear_0.Location = New System.Drawing.Point(301, 6)
    End Sub
End Class
