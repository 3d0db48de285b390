Partial Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart7()
		'
		'_cmdProcedureTabClear_2
		'
		Me._cmdProcedureTabClear_2.Size = New System.Drawing.Size(53, 24)
		Me._cmdProcedureTabClear_2.TabIndex = 141
		Me._cmdProcedureTabClear_2.Text = "Clear"
		Me._cmdProcedureTabClear_2.UseVisualStyleBackColor = False
		'
		'_cmdProcedureTabClear_3
		'
		Me._cmdProcedureTabClear_3.BackColor = System.Drawing.SystemColors.Control
		Me._cmdProcedureTabClear_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdProcedureTabClear_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdProcedureTabClear_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdProcedureTabClear.SetIndex(Me._cmdProcedureTabClear_3, CType(3, Short))
		Me._cmdProcedureTabClear_3.Location = New System.Drawing.Point(536, 206)
		Me._cmdProcedureTabClear_3.Name = "_cmdProcedureTabClear_3"
		Me._cmdProcedureTabClear_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdProcedureTabClear_3.Size = New System.Drawing.Size(53, 24)
		Me._cmdProcedureTabClear_3.TabIndex = 153
		Me._cmdProcedureTabClear_3.Text = "Clear"
		Me._cmdProcedureTabClear_3.UseVisualStyleBackColor = False
		'
		'_fraFilter_1
		'
		Me._fraFilter_1.BackColor = System.Drawing.SystemColors.Control
		Me._fraFilter_1.Controls.Add(Me.lblPCreateTimestampTo)
		Me._fraFilter_1.Controls.Add(Me.txtPCreateTimestamp)
		Me._fraFilter_1.Controls.Add(Me.cboPCreateTimestamp)
		Me._fraFilter_1.Controls.Add(Me.lblPCreateTimestamp)
		Me._fraFilter_1.Controls.Add(Me.lblPCreateTimestampFrom)
		Me._fraFilter_1.Controls.Add(Me.txtPAmount)
		Me._fraFilter_1.Controls.Add(Me.txtPServiceNote)
		Me._fraFilter_1.Controls.Add(Me.txtPServicePlace)
		Me._fraFilter_1.Controls.Add(Me.txtPServiceDescription)
		Me._fraFilter_1.Controls.Add(Me._cboPFilter_5)
		Me._fraFilter_1.Controls.Add(Me._cboPFilter_4)
		Me._fraFilter_1.Controls.Add(Me._cboPFilter_3)
		Me._fraFilter_1.Controls.Add(Me._cboPFilter_2)
		Me._fraFilter_1.Controls.Add(Me._cboPFilter_1)
		Me._fraFilter_1.Controls.Add(Me._cboPFilter_0)
		Me._fraFilter_1.Controls.Add(Me.txtPDateResolved)
		Me._fraFilter_1.Controls.Add(Me.txtPServiceDate)
		Me._fraFilter_1.Controls.Add(Me.lblPServiceDateFrom)
		Me._fraFilter_1.Controls.Add(Me.lblPDateResolvedFrom)
		Me._fraFilter_1.Controls.Add(Me.lblPDateResolvedTo)
		Me._fraFilter_1.Controls.Add(Me.lblPServiceDateTo)
		Me._fraFilter_1.Controls.Add(Me._lblP_5)
		Me._fraFilter_1.Controls.Add(Me._lblP_4)
		Me._fraFilter_1.Controls.Add(Me._lblP_3)
		Me._fraFilter_1.Controls.Add(Me._lblP_2)
		Me._fraFilter_1.Controls.Add(Me._lblP_1)
		Me._fraFilter_1.Controls.Add(Me._lblP_0)
		Me._fraFilter_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraFilter_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFilter.SetIndex(Me._fraFilter_1, CType(1, Short))
		Me._fraFilter_1.Location = New System.Drawing.Point(4, -2)
		Me._fraFilter_1.Name = "_fraFilter_1"
		Me._fraFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraFilter_1.Size = New System.Drawing.Size(344, 188)
		Me._fraFilter_1.TabIndex = 116
		Me._fraFilter_1.TabStop = False
		Me._fraFilter_1.Text = "Filter"
		'
		'lblPCreateTimestampTo
		'
		Me.lblPCreateTimestampTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblPCreateTimestampTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblPCreateTimestampTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPCreateTimestampTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPCreateTimestampTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPCreateTimestampTo.Location = New System.Drawing.Point(266, 156)
		Me.lblPCreateTimestampTo.Name = "lblPCreateTimestampTo"
		Me.lblPCreateTimestampTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPCreateTimestampTo.Size = New System.Drawing.Size(75, 21)
		Me.lblPCreateTimestampTo.TabIndex = 209
		Me.lblPCreateTimestampTo.Visible = False
		'
		'txtPCreateTimestamp
		'
		Me.txtPCreateTimestamp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtPCreateTimestamp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtPCreateTimestamp.IsValid = True
		Me.txtPCreateTimestamp.Location = New System.Drawing.Point(185, 156)
		Me.txtPCreateTimestamp.Margin = New System.Windows.Forms.Padding(4)
		Me.txtPCreateTimestamp.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtPCreateTimestamp.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtPCreateTimestamp.Name = "txtPCreateTimestamp"
		Me.txtPCreateTimestamp.Size = New System.Drawing.Size(79, 27)
		Me.txtPCreateTimestamp.TabIndex = 208
		'
		'cboPCreateTimestamp
		'
		Me.cboPCreateTimestamp.BackColor = System.Drawing.SystemColors.Window
		Me.cboPCreateTimestamp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboPCreateTimestamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPCreateTimestamp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboPCreateTimestamp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPCreateTimestamp.Location = New System.Drawing.Point(104, 156)
		Me.cboPCreateTimestamp.Name = "cboPCreateTimestamp"
		Me.cboPCreateTimestamp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboPCreateTimestamp.Size = New System.Drawing.Size(80, 22)
		Me.cboPCreateTimestamp.TabIndex = 207
		'
		'lblPCreateTimestamp
		'
		Me.lblPCreateTimestamp.BackColor = System.Drawing.SystemColors.Control
		Me.lblPCreateTimestamp.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPCreateTimestamp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPCreateTimestamp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPCreateTimestamp.Location = New System.Drawing.Point(8, 159)
		Me.lblPCreateTimestamp.Name = "lblPCreateTimestamp"
		Me.lblPCreateTimestamp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPCreateTimestamp.Size = New System.Drawing.Size(79, 17)
		Me.lblPCreateTimestamp.TabIndex = 206
		Me.lblPCreateTimestamp.Text = "Date Time"
		'
		'lblPCreateTimestampFrom
		'
		Me.lblPCreateTimestampFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblPCreateTimestampFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblPCreateTimestampFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPCreateTimestampFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPCreateTimestampFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPCreateTimestampFrom.Location = New System.Drawing.Point(190, 156)
		Me.lblPCreateTimestampFrom.Name = "lblPCreateTimestampFrom"
		Me.lblPCreateTimestampFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPCreateTimestampFrom.Size = New System.Drawing.Size(75, 21)
		Me.lblPCreateTimestampFrom.TabIndex = 210
		Me.lblPCreateTimestampFrom.Visible = False
		'
		'txtPAmount
		'
		Me.txtPAmount.AcceptsReturn = True
		Me.txtPAmount.BackColor = System.Drawing.SystemColors.Window
		Me.txtPAmount.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPAmount.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPAmount.Location = New System.Drawing.Point(184, 132)
		Me.txtPAmount.MaxLength = 50
		Me.txtPAmount.Name = "txtPAmount"
		Me.txtPAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPAmount.Size = New System.Drawing.Size(159, 20)
		Me.txtPAmount.TabIndex = 138
		'
		'txtPServiceNote
		'
		Me.txtPServiceNote.AcceptsReturn = True
		Me.txtPServiceNote.BackColor = System.Drawing.SystemColors.Window
		Me.txtPServiceNote.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPServiceNote.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPServiceNote.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPServiceNote.Location = New System.Drawing.Point(184, 108)
		Me.txtPServiceNote.MaxLength = 50
		Me.txtPServiceNote.Name = "txtPServiceNote"
		Me.txtPServiceNote.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPServiceNote.Size = New System.Drawing.Size(159, 20)
		Me.txtPServiceNote.TabIndex = 135
		'
		'txtPServicePlace
		'
		Me.txtPServicePlace.AcceptsReturn = True
		Me.txtPServicePlace.BackColor = System.Drawing.SystemColors.Window
		Me.txtPServicePlace.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPServicePlace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPServicePlace.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPServicePlace.Location = New System.Drawing.Point(184, 84)
		Me.txtPServicePlace.MaxLength = 50
		Me.txtPServicePlace.Name = "txtPServicePlace"
		Me.txtPServicePlace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPServicePlace.Size = New System.Drawing.Size(159, 20)
		Me.txtPServicePlace.TabIndex = 132
		'
		'txtPServiceDescription
		'
		Me.txtPServiceDescription.AcceptsReturn = True
		Me.txtPServiceDescription.BackColor = System.Drawing.SystemColors.Window
		Me.txtPServiceDescription.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPServiceDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPServiceDescription.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPServiceDescription.Location = New System.Drawing.Point(184, 12)
		Me.txtPServiceDescription.MaxLength = 50
		Me.txtPServiceDescription.Name = "txtPServiceDescription"
		Me.txtPServiceDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPServiceDescription.Size = New System.Drawing.Size(159, 20)
		Me.txtPServiceDescription.TabIndex = 119
		'
		'_cboPFilter_5
		'
		Me._cboPFilter_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboPFilter_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPFilter_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPFilter_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPFilter_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPFilter.SetIndex(Me._cboPFilter_5, CType(5, Short))
		Me._cboPFilter_5.Location = New System.Drawing.Point(104, 132)
		Me._cboPFilter_5.Name = "_cboPFilter_5"
		Me._cboPFilter_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPFilter_5.Size = New System.Drawing.Size(79, 22)
		Me._cboPFilter_5.TabIndex = 137
		'
		'_cboPFilter_4
		'
		Me._cboPFilter_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboPFilter_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPFilter_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPFilter_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPFilter_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPFilter.SetIndex(Me._cboPFilter_4, CType(4, Short))
		Me._cboPFilter_4.Location = New System.Drawing.Point(104, 108)
		Me._cboPFilter_4.Name = "_cboPFilter_4"
		Me._cboPFilter_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPFilter_4.Size = New System.Drawing.Size(79, 22)
		Me._cboPFilter_4.TabIndex = 134
		'
		'_cboPFilter_3
		'
		Me._cboPFilter_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboPFilter_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPFilter_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPFilter_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPFilter_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPFilter.SetIndex(Me._cboPFilter_3, CType(3, Short))
		Me._cboPFilter_3.Location = New System.Drawing.Point(104, 84)
		Me._cboPFilter_3.Name = "_cboPFilter_3"
		Me._cboPFilter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPFilter_3.Size = New System.Drawing.Size(79, 22)
		Me._cboPFilter_3.TabIndex = 131
		'
		'_cboPFilter_2
		'
		Me._cboPFilter_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboPFilter_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPFilter_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPFilter_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPFilter_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPFilter.SetIndex(Me._cboPFilter_2, CType(2, Short))
		Me._cboPFilter_2.Location = New System.Drawing.Point(104, 60)
		Me._cboPFilter_2.Name = "_cboPFilter_2"
		Me._cboPFilter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPFilter_2.Size = New System.Drawing.Size(79, 22)
		Me._cboPFilter_2.TabIndex = 126
		'
		'_cboPFilter_1
		'
		Me._cboPFilter_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboPFilter_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPFilter_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPFilter_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPFilter_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPFilter.SetIndex(Me._cboPFilter_1, CType(1, Short))
		Me._cboPFilter_1.Location = New System.Drawing.Point(104, 36)
		Me._cboPFilter_1.Name = "_cboPFilter_1"
		Me._cboPFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPFilter_1.Size = New System.Drawing.Size(79, 22)
		Me._cboPFilter_1.TabIndex = 121
		'
		'_cboPFilter_0
		'
		Me._cboPFilter_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboPFilter_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboPFilter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboPFilter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboPFilter_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboPFilter.SetIndex(Me._cboPFilter_0, CType(0, Short))
		Me._cboPFilter_0.Location = New System.Drawing.Point(104, 12)
		Me._cboPFilter_0.Name = "_cboPFilter_0"
		Me._cboPFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboPFilter_0.Size = New System.Drawing.Size(79, 22)
		Me._cboPFilter_0.TabIndex = 118
		'
		'txtPDateResolved
		'
		Me.txtPDateResolved.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtPDateResolved.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtPDateResolved.IsValid = True
		Me.txtPDateResolved.Location = New System.Drawing.Point(185, 60)
		Me.txtPDateResolved.Margin = New System.Windows.Forms.Padding(4)
		Me.txtPDateResolved.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtPDateResolved.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtPDateResolved.Name = "txtPDateResolved"
		Me.txtPDateResolved.Size = New System.Drawing.Size(83, 24)
		Me.txtPDateResolved.TabIndex = 127
		'
		'txtPServiceDate
		'
		Me.txtPServiceDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtPServiceDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtPServiceDate.IsValid = True
		Me.txtPServiceDate.Location = New System.Drawing.Point(185, 36)
		Me.txtPServiceDate.Margin = New System.Windows.Forms.Padding(4)
		Me.txtPServiceDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtPServiceDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtPServiceDate.Name = "txtPServiceDate"
		Me.txtPServiceDate.Size = New System.Drawing.Size(83, 24)
		Me.txtPServiceDate.TabIndex = 122
		'
		'lblPServiceDateFrom
		'
		Me.lblPServiceDateFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblPServiceDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblPServiceDateFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPServiceDateFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPServiceDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPServiceDateFrom.Location = New System.Drawing.Point(184, 38)
		Me.lblPServiceDateFrom.Name = "lblPServiceDateFrom"
		Me.lblPServiceDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPServiceDateFrom.Size = New System.Drawing.Size(79, 21)
		Me.lblPServiceDateFrom.TabIndex = 124
		Me.lblPServiceDateFrom.Visible = False
		'
		'lblPDateResolvedFrom
		'
		Me.lblPDateResolvedFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblPDateResolvedFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblPDateResolvedFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPDateResolvedFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPDateResolvedFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPDateResolvedFrom.Location = New System.Drawing.Point(184, 62)
		Me.lblPDateResolvedFrom.Name = "lblPDateResolvedFrom"
		Me.lblPDateResolvedFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPDateResolvedFrom.Size = New System.Drawing.Size(79, 21)
		Me.lblPDateResolvedFrom.TabIndex = 129
		Me.lblPDateResolvedFrom.Visible = False
		'
		'lblPDateResolvedTo
		'
		Me.lblPDateResolvedTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblPDateResolvedTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblPDateResolvedTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPDateResolvedTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPDateResolvedTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPDateResolvedTo.Location = New System.Drawing.Point(264, 60)
		Me.lblPDateResolvedTo.Name = "lblPDateResolvedTo"
		Me.lblPDateResolvedTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPDateResolvedTo.Size = New System.Drawing.Size(79, 21)
		Me.lblPDateResolvedTo.TabIndex = 128
		Me.lblPDateResolvedTo.Visible = False
		'
		'lblPServiceDateTo
		'
		Me.lblPServiceDateTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblPServiceDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblPServiceDateTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPServiceDateTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPServiceDateTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPServiceDateTo.Location = New System.Drawing.Point(264, 36)
		Me.lblPServiceDateTo.Name = "lblPServiceDateTo"
		Me.lblPServiceDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPServiceDateTo.Size = New System.Drawing.Size(79, 21)
		Me.lblPServiceDateTo.TabIndex = 123
		Me.lblPServiceDateTo.Visible = False
		'
		'_lblP_5
		'
		Me._lblP_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblP_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblP_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblP_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblP.SetIndex(Me._lblP_5, CType(5, Short))
		Me._lblP_5.Location = New System.Drawing.Point(8, 132)
		Me._lblP_5.Name = "_lblP_5"
		Me._lblP_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblP_5.Size = New System.Drawing.Size(89, 17)
		Me._lblP_5.TabIndex = 136
		Me._lblP_5.Text = "Amount"
		'
		'_lblP_4
		'
		Me._lblP_4.BackColor = System.Drawing.SystemColors.Control
		Me._lblP_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblP_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblP_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblP.SetIndex(Me._lblP_4, CType(4, Short))
		Me._lblP_4.Location = New System.Drawing.Point(8, 108)
		Me._lblP_4.Name = "_lblP_4"
		Me._lblP_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblP_4.Size = New System.Drawing.Size(89, 17)
		Me._lblP_4.TabIndex = 133
		Me._lblP_4.Text = "Service Note"
		'
		'_lblP_3
		'
		Me._lblP_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblP_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblP_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblP_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblP.SetIndex(Me._lblP_3, CType(3, Short))
		Me._lblP_3.Location = New System.Drawing.Point(8, 84)
		Me._lblP_3.Name = "_lblP_3"
		Me._lblP_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblP_3.Size = New System.Drawing.Size(89, 17)
		Me._lblP_3.TabIndex = 130
		Me._lblP_3.Text = "Place of Service"
		'
		'_lblP_2
		'
		Me._lblP_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblP_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblP_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblP_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblP.SetIndex(Me._lblP_2, CType(2, Short))
		Me._lblP_2.Location = New System.Drawing.Point(8, 60)
		Me._lblP_2.Name = "_lblP_2"
		Me._lblP_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblP_2.Size = New System.Drawing.Size(89, 17)
		Me._lblP_2.TabIndex = 125
		Me._lblP_2.Text = "Date Resolved"
		'
		'_lblP_1
		'
		Me._lblP_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblP_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblP_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblP_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblP.SetIndex(Me._lblP_1, CType(1, Short))
		Me._lblP_1.Location = New System.Drawing.Point(8, 36)
		Me._lblP_1.Name = "_lblP_1"
		Me._lblP_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblP_1.Size = New System.Drawing.Size(89, 17)
		Me._lblP_1.TabIndex = 120
		Me._lblP_1.Text = "Service Date"
		'
		'_lblP_0
		'
		Me._lblP_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblP_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblP_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblP_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblP.SetIndex(Me._lblP_0, CType(0, Short))
		Me._lblP_0.Location = New System.Drawing.Point(8, 12)
		Me._lblP_0.Name = "_lblP_0"
		Me._lblP_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblP_0.Size = New System.Drawing.Size(89, 17)
		Me._lblP_0.TabIndex = 117
		Me._lblP_0.Text = "Service Descr"
		'
		'_fraTimeFrame_1
		'
		Me._fraTimeFrame_1.BackColor = System.Drawing.SystemColors.Control
		Me._fraTimeFrame_1.Controls.Add(Me._cboYear_1)
		Me._fraTimeFrame_1.Controls.Add(Me._cboMonth_1)
		Me._fraTimeFrame_1.Controls.Add(Me._cboDay_1)
		Me._fraTimeFrame_1.Controls.Add(Me._chkNotHad_1)
		Me._fraTimeFrame_1.Controls.Add(Me._cboBeforeAfter_1)
		Me._fraTimeFrame_1.Controls.Add(Me._chkHad_1)
		Me._fraTimeFrame_1.Controls.Add(Me._chkHaveNotHad_1)
		Me._fraTimeFrame_1.Controls.Add(Me._lblYearMonthDay_1)
		Me._fraTimeFrame_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraTimeFrame_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTimeFrame.SetIndex(Me._fraTimeFrame_1, CType(1, Short))
		Me._fraTimeFrame_1.Location = New System.Drawing.Point(4, 168)
		Me._fraTimeFrame_1.Name = "_fraTimeFrame_1"
		Me._fraTimeFrame_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraTimeFrame_1.Size = New System.Drawing.Size(177, 161)
		Me._fraTimeFrame_1.TabIndex = 142
		Me._fraTimeFrame_1.TabStop = False
		Me._fraTimeFrame_1.Text = "Include Patients"
		'
		'_cboYear_1
		'
		Me._cboYear_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboYear_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboYear_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboYear_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboYear_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboYear.SetIndex(Me._cboYear_1, CType(1, Short))
		Me._cboYear_1.Location = New System.Drawing.Point(6, 88)
		Me._cboYear_1.Name = "_cboYear_1"
		Me._cboYear_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboYear_1.Size = New System.Drawing.Size(45, 22)
		Me._cboYear_1.TabIndex = 378
		'
		'_cboMonth_1
		'
		Me._cboMonth_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboMonth_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMonth_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMonth_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMonth_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMonth.SetIndex(Me._cboMonth_1, CType(1, Short))
		Me._cboMonth_1.Location = New System.Drawing.Point(60, 88)
		Me._cboMonth_1.Name = "_cboMonth_1"
		Me._cboMonth_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMonth_1.Size = New System.Drawing.Size(53, 22)
		Me._cboMonth_1.TabIndex = 377
		'
		'_cboDay_1
		'
		Me._cboDay_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboDay_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDay_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDay_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDay_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDay.SetIndex(Me._cboDay_1, CType(1, Short))
		Me._cboDay_1.Location = New System.Drawing.Point(120, 88)
		Me._cboDay_1.Name = "_cboDay_1"
		Me._cboDay_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDay_1.Size = New System.Drawing.Size(49, 22)
		Me._cboDay_1.TabIndex = 376
		'
		'_chkNotHad_1
		'
		Me._chkNotHad_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkNotHad_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkNotHad_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkNotHad_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkNotHad.SetIndex(Me._chkNotHad_1, CType(1, Short))
		Me._chkNotHad_1.Location = New System.Drawing.Point(8, 16)
		Me._chkNotHad_1.Name = "_chkNotHad_1"
		Me._chkNotHad_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkNotHad_1.Size = New System.Drawing.Size(153, 17)
		Me._chkNotHad_1.TabIndex = 143
		Me._chkNotHad_1.Text = "Who Have Never Had"
		Me._chkNotHad_1.UseVisualStyleBackColor = False
		'
		'_cboBeforeAfter_1
		'
		Me._cboBeforeAfter_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboBeforeAfter_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboBeforeAfter_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboBeforeAfter_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboBeforeAfter_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboBeforeAfter.SetIndex(Me._cboBeforeAfter_1, CType(1, Short))
		Me._cboBeforeAfter_1.Location = New System.Drawing.Point(8, 50)
		Me._cboBeforeAfter_1.Name = "_cboBeforeAfter_1"
		Me._cboBeforeAfter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboBeforeAfter_1.Size = New System.Drawing.Size(105, 22)
		Me._cboBeforeAfter_1.TabIndex = 145
		'
		'_chkHad_1
		'
		Me._chkHad_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkHad_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHad_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHad_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHad.SetIndex(Me._chkHad_1, CType(1, Short))
		Me._chkHad_1.Location = New System.Drawing.Point(8, 34)
		Me._chkHad_1.Name = "_chkHad_1"
		Me._chkHad_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHad_1.Size = New System.Drawing.Size(153, 17)
		Me._chkHad_1.TabIndex = 144
		Me._chkHad_1.Text = "Who Have Had"
		Me._chkHad_1.UseVisualStyleBackColor = False
		'
		'_chkHaveNotHad_1
		'
		Me._chkHaveNotHad_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkHaveNotHad_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHaveNotHad_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHaveNotHad_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHaveNotHad.SetIndex(Me._chkHaveNotHad_1, CType(1, Short))
		Me._chkHaveNotHad_1.Location = New System.Drawing.Point(6, 126)
		Me._chkHaveNotHad_1.Name = "_chkHaveNotHad_1"
		Me._chkHaveNotHad_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHaveNotHad_1.Size = New System.Drawing.Size(153, 17)
		Me._chkHaveNotHad_1.TabIndex = 146
		Me._chkHaveNotHad_1.Text = "Who Have Not Had Since"
		Me._chkHaveNotHad_1.UseVisualStyleBackColor = False
		'
		'_lblYearMonthDay_1
		'
		Me._lblYearMonthDay_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblYearMonthDay_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblYearMonthDay_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblYearMonthDay_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblYearMonthDay.SetIndex(Me._lblYearMonthDay_1, CType(1, Short))
		Me._lblYearMonthDay_1.Location = New System.Drawing.Point(6, 70)
		Me._lblYearMonthDay_1.Name = "_lblYearMonthDay_1"
		Me._lblYearMonthDay_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblYearMonthDay_1.Size = New System.Drawing.Size(161, 17)
		Me._lblYearMonthDay_1.TabIndex = 379
		Me._lblYearMonthDay_1.Text = "Year Ago   Month Ago   Day Ago"
		'
		'_cmbProcedureTabSearch_0
		'
		Me._cmbProcedureTabSearch_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmbProcedureTabSearch_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmbProcedureTabSearch_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmbProcedureTabSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbProcedureTabSearch.SetIndex(Me._cmbProcedureTabSearch_0, CType(0, Short))
		Me._cmbProcedureTabSearch_0.Location = New System.Drawing.Point(509, 116)
		Me._cmbProcedureTabSearch_0.Name = "_cmbProcedureTabSearch_0"
		Me._cmbProcedureTabSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmbProcedureTabSearch_0.Size = New System.Drawing.Size(26, 23)
		Me._cmbProcedureTabSearch_0.TabIndex = 146
		Me._cmbProcedureTabSearch_0.Text = "..."
		Me._cmbProcedureTabSearch_0.UseVisualStyleBackColor = False
		'
		'_cmbProcedureTabSearch_1
		'
		Me._cmbProcedureTabSearch_1.BackColor = System.Drawing.SystemColors.Control
		Me._cmbProcedureTabSearch_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmbProcedureTabSearch_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmbProcedureTabSearch_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbProcedureTabSearch.SetIndex(Me._cmbProcedureTabSearch_1, CType(1, Short))
		Me._cmbProcedureTabSearch_1.Location = New System.Drawing.Point(509, 160)
		Me._cmbProcedureTabSearch_1.Name = "_cmbProcedureTabSearch_1"
		Me._cmbProcedureTabSearch_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmbProcedureTabSearch_1.Size = New System.Drawing.Size(26, 23)
		Me._cmbProcedureTabSearch_1.TabIndex = 149
		Me._cmbProcedureTabSearch_1.Text = "..."
		Me._cmbProcedureTabSearch_1.UseVisualStyleBackColor = False
		'
		'_cmbProcedureTabSearch_2
		'
		Me._cmbProcedureTabSearch_2.BackColor = System.Drawing.SystemColors.Control
		Me._cmbProcedureTabSearch_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmbProcedureTabSearch_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmbProcedureTabSearch_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbProcedureTabSearch.SetIndex(Me._cmbProcedureTabSearch_2, CType(2, Short))
		Me._cmbProcedureTabSearch_2.Location = New System.Drawing.Point(509, 206)
		Me._cmbProcedureTabSearch_2.Name = "_cmbProcedureTabSearch_2"
		Me._cmbProcedureTabSearch_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmbProcedureTabSearch_2.Size = New System.Drawing.Size(26, 23)
		Me._cmbProcedureTabSearch_2.TabIndex = 152
		Me._cmbProcedureTabSearch_2.Text = "..."
		Me._cmbProcedureTabSearch_2.UseVisualStyleBackColor = False
		'
		'_cmbProcedureTabSearch_3
		'
		Me._cmbProcedureTabSearch_3.BackColor = System.Drawing.SystemColors.Control
		Me._cmbProcedureTabSearch_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmbProcedureTabSearch_3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmbProcedureTabSearch_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmbProcedureTabSearch.SetIndex(Me._cmbProcedureTabSearch_3, CType(3, Short))
		Me._cmbProcedureTabSearch_3.Location = New System.Drawing.Point(509, 24)
		Me._cmbProcedureTabSearch_3.Name = "_cmbProcedureTabSearch_3"
		Me._cmbProcedureTabSearch_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmbProcedureTabSearch_3.Size = New System.Drawing.Size(26, 23)
		Me._cmbProcedureTabSearch_3.TabIndex = 140
		Me._cmbProcedureTabSearch_3.Text = "..."
		Me._cmbProcedureTabSearch_3.UseVisualStyleBackColor = False
		'
		'_lblP_7
		'
		Me._lblP_7.BackColor = System.Drawing.SystemColors.Control
		Me._lblP_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblP_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblP_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblP.SetIndex(Me._lblP_7, CType(7, Short))
		Me._lblP_7.Location = New System.Drawing.Point(356, 96)
		Me._lblP_7.Name = "_lblP_7"
		Me._lblP_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblP_7.Size = New System.Drawing.Size(65, 17)
		Me._lblP_7.TabIndex = 148
		Me._lblP_7.Text = "Modifier"
		'
		'_lblP_8
		'
		Me._lblP_8.BackColor = System.Drawing.SystemColors.Control
		Me._lblP_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblP_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblP_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblP.SetIndex(Me._lblP_8, CType(8, Short))
		Me._lblP_8.Location = New System.Drawing.Point(356, 140)
		Me._lblP_8.Name = "_lblP_8"
		Me._lblP_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblP_8.Size = New System.Drawing.Size(72, 17)
		Me._lblP_8.TabIndex = 155
		Me._lblP_8.Text = "Diagnosis"
		'
		'_lblP_10
		'
		Me._lblP_10.BackColor = System.Drawing.SystemColors.Control
		Me._lblP_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblP_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblP_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblP.SetIndex(Me._lblP_10, CType(10, Short))
		Me._lblP_10.Location = New System.Drawing.Point(356, 184)
		Me._lblP_10.Name = "_lblP_10"
		Me._lblP_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblP_10.Size = New System.Drawing.Size(51, 17)
		Me._lblP_10.TabIndex = 159
		Me._lblP_10.Text = "Payer"
		'
		'_lblP_9
		'
		Me._lblP_9.BackColor = System.Drawing.SystemColors.Control
		Me._lblP_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblP_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblP_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblP.SetIndex(Me._lblP_9, CType(9, Short))
		Me._lblP_9.Location = New System.Drawing.Point(356, 4)
		Me._lblP_9.Name = "_lblP_9"
		Me._lblP_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblP_9.Size = New System.Drawing.Size(64, 17)
		Me._lblP_9.TabIndex = 151
		Me._lblP_9.Text = "Provider"
		'
		'_vseTab_7
		'
		Me._vseTab_7.Caption = "Allergy"
		Me._vseTab_7.Controls.Add(Me.lblANoUnresolvedAllergie)
		Me._vseTab_7.Controls.Add(Me.cboAUnresolvedAllergies)
		Me._vseTab_7.Controls.Add(Me._chkMostRecentRecord_2)
		Me._vseTab_7.Controls.Add(Me._cboNumberFilter_2)
		Me._vseTab_7.Controls.Add(Me._cboNumber_2)
		Me._vseTab_7.Controls.Add(Me._fraTimeFrame_2)
		Me._vseTab_7.Controls.Add(Me._cmdClearTab_2)
		Me._vseTab_7.Controls.Add(Me._cboActive_2)
		Me._vseTab_7.Controls.Add(Me._fraFilter_2)
		Me._vseTab_7.Controls.Add(Me._fraSearchCode_2)
		Me._vseTab_7.Controls.Add(Me._lblA_4)
		Me._vseTab_7.Controls.Add(Me._lblActive_1)
		Me._vseTab_7.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseTab_7.Location = New System.Drawing.Point(0, 0)
		Me._vseTab_7.Name = "_vseTab_7"
		Me._vseTab_7.Size = New System.Drawing.Size(608, 392)
		Me._vseTab_7.TabIndex = 174
		Me._vseTab_7.Text = "Allergy"
		'
		'lblANoUnresolvedAllergie
		'
		Me.lblANoUnresolvedAllergie.AutoSize = True
		Me.lblANoUnresolvedAllergie.Location = New System.Drawing.Point(268, 276)
		Me.lblANoUnresolvedAllergie.Name = "lblANoUnresolvedAllergie"
		Me.lblANoUnresolvedAllergie.Size = New System.Drawing.Size(122, 14)
		Me.lblANoUnresolvedAllergie.TabIndex = 418
		Me.lblANoUnresolvedAllergie.Text = "No Unresolved Allergies"
		'
		'cboAUnresolvedAllergies
		'
		Me.cboAUnresolvedAllergies.BackColor = System.Drawing.SystemColors.Window
		Me.cboAUnresolvedAllergies.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboAUnresolvedAllergies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboAUnresolvedAllergies.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboAUnresolvedAllergies.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboAUnresolvedAllergies.Location = New System.Drawing.Point(268, 295)
		Me.cboAUnresolvedAllergies.Name = "cboAUnresolvedAllergies"
		Me.cboAUnresolvedAllergies.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboAUnresolvedAllergies.Size = New System.Drawing.Size(97, 22)
		Me.cboAUnresolvedAllergies.TabIndex = 417
		'
		'_chkMostRecentRecord_2
		'
		Me._chkMostRecentRecord_2.AutoSize = True
		Me.chkMostRecentRecord.SetIndex(Me._chkMostRecentRecord_2, CType(2, Short))
		Me._chkMostRecentRecord_2.Location = New System.Drawing.Point(436, 256)
		Me._chkMostRecentRecord_2.Name = "_chkMostRecentRecord_2"
		Me._chkMostRecentRecord_2.Size = New System.Drawing.Size(130, 18)
		Me._chkMostRecentRecord_2.TabIndex = 414
		Me._chkMostRecentRecord_2.Text = "Most Recent Records"
		Me._chkMostRecentRecord_2.UseVisualStyleBackColor = True
		'
		'_cboNumberFilter_2
		'
		Me._cboNumberFilter_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboNumberFilter_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboNumberFilter_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboNumberFilter_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboNumberFilter_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboNumberFilter.SetIndex(Me._cboNumberFilter_2, CType(2, Short))
		Me._cboNumberFilter_2.Location = New System.Drawing.Point(117, 295)
		Me._cboNumberFilter_2.Name = "_cboNumberFilter_2"
		Me._cboNumberFilter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboNumberFilter_2.Size = New System.Drawing.Size(83, 22)
		Me._cboNumberFilter_2.TabIndex = 205
		'
		'_cboNumber_2
		'
		Me._cboNumber_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboNumber_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboNumber_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboNumber_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboNumber_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboNumber.SetIndex(Me._cboNumber_2, CType(2, Short))
		Me._cboNumber_2.Location = New System.Drawing.Point(201, 295)
		Me._cboNumber_2.Name = "_cboNumber_2"
		Me._cboNumber_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboNumber_2.Size = New System.Drawing.Size(41, 22)
		Me._cboNumber_2.TabIndex = 206
		'
		'_fraTimeFrame_2
		'
		Me._fraTimeFrame_2.BackColor = System.Drawing.SystemColors.Control
		Me._fraTimeFrame_2.Controls.Add(Me._cboYear_2)
		Me._fraTimeFrame_2.Controls.Add(Me._cboMonth_2)
		Me._fraTimeFrame_2.Controls.Add(Me._cboDay_2)
		Me._fraTimeFrame_2.Controls.Add(Me._chkHaveNotHad_2)
		Me._fraTimeFrame_2.Controls.Add(Me._chkHad_2)
		Me._fraTimeFrame_2.Controls.Add(Me._cboBeforeAfter_2)
		Me._fraTimeFrame_2.Controls.Add(Me._chkNotHad_2)
		Me._fraTimeFrame_2.Controls.Add(Me._lblYearMonthDay_2)
		Me._fraTimeFrame_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraTimeFrame_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTimeFrame.SetIndex(Me._fraTimeFrame_2, CType(2, Short))
		Me._fraTimeFrame_2.Location = New System.Drawing.Point(8, 78)
		Me._fraTimeFrame_2.Name = "_fraTimeFrame_2"
		Me._fraTimeFrame_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraTimeFrame_2.Size = New System.Drawing.Size(211, 141)
		Me._fraTimeFrame_2.TabIndex = 196
		Me._fraTimeFrame_2.TabStop = False
		Me._fraTimeFrame_2.Text = "Include Patients"
		'
		'_cboYear_2
		'
		Me._cboYear_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboYear_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboYear_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboYear_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboYear_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboYear.SetIndex(Me._cboYear_2, CType(2, Short))
		Me._cboYear_2.Location = New System.Drawing.Point(8, 94)
		Me._cboYear_2.Name = "_cboYear_2"
		Me._cboYear_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboYear_2.Size = New System.Drawing.Size(45, 22)
		Me._cboYear_2.TabIndex = 200
		'
		'_cboMonth_2
		'
		Me._cboMonth_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboMonth_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMonth_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMonth_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMonth_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMonth.SetIndex(Me._cboMonth_2, CType(2, Short))
		Me._cboMonth_2.Location = New System.Drawing.Point(62, 94)
		Me._cboMonth_2.Name = "_cboMonth_2"
		Me._cboMonth_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMonth_2.Size = New System.Drawing.Size(53, 22)
		Me._cboMonth_2.TabIndex = 201
		'
		'_cboDay_2
		'
		Me._cboDay_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboDay_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDay_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDay_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDay_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDay.SetIndex(Me._cboDay_2, CType(2, Short))
		Me._cboDay_2.Location = New System.Drawing.Point(122, 94)
		Me._cboDay_2.Name = "_cboDay_2"
		Me._cboDay_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDay_2.Size = New System.Drawing.Size(49, 22)
		Me._cboDay_2.TabIndex = 202
		'
		'_chkHaveNotHad_2
		'
		Me._chkHaveNotHad_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkHaveNotHad_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHaveNotHad_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHaveNotHad_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHaveNotHad.SetIndex(Me._chkHaveNotHad_2, CType(2, Short))
		Me._chkHaveNotHad_2.Location = New System.Drawing.Point(8, 120)
		Me._chkHaveNotHad_2.Name = "_chkHaveNotHad_2"
		Me._chkHaveNotHad_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHaveNotHad_2.Size = New System.Drawing.Size(161, 17)
		Me._chkHaveNotHad_2.TabIndex = 203
		Me._chkHaveNotHad_2.Text = "Who Have Not Had Since"
		Me._chkHaveNotHad_2.UseVisualStyleBackColor = False
		'
		'_chkHad_2
		'
		Me._chkHad_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkHad_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHad_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHad_2.ForeColor = System.Drawing.SystemColors.ControlText
	End Sub
#End Region
End Class
