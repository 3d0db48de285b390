<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCDCSchedule
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdWhoWhen As UI.MITAREXFpBtn
	Public WithEvents imgCDCSchedule As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdWhoWhen = New UI.MITAREXFpBtn
		Me.imgCDCSchedule = New System.Windows.Forms.PictureBox
		Me.lblVaccineGrpName = New UI.MITAREXLabel
		Me.cboVaccineGrps = New UI.MITAREXComboEx
		Me.lblStartAge = New UI.MITAREXLabel
		Me.lblEndAge = New UI.MITAREXLabel
		Me.lblStMonths = New UI.MITAREXLabel
		Me.lblEndMonths = New UI.MITAREXLabel
		Me.spnStartMonths = New UI.MITAREXSpinner
		Me.spnEndMonths = New UI.MITAREXSpinner
		Me.rbnBoth = New UI.MITAREXRadioButton
		Me.rbnMale = New UI.MITAREXRadioButton
		Me.rbnFemale = New UI.MITAREXRadioButton
		Me.grpSex = New System.Windows.Forms.GroupBox
		Me.cmdNext = New System.Windows.Forms.Button
		Me.chkHide = New UI.MITAREXCheckBox
		Me.imgHide = New System.Windows.Forms.PictureBox
		Me.spnEndYears = New UI.MITAREXSpinner
		Me.spnStartYears = New UI.MITAREXSpinner
		Me.lblEndYears = New UI.MITAREXLabel
		Me.lblStartYears = New UI.MITAREXLabel
		Me.grpAge = New System.Windows.Forms.GroupBox
		Me.chkAtBirth = New UI.MITAREXCheckBox
		Me.lblNote = New System.Windows.Forms.Label
		Me.txtNote = New System.Windows.Forms.TextBox
		CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgCDCSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblVaccineGrpName, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboVaccineGrps, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblStartAge, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblEndAge, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblStMonths, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblEndMonths, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnStartMonths, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnEndMonths, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.rbnBoth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.rbnMale, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.rbnFemale, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.grpSex.SuspendLayout()
		CType(Me.chkHide, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgHide, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnEndYears, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnStartYears, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblEndYears, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblStartYears, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.grpAge.SuspendLayout()
		CType(Me.chkAtBirth, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(218, 298)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 1
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(297, 298)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 0
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.cmdWhoWhen.BorderWidth = 0
		Me.cmdWhoWhen.CellCount = 0
		Me.cmdWhoWhen.CellHeight = 0
		Me.cmdWhoWhen.CellIndex = 0
		Me.cmdWhoWhen.CellLeft = 0
		Me.cmdWhoWhen.CellTop = 0
		Me.cmdWhoWhen.CellWidth = 0
		Me.cmdWhoWhen.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdWhoWhen.Image = Nothing
		Me.cmdWhoWhen.IsComboButton = False
		Me.cmdWhoWhen.Location = New System.Drawing.Point(6, 298)
		Me.cmdWhoWhen.Name = "cmdWhoWhen"
		Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 27)
		Me.cmdWhoWhen.TabIndex = 8
		Me.cmdWhoWhen.ToolTipText = ""
		Me.cmdWhoWhen.Value = 0
		Me.imgCDCSchedule.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgCDCSchedule.Location = New System.Drawing.Point(337, 8)
		Me.imgCDCSchedule.Name = "imgCDCSchedule"
		Me.imgCDCSchedule.Size = New System.Drawing.Size(32, 32)
		Me.imgCDCSchedule.TabIndex = 9
		Me.imgCDCSchedule.TabStop = False
		Me.lblVaccineGrpName.BackColor = System.Drawing.SystemColors.Control
		Me.lblVaccineGrpName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVaccineGrpName.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblVaccineGrpName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVaccineGrpName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVaccineGrpName.Location = New System.Drawing.Point(12, 24)
		Me.lblVaccineGrpName.Name = "lblVaccineGrpName"
		Me.lblVaccineGrpName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVaccineGrpName.Size = New System.Drawing.Size(140, 17)
		Me.lblVaccineGrpName.TabIndex = 50
		Me.lblVaccineGrpName.Text = "Vaccine Group Name"
		Me.cboVaccineGrps.AddSelectedItemTextToCombo = True
		Me.cboVaccineGrps.AutoKeySearch = True
		Me.cboVaccineGrps.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboVaccineGrps.BulkUpdate = False
		Me.cboVaccineGrps.CalledFromTasking = False
		Me.cboVaccineGrps.CheckList = False
        Me.cboVaccineGrps.ComboStyle = UI.MITAREXComboEx.NGComboBoxStyle.NKDropDownList
		Me.cboVaccineGrps.GrandeItemList = False
		Me.cboVaccineGrps.Indented = False
		Me.cboVaccineGrps.Location = New System.Drawing.Point(12, 44)
		Me.cboVaccineGrps.MaxDropDownLines = 8
		Me.cboVaccineGrps.MaxListItems = 2147483647
		Me.cboVaccineGrps.MultiSelect = False
		Me.cboVaccineGrps.Name = "cboVaccineGrps"
		Me.cboVaccineGrps.Separator = ";"
		Me.cboVaccineGrps.Size = New System.Drawing.Size(273, 24)
		Me.cboVaccineGrps.TabIndex = 51
		Me.lblStartAge.BackColor = System.Drawing.SystemColors.Control
		Me.lblStartAge.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStartAge.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblStartAge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStartAge.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStartAge.Location = New System.Drawing.Point(23, 75)
		Me.lblStartAge.Name = "lblStartAge"
		Me.lblStartAge.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStartAge.Size = New System.Drawing.Size(55, 17)
		Me.lblStartAge.TabIndex = 52
		Me.lblStartAge.Text = "Start Age"
		Me.lblEndAge.BackColor = System.Drawing.SystemColors.Control
		Me.lblEndAge.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEndAge.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblEndAge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEndAge.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEndAge.Location = New System.Drawing.Point(167, 75)
		Me.lblEndAge.Name = "lblEndAge"
		Me.lblEndAge.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEndAge.Size = New System.Drawing.Size(52, 17)
		Me.lblEndAge.TabIndex = 54
		Me.lblEndAge.Text = "End Age"
		Me.lblStMonths.BackColor = System.Drawing.SystemColors.Control
		Me.lblStMonths.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblStMonths.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStMonths.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblStMonths.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStMonths.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStMonths.Location = New System.Drawing.Point(71, 123)
		Me.lblStMonths.Name = "lblStMonths"
		Me.lblStMonths.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStMonths.Size = New System.Drawing.Size(51, 20)
		Me.lblStMonths.TabIndex = 58
		Me.lblStMonths.Text = "months"
		Me.lblEndMonths.BackColor = System.Drawing.SystemColors.Control
		Me.lblEndMonths.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblEndMonths.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEndMonths.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblEndMonths.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEndMonths.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEndMonths.Location = New System.Drawing.Point(217, 123)
		Me.lblEndMonths.Name = "lblEndMonths"
		Me.lblEndMonths.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEndMonths.Size = New System.Drawing.Size(51, 20)
		Me.lblEndMonths.TabIndex = 59
		Me.lblEndMonths.Text = "months"
		Me.spnStartMonths.Location = New System.Drawing.Point(21, 122)
		Me.spnStartMonths.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
		Me.spnStartMonths.MaxValue = New Decimal(New Integer() {12, 0, 0, 0})
		Me.spnStartMonths.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
		Me.spnStartMonths.Name = "spnStartMonths"
		Me.spnStartMonths.Size = New System.Drawing.Size(45, 20)
		Me.spnStartMonths.TabIndex = 60
		Me.spnEndMonths.Location = New System.Drawing.Point(167, 122)
		Me.spnEndMonths.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
		Me.spnEndMonths.MaxValue = New Decimal(New Integer() {12, 0, 0, 0})
		Me.spnEndMonths.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
		Me.spnEndMonths.Name = "spnEndMonths"
		Me.spnEndMonths.Size = New System.Drawing.Size(45, 20)
		Me.spnEndMonths.TabIndex = 61
		Me.rbnBoth.AutoSize = True
		Me.rbnBoth.Checked = True
		Me.rbnBoth.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbnBoth.Location = New System.Drawing.Point(6, 19)
		Me.rbnBoth.Name = "rbnBoth"
		Me.rbnBoth.Size = New System.Drawing.Size(53, 18)
		Me.rbnBoth.TabIndex = 62
		Me.rbnBoth.TabStop = True
		Me.rbnBoth.Text = "Both"
		Me.rbnBoth.UseVisualStyleBackColor = True
		Me.rbnMale.AutoSize = True
		Me.rbnMale.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbnMale.Location = New System.Drawing.Point(94, 19)
		Me.rbnMale.Name = "rbnMale"
		Me.rbnMale.Size = New System.Drawing.Size(54, 18)
		Me.rbnMale.TabIndex = 63
		Me.rbnMale.TabStop = True
		Me.rbnMale.Text = "Male"
		Me.rbnMale.UseVisualStyleBackColor = True
		Me.rbnFemale.AutoSize = True
		Me.rbnFemale.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.rbnFemale.Location = New System.Drawing.Point(182, 19)
		Me.rbnFemale.Name = "rbnFemale"
		Me.rbnFemale.Size = New System.Drawing.Size(65, 18)
		Me.rbnFemale.TabIndex = 64
		Me.rbnFemale.TabStop = True
		Me.rbnFemale.Text = "Female"
		Me.rbnFemale.UseVisualStyleBackColor = True
		Me.grpSex.Controls.Add(Me.rbnBoth)
		Me.grpSex.Controls.Add(Me.rbnFemale)
		Me.grpSex.Controls.Add(Me.rbnMale)
		Me.grpSex.Location = New System.Drawing.Point(12, 180)
		Me.grpSex.Name = "grpSex"
		Me.grpSex.Size = New System.Drawing.Size(273, 45)
		Me.grpSex.TabIndex = 65
		Me.grpSex.TabStop = False
		Me.grpSex.Text = "Sex"
		Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdNext.Location = New System.Drawing.Point(138, 298)
		Me.cmdNext.Name = "cmdNext"
		Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNext.Size = New System.Drawing.Size(75, 27)
		Me.cmdNext.TabIndex = 311
		Me.cmdNext.Text = "&Next"
		Me.cmdNext.UseVisualStyleBackColor = False
		Me.chkHide.BackColor = System.Drawing.SystemColors.Control
		Me.chkHide.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkHide.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkHide.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkHide.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkHide.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHide.Location = New System.Drawing.Point(309, 276)
		Me.chkHide.Name = "chkHide"
		Me.chkHide.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkHide.Size = New System.Drawing.Size(60, 14)
		Me.chkHide.TabIndex = 313
		Me.chkHide.Text = "Hide"
		Me.chkHide.UseVisualStyleBackColor = False
		Me.imgHide.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgHide.Location = New System.Drawing.Point(288, 274)
		Me.imgHide.Name = "imgHide"
		Me.imgHide.Size = New System.Drawing.Size(32, 32)
		Me.imgHide.TabIndex = 314
		Me.imgHide.TabStop = False
		Me.spnEndYears.Location = New System.Drawing.Point(167, 95)
		Me.spnEndYears.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
		Me.spnEndYears.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
		Me.spnEndYears.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
		Me.spnEndYears.Name = "spnEndYears"
		Me.spnEndYears.Size = New System.Drawing.Size(45, 20)
		Me.spnEndYears.TabIndex = 318
		Me.spnStartYears.Location = New System.Drawing.Point(21, 95)
		Me.spnStartYears.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
		Me.spnStartYears.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
		Me.spnStartYears.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
		Me.spnStartYears.Name = "spnStartYears"
		Me.spnStartYears.Size = New System.Drawing.Size(45, 20)
		Me.spnStartYears.TabIndex = 317
		Me.lblEndYears.BackColor = System.Drawing.SystemColors.Control
		Me.lblEndYears.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblEndYears.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEndYears.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblEndYears.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEndYears.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEndYears.Location = New System.Drawing.Point(217, 96)
		Me.lblEndYears.Name = "lblEndYears"
		Me.lblEndYears.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEndYears.Size = New System.Drawing.Size(51, 20)
		Me.lblEndYears.TabIndex = 316
		Me.lblEndYears.Text = "years"
		Me.lblStartYears.BackColor = System.Drawing.SystemColors.Control
		Me.lblStartYears.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblStartYears.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStartYears.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblStartYears.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStartYears.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStartYears.Location = New System.Drawing.Point(71, 96)
		Me.lblStartYears.Name = "lblStartYears"
		Me.lblStartYears.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStartYears.Size = New System.Drawing.Size(51, 20)
		Me.lblStartYears.TabIndex = 315
		Me.lblStartYears.Text = "years"
		Me.grpAge.Controls.Add(Me.chkAtBirth)
		Me.grpAge.Location = New System.Drawing.Point(12, 74)
		Me.grpAge.Name = "grpAge"
		Me.grpAge.Size = New System.Drawing.Size(273, 100)
		Me.grpAge.TabIndex = 320
		Me.grpAge.TabStop = False
		Me.chkAtBirth.AutoSize = True
		Me.chkAtBirth.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkAtBirth.Location = New System.Drawing.Point(9, 73)
		Me.chkAtBirth.Name = "chkAtBirth"
		Me.chkAtBirth.Size = New System.Drawing.Size(66, 18)
		Me.chkAtBirth.TabIndex = 0
		Me.chkAtBirth.Text = "At Birth"
		Me.chkAtBirth.UseVisualStyleBackColor = True
		Me.lblNote.AutoSize = True
		Me.lblNote.Location = New System.Drawing.Point(12, 234)
		Me.lblNote.Name = "lblNote"
		Me.lblNote.Size = New System.Drawing.Size(30, 13)
		Me.lblNote.TabIndex = 493
		Me.lblNote.Text = "Note"
		Me.txtNote.BackColor = System.Drawing.SystemColors.Window
		Me.txtNote.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNote.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNote.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtNote.Location = New System.Drawing.Point(12, 251)
		Me.txtNote.MaxLength = 15
		Me.txtNote.Name = "txtNote"
		Me.txtNote.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNote.Size = New System.Drawing.Size(273, 20)
		Me.txtNote.TabIndex = 492
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(378, 332)
		Me.Controls.Add(Me.lblNote)
		Me.Controls.Add(Me.txtNote)
		Me.Controls.Add(Me.spnEndYears)
		Me.Controls.Add(Me.spnStartYears)
		Me.Controls.Add(Me.lblEndYears)
		Me.Controls.Add(Me.lblStartYears)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.chkHide)
		Me.Controls.Add(Me.imgHide)
		Me.Controls.Add(Me.cmdNext)
		Me.Controls.Add(Me.grpSex)
		Me.Controls.Add(Me.spnEndMonths)
		Me.Controls.Add(Me.spnStartMonths)
		Me.Controls.Add(Me.lblEndMonths)
		Me.Controls.Add(Me.lblStMonths)
		Me.Controls.Add(Me.lblEndAge)
		Me.Controls.Add(Me.lblStartAge)
		Me.Controls.Add(Me.cboVaccineGrps)
		Me.Controls.Add(Me.lblVaccineGrpName)
		Me.Controls.Add(Me.cmdWhoWhen)
		Me.Controls.Add(Me.imgCDCSchedule)
		Me.Controls.Add(Me.grpAge)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(37, 46)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCDCSchedule"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Vaccine Schedule"
		CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgCDCSchedule, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblVaccineGrpName, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboVaccineGrps, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblStartAge, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblEndAge, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblStMonths, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblEndMonths, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnStartMonths, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnEndMonths, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.rbnBoth, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.rbnMale, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.rbnFemale, System.ComponentModel.ISupportInitialize).EndInit()
		Me.grpSex.ResumeLayout(False)
		Me.grpSex.PerformLayout()
		CType(Me.chkHide, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgHide, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnEndYears, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnStartYears, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblEndYears, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblStartYears, System.ComponentModel.ISupportInitialize).EndInit()
		Me.grpAge.ResumeLayout(False)
		Me.grpAge.PerformLayout()
		CType(Me.chkAtBirth, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
    Public WithEvents lblVaccineGrpName As UI.MITAREXLabel
    Public WithEvents cboVaccineGrps As UI.MITAREXComboEx
    Public WithEvents lblStartAge As UI.MITAREXLabel
    Public WithEvents lblEndAge As UI.MITAREXLabel
    Public WithEvents lblStMonths As UI.MITAREXLabel
	Public WithEvents lblEndMonths As UI.MITAREXLabel
    Friend WithEvents spnStartMonths As UI.MITAREXSpinner
    Friend WithEvents spnEndMonths As UI.MITAREXSpinner
    Friend WithEvents rbnBoth As UI.MITAREXRadioButton
    Friend WithEvents rbnMale As UI.MITAREXRadioButton
    Friend WithEvents rbnFemale As UI.MITAREXRadioButton
    Friend WithEvents grpSex As System.Windows.Forms.GroupBox
    Public WithEvents cmdNext As System.Windows.Forms.Button
    Public WithEvents chkHide As UI.MITAREXCheckBox
    Public WithEvents imgHide As System.Windows.Forms.PictureBox
    Friend WithEvents spnEndYears As UI.MITAREXSpinner
    Friend WithEvents spnStartYears As UI.MITAREXSpinner
    Public WithEvents lblEndYears As UI.MITAREXLabel
    Public WithEvents lblStartYears As UI.MITAREXLabel
    Friend WithEvents grpAge As System.Windows.Forms.GroupBox
    Friend WithEvents chkAtBirth As UI.MITAREXCheckBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Public WithEvents txtNote As System.Windows.Forms.TextBox
#End Region
End Class
