<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmUserLocationPrefs
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		SetControlArrays()
	End Sub

	Private Sub SetControlArrays()
		On Error Resume Next
		cmdDemote.SetIndex(_cmdDemote_0, 0)
		cmdDemote.SetIndex(_cmdDemote_1, 1)
		cmdPromote.SetIndex(_cmdPromote_0, 0)
		cmdPromote.SetIndex(_cmdPromote_1, 1)
		lblLabel.SetIndex(_lblLabel_71, CType(71, Short))
		lblLabel.SetIndex(_lblLabel_72, CType(72, Short))
		lblLogon.SetIndex(_lblLogon_1, CType(1, Short))
		lblLogon.SetIndex(_lblLogon_0, CType(0, Short))
		lblLogon.SetIndex(_lblLogon_3, CType(3, Short))
		lblLogon.SetIndex(_lblLogon_2, CType(2, Short))
		lblLogon.SetIndex(_lblLogon_14, CType(14, Short))
		lblLogon.SetIndex(_lblLogon_12, CType(12, Short))
		lblLogon.SetIndex(_lblLogon_11, CType(11, Short))
		lblLogon.SetIndex(_lblLogon_10, CType(10, Short))
		lblLogon.SetIndex(_lblLogon_9, CType(9, Short))
		lblLogon.SetIndex(_lblLogon_8, CType(8, Short))
		lblLogon.SetIndex(_lblLogon_7, CType(7, Short))
		lblLogon.SetIndex(_lblLogon_6, CType(6, Short))
		lblLogon.SetIndex(_lblLogon_5, CType(5, Short))
		linHorizontal.SetIndex(_linHorizontal_2, CType(2, Short))
		linHorizontal.SetIndex(_linHorizontal_17, CType(17, Short))
		linHorizontal.SetIndex(_linHorizontal_16, CType(16, Short))
		linHorizontal.SetIndex(_linHorizontal_5, CType(5, Short))
		linHorizontal.SetIndex(_linHorizontal_4, CType(4, Short))
		linHorizontal.SetIndex(_linHorizontal_0, CType(0, Short))
		linHorizontal.SetIndex(_linHorizontal_1, CType(1, Short))
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			Me.Location = New Point(-9999, -9999)
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents _linHorizontal_2 As UI.MITAREXLine
	Public WithEvents _linHorizontal_17 As UI.MITAREXLine
	Public WithEvents _linHorizontal_16 As UI.MITAREXLine
	Public WithEvents _lblLogon_1 As System.Windows.Forms.Label
	Public WithEvents _linHorizontal_5 As UI.MITAREXLine
	Public WithEvents _linHorizontal_4 As UI.MITAREXLine
	Public WithEvents _linHorizontal_0 As UI.MITAREXLine
	Public WithEvents _linHorizontal_1 As UI.MITAREXLine
	Public WithEvents _lblLogon_0 As System.Windows.Forms.Label
	Public WithEvents _vseUserPrefs_0 As UI.MITAREXTabPage
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents chkDefault As System.Windows.Forms.CheckBox
	Public WithEvents fraGeneral As System.Windows.Forms.GroupBox
	Public WithEvents _lblLogon_3 As System.Windows.Forms.Label
	Public WithEvents _lblLogon_2 As System.Windows.Forms.Label
	Public WithEvents _lblLogon_14 As System.Windows.Forms.Label
	Public WithEvents _lblLogon_12 As System.Windows.Forms.Label
	Public WithEvents _lblLogon_11 As System.Windows.Forms.Label
	Public WithEvents _lblLogon_10 As System.Windows.Forms.Label
	Public WithEvents _lblLogon_9 As System.Windows.Forms.Label
	Public WithEvents _lblLogon_8 As System.Windows.Forms.Label
	Public WithEvents _lblLogon_7 As System.Windows.Forms.Label
	Public WithEvents _lblLogon_6 As System.Windows.Forms.Label
	Public WithEvents _lblLogon_5 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lstLocations As ListBox.MITAREXListBox
	Public WithEvents _cmdPromote_0 As UI.MITAREXFpBtn
	Public WithEvents _cmdDemote_0 As UI.MITAREXFpBtn
	Public WithEvents _cmdPromote_1 As UI.MITAREXFpBtn
	Public WithEvents _cmdDemote_1 As UI.MITAREXFpBtn
	Public WithEvents lblDayFields As System.Windows.Forms.Label
	Public WithEvents _vseUserPrefs_6 As UI.MITAREXTabPage
	Public WithEvents chkExpandResults As System.Windows.Forms.CheckBox
	Public WithEvents fraSearchOptions As System.Windows.Forms.GroupBox
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents lbAnnotationFontSize As System.Windows.Forms.Label
	Public WithEvents _lblAssColor_1 As System.Windows.Forms.Label
	Public WithEvents _lblAssColor_0 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents fraViewer As System.Windows.Forms.GroupBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_71 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_72 As System.Windows.Forms.Label
	Public WithEvents txtUserPrefName As UI.MITAREXMaskedTextBoxEx
	Public WithEvents imgCheck As System.Windows.Forms.PictureBox
	Public WithEvents lblUserPrefName As System.Windows.Forms.Label
	Public WithEvents imgForm As System.Windows.Forms.PictureBox
	Public WithEvents cmdDemote As UI.MITAREXFpBtnArray
	Public WithEvents cmdPromote As UI.MITAREXFpBtnArray
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblLogon As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linHorizontal As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents vseUserPrefs As UI.MITAREXTabPageArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserLocationPrefs))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.imgForm = New System.Windows.Forms.PictureBox
		Me.imgCheck = New System.Windows.Forms.PictureBox
		Me.lblUserPrefName = New System.Windows.Forms.Label
		Me.cmdDemote = New UI.MITAREXFpBtnArray
		Me.cmdPromote = New UI.MITAREXFpBtnArray
		Me.txtUserPrefName = New UI.MITAREXMaskedTextBoxEx
		Me._vseUserPrefs_0 = New UI.MITAREXTabPage
		Me._vseUserPrefs_6 = New UI.MITAREXTabPage
		Me.chkLimitEHRReports = New System.Windows.Forms.CheckBox
		Me.chkLimitEPMReports = New System.Windows.Forms.CheckBox
		Me.chkLimitEHRLocations = New System.Windows.Forms.CheckBox
		Me.chkLimitEPMLocations = New System.Windows.Forms.CheckBox
		Me.lstLocations = New ListBox.MITAREXListBox
		Me._cmdPromote_0 = New UI.MITAREXFpBtn
		Me._cmdDemote_0 = New UI.MITAREXFpBtn
		Me._cmdPromote_1 = New UI.MITAREXFpBtn
		Me._cmdDemote_1 = New UI.MITAREXFpBtn
		Me.lblDayFields = New System.Windows.Forms.Label
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me._linHorizontal_2 = New UI.MITAREXLine
		Me._linHorizontal_17 = New UI.MITAREXLine
		Me._linHorizontal_16 = New UI.MITAREXLine
		Me._lblLogon_1 = New System.Windows.Forms.Label
		Me._linHorizontal_5 = New UI.MITAREXLine
		Me._linHorizontal_4 = New UI.MITAREXLine
		Me._linHorizontal_0 = New UI.MITAREXLine
		Me._linHorizontal_1 = New UI.MITAREXLine
		Me._lblLogon_0 = New System.Windows.Forms.Label
		Me.fraGeneral = New System.Windows.Forms.GroupBox
		Me.chkDefault = New System.Windows.Forms.CheckBox
		Me._lblLogon_3 = New System.Windows.Forms.Label
		Me._lblLogon_2 = New System.Windows.Forms.Label
		Me._lblLogon_14 = New System.Windows.Forms.Label
		Me._lblLogon_12 = New System.Windows.Forms.Label
		Me._lblLogon_11 = New System.Windows.Forms.Label
		Me._lblLogon_10 = New System.Windows.Forms.Label
		Me._lblLogon_9 = New System.Windows.Forms.Label
		Me._lblLogon_8 = New System.Windows.Forms.Label
		Me._lblLogon_7 = New System.Windows.Forms.Label
		Me._lblLogon_6 = New System.Windows.Forms.Label
		Me._lblLogon_5 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.fraViewer = New System.Windows.Forms.GroupBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.lbAnnotationFontSize = New System.Windows.Forms.Label
		Me._lblAssColor_1 = New System.Windows.Forms.Label
		Me._lblAssColor_0 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me._lblLabel_71 = New System.Windows.Forms.Label
		Me._lblLabel_72 = New System.Windows.Forms.Label
		Me.vseUserPrefs = New UI.MITAREXTabPageArray
		Me.tabPreferences = New UI.MITAREXTabControl
		CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgCheck, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdDemote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdPromote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUserPrefName, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseUserPrefs_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseUserPrefs_6, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseUserPrefs_6.SuspendLayout()
		CType(Me.lstLocations, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vseUserPrefs, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tabPreferences, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabPreferences.SuspendLayout()
		Me.SuspendLayout()
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(521, 516)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(438, 516)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 3
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'imgForm
		'
		Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgForm.Location = New System.Drawing.Point(558, 8)
		Me.imgForm.Name = "imgForm"
		Me.imgForm.Size = New System.Drawing.Size(32, 32)
		Me.imgForm.TabIndex = 121
		Me.imgForm.TabStop = False
		'imgCheck
		'
		Me.imgCheck.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgCheck.Location = New System.Drawing.Point(0, 0)
		Me.imgCheck.Name = "imgCheck"
		Me.imgCheck.Size = New System.Drawing.Size(22, 20)
		Me.imgCheck.TabIndex = 120
		Me.imgCheck.TabStop = False
		Me.imgCheck.Visible = False
		'lblUserPrefName
		'
		Me.lblUserPrefName.AutoSize = True
		Me.lblUserPrefName.BackColor = System.Drawing.Color.Transparent
		Me.lblUserPrefName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUserPrefName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUserPrefName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUserPrefName.Location = New System.Drawing.Point(8, 8)
		Me.lblUserPrefName.Name = "lblUserPrefName"
		Me.lblUserPrefName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUserPrefName.Size = New System.Drawing.Size(152, 13)
		Me.lblUserPrefName.TabIndex = 120
		Me.lblUserPrefName.Text = "Default User Preference Name"
		'cmdDemote
		'
		Me.cmdDemote.Capacity = 4
		Me.cmdDemote.Name = Nothing
		'cmdPromote
		'
		Me.cmdPromote.Capacity = 4
		Me.cmdPromote.Name = Nothing
		'txtUserPrefName
		'
		Me.txtUserPrefName.AcceptsReturn = True
		Me.txtUserPrefName.AllowCharacterTableCharacters = False
		Me.txtUserPrefName.AllowSpaces = False
		Me.txtUserPrefName.AnyCharacter = False
		Me.txtUserPrefName.CapitalizeFirsCharacterofWords = True
		Me.txtUserPrefName.HidePromptOnLeave = True
		Me.txtUserPrefName.Location = New System.Drawing.Point(8, 24)
		Me.txtUserPrefName.LowerCaseathruz = False
		Me.txtUserPrefName.Name = "txtUserPrefName"
		Me.txtUserPrefName.Numeric0thru9 = False
		Me.txtUserPrefName.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtUserPrefName.Size = New System.Drawing.Size(186, 20)
		Me.txtUserPrefName.TabIndex = 119
		Me.txtUserPrefName.UpperCaseAthruZ = False
		'_vseUserPrefs_0
		'
		Me._vseUserPrefs_0.Caption = "&General"
		Me._vseUserPrefs_0.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseUserPrefs_0.Location = New System.Drawing.Point(0, 0)
		Me._vseUserPrefs_0.Name = "_vseUserPrefs_0"
		Me._vseUserPrefs_0.Size = New System.Drawing.Size(586, 478)
		Me._vseUserPrefs_0.TabIndex = 1
		Me._vseUserPrefs_0.Text = "&General"
		'_vseUserPrefs_6
		'
		Me._vseUserPrefs_6.Caption = "Locat&ions"
		Me._vseUserPrefs_6.Controls.Add(Me.chkLimitEHRReports)
		Me._vseUserPrefs_6.Controls.Add(Me.chkLimitEPMReports)
		Me._vseUserPrefs_6.Controls.Add(Me.chkLimitEHRLocations)
		Me._vseUserPrefs_6.Controls.Add(Me.chkLimitEPMLocations)
		Me._vseUserPrefs_6.Controls.Add(Me.lstLocations)
		Me._vseUserPrefs_6.Controls.Add(Me._cmdPromote_0)
		Me._vseUserPrefs_6.Controls.Add(Me._cmdDemote_0)
		Me._vseUserPrefs_6.Controls.Add(Me._cmdPromote_1)
		Me._vseUserPrefs_6.Controls.Add(Me._cmdDemote_1)
		Me._vseUserPrefs_6.Controls.Add(Me.lblDayFields)
		Me._vseUserPrefs_6.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseUserPrefs_6.Location = New System.Drawing.Point(0, 0)
		Me._vseUserPrefs_6.Name = "_vseUserPrefs_6"
		Me._vseUserPrefs_6.Size = New System.Drawing.Size(590, 502)
		Me._vseUserPrefs_6.TabIndex = 47
		Me._vseUserPrefs_6.Text = "Locat&ions"
		'chkLimitEHRReports
		'
		Me.chkLimitEHRReports.AutoSize = True
		Me.chkLimitEHRReports.Location = New System.Drawing.Point(8, 243)
		Me.chkLimitEHRReports.Name = "chkLimitEHRReports"
		Me.chkLimitEHRReports.Size = New System.Drawing.Size(241, 17)
		Me.chkLimitEHRReports.TabIndex = 76
		Me.chkLimitEHRReports.Text = "Limit EHR reporting to only preferred locations"
		Me.chkLimitEHRReports.UseVisualStyleBackColor = True
		'chkLimitEPMReports
		'
		Me.chkLimitEPMReports.AutoSize = True
		Me.chkLimitEPMReports.Location = New System.Drawing.Point(8, 220)
		Me.chkLimitEPMReports.Name = "chkLimitEPMReports"
		Me.chkLimitEPMReports.Size = New System.Drawing.Size(241, 17)
		Me.chkLimitEPMReports.TabIndex = 75
		Me.chkLimitEPMReports.Text = "Limit EPM reporting to only preferred locations"
		Me.chkLimitEPMReports.UseVisualStyleBackColor = True
		'chkLimitEHRLocations
		'
		Me.chkLimitEHRLocations.AutoSize = True
		Me.chkLimitEHRLocations.Location = New System.Drawing.Point(8, 197)
		Me.chkLimitEHRLocations.Name = "chkLimitEHRLocations"
		Me.chkLimitEHRLocations.Size = New System.Drawing.Size(274, 17)
		Me.chkLimitEHRLocations.TabIndex = 74
		Me.chkLimitEHRLocations.Text = "Limit lists of EHR locations to only preferred locations"
		Me.chkLimitEHRLocations.UseVisualStyleBackColor = True
		'chkLimitEPMLocations
		'
		Me.chkLimitEPMLocations.AutoSize = True
		Me.chkLimitEPMLocations.Location = New System.Drawing.Point(8, 174)
		Me.chkLimitEPMLocations.Name = "chkLimitEPMLocations"
		Me.chkLimitEPMLocations.Size = New System.Drawing.Size(274, 17)
		Me.chkLimitEPMLocations.TabIndex = 73
		Me.chkLimitEPMLocations.Text = "Limit lists of EPM locations to only preferred locations"
		Me.chkLimitEPMLocations.UseVisualStyleBackColor = True
		'lstLocations
		'
		Me.lstLocations.AutoIndexResetTopDown = True
		Me.lstLocations.AutoKeySearch = False
		Me.lstLocations.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstLocations.CellEditLimit = 0
		Me.lstLocations.CharMode = ListBox.MITAREXListBox.CharModes.NumberOnly
		Me.lstLocations.ForeColor = System.Drawing.SystemColors.InactiveCaption
		Me.lstLocations.HotTracking = False
		Me.lstLocations.IgnoreSearchEvents = False
		Me.lstLocations.IsSizing = False
		Me.lstLocations.Location = New System.Drawing.Point(8, 24)
		Me.lstLocations.Name = "lstLocations"
		Me.lstLocations.Parent = Me._vseUserPrefs_6
		Me.lstLocations.RowColTextStyle = ListBox.AlignConstants.flexAlignLeftTop
		Me.lstLocations.ScrollTips = False
		Me.lstLocations.Size = New System.Drawing.Size(204, 144)
		Me.lstLocations.TabIndex = 48
		Me.lstLocations.UseManualScrolls = False
		'_cmdPromote_0
		'
		Me._cmdPromote_0.BorderWidth = 0
		Me._cmdPromote_0.CellCount = 0
		Me._cmdPromote_0.CellHeight = 0
		Me._cmdPromote_0.CellIndex = 0
		Me._cmdPromote_0.CellLeft = 0
		Me._cmdPromote_0.CellTop = 0
		Me._cmdPromote_0.CellWidth = 0
		Me._cmdPromote_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_0.Image = CType(resources.GetObject("_cmdPromote_0.Image"), System.Drawing.Image)
		Me._cmdPromote_0.IsComboButton = False
		Me._cmdPromote_0.Location = New System.Drawing.Point(218, 70)
		Me._cmdPromote_0.Name = "_cmdPromote_0"
		Me._cmdPromote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_0.TabIndex = 69
		Me._cmdPromote_0.ToolTipText = ""
		Me._cmdPromote_0.Value = 0
		'_cmdDemote_0
		'
		Me._cmdDemote_0.BorderWidth = 0
		Me._cmdDemote_0.CellCount = 0
		Me._cmdDemote_0.CellHeight = 0
		Me._cmdDemote_0.CellIndex = 0
		Me._cmdDemote_0.CellLeft = 0
		Me._cmdDemote_0.CellTop = 0
		Me._cmdDemote_0.CellWidth = 0
		Me._cmdDemote_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_0.Image = CType(resources.GetObject("_cmdDemote_0.Image"), System.Drawing.Image)
		Me._cmdDemote_0.IsComboButton = False
		Me._cmdDemote_0.Location = New System.Drawing.Point(218, 96)
		Me._cmdDemote_0.Name = "_cmdDemote_0"
		Me._cmdDemote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_0.TabIndex = 70
		Me._cmdDemote_0.ToolTipText = ""
		Me._cmdDemote_0.Value = 0
		'_cmdPromote_1
		'
		Me._cmdPromote_1.BorderWidth = 0
		Me._cmdPromote_1.CellCount = 0
		Me._cmdPromote_1.CellHeight = 0
		Me._cmdPromote_1.CellIndex = 0
		Me._cmdPromote_1.CellLeft = 0
		Me._cmdPromote_1.CellTop = 0
		Me._cmdPromote_1.CellWidth = 0
		Me._cmdPromote_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_1.Image = CType(resources.GetObject("_cmdPromote_1.Image"), System.Drawing.Image)
		Me._cmdPromote_1.IsComboButton = False
		Me._cmdPromote_1.Location = New System.Drawing.Point(218, 44)
		Me._cmdPromote_1.Name = "_cmdPromote_1"
		Me._cmdPromote_1.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_1.TabIndex = 71
		Me._cmdPromote_1.ToolTipText = ""
		Me._cmdPromote_1.Value = 0
		'_cmdDemote_1
		'
		Me._cmdDemote_1.BorderWidth = 0
		Me._cmdDemote_1.CellCount = 0
		Me._cmdDemote_1.CellHeight = 0
		Me._cmdDemote_1.CellIndex = 0
		Me._cmdDemote_1.CellLeft = 0
		Me._cmdDemote_1.CellTop = 0
		Me._cmdDemote_1.CellWidth = 0
		Me._cmdDemote_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_1.Image = CType(resources.GetObject("_cmdDemote_1.Image"), System.Drawing.Image)
		Me._cmdDemote_1.IsComboButton = False
		Me._cmdDemote_1.Location = New System.Drawing.Point(218, 122)
		Me._cmdDemote_1.Name = "_cmdDemote_1"
		Me._cmdDemote_1.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_1.TabIndex = 72
		Me._cmdDemote_1.ToolTipText = ""
		Me._cmdDemote_1.Value = 0
		'lblDayFields
		'
		Me.lblDayFields.AutoSize = True
		Me.lblDayFields.BackColor = System.Drawing.SystemColors.Control
		Me.lblDayFields.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDayFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDayFields.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDayFields.Location = New System.Drawing.Point(5, 8)
		Me.lblDayFields.Name = "lblDayFields"
		Me.lblDayFields.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDayFields.Size = New System.Drawing.Size(99, 13)
		Me.lblDayFields.TabIndex = 49
		Me.lblDayFields.Text = "Preferred Locations"
		'Frame1
		'
		Me.Frame1.Location = New System.Drawing.Point(0, 0)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(200, 100)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		'_linHorizontal_2
		'
		Me._linHorizontal_2.Location = New System.Drawing.Point(0, 0)
		Me._linHorizontal_2.Name = "_linHorizontal_2"
		Me._linHorizontal_2.Size = New System.Drawing.Size(100, 23)
		Me._linHorizontal_2.TabIndex = 0
		'_linHorizontal_17
		'
		Me._linHorizontal_17.Location = New System.Drawing.Point(0, 0)
		Me._linHorizontal_17.Name = "_linHorizontal_17"
		Me._linHorizontal_17.Size = New System.Drawing.Size(100, 23)
		Me._linHorizontal_17.TabIndex = 0
		'_linHorizontal_16
		'
		Me._linHorizontal_16.Location = New System.Drawing.Point(0, 0)
		Me._linHorizontal_16.Name = "_linHorizontal_16"
		Me._linHorizontal_16.Size = New System.Drawing.Size(100, 23)
		Me._linHorizontal_16.TabIndex = 0
		'_lblLogon_1
		'
		Me._lblLogon_1.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_1.Name = "_lblLogon_1"
		Me._lblLogon_1.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_1.TabIndex = 0
		'_linHorizontal_5
		'
		Me._linHorizontal_5.Location = New System.Drawing.Point(0, 0)
		Me._linHorizontal_5.Name = "_linHorizontal_5"
		Me._linHorizontal_5.Size = New System.Drawing.Size(100, 23)
		Me._linHorizontal_5.TabIndex = 0
		'_linHorizontal_4
		'
		Me._linHorizontal_4.Location = New System.Drawing.Point(0, 0)
		Me._linHorizontal_4.Name = "_linHorizontal_4"
		Me._linHorizontal_4.Size = New System.Drawing.Size(100, 23)
		Me._linHorizontal_4.TabIndex = 0
		'_linHorizontal_0
		'
		Me._linHorizontal_0.Location = New System.Drawing.Point(0, 0)
		Me._linHorizontal_0.Name = "_linHorizontal_0"
		Me._linHorizontal_0.Size = New System.Drawing.Size(100, 23)
		Me._linHorizontal_0.TabIndex = 0
		'_linHorizontal_1
		'
		Me._linHorizontal_1.Location = New System.Drawing.Point(0, 0)
		Me._linHorizontal_1.Name = "_linHorizontal_1"
		Me._linHorizontal_1.Size = New System.Drawing.Size(100, 23)
		Me._linHorizontal_1.TabIndex = 0
		'_lblLogon_0
		'
		Me._lblLogon_0.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_0.Name = "_lblLogon_0"
		Me._lblLogon_0.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_0.TabIndex = 0
		'fraGeneral
		'
		Me.fraGeneral.Location = New System.Drawing.Point(0, 0)
		Me.fraGeneral.Name = "fraGeneral"
		Me.fraGeneral.Size = New System.Drawing.Size(200, 100)
		Me.fraGeneral.TabIndex = 0
		Me.fraGeneral.TabStop = False
		'chkDefault
		'
		Me.chkDefault.Location = New System.Drawing.Point(0, 0)
		Me.chkDefault.Name = "chkDefault"
		Me.chkDefault.Size = New System.Drawing.Size(104, 24)
		Me.chkDefault.TabIndex = 0
		'_lblLogon_3
		'
		Me._lblLogon_3.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_3.Name = "_lblLogon_3"
		Me._lblLogon_3.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_3.TabIndex = 0
		'_lblLogon_2
		'
		Me._lblLogon_2.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_2.Name = "_lblLogon_2"
		Me._lblLogon_2.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_2.TabIndex = 0
		'_lblLogon_14
		'
		Me._lblLogon_14.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_14.Name = "_lblLogon_14"
		Me._lblLogon_14.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_14.TabIndex = 0
		'_lblLogon_12
		'
		Me._lblLogon_12.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_12.Name = "_lblLogon_12"
		Me._lblLogon_12.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_12.TabIndex = 0
		'_lblLogon_11
		'
		Me._lblLogon_11.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_11.Name = "_lblLogon_11"
		Me._lblLogon_11.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_11.TabIndex = 0
		'_lblLogon_10
		'
		Me._lblLogon_10.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_10.Name = "_lblLogon_10"
		Me._lblLogon_10.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_10.TabIndex = 0
		'_lblLogon_9
		'
		Me._lblLogon_9.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_9.Name = "_lblLogon_9"
		Me._lblLogon_9.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_9.TabIndex = 0
		'_lblLogon_8
		'
		Me._lblLogon_8.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_8.Name = "_lblLogon_8"
		Me._lblLogon_8.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_8.TabIndex = 0
		'_lblLogon_7
		'
		Me._lblLogon_7.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_7.Name = "_lblLogon_7"
		Me._lblLogon_7.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_7.TabIndex = 0
		'_lblLogon_6
		'
		Me._lblLogon_6.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_6.Name = "_lblLogon_6"
		Me._lblLogon_6.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_6.TabIndex = 0
		'_lblLogon_5
		'
		Me._lblLogon_5.Location = New System.Drawing.Point(0, 0)
		Me._lblLogon_5.Name = "_lblLogon_5"
		Me._lblLogon_5.Size = New System.Drawing.Size(100, 23)
		Me._lblLogon_5.TabIndex = 0
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(0, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(100, 23)
		Me.Label1.TabIndex = 0
		'fraViewer
		'
		Me.fraViewer.Location = New System.Drawing.Point(0, 0)
		Me.fraViewer.Name = "fraViewer"
		Me.fraViewer.Size = New System.Drawing.Size(200, 100)
		Me.fraViewer.TabIndex = 0
		Me.fraViewer.TabStop = False
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(0, 0)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(100, 23)
		Me.Label8.TabIndex = 0
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(0, 0)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(100, 23)
		Me.Label6.TabIndex = 0
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(0, 0)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(100, 23)
		Me.Label7.TabIndex = 0
		'lbAnnotationFontSize
		'
		Me.lbAnnotationFontSize.Location = New System.Drawing.Point(0, 0)
		Me.lbAnnotationFontSize.Name = "lbAnnotationFontSize"
		Me.lbAnnotationFontSize.Size = New System.Drawing.Size(100, 23)
		Me.lbAnnotationFontSize.TabIndex = 0
		'_lblAssColor_1
		'
		Me._lblAssColor_1.Location = New System.Drawing.Point(0, 0)
		Me._lblAssColor_1.Name = "_lblAssColor_1"
		Me._lblAssColor_1.Size = New System.Drawing.Size(100, 23)
		Me._lblAssColor_1.TabIndex = 0
		'_lblAssColor_0
		'
		Me._lblAssColor_0.Location = New System.Drawing.Point(0, 0)
		Me._lblAssColor_0.Name = "_lblAssColor_0"
		Me._lblAssColor_0.Size = New System.Drawing.Size(100, 23)
		Me._lblAssColor_0.TabIndex = 0
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(0, 0)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(100, 23)
		Me.Label5.TabIndex = 0
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(0, 0)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(100, 23)
		Me.Label4.TabIndex = 0
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(0, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(100, 23)
		Me.Label2.TabIndex = 0
		'_lblLabel_71
		'
		Me._lblLabel_71.Location = New System.Drawing.Point(0, 0)
		Me._lblLabel_71.Name = "_lblLabel_71"
		Me._lblLabel_71.Size = New System.Drawing.Size(100, 23)
		Me._lblLabel_71.TabIndex = 0
		'_lblLabel_72
		'
		Me._lblLabel_72.Location = New System.Drawing.Point(0, 0)
		Me._lblLabel_72.Name = "_lblLabel_72"
		Me._lblLabel_72.Size = New System.Drawing.Size(100, 23)
		Me._lblLabel_72.TabIndex = 0
		'
		'vseUserPrefs
		'
		Me.vseUserPrefs.Capacity = 16
		Me.vseUserPrefs.Name = Nothing
		'
		'tabPreferences
		'
		Me.tabPreferences.Alignment = System.Windows.Forms.TabAlignment.Top
		Me.tabPreferences.CurrTab = 0
		Me.tabPreferences.FlatMode = False
		Me.tabPreferences.Location = New System.Drawing.Point(8, 8)
		Me.tabPreferences.MinTabWidth = 40
		Me.tabPreferences.MultiRow = False
		Me.tabPreferences.Name = "tabPreferences"
		Me.tabPreferences.Processing = False
		Me.tabPreferences.Size = New System.Drawing.Size(590, 502)
		Me.tabPreferences.TabIndex = 0
		Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_0)
		Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_6)
		Me.tabPreferences.TabsPerPage = 10
		'frmUserLocationPrefs
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(608, 550)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.tabPreferences)
		Me.Controls.Add(Me.txtUserPrefName)
		Me.Controls.Add(Me.imgCheck)
		Me.Controls.Add(Me.lblUserPrefName)
		Me.Controls.Add(Me.imgForm)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(226, 235)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmUserLocationPrefs"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "User Preferences"
		CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgCheck, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdDemote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdPromote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtUserPrefName, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vseUserPrefs_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vseUserPrefs_6, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vseUserPrefs_6.ResumeLayout(False)
		Me._vseUserPrefs_6.PerformLayout()
		CType(Me.lstLocations, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.vseUserPrefs, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.tabPreferences, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tabPreferences.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents tabPreferences As UI.MITAREXTabControl
	Friend WithEvents chkLimitEHRLocations As System.Windows.Forms.CheckBox
	Friend WithEvents chkLimitEPMLocations As System.Windows.Forms.CheckBox
	Friend WithEvents chkLimitEHRReports As System.Windows.Forms.CheckBox
	Friend WithEvents chkLimitEPMReports As System.Windows.Forms.CheckBox
#End Region
End Class
