Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart16()
        Me.fraProbFilter.Controls.Add(Me.lblProbDescription)
        Me.fraProbFilter.Controls.Add(Me.lblProbCreateTimestampFrom)
        Me.fraProbFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraProbFilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProbFilter.Location = New System.Drawing.Point(0, 0)
        Me.fraProbFilter.Name = "fraProbFilter"
        Me.fraProbFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraProbFilter.Size = New System.Drawing.Size(414, 290)
        Me.fraProbFilter.TabIndex = 57
        Me.fraProbFilter.TabStop = False
        Me.fraProbFilter.Text = "Filter"
        Me.lblProbCreateTimestampTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbCreateTimestampTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProbCreateTimestampTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbCreateTimestampTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbCreateTimestampTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbCreateTimestampTo.Location = New System.Drawing.Point(303, 260)
        Me.lblProbCreateTimestampTo.Name = "lblProbCreateTimestampTo"
        Me.lblProbCreateTimestampTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbCreateTimestampTo.Size = New System.Drawing.Size(75, 21)
        Me.lblProbCreateTimestampTo.TabIndex = 204
        Me.lblProbCreateTimestampTo.Visible = False
        Me.txtProbCreateTimestamp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtProbCreateTimestamp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtProbCreateTimestamp.IsValid = True
        Me.txtProbCreateTimestamp.Location = New System.Drawing.Point(229, 260)
        Me.txtProbCreateTimestamp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtProbCreateTimestamp.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtProbCreateTimestamp.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtProbCreateTimestamp.Name = "txtProbCreateTimestamp"
        Me.txtProbCreateTimestamp.Size = New System.Drawing.Size(78, 25)
        Me.txtProbCreateTimestamp.TabIndex = 203
        Me.cboProbCreateTimestamp.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbCreateTimestamp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbCreateTimestamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbCreateTimestamp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbCreateTimestamp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbCreateTimestamp.Location = New System.Drawing.Point(141, 260)
        Me.cboProbCreateTimestamp.Name = "cboProbCreateTimestamp"
        Me.cboProbCreateTimestamp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbCreateTimestamp.Size = New System.Drawing.Size(81, 22)
        Me.cboProbCreateTimestamp.TabIndex = 202
        Me.lblProbCreateTimestamp.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbCreateTimestamp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbCreateTimestamp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbCreateTimestamp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbCreateTimestamp.Location = New System.Drawing.Point(6, 260)
        Me.lblProbCreateTimestamp.Name = "lblProbCreateTimestamp"
        Me.lblProbCreateTimestamp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbCreateTimestamp.Size = New System.Drawing.Size(79, 17)
        Me.lblProbCreateTimestamp.TabIndex = 201
        Me.lblProbCreateTimestamp.Text = "Date Time"
        Me.cmdProbUserSearchClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProbUserSearchClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProbUserSearchClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProbUserSearchClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProbUserSearchClear.Location = New System.Drawing.Point(330, 235)
        Me.cmdProbUserSearchClear.Name = "cmdProbUserSearchClear"
        Me.cmdProbUserSearchClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProbUserSearchClear.Size = New System.Drawing.Size(59, 23)
        Me.cmdProbUserSearchClear.TabIndex = 102
        Me.cmdProbUserSearchClear.Text = "Clear"
        Me.cmdProbUserSearchClear.UseVisualStyleBackColor = False
        Me.cboProbUserSearch.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbUserSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbUserSearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbUserSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbUserSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbUserSearch.Location = New System.Drawing.Point(141, 235)
        Me.cboProbUserSearch.Name = "cboProbUserSearch"
        Me.cboProbUserSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbUserSearch.Size = New System.Drawing.Size(161, 22)
        Me.cboProbUserSearch.TabIndex = 100
        Me.cmdProbUserSearch.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProbUserSearch.Location = New System.Drawing.Point(303, 235)
        Me.cmdProbUserSearch.Name = "cmdProbUserSearch"
        Me.cmdProbUserSearch.Size = New System.Drawing.Size(26, 23)
        Me.cmdProbUserSearch.TabIndex = 101
        Me.cmdProbUserSearch.Text = "..."
        Me.lblProbResolvedBy.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbResolvedBy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbResolvedBy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbResolvedBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbResolvedBy.Location = New System.Drawing.Point(8, 234)
        Me.lblProbResolvedBy.Name = "lblProbResolvedBy"
        Me.lblProbResolvedBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbResolvedBy.Size = New System.Drawing.Size(92, 17)
        Me.lblProbResolvedBy.TabIndex = 97
        Me.lblProbResolvedBy.Text = "Resolved By"
        Me.txtProbOnsetDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtProbOnsetDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtProbOnsetDate.IsValid = True
        Me.txtProbOnsetDate.Location = New System.Drawing.Point(230, 89)
        Me.txtProbOnsetDate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtProbOnsetDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtProbOnsetDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtProbOnsetDate.Name = "txtProbOnsetDate"
        Me.txtProbOnsetDate.Size = New System.Drawing.Size(86, 22)
        Me.txtProbOnsetDate.TabIndex = 96
        Me.txtProbResolvedDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtProbResolvedDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtProbResolvedDate.IsValid = True
        Me.txtProbResolvedDate.Location = New System.Drawing.Point(229, 114)
        Me.txtProbResolvedDate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtProbResolvedDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtProbResolvedDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtProbResolvedDate.Name = "txtProbResolvedDate"
        Me.txtProbResolvedDate.Size = New System.Drawing.Size(88, 21)
        Me.txtProbResolvedDate.TabIndex = 95
        Me.txtProbSite.AcceptsReturn = True
        Me.txtProbSite.BackColor = System.Drawing.SystemColors.Window
        Me.txtProbSite.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProbSite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProbSite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProbSite.Location = New System.Drawing.Point(230, 211)
        Me.txtProbSite.MaxLength = 50
        Me.txtProbSite.Name = "txtProbSite"
        Me.txtProbSite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProbSite.Size = New System.Drawing.Size(164, 20)
        Me.txtProbSite.TabIndex = 94
        Me.cboProbSite.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbSite.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbSite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbSite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbSite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbSite.Location = New System.Drawing.Point(141, 211)
        Me.cboProbSite.Name = "cboProbSite"
        Me.cboProbSite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbSite.Size = New System.Drawing.Size(81, 22)
        Me.cboProbSite.TabIndex = 93
        Me.lblProbSite.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbSite.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbSite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbSite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbSite.Location = New System.Drawing.Point(8, 211)
        Me.lblProbSite.Name = "lblProbSite"
        Me.lblProbSite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbSite.Size = New System.Drawing.Size(92, 17)
        Me.lblProbSite.TabIndex = 92
        Me.lblProbSite.Text = "Site"
        Me.cboProbSide.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbSide.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbSide.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbSide.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbSide.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbSide.Location = New System.Drawing.Point(141, 187)
        Me.cboProbSide.Name = "cboProbSide"
        Me.cboProbSide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbSide.Size = New System.Drawing.Size(81, 22)
        Me.cboProbSide.TabIndex = 90
        Me.lblProbSide.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbSide.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbSide.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbSide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbSide.Location = New System.Drawing.Point(8, 187)
        Me.lblProbSide.Name = "lblProbSide"
        Me.lblProbSide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbSide.Size = New System.Drawing.Size(92, 17)
        Me.lblProbSide.TabIndex = 89
        Me.lblProbSide.Text = "Side"
        Me.cboProbSecondCondition.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbSecondCondition.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbSecondCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbSecondCondition.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbSecondCondition.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbSecondCondition.Location = New System.Drawing.Point(141, 163)
        Me.cboProbSecondCondition.Name = "cboProbSecondCondition"
        Me.cboProbSecondCondition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbSecondCondition.Size = New System.Drawing.Size(81, 22)
        Me.cboProbSecondCondition.TabIndex = 88
        Me.lblProbSecondCondition.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbSecondCondition.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbSecondCondition.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbSecondCondition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbSecondCondition.Location = New System.Drawing.Point(8, 163)
        Me.lblProbSecondCondition.Name = "lblProbSecondCondition"
        Me.lblProbSecondCondition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbSecondCondition.Size = New System.Drawing.Size(127, 17)
        Me.lblProbSecondCondition.TabIndex = 87
        Me.lblProbSecondCondition.Text = "Secondary Condition"
        Me.cboProbChronic.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbChronic.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbChronic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbChronic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbChronic.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbChronic.Location = New System.Drawing.Point(141, 19)
        Me.cboProbChronic.Name = "cboProbChronic"
        Me.cboProbChronic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbChronic.Size = New System.Drawing.Size(81, 22)
        Me.cboProbChronic.TabIndex = 86
        Me.lblProbChronic.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbChronic.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbChronic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbChronic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbChronic.Location = New System.Drawing.Point(8, 19)
        Me.lblProbChronic.Name = "lblProbChronic"
        Me.lblProbChronic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbChronic.Size = New System.Drawing.Size(92, 17)
        Me.lblProbChronic.TabIndex = 85
        Me.lblProbChronic.Text = "Chronic"
        Me.cmdProbClinicStatusClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProbClinicStatusClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProbClinicStatusClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProbClinicStatusClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProbClinicStatusClear.Location = New System.Drawing.Point(330, 43)
        Me.cmdProbClinicStatusClear.Name = "cmdProbClinicStatusClear"
        Me.cmdProbClinicStatusClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProbClinicStatusClear.Size = New System.Drawing.Size(59, 23)
        Me.cmdProbClinicStatusClear.TabIndex = 80
        Me.cmdProbClinicStatusClear.Text = "Clear"
        Me.cmdProbClinicStatusClear.UseVisualStyleBackColor = False
        Me.cboProbClinicStatus.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbClinicStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbClinicStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbClinicStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbClinicStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbClinicStatus.Location = New System.Drawing.Point(141, 43)
        Me.cboProbClinicStatus.Name = "cboProbClinicStatus"
        Me.cboProbClinicStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbClinicStatus.Size = New System.Drawing.Size(161, 22)
        Me.cboProbClinicStatus.TabIndex = 78
        Me.txtProbResolvedReason.AcceptsReturn = True
        Me.txtProbResolvedReason.BackColor = System.Drawing.SystemColors.Window
        Me.txtProbResolvedReason.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProbResolvedReason.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProbResolvedReason.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProbResolvedReason.Location = New System.Drawing.Point(230, 139)
        Me.txtProbResolvedReason.MaxLength = 50
        Me.txtProbResolvedReason.Name = "txtProbResolvedReason"
        Me.txtProbResolvedReason.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProbResolvedReason.Size = New System.Drawing.Size(164, 20)
        Me.txtProbResolvedReason.TabIndex = 76
        Me.txtProbDescription.AcceptsReturn = True
        Me.txtProbDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtProbDescription.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProbDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProbDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProbDescription.Location = New System.Drawing.Point(230, 67)
        Me.txtProbDescription.MaxLength = 50
        Me.txtProbDescription.Name = "txtProbDescription"
        Me.txtProbDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProbDescription.Size = New System.Drawing.Size(161, 20)
        Me.txtProbDescription.TabIndex = 58
        Me.cboProbResolvedReason.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbResolvedReason.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbResolvedReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbResolvedReason.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbResolvedReason.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbResolvedReason.Location = New System.Drawing.Point(141, 139)
        Me.cboProbResolvedReason.Name = "cboProbResolvedReason"
        Me.cboProbResolvedReason.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbResolvedReason.Size = New System.Drawing.Size(81, 22)
        Me.cboProbResolvedReason.TabIndex = 75
        Me.cboProbResolvedDate.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbResolvedDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbResolvedDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbResolvedDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbResolvedDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbResolvedDate.Location = New System.Drawing.Point(141, 115)
        Me.cboProbResolvedDate.Name = "cboProbResolvedDate"
        Me.cboProbResolvedDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbResolvedDate.Size = New System.Drawing.Size(81, 22)
        Me.cboProbResolvedDate.TabIndex = 70
        Me.cboProbOnsetDate.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbOnsetDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbOnsetDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbOnsetDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbOnsetDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbOnsetDate.Location = New System.Drawing.Point(141, 91)
        Me.cboProbOnsetDate.Name = "cboProbOnsetDate"
        Me.cboProbOnsetDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbOnsetDate.Size = New System.Drawing.Size(81, 22)
        Me.cboProbOnsetDate.TabIndex = 61
        Me.cboProbDescription.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbDescription.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbDescription.Location = New System.Drawing.Point(141, 67)
        Me.cboProbDescription.Name = "cboProbDescription"
        Me.cboProbDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbDescription.Size = New System.Drawing.Size(81, 22)
        Me.cboProbDescription.TabIndex = 57
        Me.cmdProbClinicStatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProbClinicStatus.Location = New System.Drawing.Point(303, 43)
        Me.cmdProbClinicStatus.Name = "cmdProbClinicStatus"
        Me.cmdProbClinicStatus.Size = New System.Drawing.Size(26, 23)
        Me.cmdProbClinicStatus.TabIndex = 79
        Me.cmdProbClinicStatus.Text = "..."
        Me.lblProbResolvedDateTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbResolvedDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProbResolvedDateTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbResolvedDateTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbResolvedDateTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbResolvedDateTo.Location = New System.Drawing.Point(311, 115)
        Me.lblProbResolvedDateTo.Name = "lblProbResolvedDateTo"
        Me.lblProbResolvedDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbResolvedDateTo.Size = New System.Drawing.Size(79, 21)
        Me.lblProbResolvedDateTo.TabIndex = 73
        Me.lblProbResolvedDateTo.Visible = False
        Me.lblProbResolvedDateFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbResolvedDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProbResolvedDateFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbResolvedDateFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbResolvedDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbResolvedDateFrom.Location = New System.Drawing.Point(229, 115)
        Me.lblProbResolvedDateFrom.Name = "lblProbResolvedDateFrom"
        Me.lblProbResolvedDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbResolvedDateFrom.Size = New System.Drawing.Size(79, 21)
        Me.lblProbResolvedDateFrom.TabIndex = 72
        Me.lblProbResolvedDateFrom.Visible = False
        Me.lblProbOnsetDateFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbOnsetDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProbOnsetDateFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbOnsetDateFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbOnsetDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbOnsetDateFrom.Location = New System.Drawing.Point(229, 89)
        Me.lblProbOnsetDateFrom.Name = "lblProbOnsetDateFrom"
        Me.lblProbOnsetDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbOnsetDateFrom.Size = New System.Drawing.Size(79, 21)
        Me.lblProbOnsetDateFrom.TabIndex = 60
        Me.lblProbOnsetDateFrom.Visible = False
        Me.lblProbOnsetDateTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbOnsetDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProbOnsetDateTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbOnsetDateTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbOnsetDateTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbOnsetDateTo.Location = New System.Drawing.Point(311, 89)
        Me.lblProbOnsetDateTo.Name = "lblProbOnsetDateTo"
        Me.lblProbOnsetDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbOnsetDateTo.Size = New System.Drawing.Size(79, 21)
        Me.lblProbOnsetDateTo.TabIndex = 62
        Me.lblProbOnsetDateTo.Visible = False
        Me.lblProbClinicStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbClinicStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbClinicStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbClinicStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbClinicStatus.Location = New System.Drawing.Point(8, 43)
        Me.lblProbClinicStatus.Name = "lblProbClinicStatus"
        Me.lblProbClinicStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbClinicStatus.Size = New System.Drawing.Size(84, 17)
        Me.lblProbClinicStatus.TabIndex = 77
        Me.lblProbClinicStatus.Text = "Clinical Status"
        Me.lblProbResolvedReason.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbResolvedReason.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbResolvedReason.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbResolvedReason.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbResolvedReason.Location = New System.Drawing.Point(8, 139)
        Me.lblProbResolvedReason.Name = "lblProbResolvedReason"
        Me.lblProbResolvedReason.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbResolvedReason.Size = New System.Drawing.Size(92, 17)
        Me.lblProbResolvedReason.TabIndex = 74
        Me.lblProbResolvedReason.Text = "Resolved Reason"
        Me.lblProbResolvedDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbResolvedDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbResolvedDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbResolvedDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbResolvedDate.Location = New System.Drawing.Point(8, 115)
        Me.lblProbResolvedDate.Name = "lblProbResolvedDate"
        Me.lblProbResolvedDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbResolvedDate.Size = New System.Drawing.Size(92, 17)
        Me.lblProbResolvedDate.TabIndex = 69
        Me.lblProbResolvedDate.Text = "Resolved Date"
        Me.lblProbOnsetDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbOnsetDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbOnsetDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbOnsetDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbOnsetDate.Location = New System.Drawing.Point(8, 91)
        Me.lblProbOnsetDate.Name = "lblProbOnsetDate"
        Me.lblProbOnsetDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbOnsetDate.Size = New System.Drawing.Size(92, 17)
        Me.lblProbOnsetDate.TabIndex = 59
        Me.lblProbOnsetDate.Text = "Onset Date"
        Me.lblProbDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbDescription.Location = New System.Drawing.Point(8, 67)
        Me.lblProbDescription.Name = "lblProbDescription"
        Me.lblProbDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbDescription.Size = New System.Drawing.Size(92, 17)
        Me.lblProbDescription.TabIndex = 56
        Me.lblProbDescription.Text = "Description"
        Me.lblProbCreateTimestampFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbCreateTimestampFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProbCreateTimestampFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbCreateTimestampFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbCreateTimestampFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbCreateTimestampFrom.Location = New System.Drawing.Point(227, 260)
        Me.lblProbCreateTimestampFrom.Name = "lblProbCreateTimestampFrom"
        Me.lblProbCreateTimestampFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbCreateTimestampFrom.Size = New System.Drawing.Size(75, 21)
        Me.lblProbCreateTimestampFrom.TabIndex = 205
        Me.lblProbCreateTimestampFrom.Visible = False
        Me.chkSelectedTemplatesFields.BackColor = System.Drawing.SystemColors.Control
        Me.chkSelectedTemplatesFields.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSelectedTemplatesFields.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectedTemplatesFields.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSelectedTemplatesFields.Location = New System.Drawing.Point(576, 352)
        Me.chkSelectedTemplatesFields.Name = "chkSelectedTemplatesFields"
        Me.chkSelectedTemplatesFields.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSelectedTemplatesFields.Size = New System.Drawing.Size(149, 18)
        Me.chkSelectedTemplatesFields.TabIndex = 27
        Me.chkSelectedTemplatesFields.Text = "Selected Items Only"
        Me.chkSelectedTemplatesFields.UseVisualStyleBackColor = False
        Me.cboCustomFilterExp.Capacity = 4
        Me.cboCustomFilterExp.Name = Nothing
        Me.cmdDemote.Capacity = 0
        Me.cmdDemote.Name = Nothing
        Me.cmdPromote.Capacity = 0
        Me.cmdPromote.Name = Nothing
        Me.txtCustomBool.Capacity = 0
        Me.txtCustomBool.Name = Nothing
        Me.txtCustomChar.Capacity = 0
        Me.txtCustomChar.Name = Nothing
        Me.txtCustomDate.Capacity = 6
        Me.txtCustomDate.Name = Nothing
        Me.txtCustomDecimal.Capacity = 0
        Me.txtCustomDecimal.Name = Nothing
        Me.txtCustomInt.Capacity = 0
        Me.txtCustomInt.Name = Nothing
        Me.txtCustomMoney.Capacity = 0
        Me.txtCustomMoney.Name = Nothing
        Me.vseTab.Capacity = 16
        Me.vseTab.Name = Nothing
        Me.vseDiagnosisTab.Capacity = 2
        Me.vseDiagnosisTab.Name = Nothing
        Me.vseProcedureTab.Capacity = 2
        Me.vseProcedureTab.Name = Nothing
        Me.vseMedicationsTab.Capacity = 2
        Me.vseMedicationsTab.Name = Nothing
        Me.ComboBox1.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox1.Location = New System.Drawing.Point(237, 280)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox1.Size = New System.Drawing.Size(76, 22)
        Me.ComboBox1.TabIndex = 499
        Me.lstTabs.AutoIndexResetTopDown = True
        Me.lstTabs.AutoKeySearch = False
        Me.lstTabs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstTabs.CellEditLimit = 0
        Me.lstTabs.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ControlCharacters
        Me.lstTabs.HotTracking = False
        Me.lstTabs.IgnoreSearchEvents = False
        Me.lstTabs.IsSizing = False
        Me.lstTabs.Location = New System.Drawing.Point(4, 8)
        Me.lstTabs.Name = "lstTabs"
        Me.lstTabs.Parent = Me
        Me.lstTabs.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.AlignLeft
        Me.lstTabs.ScrollTips = False
        Me.lstTabs.Size = New System.Drawing.Size(144, 453)
        Me.lstTabs.TabIndex = 355
        Me.lstTabs.UseManualScrolls = False
        Me.groupLImmVFC.BackColor = System.Drawing.SystemColors.Control
        Me.groupLImmVFC.Controls.Add(Me.lblLImmVFCIndicator)
        Me.groupLImmVFC.Controls.Add(Me.cboLImmVFCIndicator)
        Me.groupLImmVFC.Controls.Add(Me.lblLImmVFCReasons)
        Me.groupLImmVFC.Controls.Add(Me.cmdLImmVFCReasonsClear)
        Me.groupLImmVFC.Controls.Add(Me.cboLImmVFCReasons)
        Me.groupLImmVFC.Controls.Add(Me.cmdLImmVFCReasons)
        Me.groupLImmVFC.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupLImmVFC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.groupLImmVFC.Location = New System.Drawing.Point(103, 133)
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
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(763, 467)
        Me.Controls.Add(lstTabs)
        Me.Controls.Add(tabFilter)
        Me.Controls.Add(ComboBox1)
        Me.Controls.Add(chkSelectedTemplatesFields)
        Me.Controls.Add(fraReportOptions)
        Me.Controls.Add(picConvert)
        Me.Controls.Add(_cmdButton_2)
        Me.Controls.Add(_cmdButton_1)
        Me.Controls.Add(_cmdButton_0)
        Me.Controls.Add(_cmdButton_4)
        Me.Controls.Add(_cmdButton_3)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(203, 211)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReportFilter"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = ""
        Me.fraReportOptions.ResumeLayout(False)
        CType(Me.cmdMoveSQLToTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFilter.ResumeLayout(False)
        CType(Me._vseTab_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseTab_0.ResumeLayout(False)
        Me._vseTab_0.PerformLayout()
        CType(Me.lstColumns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vseTab_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseTab_1.ResumeLayout(False)
        Me.fraPatient.ResumeLayout(False)
        Me.fraPatient.PerformLayout()
        CType(Me.txtPtDOB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vseTab_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseTab_2.ResumeLayout(False)
        Me._vseTab_2.PerformLayout()
        CType(Me.lstSort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vseTab_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseTab_3.ResumeLayout(False)
        Me._vseTab_3.PerformLayout()
        CType(Me.lstTotals, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vseTab_4, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseTab_4.ResumeLayout(False)
        Me._vseTab_4.PerformLayout()
        Me.fraTemplates.ResumeLayout(False)
        Me.fraTemplates.PerformLayout()
        Me.fraFields.ResumeLayout(False)
        CType(Me._vseTab_5, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseTab_5.ResumeLayout(False)
        CType(Me.tabDiagnosisTab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vseSubTab_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseSubTab_0.ResumeLayout(False)
        Me._picFrameSearch_0.ResumeLayout(False)
        Me._picSearch_0.ResumeLayout(False)
        Me._fraDiagnosisSearchCode_0.ResumeLayout(False)
        Me._fraDANDOR_0.ResumeLayout(False)
        CType(Me._vseSubTab_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseSubTab_1.ResumeLayout(False)
        Me._vseSubTab_1.PerformLayout()
        Me._fraFilter_0.ResumeLayout(False)
        Me._fraFilter_0.PerformLayout()
        CType(Me.txtDCreateTimestamp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDDateResolved, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDDateDiagnosed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDDateOnset, System.ComponentModel.ISupportInitialize).EndInit()
        Me._fraTimeFrame_0.ResumeLayout(False)
        CType(Me._vseTab_6, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseTab_6.ResumeLayout(False)
        Me.fraAcceptAssign.ResumeLayout(False)
        Me.fraSuppressBilling.ResumeLayout(False)
        CType(Me.tabProcedureTab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vseSubTab_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseSubTab_2.ResumeLayout(False)
        Me._picFrameSearch_1.ResumeLayout(False)
        Me._picSearch_1.ResumeLayout(False)
        Me._fraProcedureSearchCode_0.ResumeLayout(False)
        Me._fraPANDOR_0.ResumeLayout(False)
        CType(Me._vseSubTab_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseSubTab_3.ResumeLayout(False)
        Me._vseSubTab_3.PerformLayout()
        Me._fraFilter_1.ResumeLayout(False)
        Me._fraFilter_1.PerformLayout()
        CType(Me.txtPCreateTimestamp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPDateResolved, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPServiceDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me._fraTimeFrame_1.ResumeLayout(False)
        CType(Me._vseTab_7, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseTab_7.ResumeLayout(False)
        Me._vseTab_7.PerformLayout()
        Me._fraTimeFrame_2.ResumeLayout(False)
        Me._fraFilter_2.ResumeLayout(False)
        Me._fraFilter_2.PerformLayout()
        CType(Me.txtACreateTimestamp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtADateResolved, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtADateOnset, System.ComponentModel.ISupportInitialize).EndInit()
        Me._fraSearchCode_2.ResumeLayout(False)
        CType(Me._vseTab_8, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseTab_8.ResumeLayout(False)
        Me._vseTab_8.PerformLayout()
        CType(Me.cboMAuditType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabMedicationsTab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vseSubTab_4, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseSubTab_4.ResumeLayout(False)
        Me._picFrameSearch_2.ResumeLayout(False)
        Me._picSearch_2.ResumeLayout(False)
        Me._fraMSearchCode_0.ResumeLayout(False)
        Me._fraMANDOR_0.ResumeLayout(False)
        CType(Me._vseSubTab_5, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseSubTab_5.ResumeLayout(False)
        Me._vseSubTab_5.PerformLayout()
        CType(Me.txtMCreateTimestamp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMLastRefilDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMStopDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMStartDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me._fraTimeFrame_3.ResumeLayout(False)
        CType(Me._vseTab_9, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseTab_9.ResumeLayout(False)
        Me._vseTab_9.PerformLayout()
        Me.groupLImm.ResumeLayout(False)
        Me.groupLImm.PerformLayout()
        Me.groupLImmUsers.ResumeLayout(False)
    End Sub
#End Region
End Class
