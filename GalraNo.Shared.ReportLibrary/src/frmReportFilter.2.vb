Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Reports.TempTables

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region " Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart10()
		Me.cboMDiagnosis.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMDiagnosis.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMDiagnosis.Location = New System.Drawing.Point(122, 246)
		Me.cboMDiagnosis.Name = "cboMDiagnosis"
		Me.cboMDiagnosis.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboMDiagnosis.Size = New System.Drawing.Size(140, 22)
		Me.cboMDiagnosis.TabIndex = 414
		Me.cmdMDiagnosisClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMDiagnosisClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMDiagnosisClear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMDiagnosisClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMDiagnosisClear.Location = New System.Drawing.Point(290, 245)
		Me.cmdMDiagnosisClear.Name = "cmdMDiagnosisClear"
		Me.cmdMDiagnosisClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMDiagnosisClear.Size = New System.Drawing.Size(55, 25)
		Me.cmdMDiagnosisClear.TabIndex = 416
		Me.cmdMDiagnosisClear.Text = "Clear"
		Me.cmdMDiagnosisClear.UseVisualStyleBackColor = False
		Me.cmdMDiagnosisSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMDiagnosisSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMDiagnosisSearch.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdMDiagnosisSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMDiagnosisSearch.Location = New System.Drawing.Point(263, 245)
		Me.cmdMDiagnosisSearch.Name = "cmdMDiagnosisSearch"
		Me.cmdMDiagnosisSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMDiagnosisSearch.Size = New System.Drawing.Size(26, 24)
		Me.cmdMDiagnosisSearch.TabIndex = 415
		Me.cmdMDiagnosisSearch.Text = "..."
		Me.cmdMDiagnosisSearch.UseVisualStyleBackColor = False
		Me.lblMDiagnosis.BackColor = System.Drawing.SystemColors.Control
		Me.lblMDiagnosis.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMDiagnosis.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMDiagnosis.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMDiagnosis.Location = New System.Drawing.Point(3, 246)
		Me.lblMDiagnosis.Name = "lblMDiagnosis"
		Me.lblMDiagnosis.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMDiagnosis.Size = New System.Drawing.Size(112, 17)
		Me.lblMDiagnosis.TabIndex = 430
		Me.lblMDiagnosis.Text = "Med Diagnosis"
		Me.txtMLotNumber.Location = New System.Drawing.Point(454, 152)
		Me.txtMLotNumber.MaxLength = 50
		Me.txtMLotNumber.Name = "txtMLotNumber"
		Me.txtMLotNumber.Size = New System.Drawing.Size(122, 20)
		Me.txtMLotNumber.TabIndex = 413
		Me._cboMFilter_9.FormattingEnabled = True
		Me.cboMFilter.SetIndex(Me._cboMFilter_9, CType(9, Short))
		Me._cboMFilter_9.Location = New System.Drawing.Point(371, 152)
		Me._cboMFilter_9.Name = "_cboMFilter_9"
		Me._cboMFilter_9.Size = New System.Drawing.Size(81, 21)
		Me._cboMFilter_9.TabIndex = 412
		Me.lblMLotNumber.AutoSize = True
		Me.lblMLotNumber.Location = New System.Drawing.Point(303, 156)
		Me.lblMLotNumber.Name = "lblMLotNumber"
		Me.lblMLotNumber.Size = New System.Drawing.Size(62, 13)
		Me.lblMLotNumber.TabIndex = 427
		Me.lblMLotNumber.Text = "Lot Number"
		Me.txtMLastRefilDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtMLastRefilDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtMLastRefilDate.IsValid = True
		Me.txtMLastRefilDate.Location = New System.Drawing.Point(162, 174)
		Me.txtMLastRefilDate.Margin = New System.Windows.Forms.Padding(4)
		Me.txtMLastRefilDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtMLastRefilDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtMLastRefilDate.Name = "txtMLastRefilDate"
		Me.txtMLastRefilDate.Size = New System.Drawing.Size(82, 21)
		Me.txtMLastRefilDate.TabIndex = 411
		Me.lblMRefilDateFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblMRefilDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblMRefilDateFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMRefilDateFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMRefilDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMRefilDateFrom.Location = New System.Drawing.Point(161, 175)
		Me.lblMRefilDateFrom.Name = "lblMRefilDateFrom"
		Me.lblMRefilDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMRefilDateFrom.Size = New System.Drawing.Size(71, 21)
		Me.lblMRefilDateFrom.TabIndex = 425
		Me.lblMRefilDateFrom.Visible = False
		Me.txtMStopDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtMStopDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtMStopDate.IsValid = True
		Me.txtMStopDate.Location = New System.Drawing.Point(162, 152)
		Me.txtMStopDate.Margin = New System.Windows.Forms.Padding(4)
		Me.txtMStopDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtMStopDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtMStopDate.Name = "txtMStopDate"
		Me.txtMStopDate.Size = New System.Drawing.Size(82, 22)
		Me.txtMStopDate.TabIndex = 409
		Me.lblMStopDateFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblMStopDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblMStopDateFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMStopDateFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMStopDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMStopDateFrom.Location = New System.Drawing.Point(162, 152)
		Me.lblMStopDateFrom.Name = "lblMStopDateFrom"
		Me.lblMStopDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMStopDateFrom.Size = New System.Drawing.Size(70, 21)
		Me.lblMStopDateFrom.TabIndex = 424
		Me.lblMStopDateFrom.Visible = False
		Me.txtMStartDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtMStartDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtMStartDate.IsValid = True
		Me.txtMStartDate.Location = New System.Drawing.Point(162, 130)
		Me.txtMStartDate.Margin = New System.Windows.Forms.Padding(4)
		Me.txtMStartDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
		Me.txtMStartDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
		Me.txtMStartDate.Name = "txtMStartDate"
		Me.txtMStartDate.Size = New System.Drawing.Size(82, 22)
		Me.txtMStartDate.TabIndex = 407
		Me.lblMStartDateFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblMStartDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblMStartDateFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMStartDateFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMStartDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMStartDateFrom.Location = New System.Drawing.Point(161, 130)
		Me.lblMStartDateFrom.Name = "lblMStartDateFrom"
		Me.lblMStartDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMStartDateFrom.Size = New System.Drawing.Size(71, 21)
		Me.lblMStartDateFrom.TabIndex = 423
		Me.lblMStartDateFrom.Visible = False
		Me._txtMFilter_5.AcceptsReturn = True
		Me._txtMFilter_5.BackColor = System.Drawing.SystemColors.Window
		Me._txtMFilter_5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtMFilter_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtMFilter_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMFilter.SetIndex(Me._txtMFilter_5, CType(5, Short))
		Me._txtMFilter_5.Location = New System.Drawing.Point(162, 109)
		Me._txtMFilter_5.MaxLength = 50
		Me._txtMFilter_5.Name = "_txtMFilter_5"
		Me._txtMFilter_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtMFilter_5.Size = New System.Drawing.Size(122, 20)
		Me._txtMFilter_5.TabIndex = 405
		Me._txtMFilter_4.AcceptsReturn = True
		Me._txtMFilter_4.BackColor = System.Drawing.SystemColors.Window
		Me._txtMFilter_4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtMFilter_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtMFilter_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMFilter.SetIndex(Me._txtMFilter_4, CType(4, Short))
		Me._txtMFilter_4.Location = New System.Drawing.Point(162, 88)
		Me._txtMFilter_4.MaxLength = 50
		Me._txtMFilter_4.Name = "_txtMFilter_4"
		Me._txtMFilter_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtMFilter_4.Size = New System.Drawing.Size(122, 20)
		Me._txtMFilter_4.TabIndex = 403
		Me._txtMFilter_3.AcceptsReturn = True
		Me._txtMFilter_3.BackColor = System.Drawing.SystemColors.Window
		Me._txtMFilter_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtMFilter_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtMFilter_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMFilter.SetIndex(Me._txtMFilter_3, CType(3, Short))
		Me._txtMFilter_3.Location = New System.Drawing.Point(162, 68)
		Me._txtMFilter_3.MaxLength = 50
		Me._txtMFilter_3.Name = "_txtMFilter_3"
		Me._txtMFilter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtMFilter_3.Size = New System.Drawing.Size(122, 20)
		Me._txtMFilter_3.TabIndex = 401
		Me._txtMFilter_2.AcceptsReturn = True
		Me._txtMFilter_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtMFilter_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtMFilter_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtMFilter_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMFilter.SetIndex(Me._txtMFilter_2, CType(2, Short))
		Me._txtMFilter_2.Location = New System.Drawing.Point(162, 47)
		Me._txtMFilter_2.MaxLength = 50
		Me._txtMFilter_2.Name = "_txtMFilter_2"
		Me._txtMFilter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtMFilter_2.Size = New System.Drawing.Size(122, 20)
		Me._txtMFilter_2.TabIndex = 399
		Me._txtMFilter_1.AcceptsReturn = True
		Me._txtMFilter_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtMFilter_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtMFilter_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtMFilter_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMFilter.SetIndex(Me._txtMFilter_1, CType(1, Short))
		Me._txtMFilter_1.Location = New System.Drawing.Point(162, 26)
		Me._txtMFilter_1.MaxLength = 50
		Me._txtMFilter_1.Name = "_txtMFilter_1"
		Me._txtMFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtMFilter_1.Size = New System.Drawing.Size(122, 20)
		Me._txtMFilter_1.TabIndex = 397
		Me._txtMFilter_0.AcceptsReturn = True
		Me._txtMFilter_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtMFilter_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtMFilter_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtMFilter_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMFilter.SetIndex(Me._txtMFilter_0, CType(0, Short))
		Me._txtMFilter_0.Location = New System.Drawing.Point(162, 5)
		Me._txtMFilter_0.MaxLength = 50
		Me._txtMFilter_0.Name = "_txtMFilter_0"
		Me._txtMFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtMFilter_0.Size = New System.Drawing.Size(122, 20)
		Me._txtMFilter_0.TabIndex = 395
		Me._cboMFilter_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboMFilter_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMFilter_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMFilter_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMFilter_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilter.SetIndex(Me._cboMFilter_3, CType(3, Short))
		Me._cboMFilter_3.Location = New System.Drawing.Point(80, 67)
		Me._cboMFilter_3.Name = "_cboMFilter_3"
		Me._cboMFilter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMFilter_3.Size = New System.Drawing.Size(81, 22)
		Me._cboMFilter_3.TabIndex = 400
		Me._cboMFilter_8.BackColor = System.Drawing.SystemColors.Window
		Me._cboMFilter_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMFilter_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMFilter_8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMFilter_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilter.SetIndex(Me._cboMFilter_8, CType(8, Short))
		Me._cboMFilter_8.Location = New System.Drawing.Point(80, 174)
		Me._cboMFilter_8.Name = "_cboMFilter_8"
		Me._cboMFilter_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMFilter_8.Size = New System.Drawing.Size(81, 22)
		Me._cboMFilter_8.TabIndex = 410
		Me._cboMFilter_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboMFilter_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMFilter_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMFilter_7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMFilter_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilter.SetIndex(Me._cboMFilter_7, CType(7, Short))
		Me._cboMFilter_7.Location = New System.Drawing.Point(80, 152)
		Me._cboMFilter_7.Name = "_cboMFilter_7"
		Me._cboMFilter_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMFilter_7.Size = New System.Drawing.Size(81, 22)
		Me._cboMFilter_7.TabIndex = 408
		Me._cboMFilter_6.BackColor = System.Drawing.SystemColors.Window
		Me._cboMFilter_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMFilter_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMFilter_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMFilter_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilter.SetIndex(Me._cboMFilter_6, CType(6, Short))
		Me._cboMFilter_6.Location = New System.Drawing.Point(80, 130)
		Me._cboMFilter_6.Name = "_cboMFilter_6"
		Me._cboMFilter_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMFilter_6.Size = New System.Drawing.Size(81, 22)
		Me._cboMFilter_6.TabIndex = 406
		Me._cboMFilter_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboMFilter_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMFilter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMFilter_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMFilter_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilter.SetIndex(Me._cboMFilter_0, CType(0, Short))
		Me._cboMFilter_0.Location = New System.Drawing.Point(80, 4)
		Me._cboMFilter_0.Name = "_cboMFilter_0"
		Me._cboMFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMFilter_0.Size = New System.Drawing.Size(81, 22)
		Me._cboMFilter_0.TabIndex = 394
		Me._cboMFilter_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboMFilter_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMFilter_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMFilter_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMFilter_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilter.SetIndex(Me._cboMFilter_1, CType(1, Short))
		Me._cboMFilter_1.Location = New System.Drawing.Point(80, 25)
		Me._cboMFilter_1.Name = "_cboMFilter_1"
		Me._cboMFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMFilter_1.Size = New System.Drawing.Size(81, 22)
		Me._cboMFilter_1.TabIndex = 396
		Me._cboMFilter_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboMFilter_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMFilter_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMFilter_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMFilter_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilter.SetIndex(Me._cboMFilter_2, CType(2, Short))
		Me._cboMFilter_2.Location = New System.Drawing.Point(80, 46)
		Me._cboMFilter_2.Name = "_cboMFilter_2"
		Me._cboMFilter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMFilter_2.Size = New System.Drawing.Size(81, 22)
		Me._cboMFilter_2.TabIndex = 398
		Me._cboMFilter_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboMFilter_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMFilter_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMFilter_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMFilter_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilter.SetIndex(Me._cboMFilter_4, CType(4, Short))
		Me._cboMFilter_4.Location = New System.Drawing.Point(80, 88)
		Me._cboMFilter_4.Name = "_cboMFilter_4"
		Me._cboMFilter_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMFilter_4.Size = New System.Drawing.Size(81, 22)
		Me._cboMFilter_4.TabIndex = 402
		Me._cboMFilter_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboMFilter_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMFilter_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMFilter_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMFilter_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMFilter.SetIndex(Me._cboMFilter_5, CType(5, Short))
		Me._cboMFilter_5.Location = New System.Drawing.Point(80, 108)
		Me._cboMFilter_5.Name = "_cboMFilter_5"
		Me._cboMFilter_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMFilter_5.Size = New System.Drawing.Size(81, 22)
		Me._cboMFilter_5.TabIndex = 404
		Me._lblM_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblM_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblM_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblM_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblM_3.Location = New System.Drawing.Point(1, 71)
		Me._lblM_3.Name = "_lblM_3"
		Me._lblM_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblM_3.Size = New System.Drawing.Size(81, 17)
		Me._lblM_3.TabIndex = 400
		Me._lblM_3.Text = "Dose Desc"
		Me._lblM_8.BackColor = System.Drawing.SystemColors.Control
		Me._lblM_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblM_8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblM_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblM_8.Location = New System.Drawing.Point(1, 177)
		Me._lblM_8.Name = "_lblM_8"
		Me._lblM_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblM_8.Size = New System.Drawing.Size(81, 17)
		Me._lblM_8.TabIndex = 414
		Me._lblM_8.Text = "Last Refill Date"
		Me._lblM_7.BackColor = System.Drawing.SystemColors.Control
		Me._lblM_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblM_7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblM_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblM_7.Location = New System.Drawing.Point(1, 154)
		Me._lblM_7.Name = "_lblM_7"
		Me._lblM_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblM_7.Size = New System.Drawing.Size(81, 17)
		Me._lblM_7.TabIndex = 410
		Me._lblM_7.Text = "Stop Date"
		Me._lblM_6.BackColor = System.Drawing.SystemColors.Control
		Me._lblM_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblM_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblM_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblM_6.Location = New System.Drawing.Point(1, 132)
		Me._lblM_6.Name = "_lblM_6"
		Me._lblM_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblM_6.Size = New System.Drawing.Size(81, 17)
		Me._lblM_6.TabIndex = 406
		Me._lblM_6.Text = "Start Date"
		Me._lblM_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblM_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblM_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblM_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblM_0.Location = New System.Drawing.Point(1, 9)
		Me._lblM_0.Name = "_lblM_0"
		Me._lblM_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblM_0.Size = New System.Drawing.Size(81, 17)
		Me._lblM_0.TabIndex = 393
		Me._lblM_0.Text = "Brand Name"
		Me._lblM_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblM_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblM_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblM_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblM_1.Location = New System.Drawing.Point(1, 30)
		Me._lblM_1.Name = "_lblM_1"
		Me._lblM_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblM_1.Size = New System.Drawing.Size(81, 17)
		Me._lblM_1.TabIndex = 396
		Me._lblM_1.Text = "Generic Name"
		Me._lblM_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblM_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblM_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblM_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblM_2.Location = New System.Drawing.Point(1, 51)
		Me._lblM_2.Name = "_lblM_2"
		Me._lblM_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblM_2.Size = New System.Drawing.Size(81, 17)
		Me._lblM_2.TabIndex = 398
		Me._lblM_2.Text = "Dose"
		Me._lblM_4.BackColor = System.Drawing.SystemColors.Control
		Me._lblM_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblM_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblM_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblM_4.Location = New System.Drawing.Point(1, 90)
		Me._lblM_4.Name = "_lblM_4"
		Me._lblM_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblM_4.Size = New System.Drawing.Size(81, 17)
		Me._lblM_4.TabIndex = 402
		Me._lblM_4.Text = "Route Desc"
		Me._lblM_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblM_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblM_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblM_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblM_5.Location = New System.Drawing.Point(1, 111)
		Me._lblM_5.Name = "_lblM_5"
		Me._lblM_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblM_5.Size = New System.Drawing.Size(81, 17)
		Me._lblM_5.TabIndex = 404
		Me._lblM_5.Text = "Med Cat Desc"
		Me.lblMStartDateTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblMStartDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblMStartDateTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMStartDateTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMStartDateTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMStartDateTo.Location = New System.Drawing.Point(232, 130)
		Me.lblMStartDateTo.Name = "lblMStartDateTo"
		Me.lblMStartDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMStartDateTo.Size = New System.Drawing.Size(68, 22)
		Me.lblMStartDateTo.TabIndex = 409
		Me.lblMStartDateTo.Visible = False
		Me.lblMStopDateTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblMStopDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblMStopDateTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMStopDateTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMStopDateTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMStopDateTo.Location = New System.Drawing.Point(232, 152)
		Me.lblMStopDateTo.Name = "lblMStopDateTo"
		Me.lblMStopDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMStopDateTo.Size = New System.Drawing.Size(68, 22)
		Me.lblMStopDateTo.TabIndex = 413
		Me.lblMStopDateTo.Visible = False
		Me.lblMRefilDateTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblMRefilDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblMRefilDateTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMRefilDateTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMRefilDateTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMRefilDateTo.Location = New System.Drawing.Point(232, 175)
		Me.lblMRefilDateTo.Name = "lblMRefilDateTo"
		Me.lblMRefilDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMRefilDateTo.Size = New System.Drawing.Size(68, 22)
		Me.lblMRefilDateTo.TabIndex = 417
		Me.lblMRefilDateTo.Visible = False
		Me._fraTimeFrame_3.BackColor = System.Drawing.SystemColors.Control
		Me._fraTimeFrame_3.Controls.Add(Me._cboYear_3)
		Me._fraTimeFrame_3.Controls.Add(Me._cboMonth_3)
		Me._fraTimeFrame_3.Controls.Add(Me._cboDay_3)
		Me._fraTimeFrame_3.Controls.Add(Me._chkHaveNotHad_3)
		Me._fraTimeFrame_3.Controls.Add(Me._chkHad_3)
		Me._fraTimeFrame_3.Controls.Add(Me._cboBeforeAfter_3)
		Me._fraTimeFrame_3.Controls.Add(Me._chkNotHad_3)
		Me._fraTimeFrame_3.Controls.Add(Me._lblYearMonthDay_3)
		Me._fraTimeFrame_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraTimeFrame_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTimeFrame.SetIndex(Me._fraTimeFrame_3, CType(3, Short))
		Me._fraTimeFrame_3.Location = New System.Drawing.Point(584, 0)
		Me._fraTimeFrame_3.Name = "_fraTimeFrame_3"
		Me._fraTimeFrame_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraTimeFrame_3.Size = New System.Drawing.Size(191, 149)
		Me._fraTimeFrame_3.TabIndex = 256
		Me._fraTimeFrame_3.TabStop = False
		Me._fraTimeFrame_3.Text = "Include Patients"
		Me._cboYear_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboYear_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboYear_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboYear_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboYear_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboYear.SetIndex(Me._cboYear_3, CType(3, Short))
		Me._cboYear_3.Location = New System.Drawing.Point(8, 94)
		Me._cboYear_3.Name = "_cboYear_3"
		Me._cboYear_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboYear_3.Size = New System.Drawing.Size(45, 22)
		Me._cboYear_3.TabIndex = 386
		Me._cboMonth_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboMonth_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboMonth_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboMonth_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboMonth_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboMonth.SetIndex(Me._cboMonth_3, CType(3, Short))
		Me._cboMonth_3.Location = New System.Drawing.Point(62, 94)
		Me._cboMonth_3.Name = "_cboMonth_3"
		Me._cboMonth_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboMonth_3.Size = New System.Drawing.Size(53, 22)
		Me._cboMonth_3.TabIndex = 385
		Me._cboDay_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboDay_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboDay_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboDay_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboDay_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDay.SetIndex(Me._cboDay_3, CType(3, Short))
		Me._cboDay_3.Location = New System.Drawing.Point(122, 94)
		Me._cboDay_3.Name = "_cboDay_3"
		Me._cboDay_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboDay_3.Size = New System.Drawing.Size(49, 22)
		Me._cboDay_3.TabIndex = 384
		Me._chkHaveNotHad_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkHaveNotHad_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHaveNotHad_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHaveNotHad_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHaveNotHad.SetIndex(Me._chkHaveNotHad_3, CType(3, Short))
		Me._chkHaveNotHad_3.Location = New System.Drawing.Point(8, 120)
		Me._chkHaveNotHad_3.Name = "_chkHaveNotHad_3"
		Me._chkHaveNotHad_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHaveNotHad_3.Size = New System.Drawing.Size(161, 17)
		Me._chkHaveNotHad_3.TabIndex = 260
		Me._chkHaveNotHad_3.Text = "Who Have Not Had Since"
		Me._chkHaveNotHad_3.UseVisualStyleBackColor = False
		Me._chkHad_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkHad_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHad_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHad_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHad.SetIndex(Me._chkHad_3, CType(3, Short))
		Me._chkHad_3.Location = New System.Drawing.Point(8, 38)
		Me._chkHad_3.Name = "_chkHad_3"
		Me._chkHad_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHad_3.Size = New System.Drawing.Size(113, 17)
		Me._chkHad_3.TabIndex = 258
		Me._chkHad_3.Text = "Who Have Had"
		Me._chkHad_3.UseVisualStyleBackColor = False
		Me._cboBeforeAfter_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboBeforeAfter_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboBeforeAfter_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._cboBeforeAfter_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboBeforeAfter_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboBeforeAfter.SetIndex(Me._cboBeforeAfter_3, CType(3, Short))
		Me._cboBeforeAfter_3.Location = New System.Drawing.Point(8, 54)
		Me._cboBeforeAfter_3.Name = "_cboBeforeAfter_3"
		Me._cboBeforeAfter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboBeforeAfter_3.Size = New System.Drawing.Size(105, 22)
		Me._cboBeforeAfter_3.TabIndex = 259
		Me._chkNotHad_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkNotHad_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkNotHad_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkNotHad_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkNotHad.SetIndex(Me._chkNotHad_3, CType(3, Short))
		Me._chkNotHad_3.Location = New System.Drawing.Point(8, 14)
		Me._chkNotHad_3.Name = "_chkNotHad_3"
		Me._chkNotHad_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkNotHad_3.Size = New System.Drawing.Size(153, 17)
		Me._chkNotHad_3.TabIndex = 257
		Me._chkNotHad_3.Text = "Who Have Never Had"
		Me._chkNotHad_3.UseVisualStyleBackColor = False
		Me._lblYearMonthDay_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblYearMonthDay_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblYearMonthDay_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblYearMonthDay_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblYearMonthDay.SetIndex(Me._lblYearMonthDay_3, CType(3, Short))
		Me._lblYearMonthDay_3.Location = New System.Drawing.Point(8, 76)
		Me._lblYearMonthDay_3.Name = "_lblYearMonthDay_3"
		Me._lblYearMonthDay_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblYearMonthDay_3.Size = New System.Drawing.Size(165, 17)
		Me._lblYearMonthDay_3.TabIndex = 387
		Me._lblYearMonthDay_3.Text = "Year Ago   Month Ago   Day Ago"
		Me.lblMExpirationDateFrom.BackColor = System.Drawing.SystemColors.Control
		Me.lblMExpirationDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblMExpirationDateFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMExpirationDateFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMExpirationDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMExpirationDateFrom.Location = New System.Drawing.Point(452, 176)
		Me.lblMExpirationDateFrom.Name = "lblMExpirationDateFrom"
		Me.lblMExpirationDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMExpirationDateFrom.Size = New System.Drawing.Size(68, 22)
		Me.lblMExpirationDateFrom.TabIndex = 494
		Me.lblMExpirationDateFrom.Visible = False
		Me.lblMExpirationDateTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblMExpirationDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblMExpirationDateTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMExpirationDateTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMExpirationDateTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMExpirationDateTo.Location = New System.Drawing.Point(520, 176)
		Me.lblMExpirationDateTo.Name = "lblMExpirationDateTo"
		Me.lblMExpirationDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMExpirationDateTo.Size = New System.Drawing.Size(68, 22)
		Me.lblMExpirationDateTo.TabIndex = 495
		Me.lblMExpirationDateTo.Visible = False
		Me._chkMostRecentRecord_3.AutoSize = True
		Me.chkMostRecentRecord.SetIndex(Me._chkMostRecentRecord_3, CType(3, Short))
		Me._chkMostRecentRecord_3.Location = New System.Drawing.Point(580, 24)
		Me._chkMostRecentRecord_3.Name = "_chkMostRecentRecord_3"
		Me._chkMostRecentRecord_3.Size = New System.Drawing.Size(130, 17)
		Me._chkMostRecentRecord_3.TabIndex = 426
		Me._chkMostRecentRecord_3.Text = "Most Recent Records"
		Me._chkMostRecentRecord_3.UseVisualStyleBackColor = True
		Me._vseTab_9.Caption = "Orders"
		Me._vseTab_9.Controls.Add(Me.lblLOrderedElsewhere)
		Me._vseTab_9.Controls.Add(Me.cboLOrderedElsewhere)
		Me._vseTab_9.Controls.Add(Me.groupLImm)
		Me._vseTab_9.Controls.Add(Me.groupLImmVFC)
		Me._vseTab_9.Controls.Add(Me.lblLSelectOrderType)
		Me._vseTab_9.Controls.Add(Me.cboLOrderType)
		Me._vseTab_9.Controls.Add(Me.lblLabTo)
		Me._vseTab_9.Controls.Add(Me._cboSelectedFilter_1)
		Me._vseTab_9.Controls.Add(Me._cboNmbrEntries_1)
		Me._vseTab_9.Controls.Add(Me._cboEntryFilter_1)
		Me._vseTab_9.Controls.Add(Me._fraTimeFrame_4)
		Me._vseTab_9.Controls.Add(Me._cmdClearTab_4)
		Me._vseTab_9.Controls.Add(Me.fraLabName)
		Me._vseTab_9.Controls.Add(Me.fraLabFilter)
		Me._vseTab_9.Controls.Add(Me._fraSearchCode_4)
		Me._vseTab_9.Controls.Add(Me._lblT_7)
		Me._vseTab_9.Controls.Add(Me._lblEntryFromTo_2)
		Me._vseTab_9.Controls.Add(Me._lblEntryFromTo_3)
		Me._vseTab_9.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseTab_9.Location = New System.Drawing.Point(0, 0)
		Me._vseTab_9.Name = "_vseTab_9"
		Me._vseTab_9.Size = New System.Drawing.Size(608, 391)
		Me._vseTab_9.TabIndex = 265
		Me._vseTab_9.Text = "Orders"
		Me.lblLOrderedElsewhere.AutoSize = True
		Me.lblLOrderedElsewhere.Location = New System.Drawing.Point(252, 6)
		Me.lblLOrderedElsewhere.Name = "lblLOrderedElsewhere"
		Me.lblLOrderedElsewhere.Size = New System.Drawing.Size(102, 14)
		Me.lblLOrderedElsewhere.TabIndex = 445
		Me.lblLOrderedElsewhere.Text = "Ordered Elsewhere"
		Me.cboLOrderedElsewhere.FormattingEnabled = True
		Me.cboLOrderedElsewhere.Location = New System.Drawing.Point(370, 4)
		Me.cboLOrderedElsewhere.Name = "cboLOrderedElsewhere"
		Me.cboLOrderedElsewhere.Size = New System.Drawing.Size(65, 22)
		Me.cboLOrderedElsewhere.TabIndex = 444
		Me.groupLImm.Controls.Add(Me.txtLImmLotNum)
		Me.groupLImm.Controls.Add(Me.lblLImmLotNum)
		Me.groupLImm.Controls.Add(Me.cboLImmLotNum)
		Me.groupLImm.Controls.Add(Me.lblLImmCompletionDayTo)
		Me.groupLImm.Controls.Add(Me.lbllVaccineVerbalOrder)
		Me.groupLImm.Controls.Add(Me.groupLImmUsers)
		Me.groupLImm.Controls.Add(Me.cboLImmCompletionDate)
		Me.groupLImm.Controls.Add(Me.cboLImmMarkedAsError)
		Me.groupLImm.Controls.Add(Me.cboLVaccineVerbalOrder)
		Me.groupLImm.Controls.Add(Me.lblLImmCompletionDate)
		Me.groupLImm.Controls.Add(Me.txtLImmCompletionDate)
		Me.groupLImm.Controls.Add(Me.lblLImmMarkedAsError)
		Me.groupLImm.Controls.Add(Me.lblLImmComletionDateFrom)
		Me.groupLImm.Location = New System.Drawing.Point(128, 350)
		Me.groupLImm.Name = "groupLImm"
		Me.groupLImm.Size = New System.Drawing.Size(400, 132)
		Me.groupLImm.TabIndex = 443
		Me.groupLImm.TabStop = False
		Me.groupLImm.Text = "Immunization"
		Me.txtLImmLotNum.Location = New System.Drawing.Point(150, 104)
		Me.txtLImmLotNum.Name = "txtLImmLotNum"
		Me.txtLImmLotNum.Size = New System.Drawing.Size(111, 20)
		Me.txtLImmLotNum.TabIndex = 447
		Me.lblLImmLotNum.AutoSize = True
		Me.lblLImmLotNum.Location = New System.Drawing.Point(5, 107)
		Me.lblLImmLotNum.Name = "lblLImmLotNum"
		Me.lblLImmLotNum.Size = New System.Drawing.Size(46, 14)
		Me.lblLImmLotNum.TabIndex = 446
		Me.lblLImmLotNum.Text = "Lot Num"
		Me.cboLImmLotNum.BackColor = System.Drawing.SystemColors.Window
		Me.cboLImmLotNum.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboLImmLotNum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboLImmLotNum.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboLImmLotNum.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboLImmLotNum.Location = New System.Drawing.Point(57, 104)
		Me.cboLImmLotNum.Name = "cboLImmLotNum"
		Me.cboLImmLotNum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboLImmLotNum.Size = New System.Drawing.Size(90, 22)
		Me.cboLImmLotNum.TabIndex = 445
		Me.lblLImmCompletionDayTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblLImmCompletionDayTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblLImmCompletionDayTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLImmCompletionDayTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLImmCompletionDayTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLImmCompletionDayTo.Location = New System.Drawing.Point(180, 33)
		Me.lblLImmCompletionDayTo.Name = "lblLImmCompletionDayTo"
		Me.lblLImmCompletionDayTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLImmCompletionDayTo.Size = New System.Drawing.Size(79, 21)
		Me.lblLImmCompletionDayTo.TabIndex = 444
		Me.lblLImmCompletionDayTo.Visible = False
		Me.lbllVaccineVerbalOrder.AutoSize = True
		Me.lbllVaccineVerbalOrder.Location = New System.Drawing.Point(265, 14)
		Me.lbllVaccineVerbalOrder.Name = "lbllVaccineVerbalOrder"
		Me.lbllVaccineVerbalOrder.Size = New System.Drawing.Size(69, 14)
		Me.lbllVaccineVerbalOrder.TabIndex = 436
		Me.lbllVaccineVerbalOrder.Text = "Verbal Order"
		Me.groupLImmUsers.BackColor = System.Drawing.SystemColors.Control
		Me.groupLImmUsers.Controls.Add(Me.cmdLImmAdminByUserClear)
		Me.groupLImmUsers.Controls.Add(Me.cboLImmAdminByUser)
		Me.groupLImmUsers.Controls.Add(Me.cmdLImmAdminByUser)
		Me.groupLImmUsers.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.groupLImmUsers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.groupLImmUsers.Location = New System.Drawing.Point(9, 58)
		Me.groupLImmUsers.Name = "groupLImmUsers"
		Me.groupLImmUsers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.groupLImmUsers.Size = New System.Drawing.Size(242, 42)
		Me.groupLImmUsers.TabIndex = 439
		Me.groupLImmUsers.TabStop = False
		Me.groupLImmUsers.Text = "Select Admin By"
		Me.cmdLImmAdminByUserClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdLImmAdminByUserClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdLImmAdminByUserClear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdLImmAdminByUserClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdLImmAdminByUserClear.Location = New System.Drawing.Point(186, 14)
		Me.cmdLImmAdminByUserClear.Name = "cmdLImmAdminByUserClear"
		Me.cmdLImmAdminByUserClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdLImmAdminByUserClear.Size = New System.Drawing.Size(52, 23)
		Me.cmdLImmAdminByUserClear.TabIndex = 269
		Me.cmdLImmAdminByUserClear.Text = "Clear"
		Me.cmdLImmAdminByUserClear.UseVisualStyleBackColor = False
		Me.cboLImmAdminByUser.BackColor = System.Drawing.SystemColors.Window
		Me.cboLImmAdminByUser.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboLImmAdminByUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboLImmAdminByUser.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboLImmAdminByUser.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboLImmAdminByUser.Location = New System.Drawing.Point(4, 14)
		Me.cboLImmAdminByUser.Name = "cboLImmAdminByUser"
		Me.cboLImmAdminByUser.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboLImmAdminByUser.Size = New System.Drawing.Size(156, 22)
		Me.cboLImmAdminByUser.TabIndex = 267
		Me.cmdLImmAdminByUser.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdLImmAdminByUser.Location = New System.Drawing.Point(161, 14)
	End Sub
#End Region
End Class
