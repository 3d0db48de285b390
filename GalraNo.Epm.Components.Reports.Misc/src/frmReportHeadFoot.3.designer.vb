Partial Class frmReportHeadFoot
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.fraMisc = New System.Windows.Forms.GroupBox()
		Me.chkMisc = New System.Windows.Forms.CheckBox()
		Me.fraAddendum = New System.Windows.Forms.GroupBox()
		Me.txtAddendum = New System.Windows.Forms.TextBox()
		Me.optAddendumLine5 = New System.Windows.Forms.RadioButton()
		Me.optAddendumLine4 = New System.Windows.Forms.RadioButton()
		Me.optAddendumLine3 = New System.Windows.Forms.RadioButton()
		Me.optAddendumLine2 = New System.Windows.Forms.RadioButton()
		Me.optAddendumLine1 = New System.Windows.Forms.RadioButton()
		Me._pnlFooterOptions_3 = New System.Windows.Forms.Panel()
		Me.optAlignAddendumLeft = New System.Windows.Forms.RadioButton()
		Me.optAlignAddendumCenter = New System.Windows.Forms.RadioButton()
		Me.optAlignAddendumRight = New System.Windows.Forms.RadioButton()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.fraFooter = New System.Windows.Forms.GroupBox()
		Me._chkFooter_3 = New System.Windows.Forms.CheckBox()
		Me._chkFooter_2 = New System.Windows.Forms.CheckBox()
		Me._pnlFooterOptions_0 = New System.Windows.Forms.Panel()
		Me._optFooterLeft_0 = New System.Windows.Forms.RadioButton()
		Me._optFooterCenter_0 = New System.Windows.Forms.RadioButton()
		Me._optFooterRight_0 = New System.Windows.Forms.RadioButton()
		Me._pnlFooterOptions_1 = New System.Windows.Forms.Panel()
		Me._optFooterRight_1 = New System.Windows.Forms.RadioButton()
		Me._optFooterCenter_1 = New System.Windows.Forms.RadioButton()
		Me._optFooterLeft_1 = New System.Windows.Forms.RadioButton()
		Me._pnlFooterOptions_2 = New System.Windows.Forms.Panel()
		Me._optFooterRight_2 = New System.Windows.Forms.RadioButton()
		Me._optFooterCenter_2 = New System.Windows.Forms.RadioButton()
		Me._optFooterLeft_2 = New System.Windows.Forms.RadioButton()
		Me.txtFooterFreeForm = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
		Me.cboFooterDate = New GalraNo.Epm.Components.UI.MITAREXComboEx()
		Me.cboFooterPage = New GalraNo.Epm.Components.UI.MITAREXComboEx()
		Me.cboFooterDateTime = New GalraNo.Epm.Components.UI.MITAREXComboEx()
		Me._chkFooter_0 = New System.Windows.Forms.CheckBox()
		Me._chkFooter_1 = New System.Windows.Forms.CheckBox()
		Me.fraHeader = New System.Windows.Forms.GroupBox()
		Me.cboHeaderDate = New GalraNo.Epm.Components.UI.MITAREXComboEx()
		Me._chkHeader_6 = New System.Windows.Forms.CheckBox()
		Me._chkHeader_5 = New System.Windows.Forms.CheckBox()
		Me._chkHeader_7 = New System.Windows.Forms.CheckBox()
		Me._chkHeader_3 = New System.Windows.Forms.CheckBox()
		Me._chkHeader_2 = New System.Windows.Forms.CheckBox()
		Me._chkHeader_1 = New System.Windows.Forms.CheckBox()
		Me._chkHeader_0 = New System.Windows.Forms.CheckBox()
		Me._pnlHeaderOptions_0 = New System.Windows.Forms.Panel()
		Me._optHeaderLeft_0 = New System.Windows.Forms.RadioButton()
		Me._optHeaderCenter_0 = New System.Windows.Forms.RadioButton()
		Me._optHeaderRight_0 = New System.Windows.Forms.RadioButton()
		Me._pnlHeaderOptions_1 = New System.Windows.Forms.Panel()
		Me._optHeaderRight_1 = New System.Windows.Forms.RadioButton()
		Me._optHeaderCenter_1 = New System.Windows.Forms.RadioButton()
		Me._optHeaderLeft_1 = New System.Windows.Forms.RadioButton()
		Me._pnlHeaderOptions_2 = New System.Windows.Forms.Panel()
		Me._optHeaderRight_2 = New System.Windows.Forms.RadioButton()
		Me._optHeaderCenter_2 = New System.Windows.Forms.RadioButton()
		Me._optHeaderLeft_2 = New System.Windows.Forms.RadioButton()
		Me._pnlHeaderOptions_3 = New System.Windows.Forms.Panel()
		Me._optHeaderRight_3 = New System.Windows.Forms.RadioButton()
		Me._optHeaderCenter_3 = New System.Windows.Forms.RadioButton()
		Me._optHeaderLeft_3 = New System.Windows.Forms.RadioButton()
		Me._pnlHeaderOptions_4 = New System.Windows.Forms.Panel()
		Me._optHeaderRight_4 = New System.Windows.Forms.RadioButton()
		Me._optHeaderCenter_4 = New System.Windows.Forms.RadioButton()
		Me._optHeaderLeft_4 = New System.Windows.Forms.RadioButton()
		Me._pnlHeaderOptions_5 = New System.Windows.Forms.Panel()
		Me._optHeaderLeft_5 = New System.Windows.Forms.RadioButton()
		Me._optHeaderCenter_5 = New System.Windows.Forms.RadioButton()
		Me._optHeaderRight_5 = New System.Windows.Forms.RadioButton()
		Me._pnlHeaderOptions_6 = New System.Windows.Forms.Panel()
		Me._optHeaderRight_6 = New System.Windows.Forms.RadioButton()
		Me._optHeaderCenter_6 = New System.Windows.Forms.RadioButton()
		Me._optHeaderLeft_6 = New System.Windows.Forms.RadioButton()
		Me.txtHeaderSubtitle = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
		Me.txtHeaderReport = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
		Me.txtHeaderMain = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
		Me.cboHeaderPage = New GalraNo.Epm.Components.UI.MITAREXComboEx()
		Me.cboHeaderDateTime = New GalraNo.Epm.Components.UI.MITAREXComboEx()
		Me._chkHeader_4 = New System.Windows.Forms.CheckBox()
		Me.chkFooter = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkHeader = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.optFooterCenter = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optFooterLeft = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optFooterRight = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optHeaderCenter = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optHeaderLeft = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optHeaderRight = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.pnlFooterOptions = New Microsoft.VisualBasic.Compatibility.VB6.PanelArray(Me.components)
		Me.pnlHeaderOptions = New Microsoft.VisualBasic.Compatibility.VB6.PanelArray(Me.components)
		Me.fraMisc.SuspendLayout
		Me.fraAddendum.SuspendLayout
		Me._pnlFooterOptions_3.SuspendLayout
		Me.fraFooter.SuspendLayout
		Me._pnlFooterOptions_0.SuspendLayout
		Me._pnlFooterOptions_1.SuspendLayout
		Me._pnlFooterOptions_2.SuspendLayout
		CType(Me.txtFooterFreeForm, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.cboFooterDate, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.cboFooterPage, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.cboFooterDateTime, System.ComponentModel.ISupportInitialize).BeginInit
		Me.fraHeader.SuspendLayout
		CType(Me.cboHeaderDate, System.ComponentModel.ISupportInitialize).BeginInit
		Me._pnlHeaderOptions_0.SuspendLayout
		Me._pnlHeaderOptions_1.SuspendLayout
		Me._pnlHeaderOptions_2.SuspendLayout
		Me._pnlHeaderOptions_3.SuspendLayout
		Me._pnlHeaderOptions_4.SuspendLayout
		Me._pnlHeaderOptions_5.SuspendLayout
		Me._pnlHeaderOptions_6.SuspendLayout
		CType(Me.txtHeaderSubtitle, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.txtHeaderReport, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.txtHeaderMain, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.cboHeaderPage, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.cboHeaderDateTime, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.chkFooter, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.chkHeader, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.optFooterCenter, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.optFooterLeft, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.optFooterRight, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.optHeaderCenter, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.optHeaderLeft, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.optHeaderRight, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.pnlFooterOptions, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.pnlHeaderOptions, System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'fraMisc
		'
		Me.fraMisc.BackColor = System.Drawing.SystemColors.Control
		Me.fraMisc.Controls.Add(Me.chkMisc)
		Me.fraMisc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraMisc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraMisc.Location = New System.Drawing.Point(8, 443)
		Me.fraMisc.Name = "fraMisc"
		Me.fraMisc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraMisc.Size = New System.Drawing.Size(515, 41)
		Me.fraMisc.TabIndex = 67
		Me.fraMisc.TabStop = false
		Me.fraMisc.Text = "Miscellaneous Options"
		'
		'chkMisc
		'
		Me.chkMisc.BackColor = System.Drawing.SystemColors.Control
		Me.chkMisc.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkMisc.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkMisc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkMisc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMisc.Location = New System.Drawing.Point(10, 17)
		Me.chkMisc.Name = "chkMisc"
		Me.chkMisc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkMisc.Size = New System.Drawing.Size(192, 18)
		Me.chkMisc.TabIndex = 61
		Me.chkMisc.Text = "Report Filter Definition"
		Me.chkMisc.UseVisualStyleBackColor = false
		'
		'fraAddendum
		'
		Me.fraAddendum.BackColor = System.Drawing.SystemColors.Control
		Me.fraAddendum.Controls.Add(Me.txtAddendum)
		Me.fraAddendum.Controls.Add(Me.optAddendumLine5)
		Me.fraAddendum.Controls.Add(Me.optAddendumLine4)
		Me.fraAddendum.Controls.Add(Me.optAddendumLine3)
		Me.fraAddendum.Controls.Add(Me.optAddendumLine2)
		Me.fraAddendum.Controls.Add(Me.optAddendumLine1)
		Me.fraAddendum.Controls.Add(Me._pnlFooterOptions_3)
		Me.fraAddendum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraAddendum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraAddendum.Location = New System.Drawing.Point(8, 328)
		Me.fraAddendum.Name = "fraAddendum"
		Me.fraAddendum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraAddendum.Size = New System.Drawing.Size(515, 110)
		Me.fraAddendum.TabIndex = 66
		Me.fraAddendum.TabStop = false
		Me.fraAddendum.Text = "Addendum Options"
		'
		'txtAddendum
		'
		Me.txtAddendum.AcceptsReturn = true
		Me.txtAddendum.BackColor = System.Drawing.SystemColors.Window
		Me.txtAddendum.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAddendum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAddendum.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAddendum.Location = New System.Drawing.Point(70, 17)
		Me.txtAddendum.MaxLength = 0
		Me.txtAddendum.Multiline = true
		Me.txtAddendum.Name = "txtAddendum"
		Me.txtAddendum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAddendum.Size = New System.Drawing.Size(264, 36)
		Me.txtAddendum.TabIndex = 53
		'
		'optAddendumLine5
		'
		Me.optAddendumLine5.BackColor = System.Drawing.SystemColors.Control
		Me.optAddendumLine5.Cursor = System.Windows.Forms.Cursors.Default
		Me.optAddendumLine5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optAddendumLine5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAddendumLine5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAddendumLine5.Location = New System.Drawing.Point(10, 89)
		Me.optAddendumLine5.Name = "optAddendumLine5"
		Me.optAddendumLine5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optAddendumLine5.Size = New System.Drawing.Size(59, 19)
		Me.optAddendumLine5.TabIndex = 60
		Me.optAddendumLine5.TabStop = true
		Me.optAddendumLine5.Text = "Line 5"
		Me.optAddendumLine5.UseVisualStyleBackColor = false
		'
		'optAddendumLine4
		'
		Me.optAddendumLine4.BackColor = System.Drawing.SystemColors.Control
		Me.optAddendumLine4.Cursor = System.Windows.Forms.Cursors.Default
		Me.optAddendumLine4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optAddendumLine4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAddendumLine4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAddendumLine4.Location = New System.Drawing.Point(10, 71)
		Me.optAddendumLine4.Name = "optAddendumLine4"
		Me.optAddendumLine4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optAddendumLine4.Size = New System.Drawing.Size(59, 19)
		Me.optAddendumLine4.TabIndex = 59
		Me.optAddendumLine4.TabStop = true
		Me.optAddendumLine4.Text = "Line 4"
		Me.optAddendumLine4.UseVisualStyleBackColor = false
		'
		'optAddendumLine3
		'
		Me.optAddendumLine3.BackColor = System.Drawing.SystemColors.Control
		Me.optAddendumLine3.Cursor = System.Windows.Forms.Cursors.Default
		Me.optAddendumLine3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optAddendumLine3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAddendumLine3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAddendumLine3.Location = New System.Drawing.Point(10, 53)
		Me.optAddendumLine3.Name = "optAddendumLine3"
		Me.optAddendumLine3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optAddendumLine3.Size = New System.Drawing.Size(59, 19)
		Me.optAddendumLine3.TabIndex = 58
		Me.optAddendumLine3.TabStop = true
		Me.optAddendumLine3.Text = "Line 3"
		Me.optAddendumLine3.UseVisualStyleBackColor = false
		'
		'optAddendumLine2
		'
		Me.optAddendumLine2.BackColor = System.Drawing.SystemColors.Control
		Me.optAddendumLine2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optAddendumLine2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optAddendumLine2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAddendumLine2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAddendumLine2.Location = New System.Drawing.Point(10, 35)
		Me.optAddendumLine2.Name = "optAddendumLine2"
		Me.optAddendumLine2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optAddendumLine2.Size = New System.Drawing.Size(59, 19)
		Me.optAddendumLine2.TabIndex = 57
		Me.optAddendumLine2.TabStop = true
		Me.optAddendumLine2.Text = "Line 2"
		Me.optAddendumLine2.UseVisualStyleBackColor = false
		'
		'optAddendumLine1
		'
		Me.optAddendumLine1.BackColor = System.Drawing.SystemColors.Control
		Me.optAddendumLine1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optAddendumLine1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optAddendumLine1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAddendumLine1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAddendumLine1.Location = New System.Drawing.Point(10, 17)
		Me.optAddendumLine1.Name = "optAddendumLine1"
		Me.optAddendumLine1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optAddendumLine1.Size = New System.Drawing.Size(59, 19)
		Me.optAddendumLine1.TabIndex = 52
		Me.optAddendumLine1.TabStop = true
		Me.optAddendumLine1.Text = "Line 1"
		Me.optAddendumLine1.UseVisualStyleBackColor = false
		'
		'_pnlFooterOptions_3
		'
		Me._pnlFooterOptions_3.Controls.Add(Me.optAlignAddendumLeft)
		Me._pnlFooterOptions_3.Controls.Add(Me.optAlignAddendumCenter)
		Me._pnlFooterOptions_3.Controls.Add(Me.optAlignAddendumRight)
		Me.pnlFooterOptions.SetIndex(Me._pnlFooterOptions_3, CType(3,Short))
		Me._pnlFooterOptions_3.Location = New System.Drawing.Point(340, 17)
		Me._pnlFooterOptions_3.Name = "_pnlFooterOptions_3"
		Me._pnlFooterOptions_3.Size = New System.Drawing.Size(167, 23)
		Me._pnlFooterOptions_3.TabIndex = 78
		'
		'optAlignAddendumLeft
		'
		Me.optAlignAddendumLeft.BackColor = System.Drawing.SystemColors.Control
		Me.optAlignAddendumLeft.Cursor = System.Windows.Forms.Cursors.Default
		Me.optAlignAddendumLeft.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optAlignAddendumLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAlignAddendumLeft.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAlignAddendumLeft.Location = New System.Drawing.Point(0, 5)
		Me.optAlignAddendumLeft.Name = "optAlignAddendumLeft"
		Me.optAlignAddendumLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optAlignAddendumLeft.Size = New System.Drawing.Size(50, 15)
		Me.optAlignAddendumLeft.TabIndex = 54
		Me.optAlignAddendumLeft.TabStop = true
		Me.optAlignAddendumLeft.Text = "Left"
		Me.optAlignAddendumLeft.UseVisualStyleBackColor = false
		'
		'optAlignAddendumCenter
		'
		Me.optAlignAddendumCenter.BackColor = System.Drawing.SystemColors.Control
		Me.optAlignAddendumCenter.Cursor = System.Windows.Forms.Cursors.Default
		Me.optAlignAddendumCenter.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optAlignAddendumCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAlignAddendumCenter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAlignAddendumCenter.Location = New System.Drawing.Point(51, 2)
		Me.optAlignAddendumCenter.Name = "optAlignAddendumCenter"
		Me.optAlignAddendumCenter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optAlignAddendumCenter.Size = New System.Drawing.Size(58, 21)
		Me.optAlignAddendumCenter.TabIndex = 55
		Me.optAlignAddendumCenter.TabStop = true
		Me.optAlignAddendumCenter.Text = "Center"
		Me.optAlignAddendumCenter.UseVisualStyleBackColor = false
		'
		'optAlignAddendumRight
		'
		Me.optAlignAddendumRight.BackColor = System.Drawing.SystemColors.Control
		Me.optAlignAddendumRight.Cursor = System.Windows.Forms.Cursors.Default
		Me.optAlignAddendumRight.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.optAlignAddendumRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAlignAddendumRight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAlignAddendumRight.Location = New System.Drawing.Point(110, 2)
		Me.optAlignAddendumRight.Name = "optAlignAddendumRight"
		Me.optAlignAddendumRight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optAlignAddendumRight.Size = New System.Drawing.Size(54, 21)
		Me.optAlignAddendumRight.TabIndex = 56
		Me.optAlignAddendumRight.TabStop = true
		Me.optAlignAddendumRight.Text = "Right"
		Me.optAlignAddendumRight.UseVisualStyleBackColor = false
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(446, 492)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 63
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = false
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(364, 492)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 62
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = false
		'
		'fraFooter
		'
		Me.fraFooter.BackColor = System.Drawing.SystemColors.Control
		Me.fraFooter.Controls.Add(Me._chkFooter_3)
		Me.fraFooter.Controls.Add(Me._chkFooter_2)
		Me.fraFooter.Controls.Add(Me._pnlFooterOptions_0)
		Me.fraFooter.Controls.Add(Me._pnlFooterOptions_1)
		Me.fraFooter.Controls.Add(Me._pnlFooterOptions_2)
		Me.fraFooter.Controls.Add(Me.txtFooterFreeForm)
		Me.fraFooter.Controls.Add(Me.cboFooterDate)
		Me.fraFooter.Controls.Add(Me.cboFooterPage)
		Me.fraFooter.Controls.Add(Me.cboFooterDateTime)
		Me.fraFooter.Controls.Add(Me._chkFooter_0)
		Me.fraFooter.Controls.Add(Me._chkFooter_1)
		Me.fraFooter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraFooter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFooter.Location = New System.Drawing.Point(8, 208)
		Me.fraFooter.Name = "fraFooter"
		Me.fraFooter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraFooter.Size = New System.Drawing.Size(515, 115)
		Me.fraFooter.TabIndex = 65
		Me.fraFooter.TabStop = false
		Me.fraFooter.Text = "Footer Options"
		'
		'_chkFooter_3
		'
		Me._chkFooter_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkFooter_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkFooter_3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkFooter_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkFooter_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkFooter.SetIndex(Me._chkFooter_3, CType(3,Short))
		Me._chkFooter_3.Location = New System.Drawing.Point(10, 95)
		Me._chkFooter_3.Name = "_chkFooter_3"
		Me._chkFooter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkFooter_3.Size = New System.Drawing.Size(153, 18)
		Me._chkFooter_3.TabIndex = 51
		Me._chkFooter_3.Text = "Print Footer on All Pages"
		Me._chkFooter_3.UseVisualStyleBackColor = false
		'
		'_chkFooter_2
		'
		Me._chkFooter_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkFooter_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkFooter_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkFooter_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkFooter_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkFooter.SetIndex(Me._chkFooter_2, CType(2,Short))
		Me._chkFooter_2.Location = New System.Drawing.Point(10, 69)
		Me._chkFooter_2.Name = "_chkFooter_2"
		Me._chkFooter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkFooter_2.Size = New System.Drawing.Size(92, 21)
		Me._chkFooter_2.TabIndex = 46
		Me._chkFooter_2.Text = "Page Number"
		Me._chkFooter_2.UseVisualStyleBackColor = false
		'
		'_pnlFooterOptions_0
		'
		Me._pnlFooterOptions_0.Controls.Add(Me._optFooterLeft_0)
		Me._pnlFooterOptions_0.Controls.Add(Me._optFooterCenter_0)
		Me._pnlFooterOptions_0.Controls.Add(Me._optFooterRight_0)
		Me.pnlFooterOptions.SetIndex(Me._pnlFooterOptions_0, CType(0,Short))
		Me._pnlFooterOptions_0.Location = New System.Drawing.Point(340, 16)
		Me._pnlFooterOptions_0.Name = "_pnlFooterOptions_0"
		Me._pnlFooterOptions_0.Size = New System.Drawing.Size(167, 23)
		Me._pnlFooterOptions_0.TabIndex = 75
		'
		'_optFooterLeft_0
		'
		Me._optFooterLeft_0.BackColor = System.Drawing.SystemColors.Control
		Me._optFooterLeft_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optFooterLeft_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optFooterLeft_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optFooterLeft_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFooterLeft.SetIndex(Me._optFooterLeft_0, CType(0,Short))
		Me._optFooterLeft_0.Location = New System.Drawing.Point(0, 2)
		Me._optFooterLeft_0.Name = "_optFooterLeft_0"
		Me._optFooterLeft_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optFooterLeft_0.Size = New System.Drawing.Size(50, 21)
		Me._optFooterLeft_0.TabIndex = 37
		Me._optFooterLeft_0.TabStop = true
		Me._optFooterLeft_0.Text = "Left"
		Me._optFooterLeft_0.UseVisualStyleBackColor = false
		'
		'_optFooterCenter_0
		'
		Me._optFooterCenter_0.BackColor = System.Drawing.SystemColors.Control
		Me._optFooterCenter_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optFooterCenter_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optFooterCenter_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optFooterCenter_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFooterCenter.SetIndex(Me._optFooterCenter_0, CType(0,Short))
		Me._optFooterCenter_0.Location = New System.Drawing.Point(51, 2)
		Me._optFooterCenter_0.Name = "_optFooterCenter_0"
		Me._optFooterCenter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optFooterCenter_0.Size = New System.Drawing.Size(58, 21)
		Me._optFooterCenter_0.TabIndex = 38
		Me._optFooterCenter_0.TabStop = true
		Me._optFooterCenter_0.Text = "Center"
		Me._optFooterCenter_0.UseVisualStyleBackColor = false
		'
		'_optFooterRight_0
		'
		Me._optFooterRight_0.BackColor = System.Drawing.SystemColors.Control
		Me._optFooterRight_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optFooterRight_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optFooterRight_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optFooterRight_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFooterRight.SetIndex(Me._optFooterRight_0, CType(0,Short))
		Me._optFooterRight_0.Location = New System.Drawing.Point(110, 2)
		Me._optFooterRight_0.Name = "_optFooterRight_0"
		Me._optFooterRight_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optFooterRight_0.Size = New System.Drawing.Size(54, 21)
		Me._optFooterRight_0.TabIndex = 39
		Me._optFooterRight_0.TabStop = true
		Me._optFooterRight_0.Text = "Right"
		Me._optFooterRight_0.UseVisualStyleBackColor = false
		'
		'_pnlFooterOptions_1
		'
		Me._pnlFooterOptions_1.Controls.Add(Me._optFooterRight_1)
		Me._pnlFooterOptions_1.Controls.Add(Me._optFooterCenter_1)
		Me._pnlFooterOptions_1.Controls.Add(Me._optFooterLeft_1)
		Me.pnlFooterOptions.SetIndex(Me._pnlFooterOptions_1, CType(1,Short))
		Me._pnlFooterOptions_1.Location = New System.Drawing.Point(340, 44)
		Me._pnlFooterOptions_1.Name = "_pnlFooterOptions_1"
		Me._pnlFooterOptions_1.Size = New System.Drawing.Size(167, 23)
		Me._pnlFooterOptions_1.TabIndex = 76
		'
		'_optFooterRight_1
		'
		Me._optFooterRight_1.BackColor = System.Drawing.SystemColors.Control
		Me._optFooterRight_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optFooterRight_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optFooterRight_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optFooterRight_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFooterRight.SetIndex(Me._optFooterRight_1, CType(1,Short))
		Me._optFooterRight_1.Location = New System.Drawing.Point(110, 2)
		Me._optFooterRight_1.Name = "_optFooterRight_1"
		Me._optFooterRight_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optFooterRight_1.Size = New System.Drawing.Size(54, 21)
		Me._optFooterRight_1.TabIndex = 45
		Me._optFooterRight_1.TabStop = true
		Me._optFooterRight_1.Text = "Right"
		Me._optFooterRight_1.UseVisualStyleBackColor = false
		'
		'_optFooterCenter_1
		'
		Me._optFooterCenter_1.BackColor = System.Drawing.SystemColors.Control
		Me._optFooterCenter_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optFooterCenter_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optFooterCenter_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optFooterCenter_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFooterCenter.SetIndex(Me._optFooterCenter_1, CType(1,Short))
		Me._optFooterCenter_1.Location = New System.Drawing.Point(51, 2)
		Me._optFooterCenter_1.Name = "_optFooterCenter_1"
		Me._optFooterCenter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optFooterCenter_1.Size = New System.Drawing.Size(58, 21)
		Me._optFooterCenter_1.TabIndex = 44
		Me._optFooterCenter_1.TabStop = true
		Me._optFooterCenter_1.Text = "Center"
		Me._optFooterCenter_1.UseVisualStyleBackColor = false
		'
		'_optFooterLeft_1
		'
		Me._optFooterLeft_1.BackColor = System.Drawing.SystemColors.Control
		Me._optFooterLeft_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optFooterLeft_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optFooterLeft_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optFooterLeft_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFooterLeft.SetIndex(Me._optFooterLeft_1, CType(1,Short))
		Me._optFooterLeft_1.Location = New System.Drawing.Point(0, 2)
		Me._optFooterLeft_1.Name = "_optFooterLeft_1"
		Me._optFooterLeft_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optFooterLeft_1.Size = New System.Drawing.Size(50, 21)
		Me._optFooterLeft_1.TabIndex = 43
		Me._optFooterLeft_1.TabStop = true
		Me._optFooterLeft_1.Text = "Left"
		Me._optFooterLeft_1.UseVisualStyleBackColor = false
		'
		'_pnlFooterOptions_2
		'
		Me._pnlFooterOptions_2.Controls.Add(Me._optFooterRight_2)
		Me._pnlFooterOptions_2.Controls.Add(Me._optFooterCenter_2)
		Me._pnlFooterOptions_2.Controls.Add(Me._optFooterLeft_2)
		Me.pnlFooterOptions.SetIndex(Me._pnlFooterOptions_2, CType(2,Short))
		Me._pnlFooterOptions_2.Location = New System.Drawing.Point(340, 70)
		Me._pnlFooterOptions_2.Name = "_pnlFooterOptions_2"
		Me._pnlFooterOptions_2.Size = New System.Drawing.Size(167, 23)
		Me._pnlFooterOptions_2.TabIndex = 77
		'
		'_optFooterRight_2
		'
		Me._optFooterRight_2.BackColor = System.Drawing.SystemColors.Control
		Me._optFooterRight_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optFooterRight_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optFooterRight_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optFooterRight_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFooterRight.SetIndex(Me._optFooterRight_2, CType(2,Short))
		Me._optFooterRight_2.Location = New System.Drawing.Point(110, 2)
		Me._optFooterRight_2.Name = "_optFooterRight_2"
		Me._optFooterRight_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optFooterRight_2.Size = New System.Drawing.Size(54, 21)
		Me._optFooterRight_2.TabIndex = 50
		Me._optFooterRight_2.TabStop = true
		Me._optFooterRight_2.Text = "Right"
		Me._optFooterRight_2.UseVisualStyleBackColor = false
		'
		'_optFooterCenter_2
		'
		Me._optFooterCenter_2.BackColor = System.Drawing.SystemColors.Control
		Me._optFooterCenter_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optFooterCenter_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optFooterCenter_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optFooterCenter_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFooterCenter.SetIndex(Me._optFooterCenter_2, CType(2,Short))
		Me._optFooterCenter_2.Location = New System.Drawing.Point(51, 2)
		Me._optFooterCenter_2.Name = "_optFooterCenter_2"
		Me._optFooterCenter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optFooterCenter_2.Size = New System.Drawing.Size(58, 21)
		Me._optFooterCenter_2.TabIndex = 49
		Me._optFooterCenter_2.TabStop = true
		Me._optFooterCenter_2.Text = "Center"
		Me._optFooterCenter_2.UseVisualStyleBackColor = false
		'
		'_optFooterLeft_2
		'
		Me._optFooterLeft_2.BackColor = System.Drawing.SystemColors.Control
		Me._optFooterLeft_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optFooterLeft_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optFooterLeft_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optFooterLeft_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFooterLeft.SetIndex(Me._optFooterLeft_2, CType(2,Short))
		Me._optFooterLeft_2.Location = New System.Drawing.Point(0, 2)
		Me._optFooterLeft_2.Name = "_optFooterLeft_2"
		Me._optFooterLeft_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optFooterLeft_2.Size = New System.Drawing.Size(50, 21)
		Me._optFooterLeft_2.TabIndex = 48
		Me._optFooterLeft_2.TabStop = true
		Me._optFooterLeft_2.Text = "Left"
		Me._optFooterLeft_2.UseVisualStyleBackColor = false
		'
		'txtFooterFreeForm
		'
		Me.txtFooterFreeForm.AcceptsReturn = true
		Me.txtFooterFreeForm.AllowCharacterTableCharacters = false
		Me.txtFooterFreeForm.AllowSpaces = false
		Me.txtFooterFreeForm.AnyCharacter = false
		Me.txtFooterFreeForm.CapitalizeFirsCharacterofWords = true
		Me.txtFooterFreeForm.HidePromptOnLeave = true
		Me.txtFooterFreeForm.Location = New System.Drawing.Point(113, 15)
		Me.txtFooterFreeForm.LowerCaseathruz = false
		Me.txtFooterFreeForm.Name = "txtFooterFreeForm"
		Me.txtFooterFreeForm.Numeric0thru9 = false
		Me.txtFooterFreeForm.ScrollBars = 0
		Me.txtFooterFreeForm.Size = New System.Drawing.Size(222, 20)
		Me.txtFooterFreeForm.TabIndex = 36
		Me.txtFooterFreeForm.UpperCaseAthruZ = false
		'
		'cboFooterDate
		'
		Me.cboFooterDate.AddSelectedItemTextToCombo = true
		Me.cboFooterDate.AutoKeySearch = true
		Me.cboFooterDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboFooterDate.BulkUpdate = false
		Me.cboFooterDate.CalledFromTasking = false
		Me.cboFooterDate.CheckList = false
		Me.cboFooterDate.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboFooterDate.GrandeItemList = false
		Me.cboFooterDate.Indented = false
		Me.cboFooterDate.Location = New System.Drawing.Point(113, 43)
		Me.cboFooterDate.MaxDropDownLines = 8
		Me.cboFooterDate.MaxListItems = 2147483647
		Me.cboFooterDate.MultiSelect = false
		Me.cboFooterDate.Name = "cboFooterDate"
		Me.cboFooterDate.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboFooterDate.Separator = ";"
		Me.cboFooterDate.Size = New System.Drawing.Size(107, 21)
		Me.cboFooterDate.TabIndex = 41
		'
		'cboFooterPage
		'
		Me.cboFooterPage.AddSelectedItemTextToCombo = true
		Me.cboFooterPage.AutoKeySearch = true
		Me.cboFooterPage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboFooterPage.BulkUpdate = false
		Me.cboFooterPage.CalledFromTasking = false
		Me.cboFooterPage.CheckList = false
		Me.cboFooterPage.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboFooterPage.GrandeItemList = false
		Me.cboFooterPage.Indented = false
		Me.cboFooterPage.Location = New System.Drawing.Point(113, 69)
		Me.cboFooterPage.MaxDropDownLines = 8
		Me.cboFooterPage.MaxListItems = 2147483647
		Me.cboFooterPage.MultiSelect = false
		Me.cboFooterPage.Name = "cboFooterPage"
		Me.cboFooterPage.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboFooterPage.Separator = ";"
		Me.cboFooterPage.Size = New System.Drawing.Size(107, 21)
		Me.cboFooterPage.TabIndex = 47
		'
		'cboFooterDateTime
		'
		Me.cboFooterDateTime.AddSelectedItemTextToCombo = true
		Me.cboFooterDateTime.AutoKeySearch = true
		Me.cboFooterDateTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboFooterDateTime.BulkUpdate = false
		Me.cboFooterDateTime.CalledFromTasking = false
		Me.cboFooterDateTime.CheckList = false
		Me.cboFooterDateTime.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboFooterDateTime.GrandeItemList = false
		Me.cboFooterDateTime.Indented = false
		Me.cboFooterDateTime.Location = New System.Drawing.Point(227, 43)
		Me.cboFooterDateTime.MaxDropDownLines = 8
		Me.cboFooterDateTime.MaxListItems = 2147483647
		Me.cboFooterDateTime.MultiSelect = false
		Me.cboFooterDateTime.Name = "cboFooterDateTime"
		Me.cboFooterDateTime.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboFooterDateTime.Separator = ";"
		Me.cboFooterDateTime.Size = New System.Drawing.Size(107, 21)
		Me.cboFooterDateTime.TabIndex = 42
		'
		'_chkFooter_0
		'
		Me._chkFooter_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkFooter_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkFooter_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkFooter_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkFooter_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkFooter.SetIndex(Me._chkFooter_0, CType(0,Short))
		Me._chkFooter_0.Location = New System.Drawing.Point(10, 15)
		Me._chkFooter_0.Name = "_chkFooter_0"
		Me._chkFooter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkFooter_0.Size = New System.Drawing.Size(100, 21)
		Me._chkFooter_0.TabIndex = 35
		Me._chkFooter_0.Text = "Free Form Text"
		Me._chkFooter_0.UseVisualStyleBackColor = false
		'
		'_chkFooter_1
		'
		Me._chkFooter_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkFooter_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkFooter_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkFooter_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkFooter_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkFooter.SetIndex(Me._chkFooter_1, CType(1,Short))
		Me._chkFooter_1.Location = New System.Drawing.Point(10, 43)
		Me._chkFooter_1.Name = "_chkFooter_1"
		Me._chkFooter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkFooter_1.Size = New System.Drawing.Size(100, 21)
		Me._chkFooter_1.TabIndex = 40
		Me._chkFooter_1.Text = "Date Prepared"
		Me._chkFooter_1.UseVisualStyleBackColor = false
		'
		'fraHeader
		'
		Me.fraHeader.BackColor = System.Drawing.SystemColors.Control
		Me.fraHeader.Controls.Add(Me._chkHeader_5)
		Me.fraHeader.Controls.Add(Me.cboHeaderDate)
		Me.fraHeader.Controls.Add(Me._chkHeader_7)
		Me.fraHeader.Controls.Add(Me._chkHeader_3)
		Me.fraHeader.Controls.Add(Me._chkHeader_2)
		Me.fraHeader.Controls.Add(Me._chkHeader_1)
		Me.fraHeader.Controls.Add(Me._chkHeader_0)
		Me.fraHeader.Controls.Add(Me._pnlHeaderOptions_0)
		Me.fraHeader.Controls.Add(Me._pnlHeaderOptions_1)
		Me.fraHeader.Controls.Add(Me._pnlHeaderOptions_2)
		Me.fraHeader.Controls.Add(Me._pnlHeaderOptions_3)
		Me.fraHeader.Controls.Add(Me._pnlHeaderOptions_4)
		Me.fraHeader.Controls.Add(Me._pnlHeaderOptions_5)
		Me.fraHeader.Controls.Add(Me.txtHeaderSubtitle)
		Me.fraHeader.Controls.Add(Me.txtHeaderReport)
		Me.fraHeader.Controls.Add(Me.txtHeaderMain)
		Me.fraHeader.Controls.Add(Me.cboHeaderPage)
		Me.fraHeader.Controls.Add(Me.cboHeaderDateTime)
		Me.fraHeader.Controls.Add(Me._chkHeader_4)
		Me.fraHeader.Controls.Add(Me._chkHeader_6)
		Me.fraHeader.Controls.Add(Me._pnlHeaderOptions_6)
		Me.fraHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraHeader.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraHeader.Location = New System.Drawing.Point(8, 8)
		Me.fraHeader.Name = "fraHeader"
		Me.fraHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraHeader.Size = New System.Drawing.Size(515, 195)
		Me.fraHeader.TabIndex = 64
		Me.fraHeader.TabStop = false
		Me.fraHeader.Text = "Header Options"
		'
		'cboHeaderDate
		'
		Me.cboHeaderDate.AddSelectedItemTextToCombo = true
		Me.cboHeaderDate.AutoKeySearch = true
		Me.cboHeaderDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboHeaderDate.BulkUpdate = false
		Me.cboHeaderDate.CalledFromTasking = false
		Me.cboHeaderDate.CheckList = false
		Me.cboHeaderDate.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboHeaderDate.GrandeItemList = false
		Me.cboHeaderDate.Indented = false
		Me.cboHeaderDate.Location = New System.Drawing.Point(113, 95)
		Me.cboHeaderDate.MaxDropDownLines = 8
		Me.cboHeaderDate.MaxListItems = 2147483647
		Me.cboHeaderDate.MultiSelect = false
		Me.cboHeaderDate.Name = "cboHeaderDate"
		Me.cboHeaderDate.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboHeaderDate.Separator = ";"
		Me.cboHeaderDate.Size = New System.Drawing.Size(107, 21)
		Me.cboHeaderDate.TabIndex = 16
		'
		'_chkHeader_6
		'
		Me._chkHeader_6.BackColor = System.Drawing.SystemColors.Control
		Me._chkHeader_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHeader_6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkHeader_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHeader_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHeader.SetIndex(Me._chkHeader_6, CType(6,Short))
		Me._chkHeader_6.Location = New System.Drawing.Point(10, 147)
		Me._chkHeader_6.Name = "_chkHeader_6"
		Me._chkHeader_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHeader_6.Size = New System.Drawing.Size(100, 21)
		Me._chkHeader_6.TabIndex = 30
		Me._chkHeader_6.Text = "Practice Logo"
		Me._chkHeader_6.UseVisualStyleBackColor = false
		Me._chkHeader_6.Visible = false
		'
		'_chkHeader_5
		'
		Me._chkHeader_5.BackColor = System.Drawing.SystemColors.Control
		Me._chkHeader_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHeader_5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkHeader_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHeader_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHeader.SetIndex(Me._chkHeader_5, CType(5,Short))
		Me._chkHeader_5.Location = New System.Drawing.Point(10, 147)
		Me._chkHeader_5.Name = "_chkHeader_5"
		Me._chkHeader_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHeader_5.Size = New System.Drawing.Size(92, 21)
		Me._chkHeader_5.TabIndex = 26
		Me._chkHeader_5.Text = "Practice Title"
		Me._chkHeader_5.UseVisualStyleBackColor = false
		'
		'_chkHeader_7
		'
		Me._chkHeader_7.BackColor = System.Drawing.SystemColors.Control
		Me._chkHeader_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHeader_7.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkHeader_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHeader_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHeader.SetIndex(Me._chkHeader_7, CType(7,Short))
		Me._chkHeader_7.Location = New System.Drawing.Point(10, 173)
		Me._chkHeader_7.Name = "_chkHeader_7"
		Me._chkHeader_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHeader_7.Size = New System.Drawing.Size(153, 18)
		Me._chkHeader_7.TabIndex = 34
		Me._chkHeader_7.Text = "Print Header on All Pages"
		Me._chkHeader_7.UseVisualStyleBackColor = false
		'
		'_chkHeader_3
		'
		Me._chkHeader_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkHeader_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHeader_3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkHeader_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHeader_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHeader.SetIndex(Me._chkHeader_3, CType(3,Short))
		Me._chkHeader_3.Location = New System.Drawing.Point(10, 95)
		Me._chkHeader_3.Name = "_chkHeader_3"
		Me._chkHeader_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHeader_3.Size = New System.Drawing.Size(100, 21)
		Me._chkHeader_3.TabIndex = 15
		Me._chkHeader_3.Text = "Date Prepared"
		Me._chkHeader_3.UseVisualStyleBackColor = false
		'
		'_chkHeader_2
		'
		Me._chkHeader_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkHeader_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHeader_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkHeader_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHeader_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHeader.SetIndex(Me._chkHeader_2, CType(2,Short))
		Me._chkHeader_2.Location = New System.Drawing.Point(10, 69)
		Me._chkHeader_2.Name = "_chkHeader_2"
		Me._chkHeader_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHeader_2.Size = New System.Drawing.Size(92, 21)
		Me._chkHeader_2.TabIndex = 10
		Me._chkHeader_2.Text = "SubTitle"
		Me._chkHeader_2.UseVisualStyleBackColor = false
		'
		'_chkHeader_1
		'
		Me._chkHeader_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkHeader_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHeader_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkHeader_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHeader_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHeader.SetIndex(Me._chkHeader_1, CType(1,Short))
		Me._chkHeader_1.Location = New System.Drawing.Point(10, 43)
		Me._chkHeader_1.Name = "_chkHeader_1"
		Me._chkHeader_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHeader_1.Size = New System.Drawing.Size(92, 21)
		Me._chkHeader_1.TabIndex = 5
		Me._chkHeader_1.Text = "Report Title"
		Me._chkHeader_1.UseVisualStyleBackColor = false
		'
		'_chkHeader_0
		'
		Me._chkHeader_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkHeader_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHeader_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkHeader_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHeader_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHeader.SetIndex(Me._chkHeader_0, CType(0,Short))
		Me._chkHeader_0.Location = New System.Drawing.Point(10, 17)
		Me._chkHeader_0.Name = "_chkHeader_0"
		Me._chkHeader_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHeader_0.Size = New System.Drawing.Size(92, 21)
		Me._chkHeader_0.TabIndex = 0
		Me._chkHeader_0.Text = "Main Title"
		Me._chkHeader_0.UseVisualStyleBackColor = false
		'
		'_pnlHeaderOptions_0
		'
		Me._pnlHeaderOptions_0.Controls.Add(Me._optHeaderLeft_0)
		Me._pnlHeaderOptions_0.Controls.Add(Me._optHeaderCenter_0)
		Me._pnlHeaderOptions_0.Controls.Add(Me._optHeaderRight_0)
		Me.pnlHeaderOptions.SetIndex(Me._pnlHeaderOptions_0, CType(0,Short))
		Me._pnlHeaderOptions_0.Location = New System.Drawing.Point(340, 17)
		Me._pnlHeaderOptions_0.Name = "_pnlHeaderOptions_0"
		Me._pnlHeaderOptions_0.Size = New System.Drawing.Size(167, 23)
		Me._pnlHeaderOptions_0.TabIndex = 68
		'
		'_optHeaderLeft_0
		'
		Me._optHeaderLeft_0.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderLeft_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderLeft_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderLeft_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderLeft_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderLeft.SetIndex(Me._optHeaderLeft_0, CType(0,Short))
		Me._optHeaderLeft_0.Location = New System.Drawing.Point(0, 4)
		Me._optHeaderLeft_0.Name = "_optHeaderLeft_0"
		Me._optHeaderLeft_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderLeft_0.Size = New System.Drawing.Size(44, 17)
		Me._optHeaderLeft_0.TabIndex = 2
		Me._optHeaderLeft_0.TabStop = true
		Me._optHeaderLeft_0.Text = "Left"
		Me._optHeaderLeft_0.UseVisualStyleBackColor = false
		'
		'_optHeaderCenter_0
		'
		Me._optHeaderCenter_0.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderCenter_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderCenter_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderCenter_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderCenter_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderCenter.SetIndex(Me._optHeaderCenter_0, CType(0,Short))
		Me._optHeaderCenter_0.Location = New System.Drawing.Point(51, 2)
		Me._optHeaderCenter_0.Name = "_optHeaderCenter_0"
		Me._optHeaderCenter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderCenter_0.Size = New System.Drawing.Size(58, 21)
		Me._optHeaderCenter_0.TabIndex = 3
		Me._optHeaderCenter_0.TabStop = true
		Me._optHeaderCenter_0.Text = "Center"
		Me._optHeaderCenter_0.UseVisualStyleBackColor = false
		'
		'_optHeaderRight_0
		'
		Me._optHeaderRight_0.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderRight_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderRight_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderRight_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderRight_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderRight.SetIndex(Me._optHeaderRight_0, CType(0,Short))
		Me._optHeaderRight_0.Location = New System.Drawing.Point(110, 2)
		Me._optHeaderRight_0.Name = "_optHeaderRight_0"
		Me._optHeaderRight_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderRight_0.Size = New System.Drawing.Size(54, 21)
		Me._optHeaderRight_0.TabIndex = 4
		Me._optHeaderRight_0.TabStop = true
		Me._optHeaderRight_0.Text = "Right"
		Me._optHeaderRight_0.UseVisualStyleBackColor = false
		'
		'_pnlHeaderOptions_1
		'
		Me._pnlHeaderOptions_1.Controls.Add(Me._optHeaderRight_1)
		Me._pnlHeaderOptions_1.Controls.Add(Me._optHeaderCenter_1)
		Me._pnlHeaderOptions_1.Controls.Add(Me._optHeaderLeft_1)
		Me.pnlHeaderOptions.SetIndex(Me._pnlHeaderOptions_1, CType(1,Short))
		Me._pnlHeaderOptions_1.Location = New System.Drawing.Point(340, 43)
		Me._pnlHeaderOptions_1.Name = "_pnlHeaderOptions_1"
		Me._pnlHeaderOptions_1.Size = New System.Drawing.Size(167, 23)
		Me._pnlHeaderOptions_1.TabIndex = 69
		'
		'_optHeaderRight_1
		'
		Me._optHeaderRight_1.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderRight_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderRight_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderRight_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderRight_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderRight.SetIndex(Me._optHeaderRight_1, CType(1,Short))
		Me._optHeaderRight_1.Location = New System.Drawing.Point(110, 2)
		Me._optHeaderRight_1.Name = "_optHeaderRight_1"
		Me._optHeaderRight_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderRight_1.Size = New System.Drawing.Size(54, 21)
		Me._optHeaderRight_1.TabIndex = 9
		Me._optHeaderRight_1.TabStop = true
		Me._optHeaderRight_1.Text = "Right"
		Me._optHeaderRight_1.UseVisualStyleBackColor = false
		'
		'_optHeaderCenter_1
		'
		Me._optHeaderCenter_1.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderCenter_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderCenter_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderCenter_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderCenter_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderCenter.SetIndex(Me._optHeaderCenter_1, CType(1,Short))
		Me._optHeaderCenter_1.Location = New System.Drawing.Point(51, 2)
		Me._optHeaderCenter_1.Name = "_optHeaderCenter_1"
		Me._optHeaderCenter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderCenter_1.Size = New System.Drawing.Size(58, 21)
		Me._optHeaderCenter_1.TabIndex = 8
		Me._optHeaderCenter_1.TabStop = true
		Me._optHeaderCenter_1.Text = "Center"
		Me._optHeaderCenter_1.UseVisualStyleBackColor = false
		'
		'_optHeaderLeft_1
		'
		Me._optHeaderLeft_1.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderLeft_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderLeft_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderLeft_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderLeft_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderLeft.SetIndex(Me._optHeaderLeft_1, CType(1,Short))
		Me._optHeaderLeft_1.Location = New System.Drawing.Point(0, 2)
		Me._optHeaderLeft_1.Name = "_optHeaderLeft_1"
		Me._optHeaderLeft_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderLeft_1.Size = New System.Drawing.Size(50, 21)
		Me._optHeaderLeft_1.TabIndex = 7
		Me._optHeaderLeft_1.TabStop = true
		Me._optHeaderLeft_1.Text = "Left"
		Me._optHeaderLeft_1.UseVisualStyleBackColor = false
		'
		'_pnlHeaderOptions_2
		'
		Me._pnlHeaderOptions_2.Controls.Add(Me._optHeaderRight_2)
		Me._pnlHeaderOptions_2.Controls.Add(Me._optHeaderCenter_2)
		Me._pnlHeaderOptions_2.Controls.Add(Me._optHeaderLeft_2)
		Me.pnlHeaderOptions.SetIndex(Me._pnlHeaderOptions_2, CType(2,Short))
		Me._pnlHeaderOptions_2.Location = New System.Drawing.Point(340, 69)
		Me._pnlHeaderOptions_2.Name = "_pnlHeaderOptions_2"
		Me._pnlHeaderOptions_2.Size = New System.Drawing.Size(167, 23)
		Me._pnlHeaderOptions_2.TabIndex = 70
		'
		'_optHeaderRight_2
		'
		Me._optHeaderRight_2.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderRight_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderRight_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderRight_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderRight_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderRight.SetIndex(Me._optHeaderRight_2, CType(2,Short))
		Me._optHeaderRight_2.Location = New System.Drawing.Point(110, 2)
		Me._optHeaderRight_2.Name = "_optHeaderRight_2"
		Me._optHeaderRight_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderRight_2.Size = New System.Drawing.Size(54, 21)
		Me._optHeaderRight_2.TabIndex = 14
		Me._optHeaderRight_2.TabStop = true
		Me._optHeaderRight_2.Text = "Right"
		Me._optHeaderRight_2.UseVisualStyleBackColor = false
		'
		'_optHeaderCenter_2
		'
		Me._optHeaderCenter_2.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderCenter_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderCenter_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderCenter_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderCenter_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderCenter.SetIndex(Me._optHeaderCenter_2, CType(2,Short))
		Me._optHeaderCenter_2.Location = New System.Drawing.Point(51, 2)
		Me._optHeaderCenter_2.Name = "_optHeaderCenter_2"
		Me._optHeaderCenter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderCenter_2.Size = New System.Drawing.Size(58, 21)
		Me._optHeaderCenter_2.TabIndex = 13
		Me._optHeaderCenter_2.TabStop = true
		Me._optHeaderCenter_2.Text = "Center"
		Me._optHeaderCenter_2.UseVisualStyleBackColor = false
		'
		'_optHeaderLeft_2
		'
		Me._optHeaderLeft_2.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderLeft_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderLeft_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderLeft_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderLeft_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderLeft.SetIndex(Me._optHeaderLeft_2, CType(2,Short))
		Me._optHeaderLeft_2.Location = New System.Drawing.Point(0, 2)
		Me._optHeaderLeft_2.Name = "_optHeaderLeft_2"
		Me._optHeaderLeft_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderLeft_2.Size = New System.Drawing.Size(50, 21)
		Me._optHeaderLeft_2.TabIndex = 12
		Me._optHeaderLeft_2.TabStop = true
		Me._optHeaderLeft_2.Text = "Left"
		Me._optHeaderLeft_2.UseVisualStyleBackColor = false
		'
		'_pnlHeaderOptions_3
		'
		Me._pnlHeaderOptions_3.Controls.Add(Me._optHeaderRight_3)
		Me._pnlHeaderOptions_3.Controls.Add(Me._optHeaderCenter_3)
		Me._pnlHeaderOptions_3.Controls.Add(Me._optHeaderLeft_3)
		Me.pnlHeaderOptions.SetIndex(Me._pnlHeaderOptions_3, CType(3,Short))
		Me._pnlHeaderOptions_3.Location = New System.Drawing.Point(340, 95)
		Me._pnlHeaderOptions_3.Name = "_pnlHeaderOptions_3"
		Me._pnlHeaderOptions_3.Size = New System.Drawing.Size(167, 23)
		Me._pnlHeaderOptions_3.TabIndex = 71
		'
		'_optHeaderRight_3
		'
		Me._optHeaderRight_3.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderRight_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderRight_3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderRight_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderRight_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderRight.SetIndex(Me._optHeaderRight_3, CType(3,Short))
		Me._optHeaderRight_3.Location = New System.Drawing.Point(110, 2)
		Me._optHeaderRight_3.Name = "_optHeaderRight_3"
		Me._optHeaderRight_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderRight_3.Size = New System.Drawing.Size(54, 21)
		Me._optHeaderRight_3.TabIndex = 20
		Me._optHeaderRight_3.TabStop = true
		Me._optHeaderRight_3.Text = "Right"
		Me._optHeaderRight_3.UseVisualStyleBackColor = false
		'
		'_optHeaderCenter_3
		'
		Me._optHeaderCenter_3.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderCenter_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderCenter_3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderCenter_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderCenter_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderCenter.SetIndex(Me._optHeaderCenter_3, CType(3,Short))
		Me._optHeaderCenter_3.Location = New System.Drawing.Point(51, 2)
		Me._optHeaderCenter_3.Name = "_optHeaderCenter_3"
		Me._optHeaderCenter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderCenter_3.Size = New System.Drawing.Size(58, 21)
		Me._optHeaderCenter_3.TabIndex = 19
		Me._optHeaderCenter_3.TabStop = true
		Me._optHeaderCenter_3.Text = "Center"
		Me._optHeaderCenter_3.UseVisualStyleBackColor = false
		'
		'_optHeaderLeft_3
		'
		Me._optHeaderLeft_3.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderLeft_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderLeft_3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderLeft_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderLeft_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderLeft.SetIndex(Me._optHeaderLeft_3, CType(3,Short))
		Me._optHeaderLeft_3.Location = New System.Drawing.Point(0, 2)
		Me._optHeaderLeft_3.Name = "_optHeaderLeft_3"
		Me._optHeaderLeft_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderLeft_3.Size = New System.Drawing.Size(50, 21)
		Me._optHeaderLeft_3.TabIndex = 18
		Me._optHeaderLeft_3.TabStop = true
		Me._optHeaderLeft_3.Text = "Left"
		Me._optHeaderLeft_3.UseVisualStyleBackColor = false
		'
		'_pnlHeaderOptions_4
		'
		Me._pnlHeaderOptions_4.Controls.Add(Me._optHeaderRight_4)
		Me._pnlHeaderOptions_4.Controls.Add(Me._optHeaderCenter_4)
		Me._pnlHeaderOptions_4.Controls.Add(Me._optHeaderLeft_4)
		Me.pnlHeaderOptions.SetIndex(Me._pnlHeaderOptions_4, CType(4,Short))
		Me._pnlHeaderOptions_4.Location = New System.Drawing.Point(340, 121)
		Me._pnlHeaderOptions_4.Name = "_pnlHeaderOptions_4"
		Me._pnlHeaderOptions_4.Size = New System.Drawing.Size(167, 23)
		Me._pnlHeaderOptions_4.TabIndex = 72
		'
		'_optHeaderRight_4
		'
		Me._optHeaderRight_4.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderRight_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderRight_4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderRight_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderRight_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderRight.SetIndex(Me._optHeaderRight_4, CType(4,Short))
		Me._optHeaderRight_4.Location = New System.Drawing.Point(110, 2)
		Me._optHeaderRight_4.Name = "_optHeaderRight_4"
		Me._optHeaderRight_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderRight_4.Size = New System.Drawing.Size(54, 21)
		Me._optHeaderRight_4.TabIndex = 25
		Me._optHeaderRight_4.TabStop = true
		Me._optHeaderRight_4.Text = "Right"
		Me._optHeaderRight_4.UseVisualStyleBackColor = false
		'
		'_optHeaderCenter_4
		'
		Me._optHeaderCenter_4.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderCenter_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderCenter_4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderCenter_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderCenter_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderCenter.SetIndex(Me._optHeaderCenter_4, CType(4,Short))
		Me._optHeaderCenter_4.Location = New System.Drawing.Point(51, 2)
		Me._optHeaderCenter_4.Name = "_optHeaderCenter_4"
		Me._optHeaderCenter_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderCenter_4.Size = New System.Drawing.Size(58, 21)
		Me._optHeaderCenter_4.TabIndex = 24
		Me._optHeaderCenter_4.TabStop = true
		Me._optHeaderCenter_4.Text = "Center"
		Me._optHeaderCenter_4.UseVisualStyleBackColor = false
		'
		'_optHeaderLeft_4
		'
		Me._optHeaderLeft_4.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderLeft_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderLeft_4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderLeft_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderLeft_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderLeft.SetIndex(Me._optHeaderLeft_4, CType(4,Short))
		Me._optHeaderLeft_4.Location = New System.Drawing.Point(0, 2)
		Me._optHeaderLeft_4.Name = "_optHeaderLeft_4"
		Me._optHeaderLeft_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderLeft_4.Size = New System.Drawing.Size(50, 21)
		Me._optHeaderLeft_4.TabIndex = 23
		Me._optHeaderLeft_4.TabStop = true
		Me._optHeaderLeft_4.Text = "Left"
		Me._optHeaderLeft_4.UseVisualStyleBackColor = false
		'
		'_pnlHeaderOptions_5
		'
		Me._pnlHeaderOptions_5.Controls.Add(Me._optHeaderLeft_5)
		Me._pnlHeaderOptions_5.Controls.Add(Me._optHeaderCenter_5)
		Me._pnlHeaderOptions_5.Controls.Add(Me._optHeaderRight_5)
		Me.pnlHeaderOptions.SetIndex(Me._pnlHeaderOptions_5, CType(5,Short))
		Me._pnlHeaderOptions_5.Location = New System.Drawing.Point(340, 147)
		Me._pnlHeaderOptions_5.Name = "_pnlHeaderOptions_5"
		Me._pnlHeaderOptions_5.Size = New System.Drawing.Size(167, 23)
		Me._pnlHeaderOptions_5.TabIndex = 73
		'
		'_optHeaderLeft_5
		'
		Me._optHeaderLeft_5.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderLeft_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderLeft_5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderLeft_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderLeft_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderLeft.SetIndex(Me._optHeaderLeft_5, CType(5,Short))
		Me._optHeaderLeft_5.Location = New System.Drawing.Point(0, 2)
		Me._optHeaderLeft_5.Name = "_optHeaderLeft_5"
		Me._optHeaderLeft_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderLeft_5.Size = New System.Drawing.Size(50, 21)
		Me._optHeaderLeft_5.TabIndex = 27
		Me._optHeaderLeft_5.TabStop = true
		Me._optHeaderLeft_5.Text = "Left"
		Me._optHeaderLeft_5.UseVisualStyleBackColor = false
		'
		'_optHeaderCenter_5
		'
		Me._optHeaderCenter_5.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderCenter_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderCenter_5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderCenter_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderCenter_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderCenter.SetIndex(Me._optHeaderCenter_5, CType(5,Short))
		Me._optHeaderCenter_5.Location = New System.Drawing.Point(51, 2)
		Me._optHeaderCenter_5.Name = "_optHeaderCenter_5"
		Me._optHeaderCenter_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderCenter_5.Size = New System.Drawing.Size(58, 21)
		Me._optHeaderCenter_5.TabIndex = 28
		Me._optHeaderCenter_5.TabStop = true
		Me._optHeaderCenter_5.Text = "Center"
		Me._optHeaderCenter_5.UseVisualStyleBackColor = false
		'
		'_optHeaderRight_5
		'
		Me._optHeaderRight_5.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderRight_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderRight_5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderRight_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderRight_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderRight.SetIndex(Me._optHeaderRight_5, CType(5,Short))
		Me._optHeaderRight_5.Location = New System.Drawing.Point(110, 2)
		Me._optHeaderRight_5.Name = "_optHeaderRight_5"
		Me._optHeaderRight_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderRight_5.Size = New System.Drawing.Size(54, 21)
		Me._optHeaderRight_5.TabIndex = 29
		Me._optHeaderRight_5.TabStop = true
		Me._optHeaderRight_5.Text = "Right"
		Me._optHeaderRight_5.UseVisualStyleBackColor = false
		'
		'_pnlHeaderOptions_6
		'
		Me._pnlHeaderOptions_6.Controls.Add(Me._optHeaderLeft_6)
		Me._pnlHeaderOptions_6.Controls.Add(Me._optHeaderCenter_6)
		Me._pnlHeaderOptions_6.Controls.Add(Me._optHeaderRight_6)
		Me.pnlHeaderOptions.SetIndex(Me._pnlHeaderOptions_6, CType(6,Short))
		Me._pnlHeaderOptions_6.Location = New System.Drawing.Point(340, 147)
		Me._pnlHeaderOptions_6.Name = "_pnlHeaderOptions_6"
		Me._pnlHeaderOptions_6.Size = New System.Drawing.Size(167, 23)
		Me._pnlHeaderOptions_6.TabIndex = 74
		Me._pnlHeaderOptions_6.Visible = false
		'
		'_optHeaderRight_6
		'
		Me._optHeaderRight_6.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderRight_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderRight_6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderRight_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderRight_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderRight.SetIndex(Me._optHeaderRight_6, CType(6,Short))
		Me._optHeaderRight_6.Location = New System.Drawing.Point(110, -24)
		Me._optHeaderRight_6.Name = "_optHeaderRight_6"
		Me._optHeaderRight_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderRight_6.Size = New System.Drawing.Size(54, 21)
		Me._optHeaderRight_6.TabIndex = 33
		Me._optHeaderRight_6.TabStop = true
		Me._optHeaderRight_6.Text = "Right"
		Me._optHeaderRight_6.UseVisualStyleBackColor = false
		Me._optHeaderRight_6.Visible = false
		'
		'_optHeaderCenter_6
		'
		Me._optHeaderCenter_6.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderCenter_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderCenter_6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderCenter_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderCenter_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderCenter.SetIndex(Me._optHeaderCenter_6, CType(6,Short))
		Me._optHeaderCenter_6.Location = New System.Drawing.Point(51, -24)
		Me._optHeaderCenter_6.Name = "_optHeaderCenter_6"
		Me._optHeaderCenter_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderCenter_6.Size = New System.Drawing.Size(58, 21)
		Me._optHeaderCenter_6.TabIndex = 32
		Me._optHeaderCenter_6.TabStop = true
		Me._optHeaderCenter_6.Text = "Center"
		Me._optHeaderCenter_6.UseVisualStyleBackColor = false
		Me._optHeaderCenter_6.Visible = false
		'
		'_optHeaderLeft_6
		'
		Me._optHeaderLeft_6.BackColor = System.Drawing.SystemColors.Control
		Me._optHeaderLeft_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._optHeaderLeft_6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._optHeaderLeft_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optHeaderLeft_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optHeaderLeft.SetIndex(Me._optHeaderLeft_6, CType(6,Short))
		Me._optHeaderLeft_6.Location = New System.Drawing.Point(0, -24)
		Me._optHeaderLeft_6.Name = "_optHeaderLeft_6"
		Me._optHeaderLeft_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optHeaderLeft_6.Size = New System.Drawing.Size(50, 21)
		Me._optHeaderLeft_6.TabIndex = 31
		Me._optHeaderLeft_6.TabStop = true
		Me._optHeaderLeft_6.Text = "Left"
		Me._optHeaderLeft_6.UseVisualStyleBackColor = false
		Me._optHeaderLeft_6.Visible = false
		'
		'txtHeaderSubtitle
		'
		Me.txtHeaderSubtitle.AcceptsReturn = true
		Me.txtHeaderSubtitle.AllowCharacterTableCharacters = false
		Me.txtHeaderSubtitle.AllowSpaces = false
		Me.txtHeaderSubtitle.AnyCharacter = false
		Me.txtHeaderSubtitle.CapitalizeFirsCharacterofWords = true
		Me.txtHeaderSubtitle.HidePromptOnLeave = true
		Me.txtHeaderSubtitle.Location = New System.Drawing.Point(113, 69)
		Me.txtHeaderSubtitle.LowerCaseathruz = false
		Me.txtHeaderSubtitle.Name = "txtHeaderSubtitle"
		Me.txtHeaderSubtitle.Numeric0thru9 = false
		Me.txtHeaderSubtitle.ScrollBars = 0
		Me.txtHeaderSubtitle.Size = New System.Drawing.Size(220, 20)
		Me.txtHeaderSubtitle.TabIndex = 11
		Me.txtHeaderSubtitle.UpperCaseAthruZ = false
		'
		'txtHeaderReport
		'
		Me.txtHeaderReport.AcceptsReturn = true
		Me.txtHeaderReport.AllowCharacterTableCharacters = false
		Me.txtHeaderReport.AllowSpaces = false
		Me.txtHeaderReport.AnyCharacter = false
		Me.txtHeaderReport.CapitalizeFirsCharacterofWords = true
		Me.txtHeaderReport.HidePromptOnLeave = true
		Me.txtHeaderReport.Location = New System.Drawing.Point(113, 43)
		Me.txtHeaderReport.LowerCaseathruz = false
		Me.txtHeaderReport.Name = "txtHeaderReport"
		Me.txtHeaderReport.Numeric0thru9 = false
		Me.txtHeaderReport.ScrollBars = 0
		Me.txtHeaderReport.Size = New System.Drawing.Size(220, 20)
		Me.txtHeaderReport.TabIndex = 6
		Me.txtHeaderReport.UpperCaseAthruZ = false
		'
		'txtHeaderMain
		'
		Me.txtHeaderMain.AcceptsReturn = true
		Me.txtHeaderMain.AllowCharacterTableCharacters = false
		Me.txtHeaderMain.AllowSpaces = false
		Me.txtHeaderMain.AnyCharacter = false
		Me.txtHeaderMain.CapitalizeFirsCharacterofWords = true
		Me.txtHeaderMain.HidePromptOnLeave = true
		Me.txtHeaderMain.Location = New System.Drawing.Point(113, 17)
		Me.txtHeaderMain.LowerCaseathruz = false
		Me.txtHeaderMain.Name = "txtHeaderMain"
		Me.txtHeaderMain.Numeric0thru9 = false
		Me.txtHeaderMain.ScrollBars = 0
		Me.txtHeaderMain.Size = New System.Drawing.Size(220, 20)
		Me.txtHeaderMain.TabIndex = 1
		Me.txtHeaderMain.UpperCaseAthruZ = false
		'
		'cboHeaderPage
		'
		Me.cboHeaderPage.AddSelectedItemTextToCombo = true
		Me.cboHeaderPage.AutoKeySearch = true
		Me.cboHeaderPage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboHeaderPage.BulkUpdate = false
		Me.cboHeaderPage.CalledFromTasking = false
		Me.cboHeaderPage.CheckList = false
		Me.cboHeaderPage.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboHeaderPage.GrandeItemList = false
		Me.cboHeaderPage.Indented = false
		Me.cboHeaderPage.Location = New System.Drawing.Point(113, 121)
		Me.cboHeaderPage.MaxDropDownLines = 8
		Me.cboHeaderPage.MaxListItems = 2147483647
		Me.cboHeaderPage.MultiSelect = false
		Me.cboHeaderPage.Name = "cboHeaderPage"
		Me.cboHeaderPage.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboHeaderPage.Separator = ";"
		Me.cboHeaderPage.Size = New System.Drawing.Size(107, 21)
		Me.cboHeaderPage.TabIndex = 22
		'
		'cboHeaderDateTime
		'
		Me.cboHeaderDateTime.AddSelectedItemTextToCombo = true
		Me.cboHeaderDateTime.AutoKeySearch = true
		Me.cboHeaderDateTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboHeaderDateTime.BulkUpdate = false
		Me.cboHeaderDateTime.CalledFromTasking = false
		Me.cboHeaderDateTime.CheckList = false
		Me.cboHeaderDateTime.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboHeaderDateTime.GrandeItemList = false
		Me.cboHeaderDateTime.Indented = false
		Me.cboHeaderDateTime.Location = New System.Drawing.Point(227, 95)
		Me.cboHeaderDateTime.MaxDropDownLines = 8
		Me.cboHeaderDateTime.MaxListItems = 2147483647
		Me.cboHeaderDateTime.MultiSelect = false
		Me.cboHeaderDateTime.Name = "cboHeaderDateTime"
		Me.cboHeaderDateTime.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboHeaderDateTime.Separator = ";"
		Me.cboHeaderDateTime.Size = New System.Drawing.Size(107, 21)
		Me.cboHeaderDateTime.TabIndex = 17
		'
		'_chkHeader_4
		'
		Me._chkHeader_4.BackColor = System.Drawing.SystemColors.Control
		Me._chkHeader_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHeader_4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkHeader_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHeader_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHeader.SetIndex(Me._chkHeader_4, CType(4,Short))
		Me._chkHeader_4.Location = New System.Drawing.Point(10, 121)
		Me._chkHeader_4.Name = "_chkHeader_4"
		Me._chkHeader_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHeader_4.Size = New System.Drawing.Size(100, 21)
		Me._chkHeader_4.TabIndex = 21
		Me._chkHeader_4.Text = "Page Number"
		Me._chkHeader_4.UseVisualStyleBackColor = false
		'
		'frmReportHeadFoot
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(527, 526)
		Me.Controls.Add(Me.fraMisc)
		Me.Controls.Add(Me.fraAddendum)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.fraFooter)
		Me.Controls.Add(Me.fraHeader)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(215, 114)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "frmReportHeadFoot"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Customize Report Header/Footer"
		Me.fraMisc.ResumeLayout(false)
		Me.fraAddendum.ResumeLayout(false)
		Me.fraAddendum.PerformLayout
		Me._pnlFooterOptions_3.ResumeLayout(false)
		Me.fraFooter.ResumeLayout(false)
		Me.fraFooter.PerformLayout
		Me._pnlFooterOptions_0.ResumeLayout(false)
		Me._pnlFooterOptions_1.ResumeLayout(false)
		Me._pnlFooterOptions_2.ResumeLayout(false)
		CType(Me.txtFooterFreeForm, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.cboFooterDate, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.cboFooterPage, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.cboFooterDateTime, System.ComponentModel.ISupportInitialize).EndInit
		Me.fraHeader.ResumeLayout(false)
		Me.fraHeader.PerformLayout
		CType(Me.cboHeaderDate, System.ComponentModel.ISupportInitialize).EndInit
		Me._pnlHeaderOptions_0.ResumeLayout(false)
		Me._pnlHeaderOptions_1.ResumeLayout(false)
		Me._pnlHeaderOptions_2.ResumeLayout(false)
		Me._pnlHeaderOptions_3.ResumeLayout(false)
		Me._pnlHeaderOptions_4.ResumeLayout(false)
		Me._pnlHeaderOptions_5.ResumeLayout(false)
		Me._pnlHeaderOptions_6.ResumeLayout(false)
		CType(Me.txtHeaderSubtitle, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.txtHeaderReport, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.txtHeaderMain, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.cboHeaderPage, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.cboHeaderDateTime, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.chkFooter, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.chkHeader, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.optFooterCenter, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.optFooterLeft, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.optFooterRight, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.optHeaderCenter, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.optHeaderLeft, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.optHeaderRight, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pnlFooterOptions, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pnlHeaderOptions, System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)

End Sub
End Class
