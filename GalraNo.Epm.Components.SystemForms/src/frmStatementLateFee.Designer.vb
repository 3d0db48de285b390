<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatementLateFee
#Region "Windows Form Designer generated code "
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
	Public WithEvents tmrSearch As System.Windows.Forms.Timer
	Public WithEvents lstSIMS As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents txtSearch As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents fraSearch As System.Windows.Forms.GroupBox
	Public WithEvents optFeePerc1 As System.Windows.Forms.RadioButton
	Public WithEvents optFeePerc0 As System.Windows.Forms.RadioButton
	Public WithEvents lblLateFee6 As System.Windows.Forms.Label
	Public WithEvents lblLateFeeData4 As System.Windows.Forms.Label
	Public WithEvents lblLateFeeData3 As System.Windows.Forms.Label
	Public WithEvents lblLateFeeData2 As System.Windows.Forms.Label
	Public WithEvents lblLateFeeData1 As System.Windows.Forms.Label
	Public WithEvents lblLateFeeData0 As System.Windows.Forms.Label
	Public WithEvents lblLateFee4 As System.Windows.Forms.Label
	Public WithEvents lblLateFee3 As System.Windows.Forms.Label
	Public WithEvents lblLateFee2 As System.Windows.Forms.Label
	Public WithEvents lblLateFee1 As System.Windows.Forms.Label
	Public WithEvents pnlLateFee As System.Windows.Forms.Panel
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtDays As GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx
	Public WithEvents lblInfo As System.Windows.Forms.Label
	Public WithEvents linCollect3 As System.Windows.Forms.Label
	Public WithEvents linCollect2 As System.Windows.Forms.Label
	Public WithEvents imgState As System.Windows.Forms.PictureBox
	Public WithEvents lblLateFee5 As System.Windows.Forms.Label
	Public WithEvents lblLateFee0 As System.Windows.Forms.Label
	Public WithEvents linCollect1 As System.Windows.Forms.Label
	Public WithEvents linCollect0 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
    Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
    Me.fraSearch = New System.Windows.Forms.GroupBox
    Me.lstSIMS = New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Me.txtSearch = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Me.optFeePerc1 = New System.Windows.Forms.RadioButton
    Me.optFeePerc0 = New System.Windows.Forms.RadioButton
    Me.pnlLateFee = New System.Windows.Forms.Panel
    Me.lblLateFee6 = New System.Windows.Forms.Label
    Me.lblLateFeeData4 = New System.Windows.Forms.Label
    Me.lblLateFeeData3 = New System.Windows.Forms.Label
    Me.lblLateFeeData2 = New System.Windows.Forms.Label
    Me.lblLateFeeData1 = New System.Windows.Forms.Label
    Me.lblLateFeeData0 = New System.Windows.Forms.Label
    Me.lblLateFee4 = New System.Windows.Forms.Label
    Me.lblLateFee3 = New System.Windows.Forms.Label
    Me.lblLateFee2 = New System.Windows.Forms.Label
    Me.lblLateFee1 = New System.Windows.Forms.Label
    Me.cmdOk = New System.Windows.Forms.Button
    Me.cmdCancel = New System.Windows.Forms.Button
    Me.txtDays = New GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx
    Me.lblInfo = New System.Windows.Forms.Label
    Me.linCollect3 = New System.Windows.Forms.Label
    Me.linCollect2 = New System.Windows.Forms.Label
    Me.imgState = New System.Windows.Forms.PictureBox
    Me.lblLateFee5 = New System.Windows.Forms.Label
    Me.lblLateFee0 = New System.Windows.Forms.Label
    Me.linCollect1 = New System.Windows.Forms.Label
    Me.linCollect0 = New System.Windows.Forms.Label
    Me.txtLateFeePerc = New System.Windows.Forms.NumericUpDown()
    Me.lblSIMSelectionMsg = New System.Windows.Forms.Label()
    Me.fraSearch.SuspendLayout()
    CType(Me.lstSIMS, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlLateFee.SuspendLayout()
    CType(Me.txtDays, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.imgState, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtLateFeePerc, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'tmrSearch
    '
    Me.tmrSearch.Interval = 1
    '
    'fraSearch
    '
    Me.fraSearch.BackColor = System.Drawing.SystemColors.Control
    Me.fraSearch.Controls.Add(Me.lstSIMS)
    Me.fraSearch.Controls.Add(Me.txtSearch)
    Me.fraSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraSearch.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraSearch.Location = New System.Drawing.Point(8, 8)
    Me.fraSearch.Name = "fraSearch"
    Me.fraSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.fraSearch.Size = New System.Drawing.Size(157, 225)
    Me.fraSearch.TabIndex = 20
    Me.fraSearch.TabStop = False
    Me.fraSearch.Text = "Search"
    '
    'lstSIMS
    '
    Me.lstSIMS.AutoIndexResetTopDown = True
    Me.lstSIMS.AutoKeySearch = False
    Me.lstSIMS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lstSIMS.CellEditLimit = -1
    Me.lstSIMS.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.AllCharacters
    Me.lstSIMS.HotTracking = False
    Me.lstSIMS.IgnoreSearchEvents = False
    Me.lstSIMS.IsSizing = False
    Me.lstSIMS.Location = New System.Drawing.Point(10, 44)
    Me.lstSIMS.Name = "lstSIMS"
    Me.lstSIMS.Parent = Me.fraSearch
    Me.lstSIMS.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Right
    Me.lstSIMS.ScrollTips = False
    Me.lstSIMS.Size = New System.Drawing.Size(140, 173)
    Me.lstSIMS.TabIndex = 21
    Me.lstSIMS.UseManualScrolls = False
    '
    'txtSearch
    '
    Me.txtSearch.AcceptsReturn = True
    Me.txtSearch.AllowCharacterTableCharacters = False
    Me.txtSearch.AllowSpaces = False
    Me.txtSearch.AnyCharacter = False
    Me.txtSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.txtSearch.CapitalizeFirsCharacterofWords = True
    Me.txtSearch.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtSearch.ForeColor = System.Drawing.SystemColors.WindowText
    Me.txtSearch.HidePromptOnLeave = True
    Me.txtSearch.Location = New System.Drawing.Point(10, 17)
    Me.txtSearch.LowerCaseathruz = False
    Me.txtSearch.Name = "txtSearch"
    Me.txtSearch.Numeric0thru9 = False
    Me.txtSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtSearch.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.txtSearch.Size = New System.Drawing.Size(139, 20)
    Me.txtSearch.TabIndex = 22
    Me.txtSearch.UpperCaseAthruZ = False
    '
    'optFeePerc1
    '
    Me.optFeePerc1.BackColor = System.Drawing.SystemColors.Control
    Me.optFeePerc1.Cursor = System.Windows.Forms.Cursors.Default
    Me.optFeePerc1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optFeePerc1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optFeePerc1.Location = New System.Drawing.Point(236, 157)
    Me.optFeePerc1.Name = "optFeePerc1"
    Me.optFeePerc1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.optFeePerc1.Size = New System.Drawing.Size(121, 17)
    Me.optFeePerc1.TabIndex = 18
    Me.optFeePerc1.TabStop = True
    Me.optFeePerc1.Text = "Percentage"
    Me.optFeePerc1.UseVisualStyleBackColor = False
    '
    'optFeePerc0
    '
    Me.optFeePerc0.BackColor = System.Drawing.SystemColors.Control
    Me.optFeePerc0.Cursor = System.Windows.Forms.Cursors.Default
    Me.optFeePerc0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optFeePerc0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optFeePerc0.Location = New System.Drawing.Point(236, 139)
    Me.optFeePerc0.Name = "optFeePerc0"
    Me.optFeePerc0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.optFeePerc0.Size = New System.Drawing.Size(121, 17)
    Me.optFeePerc0.TabIndex = 17
    Me.optFeePerc0.TabStop = True
    Me.optFeePerc0.Text = "Flat Fee"
    Me.optFeePerc0.UseVisualStyleBackColor = False
    '
    'pnlLateFee
    '
    Me.pnlLateFee.Controls.Add(Me.lblLateFee6)
    Me.pnlLateFee.Controls.Add(Me.lblLateFeeData4)
    Me.pnlLateFee.Controls.Add(Me.lblLateFeeData3)
    Me.pnlLateFee.Controls.Add(Me.lblLateFeeData2)
    Me.pnlLateFee.Controls.Add(Me.lblLateFeeData1)
    Me.pnlLateFee.Controls.Add(Me.lblLateFeeData0)
    Me.pnlLateFee.Controls.Add(Me.lblLateFee4)
    Me.pnlLateFee.Controls.Add(Me.lblLateFee3)
    Me.pnlLateFee.Controls.Add(Me.lblLateFee2)
    Me.pnlLateFee.Controls.Add(Me.lblLateFee1)
    Me.pnlLateFee.Location = New System.Drawing.Point(171, 26)
    Me.pnlLateFee.Name = "pnlLateFee"
    Me.pnlLateFee.Size = New System.Drawing.Size(321, 77)
    Me.pnlLateFee.TabIndex = 5
    '
    'lblLateFee6
    '
    Me.lblLateFee6.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFee6.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFee6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFee6.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lblLateFee6.Location = New System.Drawing.Point(4, 4)
    Me.lblLateFee6.Name = "lblLateFee6"
    Me.lblLateFee6.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFee6.Size = New System.Drawing.Size(56, 13)
    Me.lblLateFee6.TabIndex = 16
    Me.lblLateFee6.Text = "Library:"
    Me.lblLateFee6.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblLateFeeData4
    '
    Me.lblLateFeeData4.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFeeData4.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFeeData4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFeeData4.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lblLateFeeData4.Location = New System.Drawing.Point(64, 4)
    Me.lblLateFeeData4.Name = "lblLateFeeData4"
    Me.lblLateFeeData4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFeeData4.Size = New System.Drawing.Size(256, 13)
    Me.lblLateFeeData4.TabIndex = 15
    Me.lblLateFeeData4.Text = "Lib Name"
    '
    'lblLateFeeData3
    '
    Me.lblLateFeeData3.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFeeData3.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFeeData3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFeeData3.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lblLateFeeData3.Location = New System.Drawing.Point(64, 60)
    Me.lblLateFeeData3.Name = "lblLateFeeData3"
    Me.lblLateFeeData3.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFeeData3.Size = New System.Drawing.Size(133, 13)
    Me.lblLateFeeData3.TabIndex = 13
    Me.lblLateFeeData3.Text = "$67.50"
    '
    'lblLateFeeData2
    '
    Me.lblLateFeeData2.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFeeData2.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFeeData2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFeeData2.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lblLateFeeData2.Location = New System.Drawing.Point(64, 46)
    Me.lblLateFeeData2.Name = "lblLateFeeData2"
    Me.lblLateFeeData2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFeeData2.Size = New System.Drawing.Size(256, 13)
    Me.lblLateFeeData2.TabIndex = 12
    Me.lblLateFeeData2.Text = "Late Fee for Statements"
    '
    'lblLateFeeData1
    '
    Me.lblLateFeeData1.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFeeData1.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFeeData1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFeeData1.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lblLateFeeData1.Location = New System.Drawing.Point(64, 32)
    Me.lblLateFeeData1.Name = "lblLateFeeData1"
    Me.lblLateFeeData1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFeeData1.Size = New System.Drawing.Size(133, 13)
    Me.lblLateFeeData1.TabIndex = 11
    Me.lblLateFeeData1.Text = "99999"
    '
    'lblLateFeeData0
    '
    Me.lblLateFeeData0.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFeeData0.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFeeData0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFeeData0.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lblLateFeeData0.Location = New System.Drawing.Point(64, 18)
    Me.lblLateFeeData0.Name = "lblLateFeeData0"
    Me.lblLateFeeData0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFeeData0.Size = New System.Drawing.Size(133, 13)
    Me.lblLateFeeData0.TabIndex = 10
    Me.lblLateFeeData0.Text = "Late Fee"
    '
    'lblLateFee4
    '
    Me.lblLateFee4.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFee4.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFee4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFee4.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lblLateFee4.Location = New System.Drawing.Point(4, 60)
    Me.lblLateFee4.Name = "lblLateFee4"
    Me.lblLateFee4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFee4.Size = New System.Drawing.Size(56, 13)
    Me.lblLateFee4.TabIndex = 9
    Me.lblLateFee4.Text = "Amount:"
    Me.lblLateFee4.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblLateFee3
    '
    Me.lblLateFee3.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFee3.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFee3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFee3.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lblLateFee3.Location = New System.Drawing.Point(4, 46)
    Me.lblLateFee3.Name = "lblLateFee3"
    Me.lblLateFee3.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFee3.Size = New System.Drawing.Size(56, 13)
    Me.lblLateFee3.TabIndex = 8
    Me.lblLateFee3.Text = "Desc:"
    Me.lblLateFee3.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblLateFee2
    '
    Me.lblLateFee2.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFee2.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFee2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFee2.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lblLateFee2.Location = New System.Drawing.Point(4, 32)
    Me.lblLateFee2.Name = "lblLateFee2"
    Me.lblLateFee2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFee2.Size = New System.Drawing.Size(56, 13)
    Me.lblLateFee2.TabIndex = 7
    Me.lblLateFee2.Text = "CPT4:"
    Me.lblLateFee2.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblLateFee1
    '
    Me.lblLateFee1.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFee1.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFee1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFee1.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lblLateFee1.Location = New System.Drawing.Point(4, 18)
    Me.lblLateFee1.Name = "lblLateFee1"
    Me.lblLateFee1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFee1.Size = New System.Drawing.Size(56, 13)
    Me.lblLateFee1.TabIndex = 6
    Me.lblLateFee1.Text = "SIM:"
    Me.lblLateFee1.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cmdOk
    '
    Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
    Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdOk.Location = New System.Drawing.Point(398, 213)
    Me.cmdOk.Name = "cmdOk"
    Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdOk.Size = New System.Drawing.Size(75, 27)
    Me.cmdOk.TabIndex = 1
    Me.cmdOk.Text = "&OK"
    Me.cmdOk.UseVisualStyleBackColor = False
    '
    'cmdCancel
    '
    Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancel.Location = New System.Drawing.Point(479, 213)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
    Me.cmdCancel.TabIndex = 0
    Me.cmdCancel.Text = "&Cancel"
    Me.cmdCancel.UseVisualStyleBackColor = False
    '
    'txtDays
    '
    Me.txtDays.FmtIntDigits = 0
    Me.txtDays.Location = New System.Drawing.Point(171, 112)
    Me.txtDays.MaxValue = 0
    Me.txtDays.MinValue = 0
    Me.txtDays.Name = "txtDays"
    Me.txtDays.RawData = ""
    Me.txtDays.Size = New System.Drawing.Size(37, 20)
    Me.txtDays.TabIndex = 3
    Me.txtDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblInfo
    '
    Me.lblInfo.BackColor = System.Drawing.SystemColors.Control
    Me.lblInfo.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblInfo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblInfo.Location = New System.Drawing.Point(171, 186)
    Me.lblInfo.Name = "lblInfo"
    Me.lblInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblInfo.Size = New System.Drawing.Size(321, 25)
    Me.lblInfo.TabIndex = 14
    Me.lblInfo.Text = "Label1"
    '
    'linCollect3
    '
    Me.linCollect3.BackColor = System.Drawing.SystemColors.ControlDark
    Me.linCollect3.Location = New System.Drawing.Point(171, 180)
    Me.linCollect3.Name = "linCollect3"
    Me.linCollect3.Size = New System.Drawing.Size(326, 1)
    Me.linCollect3.TabIndex = 21
    '
    'linCollect2
    '
    Me.linCollect2.BackColor = System.Drawing.SystemColors.ControlLight
    Me.linCollect2.Location = New System.Drawing.Point(171, 181)
    Me.linCollect2.Name = "linCollect2"
    Me.linCollect2.Size = New System.Drawing.Size(326, 1)
    Me.linCollect2.TabIndex = 22
    '
    'imgState
    '
    Me.imgState.Cursor = System.Windows.Forms.Cursors.Default
    Me.imgState.Location = New System.Drawing.Point(506, 8)
    Me.imgState.Name = "imgState"
    Me.imgState.Size = New System.Drawing.Size(32, 32)
    Me.imgState.TabIndex = 23
    Me.imgState.TabStop = False
    '
    'lblLateFee5
    '
    Me.lblLateFee5.AutoSize = True
    Me.lblLateFee5.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFee5.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFee5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFee5.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblLateFee5.Location = New System.Drawing.Point(223, 108)
    Me.lblLateFee5.Name = "lblLateFee5"
    Me.lblLateFee5.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFee5.Size = New System.Drawing.Size(280, 13)
    Me.lblLateFee5.TabIndex = 4
    Me.lblLateFee5.Text = "days from patient responsibilty date that late fee is applied."
    '
    'lblLateFee0
    '
    Me.lblLateFee0.AutoSize = True
    Me.lblLateFee0.BackColor = System.Drawing.Color.Transparent
    Me.lblLateFee0.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLateFee0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLateFee0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblLateFee0.Location = New System.Drawing.Point(171, 8)
    Me.lblLateFee0.Name = "lblLateFee0"
    Me.lblLateFee0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLateFee0.Size = New System.Drawing.Size(88, 13)
    Me.lblLateFee0.TabIndex = 2
    Me.lblLateFee0.Text = "Late Fee Options"
    '
    'linCollect1
    '
    Me.linCollect1.BackColor = System.Drawing.SystemColors.ControlLight
    Me.linCollect1.Location = New System.Drawing.Point(258, 15)
    Me.linCollect1.Name = "linCollect1"
    Me.linCollect1.Size = New System.Drawing.Size(240, 1)
    Me.linCollect1.TabIndex = 24
    '
    'linCollect0
    '
    Me.linCollect0.BackColor = System.Drawing.SystemColors.ControlDark
    Me.linCollect0.Location = New System.Drawing.Point(258, 14)
    Me.linCollect0.Name = "linCollect0"
    Me.linCollect0.Size = New System.Drawing.Size(240, 1)
    Me.linCollect0.TabIndex = 25
    '
    'txtLateFeePerc
    '
    Me.txtLateFeePerc.DecimalPlaces = 2
    Me.txtLateFeePerc.Location = New System.Drawing.Point(171, 154)
    Me.txtLateFeePerc.Maximum = New Decimal(New Integer() {9999, 0, 0, 131072})
    Me.txtLateFeePerc.Name = "txtLateFeePerc"
    Me.txtLateFeePerc.Size = New System.Drawing.Size(51, 20)
    Me.txtLateFeePerc.TabIndex = 26
    '
    'lblSIMSelectionMsg
    '
    Me.lblSIMSelectionMsg.AutoSize = True
    Me.lblSIMSelectionMsg.BackColor = System.Drawing.Color.Transparent
    Me.lblSIMSelectionMsg.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblSIMSelectionMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblSIMSelectionMsg.ForeColor = System.Drawing.Color.Red
    Me.lblSIMSelectionMsg.Location = New System.Drawing.Point(6, 239)
    Me.lblSIMSelectionMsg.Name = "lblSIMSelectionMsg"
    Me.lblSIMSelectionMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblSIMSelectionMsg.Size = New System.Drawing.Size(15, 13)
    Me.lblSIMSelectionMsg.TabIndex = 27
    Me.lblSIMSelectionMsg.Text = "**"
    '
    'frmStatementLateFee
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ClientSize = New System.Drawing.Size(568, 254)
    Me.Controls.Add(Me.lblSIMSelectionMsg)
    Me.Controls.Add(Me.txtLateFeePerc)
    Me.Controls.Add(Me.fraSearch)
    Me.Controls.Add(Me.optFeePerc1)
    Me.Controls.Add(Me.optFeePerc0)
    Me.Controls.Add(Me.pnlLateFee)
    Me.Controls.Add(Me.cmdOk)
    Me.Controls.Add(Me.cmdCancel)
    Me.Controls.Add(Me.txtDays)
    Me.Controls.Add(Me.lblInfo)
    Me.Controls.Add(Me.linCollect3)
    Me.Controls.Add(Me.linCollect2)
    Me.Controls.Add(Me.imgState)
    Me.Controls.Add(Me.lblLateFee5)
    Me.Controls.Add(Me.lblLateFee0)
    Me.Controls.Add(Me.linCollect1)
    Me.Controls.Add(Me.linCollect0)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Location = New System.Drawing.Point(251, 156)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmStatementLateFee"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Late Fee"
    Me.fraSearch.ResumeLayout(False)
    Me.fraSearch.PerformLayout()
    CType(Me.lstSIMS, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlLateFee.ResumeLayout(False)
    CType(Me.txtDays, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.imgState, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtLateFeePerc, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents txtLateFeePerc As System.Windows.Forms.NumericUpDown
  Public WithEvents lblSIMSelectionMsg As System.Windows.Forms.Label
#End Region
End Class
