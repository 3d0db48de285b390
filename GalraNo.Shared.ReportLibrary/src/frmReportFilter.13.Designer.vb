Friend Partial Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
		'NOTE: The following procedure is required by the Windows Form Designer
		'It can be modified using the Windows Form Designer.
		'Do not modify it using the code editor.
		Me._lblPatient_5.Location = New System.Drawing.Point(6, 102)
		Me._lblPatient_5.Name = "_lblPatient_5"
		Me._lblPatient_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblPatient_5.Size = New System.Drawing.Size(63, 17)
		Me._lblPatient_5.TabIndex = 469
		Me._lblPatient_5.Text = "Age"
		Me._lblPatient_6.BackColor = System.Drawing.SystemColors.Control
		Me._lblPatient_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblPatient_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblPatient_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatient.SetIndex(Me._lblPatient_6, CType(6, Short))
		Me._lblPatient_6.Location = New System.Drawing.Point(6, 151)
		Me._lblPatient_6.Name = "_lblPatient_6"
		Me._lblPatient_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblPatient_6.Size = New System.Drawing.Size(67, 17)
		Me._lblPatient_6.TabIndex = 468
		Me._lblPatient_6.Text = "Address1"
		Me._lblPatient_7.BackColor = System.Drawing.SystemColors.Control
		Me._lblPatient_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblPatient_7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblPatient_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatient.SetIndex(Me._lblPatient_7, CType(7, Short))
		Me._lblPatient_7.Location = New System.Drawing.Point(6, 171)
		Me._lblPatient_7.Name = "_lblPatient_7"
		Me._lblPatient_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblPatient_7.Size = New System.Drawing.Size(67, 19)
		Me._lblPatient_7.TabIndex = 467
		Me._lblPatient_7.Text = "City"
		Me._lblPatient_8.BackColor = System.Drawing.SystemColors.Control
		Me._lblPatient_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblPatient_8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblPatient_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatient.SetIndex(Me._lblPatient_8, CType(8, Short))
		Me._lblPatient_8.Location = New System.Drawing.Point(6, 193)
		Me._lblPatient_8.Name = "_lblPatient_8"
		Me._lblPatient_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblPatient_8.Size = New System.Drawing.Size(67, 15)
		Me._lblPatient_8.TabIndex = 466
		Me._lblPatient_8.Text = "State"
		Me._lblPatient_10.BackColor = System.Drawing.SystemColors.Control
		Me._lblPatient_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblPatient_10.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblPatient_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatient.SetIndex(Me._lblPatient_10, CType(10, Short))
		Me._lblPatient_10.Location = New System.Drawing.Point(6, 236)
		Me._lblPatient_10.Name = "_lblPatient_10"
		Me._lblPatient_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblPatient_10.Size = New System.Drawing.Size(74, 17)
		Me._lblPatient_10.TabIndex = 464
		Me._lblPatient_10.Text = "Home Phone"
		Me._lblPatient_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblPatient_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblPatient_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblPatient_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPatient.SetIndex(Me._lblPatient_1, CType(1, Short))
		Me._lblPatient_1.Location = New System.Drawing.Point(6, 34)
		Me._lblPatient_1.Name = "_lblPatient_1"
		Me._lblPatient_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblPatient_1.Size = New System.Drawing.Size(63, 15)
		Me._lblPatient_1.TabIndex = 463
		Me._lblPatient_1.Text = "Mid Name"
		Me.lblPtDOBFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblPtDOBFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblPtDOBFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPtDOBFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPtDOBFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPtDOBFrom.Location = New System.Drawing.Point(156, 78)
		Me.lblPtDOBFrom.Name = "lblPtDOBFrom"
		Me.lblPtDOBFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPtDOBFrom.Size = New System.Drawing.Size(100, 19)
		Me.lblPtDOBFrom.TabIndex = 462
		Me.lblPtDOBFrom.Visible = False
		Me.lblPtAgeFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblPtAgeFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblPtAgeFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPtAgeFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPtAgeFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPtAgeFrom.Location = New System.Drawing.Point(158, 101)
		Me.lblPtAgeFrom.Name = "lblPtAgeFrom"
		Me.lblPtAgeFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPtAgeFrom.Size = New System.Drawing.Size(79, 21)
		Me.lblPtAgeFrom.TabIndex = 461
		Me.lblPtAgeFrom.Visible = False
		Me._vseTab_2.Caption = "Sorting"
		Me._vseTab_2.Controls.Add(Me.lstSort)
		Me._vseTab_2.Controls.Add(Me._cmdPromote_0)
		Me._vseTab_2.Controls.Add(Me._cmdDemote_0)
		Me._vseTab_2.Controls.Add(Me._lblTotals_4)
		Me._vseTab_2.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseTab_2.Location = New System.Drawing.Point(0, 0)
		Me._vseTab_2.Name = "_vseTab_2"
		Me._vseTab_2.Size = New System.Drawing.Size(608, 392)
		Me._vseTab_2.TabIndex = 9
		Me._vseTab_2.Text = "Sorting"
		Me.lstSort.AutoIndexResetTopDown = True
		Me.lstSort.AutoKeySearch = False
		Me.lstSort.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstSort.CellEditLimit = 0
		Me.lstSort.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.Both
		Me.lstSort.HotTracking = False
		Me.lstSort.IgnoreSearchEvents = False
		Me.lstSort.IsSizing = False
		Me.lstSort.Location = New System.Drawing.Point(8, 23)
		Me.lstSort.Name = "lstSort"
		Me.lstSort.Parent = Me._vseTab_2
		Me.lstSort.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.TDLeft
		Me.lstSort.ScrollTips = False
		Me.lstSort.Size = New System.Drawing.Size(390, 350)
		Me.lstSort.TabIndex = 11
		Me.lstSort.UseManualScrolls = False
		Me._cmdPromote_0.BorderWidth = 0
		Me._cmdPromote_0.CellCount = 0
		Me._cmdPromote_0.CellHeight = 0
		Me._cmdPromote_0.CellIndex = 0
		Me._cmdPromote_0.CellLeft = 0
		Me._cmdPromote_0.CellTop = 0
		Me._cmdPromote_0.CellWidth = 0
		Me._cmdPromote_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_0.Image = Nothing
		Me._cmdPromote_0.IsComboButton = False
		Me._cmdPromote_0.Location = New System.Drawing.Point(404, 149)
		Me._cmdPromote_0.Name = "_cmdPromote_0"
		Me._cmdPromote_0.ShortcutKeyEnable = False
		Me._cmdPromote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_0.TabIndex = 29
		Me._cmdPromote_0.ToolTipText = ""
		Me._cmdPromote_0.Value = 0
		Me._cmdDemote_0.BorderWidth = 0
		Me._cmdDemote_0.CellCount = 0
		Me._cmdDemote_0.CellHeight = 0
		Me._cmdDemote_0.CellIndex = 0
		Me._cmdDemote_0.CellLeft = 0
		Me._cmdDemote_0.CellTop = 0
		Me._cmdDemote_0.CellWidth = 0
		Me._cmdDemote_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_0.Image = Nothing
		Me._cmdDemote_0.IsComboButton = False
		Me._cmdDemote_0.Location = New System.Drawing.Point(404, 175)
		Me._cmdDemote_0.Name = "_cmdDemote_0"
		Me._cmdDemote_0.ShortcutKeyEnable = False
		Me._cmdDemote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_0.TabIndex = 30
		Me._cmdDemote_0.ToolTipText = ""
		Me._cmdDemote_0.Value = 0
		Me._lblTotals_4.AutoSize = True
		Me._lblTotals_4.BackColor = System.Drawing.SystemColors.Control
		Me._lblTotals_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblTotals_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblTotals_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotals.SetIndex(Me._lblTotals_4, CType(4, Short))
		Me._lblTotals_4.Location = New System.Drawing.Point(8, 8)
		Me._lblTotals_4.Name = "_lblTotals_4"
		Me._lblTotals_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblTotals_4.Size = New System.Drawing.Size(241, 14)
		Me._lblTotals_4.TabIndex = 10
		Me._lblTotals_4.Text = "Include the following sorting options in the report"
		Me._vseTab_3.Caption = "Totals"
		Me._vseTab_3.Controls.Add(Me.lstTotals)
		Me._vseTab_3.Controls.Add(Me.txtTotalCaption)
		Me._vseTab_3.Controls.Add(Me.txtSubTotalPrefix)
		Me._vseTab_3.Controls.Add(Me.chkCountRows)
		Me._vseTab_3.Controls.Add(Me.chkSumOnly)
		Me._vseTab_3.Controls.Add(Me._lblTotals_2)
		Me._vseTab_3.Controls.Add(Me._lblTotals_1)
		Me._vseTab_3.Controls.Add(Me._lblTotals_0)
		Me._vseTab_3.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseTab_3.Location = New System.Drawing.Point(0, 0)
		Me._vseTab_3.Name = "_vseTab_3"
		Me._vseTab_3.Size = New System.Drawing.Size(608, 392)
		Me._vseTab_3.TabIndex = 14
		Me._vseTab_3.Text = "Totals"
		Me.lstTotals.AutoIndexResetTopDown = True
		Me.lstTotals.AutoKeySearch = False
		Me.lstTotals.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstTotals.CellEditLimit = 0
		Me.lstTotals.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.Both
		Me.lstTotals.HotTracking = False
		Me.lstTotals.IgnoreSearchEvents = False
		Me.lstTotals.IsSizing = False
		Me.lstTotals.Location = New System.Drawing.Point(8, 23)
		Me.lstTotals.Name = "lstTotals"
		Me.lstTotals.Parent = Me._vseTab_3
		Me.lstTotals.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.TDLeft
		Me.lstTotals.ScrollTips = False
		Me.lstTotals.Size = New System.Drawing.Size(423, 350)
		Me.lstTotals.TabIndex = 16
		Me.lstTotals.UseManualScrolls = False
		Me.txtTotalCaption.AcceptsReturn = True
		Me.txtTotalCaption.BackColor = System.Drawing.SystemColors.Window
		Me.txtTotalCaption.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTotalCaption.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTotalCaption.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTotalCaption.Location = New System.Drawing.Point(451, 38)
		Me.txtTotalCaption.MaxLength = 0
		Me.txtTotalCaption.Name = "txtTotalCaption"
		Me.txtTotalCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTotalCaption.Size = New System.Drawing.Size(99, 20)
		Me.txtTotalCaption.TabIndex = 361
		Me.txtSubTotalPrefix.AcceptsReturn = True
		Me.txtSubTotalPrefix.BackColor = System.Drawing.SystemColors.Window
		Me.txtSubTotalPrefix.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSubTotalPrefix.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSubTotalPrefix.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSubTotalPrefix.Location = New System.Drawing.Point(451, 78)
		Me.txtSubTotalPrefix.MaxLength = 0
		Me.txtSubTotalPrefix.Name = "txtSubTotalPrefix"
		Me.txtSubTotalPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSubTotalPrefix.Size = New System.Drawing.Size(99, 20)
		Me.txtSubTotalPrefix.TabIndex = 360
		Me.chkCountRows.BackColor = System.Drawing.SystemColors.Control
		Me.chkCountRows.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCountRows.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCountRows.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCountRows.Location = New System.Drawing.Point(450, 126)
		Me.chkCountRows.Name = "chkCountRows"
		Me.chkCountRows.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCountRows.Size = New System.Drawing.Size(122, 17)
		Me.chkCountRows.TabIndex = 20
		Me.chkCountRows.Text = "Count records"
		Me.chkCountRows.UseVisualStyleBackColor = False
		Me.chkSumOnly.BackColor = System.Drawing.SystemColors.Control
		Me.chkSumOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSumOnly.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSumOnly.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSumOnly.Location = New System.Drawing.Point(450, 105)
		Me.chkSumOnly.Name = "chkSumOnly"
		Me.chkSumOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSumOnly.Size = New System.Drawing.Size(128, 18)
		Me.chkSumOnly.TabIndex = 19
		Me.chkSumOnly.Text = "Total lines only"
		Me.chkSumOnly.UseVisualStyleBackColor = False
		Me.chkSumOnly.Visible = False
		Me._lblTotals_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblTotals_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblTotals_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblTotals_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotals.SetIndex(Me._lblTotals_2, CType(2, Short))
		Me._lblTotals_2.Location = New System.Drawing.Point(450, 63)
		Me._lblTotals_2.Name = "_lblTotals_2"
		Me._lblTotals_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblTotals_2.Size = New System.Drawing.Size(146, 13)
		Me._lblTotals_2.TabIndex = 18
		Me._lblTotals_2.Text = "SubTotal Prefix"
		Me._lblTotals_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblTotals_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblTotals_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblTotals_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotals.SetIndex(Me._lblTotals_1, CType(1, Short))
		Me._lblTotals_1.Location = New System.Drawing.Point(450, 23)
		Me._lblTotals_1.Name = "_lblTotals_1"
		Me._lblTotals_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblTotals_1.Size = New System.Drawing.Size(146, 13)
		Me._lblTotals_1.TabIndex = 17
		Me._lblTotals_1.Text = "Report Total Caption"
		Me._lblTotals_0.AutoSize = True
		Me._lblTotals_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblTotals_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblTotals_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblTotals_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotals.SetIndex(Me._lblTotals_0, CType(0, Short))
		Me._lblTotals_0.Location = New System.Drawing.Point(10, 8)
		Me._lblTotals_0.Name = "_lblTotals_0"
		Me._lblTotals_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblTotals_0.Size = New System.Drawing.Size(322, 14)
		Me._lblTotals_0.TabIndex = 15
		Me._lblTotals_0.Text = "Include the following subtotal and report total options in the report"
		Me._vseTab_4.Caption = "Templates"
		Me._vseTab_4.Controls.Add(Me.lblTLatestValue)
		Me._vseTab_4.Controls.Add(Me.cboTemplateLatestValue)
		Me._vseTab_4.Controls.Add(Me.chkLatestValue)
		Me._vseTab_4.Controls.Add(Me.cmdTClear)
		Me._vseTab_4.Controls.Add(Me.chkPatientsNoOccurences)
		Me._vseTab_4.Controls.Add(Me.chkTemplateConvertToNumeric)
		Me._vseTab_4.Controls.Add(Me.fraTemplates)
		Me._vseTab_4.Controls.Add(Me.fraFields)
		Me._vseTab_4.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseTab_4.Location = New System.Drawing.Point(0, 0)
		Me._vseTab_4.Name = "_vseTab_4"
		Me._vseTab_4.Size = New System.Drawing.Size(608, 392)
		Me._vseTab_4.TabIndex = 21
		Me._vseTab_4.Text = "Templates"
		Me.lblTLatestValue.AutoSize = True
		Me.lblTLatestValue.Location = New System.Drawing.Point(296, 332)
		Me.lblTLatestValue.Name = "lblTLatestValue"
		Me.lblTLatestValue.Size = New System.Drawing.Size(86, 14)
		Me.lblTLatestValue.TabIndex = 491
		Me.lblTLatestValue.Text = "Latest Value By:"
		Me.cboTemplateLatestValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTemplateLatestValue.FormattingEnabled = True
		Me.cboTemplateLatestValue.Location = New System.Drawing.Point(296, 348)
		Me.cboTemplateLatestValue.Name = "cboTemplateLatestValue"
		Me.cboTemplateLatestValue.Size = New System.Drawing.Size(121, 22)
		Me.cboTemplateLatestValue.TabIndex = 490
		Me.chkLatestValue.AutoSize = True
		Me.chkLatestValue.Location = New System.Drawing.Point(292, 360)
		Me.chkLatestValue.Name = "chkLatestValue"
		Me.chkLatestValue.Size = New System.Drawing.Size(86, 18)
		Me.chkLatestValue.TabIndex = 489
		Me.chkLatestValue.Text = "Latest Value"
		Me.chkLatestValue.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.chkLatestValue.UseVisualStyleBackColor = True
		Me.cmdTClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTClear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTClear.Location = New System.Drawing.Point(484, 345)
		Me.cmdTClear.Name = "cmdTClear"
		Me.cmdTClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTClear.Size = New System.Drawing.Size(108, 27)
		Me.cmdTClear.TabIndex = 488
		Me.cmdTClear.Text = "Clear Templates"
		Me.cmdTClear.UseVisualStyleBackColor = False
		Me.chkPatientsNoOccurences.BackColor = System.Drawing.SystemColors.Control
		Me.chkPatientsNoOccurences.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPatientsNoOccurences.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPatientsNoOccurences.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPatientsNoOccurences.Location = New System.Drawing.Point(21, 352)
		Me.chkPatientsNoOccurences.Name = "chkPatientsNoOccurences"
		Me.chkPatientsNoOccurences.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPatientsNoOccurences.Size = New System.Drawing.Size(229, 18)
		Me.chkPatientsNoOccurences.TabIndex = 485
		Me.chkPatientsNoOccurences.Text = "All Selected Tables must have a record."
		Me.chkPatientsNoOccurences.UseVisualStyleBackColor = False
		Me.chkTemplateConvertToNumeric.BackColor = System.Drawing.SystemColors.Control
		Me.chkTemplateConvertToNumeric.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkTemplateConvertToNumeric.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTemplateConvertToNumeric.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTemplateConvertToNumeric.Location = New System.Drawing.Point(21, 329)
		Me.chkTemplateConvertToNumeric.Name = "chkTemplateConvertToNumeric"
		Me.chkTemplateConvertToNumeric.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkTemplateConvertToNumeric.Size = New System.Drawing.Size(120, 20)
		Me.chkTemplateConvertToNumeric.TabIndex = 32
		Me.chkTemplateConvertToNumeric.Text = "Convert to Numeric"
		Me.chkTemplateConvertToNumeric.UseVisualStyleBackColor = False
		Me.fraTemplates.BackColor = System.Drawing.SystemColors.Control
		Me.fraTemplates.Controls.Add(Me.txtSearchTemplate)
		Me.fraTemplates.Controls.Add(Me.lstTemplate)
		Me.fraTemplates.Controls.Add(Me._lblT_3)
		Me.fraTemplates.Controls.Add(Me._lblT_1)
		Me.fraTemplates.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraTemplates.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTemplates.Location = New System.Drawing.Point(8, 0)
		Me.fraTemplates.Name = "fraTemplates"
		Me.fraTemplates.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraTemplates.Size = New System.Drawing.Size(268, 324)
		Me.fraTemplates.TabIndex = 22
		Me.fraTemplates.TabStop = False
		Me.fraTemplates.Text = "Templates"
		Me.txtSearchTemplate.AcceptsReturn = True
		Me.txtSearchTemplate.BackColor = System.Drawing.SystemColors.Window
		Me.txtSearchTemplate.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSearchTemplate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSearchTemplate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSearchTemplate.Location = New System.Drawing.Point(16, 32)
		Me.txtSearchTemplate.MaxLength = 0
		Me.txtSearchTemplate.Name = "txtSearchTemplate"
		Me.txtSearchTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSearchTemplate.Size = New System.Drawing.Size(240, 20)
		Me.txtSearchTemplate.TabIndex = 24
		Me.lstTemplate.BackColor = System.Drawing.SystemColors.Window
		Me.lstTemplate.CheckBoxes = True
		Me.lstTemplate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstTemplate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstTemplate.FullRowSelect = True
		Me.lstTemplate.Location = New System.Drawing.Point(14, 76)
		Me.lstTemplate.MultiSelect = False
		Me.lstTemplate.Name = "lstTemplate"
		Me.lstTemplate.Size = New System.Drawing.Size(242, 244)
		Me.lstTemplate.TabIndex = 25
		Me.lstTemplate.UseCompatibleStateImageBehavior = False
		Me.lstTemplate.View = System.Windows.Forms.View.Details
		Me._lblT_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblT_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblT_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblT_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblT.SetIndex(Me._lblT_3, CType(3, Short))
		Me._lblT_3.Location = New System.Drawing.Point(16, 14)
		Me._lblT_3.Name = "_lblT_3"
		Me._lblT_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblT_3.Size = New System.Drawing.Size(177, 17)
		Me._lblT_3.TabIndex = 417
		Me._lblT_3.Text = "Search Template Name"
		Me._lblT_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblT_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblT_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblT_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblT.SetIndex(Me._lblT_1, CType(1, Short))
		Me._lblT_1.Location = New System.Drawing.Point(16, 56)
		Me._lblT_1.Name = "_lblT_1"
		Me._lblT_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblT_1.Size = New System.Drawing.Size(145, 17)
		Me._lblT_1.TabIndex = 418
		Me._lblT_1.Text = "Select Template"
		Me.fraFields.BackColor = System.Drawing.SystemColors.Control
		Me.fraFields.Controls.Add(Me.lstReportFields)
		Me.fraFields.Controls.Add(Me._lblT_2)
		Me.fraFields.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraFields.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFields.Location = New System.Drawing.Point(280, 0)
		Me.fraFields.Name = "fraFields"
		Me.fraFields.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraFields.Size = New System.Drawing.Size(312, 324)
		Me.fraFields.TabIndex = 29
		Me.fraFields.TabStop = False
		Me.fraFields.Text = "Fields"
		Me.lstReportFields.BackColor = System.Drawing.SystemColors.Window
		Me.lstReportFields.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstReportFields.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstReportFields.Location = New System.Drawing.Point(16, 32)
		Me.lstReportFields.Name = "lstReportFields"
		Me.lstReportFields.Size = New System.Drawing.Size(292, 288)
		Me.lstReportFields.TabIndex = 26
		Me.lstReportFields.UseCompatibleStateImageBehavior = False
		Me.lstReportFields.View = System.Windows.Forms.View.Details
		Me._lblT_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblT_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblT_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblT_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblT.SetIndex(Me._lblT_2, CType(2, Short))
		Me._lblT_2.Location = New System.Drawing.Point(16, 16)
		Me._lblT_2.Name = "_lblT_2"
		Me._lblT_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblT_2.Size = New System.Drawing.Size(129, 17)
		Me._lblT_2.TabIndex = 30
		Me._lblT_2.Text = "Select Field"
		Me._vseTab_5.Caption = "Diagnosis"
		Me._vseTab_5.Controls.Add(Me._cboNumberFilter_0)
		Me._vseTab_5.Controls.Add(Me._cboNumber_0)
		Me._vseTab_5.Controls.Add(Me._cmdClearTab_0)
		Me._vseTab_5.Controls.Add(Me._lblD_7)
		Me._vseTab_5.Controls.Add(Me.tabDiagnosisTab)
		Me._vseTab_5.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseTab_5.Location = New System.Drawing.Point(0, 0)
		Me._vseTab_5.Name = "_vseTab_5"
		Me._vseTab_5.Size = New System.Drawing.Size(608, 392)
		Me._vseTab_5.TabIndex = 33
		Me._vseTab_5.Text = "Diagnosis"
		Me._cboNumberFilter_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboNumberFilter_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboNumberFilter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboNumberFilter_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboNumberFilter_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboNumberFilter.SetIndex(Me._cboNumberFilter_0, CType(0, Short))
		Me._cboNumberFilter_0.Location = New System.Drawing.Point(311, 300)
		Me._cboNumberFilter_0.Name = "_cboNumberFilter_0"
		Me._cboNumberFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboNumberFilter_0.Size = New System.Drawing.Size(112, 22)
		Me._cboNumberFilter_0.TabIndex = 87
		Me._cboNumber_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboNumber_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboNumber_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboNumber_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboNumber_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboNumber.SetIndex(Me._cboNumber_0, CType(0, Short))
		Me._cboNumber_0.Location = New System.Drawing.Point(428, 300)
		Me._cboNumber_0.Name = "_cboNumber_0"
		Me._cboNumber_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboNumber_0.Size = New System.Drawing.Size(45, 22)
		Me._cboNumber_0.TabIndex = 88
		Me._cmdClearTab_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdClearTab_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdClearTab_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdClearTab_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClearTab.SetIndex(Me._cmdClearTab_0, CType(0, Short))
		Me._cmdClearTab_0.Location = New System.Drawing.Point(479, 300)
		Me._cmdClearTab_0.Name = "_cmdClearTab_0"
		Me._cmdClearTab_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdClearTab_0.Size = New System.Drawing.Size(117, 27)
		Me._cmdClearTab_0.TabIndex = 89
		Me._cmdClearTab_0.Text = "Clear Diagnosis"
		Me._cmdClearTab_0.UseVisualStyleBackColor = False
		Me._lblD_7.BackColor = System.Drawing.SystemColors.Control
		Me._lblD_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblD_7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblD_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblD.SetIndex(Me._lblD_7, CType(7, Short))
		Me._lblD_7.Location = New System.Drawing.Point(196, 300)
		Me._lblD_7.Name = "_lblD_7"
		Me._lblD_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblD_7.Size = New System.Drawing.Size(113, 17)
		Me._lblD_7.TabIndex = 408
		Me._lblD_7.Text = "Number of Diagnosis"
		Me.tabDiagnosisTab.Alignment = System.Windows.Forms.TabAlignment.Top
		Me.tabDiagnosisTab.CurrTab = 0
		Me.tabDiagnosisTab.FlatMode = False
		Me.tabDiagnosisTab.Location = New System.Drawing.Point(3, 8)
		Me.tabDiagnosisTab.MinTabWidth = 60
		Me.tabDiagnosisTab.MultiRow = False
		Me.tabDiagnosisTab.Name = "tabDiagnosisTab"
		Me.tabDiagnosisTab.Processing = False
		Me.tabDiagnosisTab.Size = New System.Drawing.Size(595, 284)
		Me.tabDiagnosisTab.TabIndex = 1
		Me.tabDiagnosisTab.TabPages.Add(Me._vseSubTab_0)
		Me.tabDiagnosisTab.TabPages.Add(Me._vseSubTab_1)
		Me.tabDiagnosisTab.TabsPerPage = 2
		Me._vseSubTab_0.Caption = "Diagnosis Search"
		Me._vseSubTab_0.Controls.Add(Me._cmdRemoveSearch_0)
		Me._vseSubTab_0.Controls.Add(Me._cmdAddSearch_0)
		Me._vseSubTab_0.Controls.Add(Me._vscrSearch_0)
		Me._vseSubTab_0.Controls.Add(Me._picFrameSearch_0)
		Me._vseSubTab_0.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseSubTab_0.Location = New System.Drawing.Point(0, 0)
		Me._vseSubTab_0.Name = "_vseSubTab_0"
		Me._vseSubTab_0.Size = New System.Drawing.Size(591, 260)
		Me._vseSubTab_0.TabIndex = 35
		Me._vseSubTab_0.Text = "Diagnosis Search"
		Me._cmdRemoveSearch_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdRemoveSearch_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdRemoveSearch_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdRemoveSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRemoveSearch.SetIndex(Me._cmdRemoveSearch_0, CType(0, Short))
		Me._cmdRemoveSearch_0.Location = New System.Drawing.Point(502, 6)
		Me._cmdRemoveSearch_0.Name = "_cmdRemoveSearch_0"
		Me._cmdRemoveSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdRemoveSearch_0.Size = New System.Drawing.Size(76, 6)
		Me._cmdRemoveSearch_0.TabIndex = 53
		Me._cmdRemoveSearch_0.Text = "Remove"
		Me._cmdRemoveSearch_0.UseVisualStyleBackColor = False
		Me._cmdAddSearch_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdAddSearch_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdAddSearch_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdAddSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAddSearch.SetIndex(Me._cmdAddSearch_0, CType(0, Short))
		Me._cmdAddSearch_0.Location = New System.Drawing.Point(502, 6)
		Me._cmdAddSearch_0.Name = "_cmdAddSearch_0"
		Me._cmdAddSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdAddSearch_0.Size = New System.Drawing.Size(76, 6)
		Me._cmdAddSearch_0.TabIndex = 52
		Me._cmdAddSearch_0.Text = "Add"
		Me._cmdAddSearch_0.UseVisualStyleBackColor = False
		Me._vscrSearch_0.Cursor = System.Windows.Forms.Cursors.Default
		Me.vscrSearch.SetIndex(Me._vscrSearch_0, CType(0, Short))
		Me._vscrSearch_0.LargeChange = 1
		Me._vscrSearch_0.Location = New System.Drawing.Point(474, 6)
		Me._vscrSearch_0.Maximum = 32767
		Me._vscrSearch_0.Name = "_vscrSearch_0"
		Me._vscrSearch_0.Size = New System.Drawing.Size(17, 6)
		Me._vscrSearch_0.TabIndex = 36
		Me._vscrSearch_0.TabStop = True
		Me._picFrameSearch_0.BackColor = System.Drawing.SystemColors.Control
		Me._picFrameSearch_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._picFrameSearch_0.Controls.Add(Me._picSearch_0)
		Me._picFrameSearch_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._picFrameSearch_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._picFrameSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picFrameSearch.SetIndex(Me._picFrameSearch_0, CType(0, Short))
		Me._picFrameSearch_0.Location = New System.Drawing.Point(2, 4)
		Me._picFrameSearch_0.Name = "_picFrameSearch_0"
		Me._picFrameSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._picFrameSearch_0.Size = New System.Drawing.Size(469, 10)
		Me._picFrameSearch_0.TabIndex = 37
		Me._picFrameSearch_0.TabStop = True
		Me._picSearch_0.BackColor = System.Drawing.SystemColors.Control
		Me._picSearch_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._picSearch_0.Controls.Add(Me._fraDiagnosisSearchCode_0)
		Me._picSearch_0.Controls.Add(Me._linVerticalSep_3)
		Me._picSearch_0.Controls.Add(Me._linVerticalSep_2)
		Me._picSearch_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._picSearch_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._picSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picSearch.SetIndex(Me._picSearch_0, CType(0, Short))
		Me._picSearch_0.Location = New System.Drawing.Point(4, -2)
		Me._picSearch_0.Name = "_picSearch_0"
		Me._picSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._picSearch_0.Size = New System.Drawing.Size(460, 10)
		Me._picSearch_0.TabIndex = 38
		Me._picSearch_0.TabStop = True
		Me._fraDiagnosisSearchCode_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._lblDDateTo_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._lblDDateFrom_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._cboDDay_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._cboDMonth_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._cboDYear_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._chkDHaveNotHad_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._chkDNotHad_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._fraDANDOR_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._chkDHad_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._cboDBeforeAfter_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._optDiagnosisExclude_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._optDiagnosisInclude_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._cmdDClear_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._cboDiagnosis_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._cmdDiagnosisSearch_0)
		Me._fraDiagnosisSearchCode_0.Controls.Add(Me._lblDYearMonthDay_0)
		Me._fraDiagnosisSearchCode_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraDiagnosisSearchCode_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraDiagnosisSearchCode.SetIndex(Me._fraDiagnosisSearchCode_0, CType(0, Short))
		Me._fraDiagnosisSearchCode_0.Location = New System.Drawing.Point(4, 0)
		Me._fraDiagnosisSearchCode_0.Name = "_fraDiagnosisSearchCode_0"
		Me._fraDiagnosisSearchCode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraDiagnosisSearchCode_0.Size = New System.Drawing.Size(454, 6)
		Me._fraDiagnosisSearchCode_0.TabIndex = 39
		Me._fraDiagnosisSearchCode_0.TabStop = False
		Me._lblDDateTo_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblDDateTo_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblDDateTo_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDDateTo_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDDateTo_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDDateTo.SetIndex(Me._lblDDateTo_0, CType(0, Short))
		Me._lblDDateTo_0.Location = New System.Drawing.Point(144, 6)
		Me._lblDDateTo_0.Name = "_lblDDateTo_0"
		Me._lblDDateTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDDateTo_0.Size = New System.Drawing.Size(73, 6)
		Me._lblDDateTo_0.TabIndex = 0
		Me._lblDDateFrom_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblDDateFrom_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblDDateFrom_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDDateFrom_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDDateFrom_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDDateFrom.SetIndex(Me._lblDDateFrom_0, CType(0, Short))
		Me._lblDDateFrom_0.Location = New System.Drawing.Point(147, 6)
		Me._lblDDateFrom_0.Name = "_lblDDateFrom_0"
		Me._lblDDateFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDDateFrom_0.Size = New System.Drawing.Size(73, 6)
		Me._lblDDateFrom_0.TabIndex = 1
		Me._cboDDay_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboDDay_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDDay_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDDay_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDDay_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDDay.SetIndex(Me._cboDDay_0, CType(0, Short))
		Me._cboDDay_0.Location = New System.Drawing.Point(392, 6)
		Me._cboDDay_0.Name = "_cboDDay_0"
		Me._cboDDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDDay_0.Size = New System.Drawing.Size(49, 22)
		Me._cboDDay_0.TabIndex = 395
		Me._cboDMonth_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboDMonth_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDMonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDMonth_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDMonth_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDMonth.SetIndex(Me._cboDMonth_0, CType(0, Short))
		Me._cboDMonth_0.Location = New System.Drawing.Point(334, 6)
		Me._cboDMonth_0.Name = "_cboDMonth_0"
		Me._cboDMonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDMonth_0.Size = New System.Drawing.Size(53, 22)
		Me._cboDMonth_0.TabIndex = 394
		Me._cboDYear_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboDYear_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDYear_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDYear_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDYear_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDYear.SetIndex(Me._cboDYear_0, CType(0, Short))
		Me._cboDYear_0.Location = New System.Drawing.Point(284, 6)
		Me._cboDYear_0.Name = "_cboDYear_0"
		Me._cboDYear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDYear_0.Size = New System.Drawing.Size(45, 22)
		Me._cboDYear_0.TabIndex = 393
		Me._chkDHaveNotHad_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkDHaveNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkDHaveNotHad_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkDHaveNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDHaveNotHad.SetIndex(Me._chkDHaveNotHad_0, CType(0, Short))
		Me._chkDHaveNotHad_0.Location = New System.Drawing.Point(276, 6)
		Me._chkDHaveNotHad_0.Name = "_chkDHaveNotHad_0"
		Me._chkDHaveNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkDHaveNotHad_0.Size = New System.Drawing.Size(157, 6)
		Me._chkDHaveNotHad_0.TabIndex = 49
		Me._chkDHaveNotHad_0.Text = "Who Have Not Had Since"
		Me._chkDHaveNotHad_0.UseVisualStyleBackColor = False
		Me._chkDNotHad_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkDNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkDNotHad_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkDNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDNotHad.SetIndex(Me._chkDNotHad_0, CType(0, Short))
		Me._chkDNotHad_0.Location = New System.Drawing.Point(264, 6)
		Me._chkDNotHad_0.Name = "_chkDNotHad_0"
		Me._chkDNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkDNotHad_0.Size = New System.Drawing.Size(176, 6)
		Me._chkDNotHad_0.TabIndex = 46
		Me._chkDNotHad_0.Text = "Who Have Never Had"
		Me._chkDNotHad_0.UseVisualStyleBackColor = False
		Me._fraDANDOR_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraDANDOR_0.Controls.Add(Me._optDAnd_0)
		Me._fraDANDOR_0.Controls.Add(Me._optDOr_0)
		Me._fraDANDOR_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraDANDOR_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraDANDOR.SetIndex(Me._fraDANDOR_0, CType(0, Short))
		Me._fraDANDOR_0.Location = New System.Drawing.Point(280, 6)
		Me._fraDANDOR_0.Name = "_fraDANDOR_0"
		Me._fraDANDOR_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraDANDOR_0.Size = New System.Drawing.Size(145, 6)
		Me._fraDANDOR_0.TabIndex = 40
		Me._fraDANDOR_0.TabStop = False
		Me._optDAnd_0.BackColor = System.Drawing.SystemColors.Control
		Me._optDAnd_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optDAnd_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optDAnd_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDAnd.SetIndex(Me._optDAnd_0, CType(0, Short))
		Me._optDAnd_0.Location = New System.Drawing.Point(8, 5)
		Me._optDAnd_0.Name = "_optDAnd_0"
		Me._optDAnd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optDAnd_0.Size = New System.Drawing.Size(66, 6)
		Me._optDAnd_0.TabIndex = 41
		Me._optDAnd_0.TabStop = True
		Me._optDAnd_0.Text = "AND"
		Me._optDAnd_0.UseVisualStyleBackColor = False
		Me._optDOr_0.BackColor = System.Drawing.SystemColors.Control
		Me._optDOr_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optDOr_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optDOr_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDOr.SetIndex(Me._optDOr_0, CType(0, Short))
		Me._optDOr_0.Location = New System.Drawing.Point(82, 5)
		Me._optDOr_0.Name = "_optDOr_0"
		Me._optDOr_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optDOr_0.Size = New System.Drawing.Size(57, 6)
		Me._optDOr_0.TabIndex = 42
		Me._optDOr_0.TabStop = True
		Me._optDOr_0.Text = "OR"
		Me._optDOr_0.UseVisualStyleBackColor = False
		Me._chkDHad_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkDHad_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkDHad_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkDHad_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDHad.SetIndex(Me._chkDHad_0, CType(0, Short))
		Me._chkDHad_0.Location = New System.Drawing.Point(272, 6)
	End Sub
#End Region 
End Class
