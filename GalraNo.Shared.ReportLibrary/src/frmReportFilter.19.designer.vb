Partial Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart11()
        Me.cmdLImmAdminByUser.Name = "cmdLImmAdminByUser"
        Me.cmdLImmAdminByUser.Size = New System.Drawing.Size(24, 22)
        Me.cmdLImmAdminByUser.TabIndex = 268
        Me.cmdLImmAdminByUser.Text = "..."
        Me.cboLImmCompletionDate.BackColor = System.Drawing.SystemColors.Window
        Me.cboLImmCompletionDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLImmCompletionDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLImmCompletionDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLImmCompletionDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLImmCompletionDate.Location = New System.Drawing.Point(8, 33)
        Me.cboLImmCompletionDate.Name = "cboLImmCompletionDate"
        Me.cboLImmCompletionDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboLImmCompletionDate.Size = New System.Drawing.Size(81, 22)
        Me.cboLImmCompletionDate.TabIndex = 442
        Me.cboLImmMarkedAsError.FormattingEnabled = True
        Me.cboLImmMarkedAsError.Location = New System.Drawing.Point(269, 73)
        Me.cboLImmMarkedAsError.Name = "cboLImmMarkedAsError"
        Me.cboLImmMarkedAsError.Size = New System.Drawing.Size(60, 22)
        Me.cboLImmMarkedAsError.TabIndex = 437
        Me.cboLVaccineVerbalOrder.FormattingEnabled = True
        Me.cboLVaccineVerbalOrder.Location = New System.Drawing.Point(269, 33)
        Me.cboLVaccineVerbalOrder.Name = "cboLVaccineVerbalOrder"
        Me.cboLVaccineVerbalOrder.Size = New System.Drawing.Size(60, 22)
        Me.cboLVaccineVerbalOrder.TabIndex = 435
        Me.lblLImmCompletionDate.AutoSize = True
        Me.lblLImmCompletionDate.Location = New System.Drawing.Point(5, 16)
        Me.lblLImmCompletionDate.Name = "lblLImmCompletionDate"
        Me.lblLImmCompletionDate.Size = New System.Drawing.Size(84, 14)
        Me.lblLImmCompletionDate.TabIndex = 441
        Me.lblLImmCompletionDate.Text = "Completion Date"
        Me.txtLImmCompletionDate.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.txtLImmCompletionDate.BackColor = Global.System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtLImmCompletionDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtLImmCompletionDate.IsValid = True
        Me.txtLImmCompletionDate.Location = New System.Drawing.Point(94, 33)
        Me.txtLImmCompletionDate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLImmCompletionDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtLImmCompletionDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtLImmCompletionDate.Name = "txtLImmCompletionDate"
        Me.txtLImmCompletionDate.Size = New System.Drawing.Size(85, 23)
        Me.txtLImmCompletionDate.TabIndex = 440
        Me.lblLImmMarkedAsError.AutoSize = True
        Me.lblLImmMarkedAsError.Location = New System.Drawing.Point(265, 58)
        Me.lblLImmMarkedAsError.Name = "lblLImmMarkedAsError"
        Me.lblLImmMarkedAsError.Size = New System.Drawing.Size(84, 14)
        Me.lblLImmMarkedAsError.TabIndex = 438
        Me.lblLImmMarkedAsError.Text = "Marked as Error"
        Me.lblLImmComletionDateFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblLImmComletionDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLImmComletionDateFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLImmComletionDateFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLImmComletionDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLImmComletionDateFrom.Location = New System.Drawing.Point(95, 33)
        Me.lblLImmComletionDateFrom.Name = "lblLImmComletionDateFrom"
        Me.lblLImmComletionDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLImmComletionDateFrom.Size = New System.Drawing.Size(79, 21)
        Me.lblLImmComletionDateFrom.TabIndex = 443
        Me.lblLImmComletionDateFrom.Visible = False
        Me.groupLImmVFC.BackColor = System.Drawing.SystemColors.Control
        Me.groupLImmVFC.Controls.Add(Me.lblLImmVFCIndicator)
        Me.groupLImmVFC.Controls.Add(Me.cboLImmVFCIndicator)
        Me.groupLImmVFC.Controls.Add(Me.lblLImmVFCReasons)
        Me.groupLImmVFC.Controls.Add(Me.cmdLImmVFCReasonsClear)
        Me.groupLImmVFC.Controls.Add(Me.cboLImmVFCReasons)
        Me.groupLImmVFC.Controls.Add(Me.cmdLImmVFCReasons)
        Me.groupLImmVFC.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupLImmVFC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.groupLImmVFC.Location = New System.Drawing.Point(119, 46)
        Me.groupLImmVFC.Name = "groupLImmVFC"
        Me.groupLImmVFC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.groupLImmVFC.Size = New System.Drawing.Size(398, 64)
        Me.groupLImmVFC.TabIndex = 446
        Me.groupLImmVFC.TabStop = False
        Me.groupLImmVFC.Text = "VFC"
        Me.lblLImmVFCIndicator.BackColor = System.Drawing.SystemColors.Control
        Me.lblLImmVFCIndicator.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLImmVFCIndicator.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLImmVFCIndicator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLImmVFCIndicator.Location = New System.Drawing.Point(280, 13)
        Me.lblLImmVFCIndicator.Name = "lblLImmVFCIndicator"
        Me.lblLImmVFCIndicator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLImmVFCIndicator.Size = New System.Drawing.Size(76, 17)
        Me.lblLImmVFCIndicator.TabIndex = 297
        Me.lblLImmVFCIndicator.Text = "Indicator"
        Me.cboLImmVFCIndicator.FormattingEnabled = True
        Me.cboLImmVFCIndicator.Location = New System.Drawing.Point(280, 33)
        Me.cboLImmVFCIndicator.Name = "cboLImmVFCIndicator"
        Me.cboLImmVFCIndicator.Size = New System.Drawing.Size(69, 22)
        Me.cboLImmVFCIndicator.TabIndex = 296
        Me.lblLImmVFCReasons.BackColor = System.Drawing.SystemColors.Control
        Me.lblLImmVFCReasons.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLImmVFCReasons.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLImmVFCReasons.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLImmVFCReasons.Location = New System.Drawing.Point(6, 12)
        Me.lblLImmVFCReasons.Name = "lblLImmVFCReasons"
        Me.lblLImmVFCReasons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLImmVFCReasons.Size = New System.Drawing.Size(109, 17)
        Me.lblLImmVFCReasons.TabIndex = 295
        Me.lblLImmVFCReasons.Text = "Reasons"
        Me.cmdLImmVFCReasonsClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLImmVFCReasonsClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLImmVFCReasonsClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLImmVFCReasonsClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLImmVFCReasonsClear.Location = New System.Drawing.Point(187, 32)
        Me.cmdLImmVFCReasonsClear.Name = "cmdLImmVFCReasonsClear"
        Me.cmdLImmVFCReasonsClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLImmVFCReasonsClear.Size = New System.Drawing.Size(52, 23)
        Me.cmdLImmVFCReasonsClear.TabIndex = 273
        Me.cmdLImmVFCReasonsClear.Text = "Clear"
        Me.cmdLImmVFCReasonsClear.UseVisualStyleBackColor = False
        Me.cboLImmVFCReasons.BackColor = System.Drawing.SystemColors.Window
        Me.cboLImmVFCReasons.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLImmVFCReasons.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLImmVFCReasons.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLImmVFCReasons.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLImmVFCReasons.Location = New System.Drawing.Point(4, 32)
        Me.cboLImmVFCReasons.Name = "cboLImmVFCReasons"
        Me.cboLImmVFCReasons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboLImmVFCReasons.Size = New System.Drawing.Size(156, 22)
        Me.cboLImmVFCReasons.Sorted = True
        Me.cboLImmVFCReasons.TabIndex = 271
        Me.cmdLImmVFCReasons.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLImmVFCReasons.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLImmVFCReasons.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLImmVFCReasons.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLImmVFCReasons.Location = New System.Drawing.Point(161, 32)
        Me.cmdLImmVFCReasons.Name = "cmdLImmVFCReasons"
        Me.cmdLImmVFCReasons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLImmVFCReasons.Size = New System.Drawing.Size(24, 22)
        Me.cmdLImmVFCReasons.TabIndex = 272
        Me.cmdLImmVFCReasons.Text = "..."
        Me.cmdLImmVFCReasons.UseVisualStyleBackColor = False
        Me.lblLSelectOrderType.AutoSize = True
        Me.lblLSelectOrderType.Location = New System.Drawing.Point(8, 8)
        Me.lblLSelectOrderType.Name = "lblLSelectOrderType"
        Me.lblLSelectOrderType.Size = New System.Drawing.Size(94, 14)
        Me.lblLSelectOrderType.TabIndex = 434
        Me.lblLSelectOrderType.Text = "Select Order Type"
        Me.cboLOrderType.FormattingEnabled = True
        Me.cboLOrderType.Location = New System.Drawing.Point(112, 4)
        Me.cboLOrderType.Name = "cboLOrderType"
        Me.cboLOrderType.Size = New System.Drawing.Size(121, 22)
        Me.cboLOrderType.TabIndex = 433
        Me.lblLabTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabTo.Location = New System.Drawing.Point(280, 330)
        Me.lblLabTo.Name = "lblLabTo"
        Me.lblLabTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabTo.Size = New System.Drawing.Size(38, 15)
        Me.lblLabTo.TabIndex = 432
        Me.lblLabTo.Text = "To:"
        Me._cboSelectedFilter_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboSelectedFilter_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboSelectedFilter_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboSelectedFilter_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboSelectedFilter_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSelectedFilter.SetIndex(Me._cboSelectedFilter_1, CType(1, Short))
        Me._cboSelectedFilter_1.Location = New System.Drawing.Point(4, 318)
        Me._cboSelectedFilter_1.Name = "_cboSelectedFilter_1"
        Me._cboSelectedFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboSelectedFilter_1.Size = New System.Drawing.Size(153, 22)
        Me._cboSelectedFilter_1.TabIndex = 426
        Me._cboNmbrEntries_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboNmbrEntries_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboNmbrEntries_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboNmbrEntries_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboNmbrEntries_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboNmbrEntries.SetIndex(Me._cboNmbrEntries_1, CType(1, Short))
        Me._cboNmbrEntries_1.Location = New System.Drawing.Point(160, 318)
        Me._cboNmbrEntries_1.Name = "_cboNmbrEntries_1"
        Me._cboNmbrEntries_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboNmbrEntries_1.Size = New System.Drawing.Size(41, 22)
        Me._cboNmbrEntries_1.TabIndex = 427
        Me._cboEntryFilter_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboEntryFilter_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboEntryFilter_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboEntryFilter_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboEntryFilter_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboEntryFilter.SetIndex(Me._cboEntryFilter_1, CType(1, Short))
        Me._cboEntryFilter_1.Location = New System.Drawing.Point(204, 318)
        Me._cboEntryFilter_1.Name = "_cboEntryFilter_1"
        Me._cboEntryFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboEntryFilter_1.Size = New System.Drawing.Size(69, 22)
        Me._cboEntryFilter_1.TabIndex = 428
        Me._fraTimeFrame_4.BackColor = System.Drawing.SystemColors.Control
        Me._fraTimeFrame_4.Controls.Add(Me._cboDay_4)
        Me._fraTimeFrame_4.Controls.Add(Me._cboMonth_4)
        Me._fraTimeFrame_4.Controls.Add(Me._cboYear_4)
        Me._fraTimeFrame_4.Controls.Add(Me._chkNotHad_4)
        Me._fraTimeFrame_4.Controls.Add(Me._chkHad_4)
        Me._fraTimeFrame_4.Controls.Add(Me._cboBeforeAfter_4)
        Me._fraTimeFrame_4.Controls.Add(Me._chkHaveNotHad_4)
        Me._fraTimeFrame_4.Controls.Add(Me._lblYearMonthDay_4)
        Me._fraTimeFrame_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraTimeFrame_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTimeFrame.SetIndex(Me._fraTimeFrame_4, CType(4, Short))
        Me._fraTimeFrame_4.Location = New System.Drawing.Point(2, 161)
        Me._fraTimeFrame_4.Name = "_fraTimeFrame_4"
        Me._fraTimeFrame_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraTimeFrame_4.Size = New System.Drawing.Size(193, 150)
        Me._fraTimeFrame_4.TabIndex = 313
        Me._fraTimeFrame_4.TabStop = False
        Me._fraTimeFrame_4.Text = "Include Patients"
        Me._cboDay_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboDay_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDay_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDay_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDay_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDay.SetIndex(Me._cboDay_4, CType(4, Short))
        Me._cboDay_4.Location = New System.Drawing.Point(124, 101)
        Me._cboDay_4.Name = "_cboDay_4"
        Me._cboDay_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDay_4.Size = New System.Drawing.Size(49, 22)
        Me._cboDay_4.TabIndex = 370
        Me._cboMonth_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboMonth_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMonth_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMonth_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMonth_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMonth.SetIndex(Me._cboMonth_4, CType(4, Short))
        Me._cboMonth_4.Location = New System.Drawing.Point(64, 101)
        Me._cboMonth_4.Name = "_cboMonth_4"
        Me._cboMonth_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMonth_4.Size = New System.Drawing.Size(53, 22)
        Me._cboMonth_4.TabIndex = 369
        Me._cboYear_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboYear_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboYear_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboYear_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboYear_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboYear.SetIndex(Me._cboYear_4, CType(4, Short))
        Me._cboYear_4.Location = New System.Drawing.Point(8, 101)
        Me._cboYear_4.Name = "_cboYear_4"
        Me._cboYear_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboYear_4.Size = New System.Drawing.Size(45, 22)
        Me._cboYear_4.TabIndex = 368
        Me._chkNotHad_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkNotHad_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNotHad_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNotHad_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNotHad.SetIndex(Me._chkNotHad_4, CType(4, Short))
        Me._chkNotHad_4.Location = New System.Drawing.Point(6, 16)
        Me._chkNotHad_4.Name = "_chkNotHad_4"
        Me._chkNotHad_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNotHad_4.Size = New System.Drawing.Size(168, 17)
        Me._chkNotHad_4.TabIndex = 367
        Me._chkNotHad_4.Text = "Who Have Never Had"
        Me._chkNotHad_4.UseVisualStyleBackColor = False
        Me._chkHad_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkHad_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHad_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHad_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHad.SetIndex(Me._chkHad_4, CType(4, Short))
        Me._chkHad_4.Location = New System.Drawing.Point(6, 36)
        Me._chkHad_4.Name = "_chkHad_4"
        Me._chkHad_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHad_4.Size = New System.Drawing.Size(162, 17)
        Me._chkHad_4.TabIndex = 366
        Me._chkHad_4.Text = "Who Have Ever Had"
        Me._chkHad_4.UseVisualStyleBackColor = False
        Me._cboBeforeAfter_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboBeforeAfter_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboBeforeAfter_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboBeforeAfter_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboBeforeAfter_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboBeforeAfter.SetIndex(Me._cboBeforeAfter_4, CType(4, Short))
        Me._cboBeforeAfter_4.Location = New System.Drawing.Point(7, 57)
        Me._cboBeforeAfter_4.Name = "_cboBeforeAfter_4"
        Me._cboBeforeAfter_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboBeforeAfter_4.Size = New System.Drawing.Size(91, 22)
        Me._cboBeforeAfter_4.TabIndex = 365
        Me._chkHaveNotHad_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkHaveNotHad_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHaveNotHad_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHaveNotHad_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHaveNotHad.SetIndex(Me._chkHaveNotHad_4, CType(4, Short))
        Me._chkHaveNotHad_4.Location = New System.Drawing.Point(8, 127)
        Me._chkHaveNotHad_4.Name = "_chkHaveNotHad_4"
        Me._chkHaveNotHad_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHaveNotHad_4.Size = New System.Drawing.Size(173, 18)
        Me._chkHaveNotHad_4.TabIndex = 364
        Me._chkHaveNotHad_4.Text = "Who Have Not Had Since"
        Me._chkHaveNotHad_4.UseVisualStyleBackColor = False
        Me._lblYearMonthDay_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblYearMonthDay_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblYearMonthDay_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblYearMonthDay_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblYearMonthDay.SetIndex(Me._lblYearMonthDay_4, CType(4, Short))
        Me._lblYearMonthDay_4.Location = New System.Drawing.Point(8, 81)
        Me._lblYearMonthDay_4.Name = "_lblYearMonthDay_4"
        Me._lblYearMonthDay_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblYearMonthDay_4.Size = New System.Drawing.Size(165, 17)
        Me._lblYearMonthDay_4.TabIndex = 371
        Me._lblYearMonthDay_4.Text = "Year          Month          Day"
        Me._cmdClearTab_4.BackColor = System.Drawing.SystemColors.Control
        Me._cmdClearTab_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdClearTab_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdClearTab_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearTab.SetIndex(Me._cmdClearTab_4, CType(4, Short))
        Me._cmdClearTab_4.Location = New System.Drawing.Point(506, 364)
        Me._cmdClearTab_4.Name = "_cmdClearTab_4"
        Me._cmdClearTab_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdClearTab_4.Size = New System.Drawing.Size(87, 27)
        Me._cmdClearTab_4.TabIndex = 429
        Me._cmdClearTab_4.Text = "Clear Orders"
        Me._cmdClearTab_4.UseVisualStyleBackColor = False
        Me.fraLabName.BackColor = System.Drawing.SystemColors.Control
        Me.fraLabName.Controls.Add(Me.cmdLClearLabName)
        Me.fraLabName.Controls.Add(Me.cboLLab)
        Me.fraLabName.Controls.Add(Me.cmdLLab)
        Me.fraLabName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLabName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLabName.Location = New System.Drawing.Point(2, 27)
        Me.fraLabName.Name = "fraLabName"
        Me.fraLabName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraLabName.Size = New System.Drawing.Size(193, 63)
        Me.fraLabName.TabIndex = 266
        Me.fraLabName.TabStop = False
        Me.fraLabName.Text = "Select Performing Entity"
        Me.cmdLClearLabName.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLClearLabName.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLClearLabName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLClearLabName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLClearLabName.Location = New System.Drawing.Point(136, 38)
        Me.cmdLClearLabName.Name = "cmdLClearLabName"
        Me.cmdLClearLabName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLClearLabName.Size = New System.Drawing.Size(52, 23)
        Me.cmdLClearLabName.TabIndex = 269
        Me.cmdLClearLabName.Text = "Clear"
        Me.cmdLClearLabName.UseVisualStyleBackColor = False
        Me.cboLLab.BackColor = System.Drawing.SystemColors.Window
        Me.cboLLab.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLLab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLLab.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLLab.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLLab.Location = New System.Drawing.Point(4, 14)
        Me.cboLLab.Name = "cboLLab"
        Me.cboLLab.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboLLab.Size = New System.Drawing.Size(156, 22)
        Me.cboLLab.TabIndex = 267
        Me.cmdLLab.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLLab.Location = New System.Drawing.Point(161, 14)
        Me.cmdLLab.Name = "cmdLLab"
        Me.cmdLLab.Size = New System.Drawing.Size(24, 22)
        Me.cmdLLab.TabIndex = 268
        Me.cmdLLab.Text = "..."
        Me.fraLabFilter.BackColor = System.Drawing.SystemColors.Control
        Me.fraLabFilter.Controls.Add(Me.lblLVaccineStatus)
        Me.fraLabFilter.Controls.Add(Me.cboLVaccineStatus)
        Me.fraLabFilter.Controls.Add(Me.cboLVaccineIncludeExclude)
        Me.fraLabFilter.Controls.Add(Me.chkLShowResult)
        Me.fraLabFilter.Controls.Add(Me.chkLIncludeOrderNoResults)
        Me.fraLabFilter.Controls.Add(Me.lblLIncludeExclude)
        Me.fraLabFilter.Controls.Add(Me.cboLIncludeExclude)
        Me.fraLabFilter.Controls.Add(Me.cboLTestStatus)
        Me.fraLabFilter.Controls.Add(Me.chkLCanceledOrder)
        Me.fraLabFilter.Controls.Add(Me.fraLTestResult)
        Me.fraLabFilter.Controls.Add(Me.cboLProvider)
        Me.fraLabFilter.Controls.Add(Me.cmdLProviderClear)
        Me.fraLabFilter.Controls.Add(Me.chkLTestNoResult)
        Me.fraLabFilter.Controls.Add(Me.txtLCollDate)
        Me.fraLabFilter.Controls.Add(Me._cboLFilter_0)
        Me.fraLabFilter.Controls.Add(Me.cmdLProvider)
        Me.fraLabFilter.Controls.Add(Me._lblL_1)
        Me.fraLabFilter.Controls.Add(Me.lblLCollectDateTo)
        Me.fraLabFilter.Controls.Add(Me.lblLCollectDateFrom)
        Me.fraLabFilter.Controls.Add(Me._lblL_0)
        Me.fraLabFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLabFilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLabFilter.Location = New System.Drawing.Point(196, 27)
        Me.fraLabFilter.Name = "fraLabFilter"
        Me.fraLabFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraLabFilter.Size = New System.Drawing.Size(400, 284)
        Me.fraLabFilter.TabIndex = 274
        Me.fraLabFilter.TabStop = False
        Me.fraLabFilter.Text = "Filter"
        Me.lblLVaccineStatus.AutoSize = True
        Me.lblLVaccineStatus.Location = New System.Drawing.Point(2, -4)
        Me.lblLVaccineStatus.Name = "lblLVaccineStatus"
        Me.lblLVaccineStatus.Size = New System.Drawing.Size(80, 14)
        Me.lblLVaccineStatus.TabIndex = 294
        Me.lblLVaccineStatus.Text = "Vaccine Status"
        Me.cboLVaccineStatus.FormattingEnabled = True
        Me.cboLVaccineStatus.Location = New System.Drawing.Point(294, 0)
        Me.cboLVaccineStatus.Name = "cboLVaccineStatus"
        Me.cboLVaccineStatus.Size = New System.Drawing.Size(103, 22)
        Me.cboLVaccineStatus.TabIndex = 294
        Me.cboLVaccineIncludeExclude.FormattingEnabled = True
        Me.cboLVaccineIncludeExclude.Location = New System.Drawing.Point(205, -4)
        Me.cboLVaccineIncludeExclude.Name = "cboLVaccineIncludeExclude"
        Me.cboLVaccineIncludeExclude.Size = New System.Drawing.Size(83, 22)
        Me.cboLVaccineIncludeExclude.TabIndex = 293
        Me.chkLShowResult.BackColor = System.Drawing.SystemColors.Control
        Me.chkLShowResult.CausesValidation = False
        Me.chkLShowResult.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLShowResult.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLShowResult.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLShowResult.Location = New System.Drawing.Point(9, 105)
        Me.chkLShowResult.Name = "chkLShowResult"
        Me.chkLShowResult.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLShowResult.Size = New System.Drawing.Size(120, 18)
        Me.chkLShowResult.TabIndex = 292
        Me.chkLShowResult.Text = "Show Test Results"
        Me.chkLShowResult.UseVisualStyleBackColor = False
        Me.chkLIncludeOrderNoResults.AutoSize = True
        Me.chkLIncludeOrderNoResults.Location = New System.Drawing.Point(8, 34)
        Me.chkLIncludeOrderNoResults.Name = "chkLIncludeOrderNoResults"
        Me.chkLIncludeOrderNoResults.Size = New System.Drawing.Size(169, 18)
        Me.chkLIncludeOrderNoResults.TabIndex = 291
        Me.chkLIncludeOrderNoResults.Text = "Include Orders Without Result"
        Me.chkLIncludeOrderNoResults.UseVisualStyleBackColor = True
        Me.lblLIncludeExclude.AutoSize = True
        Me.lblLIncludeExclude.Location = New System.Drawing.Point(7, 56)
        Me.lblLIncludeExclude.Name = "lblLIncludeExclude"
        Me.lblLIncludeExclude.Size = New System.Drawing.Size(71, 14)
        Me.lblLIncludeExclude.TabIndex = 290
        Me.lblLIncludeExclude.Text = "Result Status"
        Me.cboLIncludeExclude.FormattingEnabled = True
        Me.cboLIncludeExclude.Location = New System.Drawing.Point(84, 55)
        Me.cboLIncludeExclude.Name = "cboLIncludeExclude"
        Me.cboLIncludeExclude.Size = New System.Drawing.Size(83, 22)
        Me.cboLIncludeExclude.TabIndex = 289
        Me.cboLTestStatus.FormattingEnabled = True
        Me.cboLTestStatus.Location = New System.Drawing.Point(170, 55)
        Me.cboLTestStatus.Name = "cboLTestStatus"
        Me.cboLTestStatus.Size = New System.Drawing.Size(112, 22)
        Me.cboLTestStatus.TabIndex = 288
        Me.chkLCanceledOrder.AutoSize = True
        Me.chkLCanceledOrder.Location = New System.Drawing.Point(285, 56)
        Me.chkLCanceledOrder.Name = "chkLCanceledOrder"
        Me.chkLCanceledOrder.Size = New System.Drawing.Size(114, 18)
        Me.chkLCanceledOrder.TabIndex = 287
        Me.chkLCanceledOrder.Text = "Exclude Cancelled" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chkLCanceledOrder.UseVisualStyleBackColor = True
        Me.fraLTestResult.BackColor = System.Drawing.SystemColors.Control
        Me.fraLTestResult.Controls.Add(Me._cboLFilter_1)
        Me.fraLTestResult.Controls.Add(Me._cboLabTestResult_3)
        Me.fraLTestResult.Controls.Add(Me._cboLabTestResult_2)
        Me.fraLTestResult.Controls.Add(Me._cboLabTestResult_1)
        Me.fraLTestResult.Controls.Add(Me._cboLabTestResult_0)
        Me.fraLTestResult.Controls.Add(Me._chkMostRecentRecord_4)
        Me.fraLTestResult.Controls.Add(Me.chkLResultValue)
        Me.fraLTestResult.Controls.Add(Me._cboLFilter_2)
        Me.fraLTestResult.Controls.Add(Me._txtObservValue_0)
        Me.fraLTestResult.Controls.Add(Me._cmbLAbnormal_0)
        Me.fraLTestResult.Controls.Add(Me._txtObservValue_1)
        Me.fraLTestResult.Controls.Add(Me._txtObservValue_2)
        Me.fraLTestResult.Controls.Add(Me._txtObservValue_3)
        Me.fraLTestResult.Controls.Add(Me._cmbLAbnormal_1)
        Me.fraLTestResult.Controls.Add(Me._cmbLAbnormal_2)
        Me.fraLTestResult.Controls.Add(Me._cmbLAbnormal_3)
        Me.fraLTestResult.Controls.Add(Me._cboLFilter_3)
        Me.fraLTestResult.Controls.Add(Me._cboLFilter_4)
        Me.fraLTestResult.Controls.Add(Me._cboLFilter_5)
        Me.fraLTestResult.Controls.Add(Me.txtLResultDate)
        Me.fraLTestResult.Controls.Add(Me.lblLResultDateFrom)
        Me.fraLTestResult.Controls.Add(Me.lblLResultDateTo)
        Me.fraLTestResult.Controls.Add(Me._lblL_5)
        Me.fraLTestResult.Controls.Add(Me._lblL_4)
        Me.fraLTestResult.Controls.Add(Me._lblL_2)
        Me.fraLTestResult.Controls.Add(Me._lblL_3)
        Me.fraLTestResult.Enabled = False
        Me.fraLTestResult.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLTestResult.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLTestResult.Location = New System.Drawing.Point(4, 111)
        Me.fraLTestResult.Name = "fraLTestResult"
        Me.fraLTestResult.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraLTestResult.Size = New System.Drawing.Size(392, 172)
        Me.fraLTestResult.TabIndex = 286
        Me.fraLTestResult.TabStop = False
        Me._cboLFilter_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboLFilter_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboLFilter_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboLFilter_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboLFilter_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLFilter.SetIndex(Me._cboLFilter_1, CType(1, Short))
        Me._cboLFilter_1.Location = New System.Drawing.Point(75, 14)
        Me._cboLFilter_1.Name = "_cboLFilter_1"
        Me._cboLFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboLFilter_1.Size = New System.Drawing.Size(80, 22)
        Me._cboLFilter_1.TabIndex = 288
        Me._cboLabTestResult_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboLabTestResult_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboLabTestResult_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboLabTestResult_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboLabTestResult_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLabTestResult.SetIndex(Me._cboLabTestResult_3, CType(3, Short))
        Me._cboLabTestResult_3.Location = New System.Drawing.Point(6, 147)
        Me._cboLabTestResult_3.Name = "_cboLabTestResult_3"
        Me._cboLabTestResult_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboLabTestResult_3.Size = New System.Drawing.Size(169, 22)
        Me._cboLabTestResult_3.TabIndex = 309
        Me._cboLabTestResult_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboLabTestResult_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboLabTestResult_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboLabTestResult_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboLabTestResult_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLabTestResult.SetIndex(Me._cboLabTestResult_2, CType(2, Short))
        Me._cboLabTestResult_2.Location = New System.Drawing.Point(6, 122)
        Me._cboLabTestResult_2.Name = "_cboLabTestResult_2"
        Me._cboLabTestResult_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboLabTestResult_2.Size = New System.Drawing.Size(169, 22)
        Me._cboLabTestResult_2.TabIndex = 305
        Me._cboLabTestResult_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboLabTestResult_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboLabTestResult_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboLabTestResult_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboLabTestResult_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLabTestResult.SetIndex(Me._cboLabTestResult_1, CType(1, Short))
        Me._cboLabTestResult_1.Location = New System.Drawing.Point(6, 97)
        Me._cboLabTestResult_1.Name = "_cboLabTestResult_1"
        Me._cboLabTestResult_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboLabTestResult_1.Size = New System.Drawing.Size(169, 22)
        Me._cboLabTestResult_1.TabIndex = 301
        Me._cboLabTestResult_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboLabTestResult_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboLabTestResult_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboLabTestResult_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboLabTestResult_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLabTestResult.SetIndex(Me._cboLabTestResult_0, CType(0, Short))
        Me._cboLabTestResult_0.Location = New System.Drawing.Point(6, 72)
        Me._cboLabTestResult_0.Name = "_cboLabTestResult_0"
        Me._cboLabTestResult_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboLabTestResult_0.Size = New System.Drawing.Size(169, 22)
        Me._cboLabTestResult_0.TabIndex = 297
        Me._chkMostRecentRecord_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkMostRecentRecord_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkMostRecentRecord_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkMostRecentRecord_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMostRecentRecord.SetIndex(Me._chkMostRecentRecord_4, CType(4, Short))
        Me._chkMostRecentRecord_4.Location = New System.Drawing.Point(158, 38)
        Me._chkMostRecentRecord_4.Name = "_chkMostRecentRecord_4"
        Me._chkMostRecentRecord_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkMostRecentRecord_4.Size = New System.Drawing.Size(147, 16)
        Me._chkMostRecentRecord_4.TabIndex = 293
        Me._chkMostRecentRecord_4.Text = "Latest Value Only"
        Me._chkMostRecentRecord_4.UseVisualStyleBackColor = False
        Me.chkLResultValue.BackColor = System.Drawing.SystemColors.Control
        Me.chkLResultValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLResultValue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLResultValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLResultValue.Location = New System.Drawing.Point(4, 38)
        Me.chkLResultValue.Name = "chkLResultValue"
        Me.chkLResultValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLResultValue.Size = New System.Drawing.Size(147, 16)
        Me.chkLResultValue.TabIndex = 292
        Me.chkLResultValue.Text = "Numeric Comparison"
        Me.chkLResultValue.UseVisualStyleBackColor = False
        Me._cboLFilter_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboLFilter_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboLFilter_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboLFilter_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboLFilter_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLFilter.SetIndex(Me._cboLFilter_2, CType(2, Short))
        Me._cboLFilter_2.Location = New System.Drawing.Point(176, 72)
        Me._cboLFilter_2.Name = "_cboLFilter_2"
        Me._cboLFilter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboLFilter_2.Size = New System.Drawing.Size(76, 22)
        Me._cboLFilter_2.TabIndex = 298
        Me._txtObservValue_0.AcceptsReturn = True
        Me._txtObservValue_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtObservValue_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtObservValue_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtObservValue_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtObservValue.SetIndex(Me._txtObservValue_0, CType(0, Short))
        Me._txtObservValue_0.Location = New System.Drawing.Point(254, 72)
        Me._txtObservValue_0.MaxLength = 50
        Me._txtObservValue_0.Name = "_txtObservValue_0"
        Me._txtObservValue_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtObservValue_0.Size = New System.Drawing.Size(63, 20)
        Me._txtObservValue_0.TabIndex = 299
        Me._cmbLAbnormal_0.BackColor = System.Drawing.SystemColors.Window
        Me._cmbLAbnormal_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbLAbnormal_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbLAbnormal_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmbLAbnormal_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbLAbnormal.SetIndex(Me._cmbLAbnormal_0, CType(0, Short))
        Me._cmbLAbnormal_0.Location = New System.Drawing.Point(318, 72)
        Me._cmbLAbnormal_0.Name = "_cmbLAbnormal_0"
        Me._cmbLAbnormal_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbLAbnormal_0.Size = New System.Drawing.Size(68, 22)
        Me._cmbLAbnormal_0.TabIndex = 300
        Me._txtObservValue_1.AcceptsReturn = True
        Me._txtObservValue_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtObservValue_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtObservValue_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtObservValue_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtObservValue.SetIndex(Me._txtObservValue_1, CType(1, Short))
        Me._txtObservValue_1.Location = New System.Drawing.Point(254, 97)
        Me._txtObservValue_1.MaxLength = 50
        Me._txtObservValue_1.Name = "_txtObservValue_1"
        Me._txtObservValue_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtObservValue_1.Size = New System.Drawing.Size(63, 20)
        Me._txtObservValue_1.TabIndex = 303
        Me._txtObservValue_2.AcceptsReturn = True
        Me._txtObservValue_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtObservValue_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtObservValue_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtObservValue_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtObservValue.SetIndex(Me._txtObservValue_2, CType(2, Short))
        Me._txtObservValue_2.Location = New System.Drawing.Point(254, 122)
        Me._txtObservValue_2.MaxLength = 50
        Me._txtObservValue_2.Name = "_txtObservValue_2"
        Me._txtObservValue_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtObservValue_2.Size = New System.Drawing.Size(63, 20)
        Me._txtObservValue_2.TabIndex = 307
        Me._txtObservValue_3.AcceptsReturn = True
        Me._txtObservValue_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtObservValue_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtObservValue_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtObservValue_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtObservValue.SetIndex(Me._txtObservValue_3, CType(3, Short))
        Me._txtObservValue_3.Location = New System.Drawing.Point(254, 147)
        Me._txtObservValue_3.MaxLength = 50
        Me._txtObservValue_3.Name = "_txtObservValue_3"
        Me._txtObservValue_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtObservValue_3.Size = New System.Drawing.Size(63, 20)
        Me._txtObservValue_3.TabIndex = 311
        Me._cmbLAbnormal_1.BackColor = System.Drawing.SystemColors.Window
        Me._cmbLAbnormal_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbLAbnormal_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbLAbnormal_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmbLAbnormal_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbLAbnormal.SetIndex(Me._cmbLAbnormal_1, CType(1, Short))
        Me._cmbLAbnormal_1.Location = New System.Drawing.Point(318, 97)
        Me._cmbLAbnormal_1.Name = "_cmbLAbnormal_1"
        Me._cmbLAbnormal_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbLAbnormal_1.Size = New System.Drawing.Size(68, 22)
        Me._cmbLAbnormal_1.TabIndex = 304
        Me._cmbLAbnormal_2.BackColor = System.Drawing.SystemColors.Window
        Me._cmbLAbnormal_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbLAbnormal_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbLAbnormal_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmbLAbnormal_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbLAbnormal.SetIndex(Me._cmbLAbnormal_2, CType(2, Short))
        Me._cmbLAbnormal_2.Location = New System.Drawing.Point(318, 122)
        Me._cmbLAbnormal_2.Name = "_cmbLAbnormal_2"
        Me._cmbLAbnormal_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbLAbnormal_2.Size = New System.Drawing.Size(68, 22)
        Me._cmbLAbnormal_2.TabIndex = 308
        Me._cmbLAbnormal_3.BackColor = System.Drawing.SystemColors.Window
        Me._cmbLAbnormal_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmbLAbnormal_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbLAbnormal_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmbLAbnormal_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbLAbnormal.SetIndex(Me._cmbLAbnormal_3, CType(3, Short))
        Me._cmbLAbnormal_3.Location = New System.Drawing.Point(318, 147)
        Me._cmbLAbnormal_3.Name = "_cmbLAbnormal_3"
        Me._cmbLAbnormal_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmbLAbnormal_3.Size = New System.Drawing.Size(68, 22)
        Me._cmbLAbnormal_3.TabIndex = 312
        Me._cboLFilter_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboLFilter_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboLFilter_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboLFilter_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboLFilter_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLFilter.SetIndex(Me._cboLFilter_3, CType(3, Short))
        Me._cboLFilter_3.Location = New System.Drawing.Point(176, 97)
        Me._cboLFilter_3.Name = "_cboLFilter_3"
        Me._cboLFilter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboLFilter_3.Size = New System.Drawing.Size(76, 22)
        Me._cboLFilter_3.TabIndex = 302
        Me._cboLFilter_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboLFilter_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboLFilter_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboLFilter_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboLFilter_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLFilter.SetIndex(Me._cboLFilter_4, CType(4, Short))
        Me._cboLFilter_4.Location = New System.Drawing.Point(176, 122)
        Me._cboLFilter_4.Name = "_cboLFilter_4"
        Me._cboLFilter_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboLFilter_4.Size = New System.Drawing.Size(76, 22)
        Me._cboLFilter_4.TabIndex = 306
        Me._cboLFilter_5.BackColor = System.Drawing.SystemColors.Window
        Me._cboLFilter_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboLFilter_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboLFilter_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    End Sub
End Class
