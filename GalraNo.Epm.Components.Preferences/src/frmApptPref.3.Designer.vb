Partial Friend Class frmApptPref
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmApptPref))
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.tabPrefs = New GalraNo.Epm.Components.UI.MITAREXTabControl
		Me._vsElastic_0 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkRefreshApptLookup = New System.Windows.Forms.CheckBox
		Me.chkDisplayWorkflowStatus = New System.Windows.Forms.CheckBox
		Me.chkDisplayApptLinkReschedInd = New System.Windows.Forms.CheckBox
		Me.chkDisplayResourceIntervals = New System.Windows.Forms.CheckBox
		Me.chkCheckedOutAppts = New System.Windows.Forms.CheckBox
		Me.chkKeptAppts = New System.Windows.Forms.CheckBox
		Me.chkAppConf = New System.Windows.Forms.CheckBox
		Me.cboStartTime = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._spnDuration_0 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.chkTooltips = New System.Windows.Forms.CheckBox
		Me.chkCategory = New System.Windows.Forms.CheckBox
		Me.chkEventResource = New System.Windows.Forms.CheckBox
		Me.cboDefApptDate = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboView = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboDefApptStatus = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblApptStatus = New System.Windows.Forms.Label
		Me.lblDefApptDate = New System.Windows.Forms.Label
		Me.lblView = New System.Windows.Forms.Label
		Me.lblStartTime = New System.Windows.Forms.Label
		Me._lblMinutes_1 = New System.Windows.Forms.Label
		Me._lblMinutes_0 = New System.Windows.Forms.Label
		Me._vsElastic_1 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkDisplayEventColor = New System.Windows.Forms.CheckBox
		Me.lstResource = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me._cmdPromote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdDemote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.cmdMenu = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._spnDuration_1 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.cboMultiview = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboDefMultiview = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblDefMultiview = New System.Windows.Forms.Label
		Me._lblResource_2 = New System.Windows.Forms.Label
		Me._lblResource_3 = New System.Windows.Forms.Label
		Me._lblResource_1 = New System.Windows.Forms.Label
		Me._lblResource_0 = New System.Windows.Forms.Label
		Me._vsElastic_2 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.lstDaily = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me._cmdPromote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdDemote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.lblDayFields = New System.Windows.Forms.Label
		Me._vsElastic_3 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.lstDefaultResources = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.lstPreferredResources = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me._chkPreferred_0 = New System.Windows.Forms.CheckBox
		Me._cmdPromote_2 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdDemote_2 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdPromote_3 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdDemote_3 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._lblResource_5 = New System.Windows.Forms.Label
		Me._lblResource_4 = New System.Windows.Forms.Label
		Me._vsElastic_4 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.lstPreferredEvents = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.lstPreferredEventChains = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me._cmdDemote_6 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdPromote_6 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._chkPreferred_2 = New System.Windows.Forms.CheckBox
		Me._chkPreferred_1 = New System.Windows.Forms.CheckBox
		Me._cmdDemote_5 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdDemote_4 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdPromote_5 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdPromote_4 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdPromote_7 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdDemote_7 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.lblEvents = New System.Windows.Forms.Label
		Me._vsElastic_5 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._Line2_0 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me.chkSuspApptSearchfromWaitlist = New System.Windows.Forms.CheckBox
		Me.spnNearestFacility = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.chkDistance = New System.Windows.Forms.CheckBox
		Me.chkResourceClass = New System.Windows.Forms.CheckBox
		Me.fraSearchDayOfWeek = New System.Windows.Forms.GroupBox
		Me._chkSearchDayOfWeek_7 = New System.Windows.Forms.CheckBox
		Me._chkSearchDayOfWeek_6 = New System.Windows.Forms.CheckBox
		Me._chkSearchDayOfWeek_5 = New System.Windows.Forms.CheckBox
		Me._chkSearchDayOfWeek_4 = New System.Windows.Forms.CheckBox
		Me._chkSearchDayOfWeek_3 = New System.Windows.Forms.CheckBox
		Me._chkSearchDayOfWeek_2 = New System.Windows.Forms.CheckBox
		Me._chkSearchDayOfWeek_1 = New System.Windows.Forms.CheckBox
		Me._chkSearchDayOfWeek_0 = New System.Windows.Forms.CheckBox
		Me.spnSearchNextAppt = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.chkDisplayChain = New System.Windows.Forms.CheckBox
		Me.chkApptQuickBookMode = New System.Windows.Forms.CheckBox
		Me.cboDefaultEndDateInterval = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._Line2_2 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._Line1_2 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me.lblWaitlist = New System.Windows.Forms.Label
		Me.lblDefaultEndTime = New System.Windows.Forms.Label
		Me._Line2_1 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._Line1_1 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me.lblApptSearch = New System.Windows.Forms.Label
		Me._Line1_0 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me.lblASDefaults = New System.Windows.Forms.Label
		Me.lblSearchAppts = New System.Windows.Forms.Label
		Me.lblSearchFindNext = New System.Windows.Forms.Label
		Me._vsElastic_6 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.lstCustomToolTips = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me._cmdDemote_8 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdDemote_9 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdPromote_8 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdPromote_9 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.spnCustomToolTipDelay = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.lblCustomToolTipDelay = New System.Windows.Forms.Label
		Me.lblCustomToolTip = New System.Windows.Forms.Label
		Me.txtUserPrefName = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.lblUserPrefName = New System.Windows.Forms.Label
		Me.Line1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.Line2 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.chkPreferred = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkSearchDayOfWeek = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.lblMinutes = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblResource = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		CType(Me.tabPrefs, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabPrefs.SuspendLayout()
		CType(Me._vsElastic_0, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsElastic_0.SuspendLayout()
		CType(Me.cboStartTime, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnDuration_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefApptDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboView, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefApptStatus, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsElastic_1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsElastic_1.SuspendLayout()
		CType(Me.lstResource, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnDuration_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMultiview, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefMultiview, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsElastic_2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsElastic_2.SuspendLayout()
		CType(Me.lstDaily, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsElastic_3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsElastic_3.SuspendLayout()
		CType(Me.lstDefaultResources, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lstPreferredResources, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsElastic_4, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsElastic_4.SuspendLayout()
		CType(Me.lstPreferredEvents, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lstPreferredEventChains, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsElastic_5, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsElastic_5.SuspendLayout()
		CType(Me.spnNearestFacility, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraSearchDayOfWeek.SuspendLayout()
		CType(Me.spnSearchNextAppt, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefaultEndDateInterval, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsElastic_6, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsElastic_6.SuspendLayout()
		CType(Me.lstCustomToolTips, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_8, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_9, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_8, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_9, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnCustomToolTipDelay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUserPrefName, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Line1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Line2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkPreferred, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkSearchDayOfWeek, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblResource, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(341, 358)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 14
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(423, 358)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(75, 27)
		Me.cmdClose.TabIndex = 16
		Me.cmdClose.Text = "Close"
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'tabPrefs
		'
		Me.tabPrefs.Alignment = System.Windows.Forms.TabAlignment.Top
		Me.tabPrefs.CurrTab = CType(0, Short)
		Me.tabPrefs.FlatMode = False
		Me.tabPrefs.Location = New System.Drawing.Point(8, 8)
		Me.tabPrefs.MinTabWidth = 60
		Me.tabPrefs.MultiRow = False
		Me.tabPrefs.Name = "tabPrefs"
		Me.tabPrefs.Processing = False
		Me.tabPrefs.Size = New System.Drawing.Size(490, 342)
		Me.tabPrefs.TabIndex = 2
		Me.tabPrefs.TabPages.Add(Me._vsElastic_0)
		Me.tabPrefs.TabPages.Add(Me._vsElastic_1)
		Me.tabPrefs.TabPages.Add(Me._vsElastic_2)
		Me.tabPrefs.TabPages.Add(Me._vsElastic_3)
		Me.tabPrefs.TabPages.Add(Me._vsElastic_4)
		Me.tabPrefs.TabPages.Add(Me._vsElastic_5)
		Me.tabPrefs.TabPages.Add(Me._vsElastic_6)
		Me.tabPrefs.TabsPerPage = 3
		'
		'_vsElastic_0
		'
		Me._vsElastic_0.Caption = "&General"
		Me._vsElastic_0.Controls.Add(Me.chkRefreshApptLookup)
		Me._vsElastic_0.Controls.Add(Me.chkDisplayWorkflowStatus)
		Me._vsElastic_0.Controls.Add(Me.chkDisplayApptLinkReschedInd)
		Me._vsElastic_0.Controls.Add(Me.chkDisplayResourceIntervals)
		Me._vsElastic_0.Controls.Add(Me.chkCheckedOutAppts)
		Me._vsElastic_0.Controls.Add(Me.chkKeptAppts)
		Me._vsElastic_0.Controls.Add(Me.chkAppConf)
		Me._vsElastic_0.Controls.Add(Me.cboStartTime)
		Me._vsElastic_0.Controls.Add(Me._spnDuration_0)
		Me._vsElastic_0.Controls.Add(Me.chkTooltips)
		Me._vsElastic_0.Controls.Add(Me.chkCategory)
		Me._vsElastic_0.Controls.Add(Me.chkEventResource)
		Me._vsElastic_0.Controls.Add(Me.cboDefApptDate)
		Me._vsElastic_0.Controls.Add(Me.cboView)
		Me._vsElastic_0.Controls.Add(Me.cboDefApptStatus)
		Me._vsElastic_0.Controls.Add(Me.lblApptStatus)
		Me._vsElastic_0.Controls.Add(Me.lblDefApptDate)
		Me._vsElastic_0.Controls.Add(Me.lblView)
		Me._vsElastic_0.Controls.Add(Me.lblStartTime)
		Me._vsElastic_0.Controls.Add(Me._lblMinutes_1)
		Me._vsElastic_0.Controls.Add(Me._lblMinutes_0)
		Me._vsElastic_0.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsElastic_0.Location = New System.Drawing.Point(0, 0)
		Me._vsElastic_0.Name = "_vsElastic_0"
		Me._vsElastic_0.Size = New System.Drawing.Size(486, 318)
		Me._vsElastic_0.TabIndex = 4
		Me._vsElastic_0.Text = "&General"
		'
		'chkRefreshApptLookup
		'
		Me.chkRefreshApptLookup.AutoSize = True
		Me.chkRefreshApptLookup.Location = New System.Drawing.Point(8, 294)
		Me.chkRefreshApptLookup.Name = "chkRefreshApptLookup"
		Me.chkRefreshApptLookup.Size = New System.Drawing.Size(450, 17)
		Me.chkRefreshApptLookup.TabIndex = 101
		Me.chkRefreshApptLookup.Text = "Do not refresh appointment lookup or daily appointment report after updating appo" & _
				 "intments"
		Me.chkRefreshApptLookup.UseVisualStyleBackColor = True
		'
		'chkDisplayWorkflowStatus
		'
		Me.chkDisplayWorkflowStatus.BackColor = System.Drawing.SystemColors.Control
		Me.chkDisplayWorkflowStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDisplayWorkflowStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkDisplayWorkflowStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDisplayWorkflowStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDisplayWorkflowStatus.Location = New System.Drawing.Point(8, 274)
		Me.chkDisplayWorkflowStatus.Name = "chkDisplayWorkflowStatus"
		Me.chkDisplayWorkflowStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDisplayWorkflowStatus.Size = New System.Drawing.Size(444, 18)
		Me.chkDisplayWorkflowStatus.TabIndex = 100
		Me.chkDisplayWorkflowStatus.Text = "Display appointment text in Workflow status color"
		Me.chkDisplayWorkflowStatus.UseVisualStyleBackColor = False
		'
		'chkDisplayApptLinkReschedInd
		'
		Me.chkDisplayApptLinkReschedInd.BackColor = System.Drawing.SystemColors.Control
		Me.chkDisplayApptLinkReschedInd.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDisplayApptLinkReschedInd.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkDisplayApptLinkReschedInd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDisplayApptLinkReschedInd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDisplayApptLinkReschedInd.Location = New System.Drawing.Point(8, 237)
		Me.chkDisplayApptLinkReschedInd.Name = "chkDisplayApptLinkReschedInd"
		Me.chkDisplayApptLinkReschedInd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDisplayApptLinkReschedInd.Size = New System.Drawing.Size(459, 18)
		Me.chkDisplayApptLinkReschedInd.TabIndex = 99
		Me.chkDisplayApptLinkReschedInd.Text = "Display notification when rescheduling an appointment that is linked to other app" & _
				 "ointments"
		Me.chkDisplayApptLinkReschedInd.UseVisualStyleBackColor = False
		'
		'chkDisplayResourceIntervals
		'
		Me.chkDisplayResourceIntervals.BackColor = System.Drawing.SystemColors.Control
		Me.chkDisplayResourceIntervals.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDisplayResourceIntervals.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkDisplayResourceIntervals.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDisplayResourceIntervals.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDisplayResourceIntervals.Location = New System.Drawing.Point(8, 255)
		Me.chkDisplayResourceIntervals.Name = "chkDisplayResourceIntervals"
		Me.chkDisplayResourceIntervals.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDisplayResourceIntervals.Size = New System.Drawing.Size(444, 18)
		Me.chkDisplayResourceIntervals.TabIndex = 98
		Me.chkDisplayResourceIntervals.Text = "Display resource intervals in Multi-View column headers"
		Me.chkDisplayResourceIntervals.UseVisualStyleBackColor = False
		'
		'chkCheckedOutAppts
		'
		Me.chkCheckedOutAppts.BackColor = System.Drawing.SystemColors.Control
		Me.chkCheckedOutAppts.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCheckedOutAppts.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkCheckedOutAppts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCheckedOutAppts.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCheckedOutAppts.Location = New System.Drawing.Point(8, 219)
		Me.chkCheckedOutAppts.Name = "chkCheckedOutAppts"
		Me.chkCheckedOutAppts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCheckedOutAppts.Size = New System.Drawing.Size(430, 18)
		Me.chkCheckedOutAppts.TabIndex = 45
		Me.chkCheckedOutAppts.Text = "Bold checked out appointments on appointment book"
		Me.chkCheckedOutAppts.UseVisualStyleBackColor = False
		'
		'chkKeptAppts
		'
		Me.chkKeptAppts.BackColor = System.Drawing.SystemColors.Control
		Me.chkKeptAppts.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkKeptAppts.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkKeptAppts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkKeptAppts.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkKeptAppts.Location = New System.Drawing.Point(8, 201)
		Me.chkKeptAppts.Name = "chkKeptAppts"
		Me.chkKeptAppts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkKeptAppts.Size = New System.Drawing.Size(430, 18)
		Me.chkKeptAppts.TabIndex = 42
		Me.chkKeptAppts.Text = "Strikethrough kept appointments on appointment book"
		Me.chkKeptAppts.UseVisualStyleBackColor = False
		'
		'chkAppConf
		'
		Me.chkAppConf.BackColor = System.Drawing.SystemColors.Control
		Me.chkAppConf.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAppConf.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkAppConf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAppConf.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAppConf.Location = New System.Drawing.Point(8, 183)
		Me.chkAppConf.Name = "chkAppConf"
		Me.chkAppConf.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAppConf.Size = New System.Drawing.Size(430, 18)
		Me.chkAppConf.TabIndex = 39
		Me.chkAppConf.Text = "Show appointment confirmation after scheduling appointment"
		Me.chkAppConf.UseVisualStyleBackColor = False
		'
		'cboStartTime
		'
		Me.cboStartTime.AddSelectedItemTextToCombo = True
		Me.cboStartTime.AutoKeySearch = True
		Me.cboStartTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboStartTime.BulkUpdate = False
		Me.cboStartTime.CalledFromTasking = False
		Me.cboStartTime.CheckList = False
		Me.cboStartTime.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboStyleDropDownList
		Me.cboStartTime.GrandeItemList = False
		Me.cboStartTime.Indented = False
		Me.cboStartTime.Location = New System.Drawing.Point(8, 63)
		Me.cboStartTime.MaxDropDownLines = 8
		Me.cboStartTime.MaxListItems = 2147483647
		Me.cboStartTime.MultiSelect = False
		Me.cboStartTime.Name = "cboStartTime"
		Me.cboStartTime.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboStartTime.Separator = ";"
		Me.cboStartTime.Size = New System.Drawing.Size(113, 21)
		Me.cboStartTime.TabIndex = 29
		'
		'_spnDuration_0
		'
		Me._spnDuration_0.Location = New System.Drawing.Point(8, 22)
		Me._spnDuration_0.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
		Me._spnDuration_0.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
		Me._spnDuration_0.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
		Me._spnDuration_0.Name = "_spnDuration_0"
		Me._spnDuration_0.Size = New System.Drawing.Size(49, 20)
		Me._spnDuration_0.TabIndex = 27
		'
		'chkTooltips
		'
		Me.chkTooltips.BackColor = System.Drawing.SystemColors.Control
		Me.chkTooltips.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkTooltips.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkTooltips.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTooltips.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTooltips.Location = New System.Drawing.Point(8, 165)
		Me.chkTooltips.Name = "chkTooltips"
		Me.chkTooltips.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkTooltips.Size = New System.Drawing.Size(424, 18)
		Me.chkTooltips.TabIndex = 25
		Me.chkTooltips.Text = "Show category and location tooltips on appointment book"
		Me.chkTooltips.UseVisualStyleBackColor = False
		'
		'chkCategory
		'
		Me.chkCategory.BackColor = System.Drawing.SystemColors.Control
		Me.chkCategory.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCategory.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCategory.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCategory.Location = New System.Drawing.Point(8, 147)
		Me.chkCategory.Name = "chkCategory"
		Me.chkCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCategory.Size = New System.Drawing.Size(444, 18)
		Me.chkCategory.TabIndex = 1
		Me.chkCategory.Text = "Only show category specific events for appointment start time/resource selected"
		Me.chkCategory.UseVisualStyleBackColor = False
		'
		'chkEventResource
		'
		Me.chkEventResource.BackColor = System.Drawing.SystemColors.Control
		Me.chkEventResource.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkEventResource.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkEventResource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkEventResource.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkEventResource.Location = New System.Drawing.Point(8, 129)
		Me.chkEventResource.Name = "chkEventResource"
		Me.chkEventResource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkEventResource.Size = New System.Drawing.Size(399, 18)
		Me.chkEventResource.TabIndex = 0
		Me.chkEventResource.Text = "Automatically select default resource(s) when creating new appointment"
		Me.chkEventResource.UseVisualStyleBackColor = False
		'
		'cboDefApptDate
		'
		Me.cboDefApptDate.AddSelectedItemTextToCombo = True
		Me.cboDefApptDate.AutoKeySearch = True
		Me.cboDefApptDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboDefApptDate.BulkUpdate = False
		Me.cboDefApptDate.CalledFromTasking = False
		Me.cboDefApptDate.CheckList = False
		Me.cboDefApptDate.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboStyleDropDownList
		Me.cboDefApptDate.GrandeItemList = False
		Me.cboDefApptDate.Indented = False
		Me.cboDefApptDate.Location = New System.Drawing.Point(168, 63)
		Me.cboDefApptDate.MaxDropDownLines = 8
		Me.cboDefApptDate.MaxListItems = 2147483647
		Me.cboDefApptDate.MultiSelect = False
		Me.cboDefApptDate.Name = "cboDefApptDate"
		Me.cboDefApptDate.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboDefApptDate.Separator = ";"
		Me.cboDefApptDate.Size = New System.Drawing.Size(113, 21)
		Me.cboDefApptDate.TabIndex = 30
		'
		'cboView
		'
		Me.cboView.AddSelectedItemTextToCombo = True
		Me.cboView.AutoKeySearch = True
		Me.cboView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboView.BulkUpdate = False
		Me.cboView.CalledFromTasking = False
		Me.cboView.CheckList = False
		Me.cboView.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboStyleDropDownList
		Me.cboView.GrandeItemList = False
		Me.cboView.Indented = False
		Me.cboView.Location = New System.Drawing.Point(8, 103)
		Me.cboView.MaxDropDownLines = 8
		Me.cboView.MaxListItems = 2147483647
		Me.cboView.MultiSelect = False
		Me.cboView.Name = "cboView"
		Me.cboView.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboView.Separator = ";"
		Me.cboView.Size = New System.Drawing.Size(113, 21)
		Me.cboView.TabIndex = 31
		'
		'cboDefApptStatus
		'
		Me.cboDefApptStatus.AddSelectedItemTextToCombo = True
		Me.cboDefApptStatus.AutoKeySearch = True
		Me.cboDefApptStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboDefApptStatus.BulkUpdate = False
		Me.cboDefApptStatus.CalledFromTasking = False
		Me.cboDefApptStatus.CheckList = True
		Me.cboDefApptStatus.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboStyleDropDownList
		Me.cboDefApptStatus.GrandeItemList = False
		Me.cboDefApptStatus.Indented = False
		Me.cboDefApptStatus.Location = New System.Drawing.Point(168, 103)
		Me.cboDefApptStatus.MaxDropDownLines = 8
		Me.cboDefApptStatus.MaxListItems = 2147483647
		Me.cboDefApptStatus.MultiSelect = True
		Me.cboDefApptStatus.Name = "cboDefApptStatus"
		Me.cboDefApptStatus.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboDefApptStatus.Separator = ";"
		Me.cboDefApptStatus.Size = New System.Drawing.Size(113, 21)
		Me.cboDefApptStatus.TabIndex = 40
		'
		'lblApptStatus
		'
		Me.lblApptStatus.AutoSize = True
		Me.lblApptStatus.BackColor = System.Drawing.Color.Transparent
		Me.lblApptStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblApptStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblApptStatus.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblApptStatus.Location = New System.Drawing.Point(165, 89)
		Me.lblApptStatus.Name = "lblApptStatus"
		Me.lblApptStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblApptStatus.Size = New System.Drawing.Size(168, 13)
		Me.lblApptStatus.TabIndex = 41
		Me.lblApptStatus.Text = "Default appointment lookup status"
		'
		'lblDefApptDate
		'
		Me.lblDefApptDate.AutoSize = True
		Me.lblDefApptDate.BackColor = System.Drawing.Color.Transparent
		Me.lblDefApptDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDefApptDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDefApptDate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblDefApptDate.Location = New System.Drawing.Point(165, 49)
		Me.lblDefApptDate.Name = "lblDefApptDate"
		Me.lblDefApptDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDefApptDate.Size = New System.Drawing.Size(161, 13)
		Me.lblDefApptDate.TabIndex = 26
		Me.lblDefApptDate.Text = "Default appointment lookup date"
		'
		'lblView
		'
		Me.lblView.AutoSize = True
		Me.lblView.BackColor = System.Drawing.Color.Transparent
		Me.lblView.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblView.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblView.Location = New System.Drawing.Point(5, 89)
		Me.lblView.Name = "lblView"
		Me.lblView.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblView.Size = New System.Drawing.Size(146, 13)
		Me.lblView.TabIndex = 8
		Me.lblView.Text = "Start appt book with this view"
		'
		'lblStartTime
		'
		Me.lblStartTime.AutoSize = True
		Me.lblStartTime.BackColor = System.Drawing.Color.Transparent
		Me.lblStartTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStartTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStartTime.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblStartTime.Location = New System.Drawing.Point(5, 49)
		Me.lblStartTime.Name = "lblStartTime"
		Me.lblStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStartTime.Size = New System.Drawing.Size(135, 13)
		Me.lblStartTime.TabIndex = 7
		Me.lblStartTime.Text = "Default scheduler start time"
		'
		'_lblMinutes_1
		'
		Me._lblMinutes_1.AutoSize = True
		Me._lblMinutes_1.BackColor = System.Drawing.Color.Transparent
		Me._lblMinutes_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblMinutes_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblMinutes_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblMinutes.SetIndex(Me._lblMinutes_1, CType(1, Short))
		Me._lblMinutes_1.Location = New System.Drawing.Point(60, 27)
		Me._lblMinutes_1.Name = "_lblMinutes_1"
		Me._lblMinutes_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblMinutes_1.Size = New System.Drawing.Size(43, 13)
		Me._lblMinutes_1.TabIndex = 6
		Me._lblMinutes_1.Text = "minutes"
		'
		'_lblMinutes_0
		'
		Me._lblMinutes_0.AutoSize = True
		Me._lblMinutes_0.BackColor = System.Drawing.Color.Transparent
		Me._lblMinutes_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblMinutes_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblMinutes_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblMinutes.SetIndex(Me._lblMinutes_0, CType(0, Short))
		Me._lblMinutes_0.Location = New System.Drawing.Point(5, 8)
		Me._lblMinutes_0.Name = "_lblMinutes_0"
		Me._lblMinutes_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblMinutes_0.Size = New System.Drawing.Size(139, 13)
		Me._lblMinutes_0.TabIndex = 5
		Me._lblMinutes_0.Text = "Refresh appointments every"
		'
		'_vsElastic_1
		'
		Me._vsElastic_1.Caption = "&Multi View"
		Me._vsElastic_1.Controls.Add(Me.chkDisplayEventColor)
		Me._vsElastic_1.Controls.Add(Me.lstResource)
		Me._vsElastic_1.Controls.Add(Me._cmdPromote_0)
		Me._vsElastic_1.Controls.Add(Me._cmdDemote_0)
		Me._vsElastic_1.Controls.Add(Me.cmdMenu)
		Me._vsElastic_1.Controls.Add(Me._spnDuration_1)
		Me._vsElastic_1.Controls.Add(Me.cboMultiview)
		Me._vsElastic_1.Controls.Add(Me.cboDefMultiview)
		Me._vsElastic_1.Controls.Add(Me.lblDefMultiview)
		Me._vsElastic_1.Controls.Add(Me._lblResource_2)
		Me._vsElastic_1.Controls.Add(Me._lblResource_3)
		Me._vsElastic_1.Controls.Add(Me._lblResource_1)
		Me._vsElastic_1.Controls.Add(Me._lblResource_0)
		Me._vsElastic_1.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsElastic_1.Location = New System.Drawing.Point(0, 0)
		Me._vsElastic_1.Name = "_vsElastic_1"
		Me._vsElastic_1.Size = New System.Drawing.Size(486, 318)
		Me._vsElastic_1.TabIndex = 9
		Me._vsElastic_1.Text = "&Multi View"
		'
		'chkDisplayEventColor
		'
		Me.chkDisplayEventColor.BackColor = System.Drawing.SystemColors.Control
		Me.chkDisplayEventColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDisplayEventColor.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkDisplayEventColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDisplayEventColor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDisplayEventColor.Location = New System.Drawing.Point(8, 202)
		Me.chkDisplayEventColor.Name = "chkDisplayEventColor"
		Me.chkDisplayEventColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDisplayEventColor.Size = New System.Drawing.Size(444, 18)
		Me.chkDisplayEventColor.TabIndex = 101
		Me.chkDisplayEventColor.Text = "Display event color in scheduled slots"
		Me.chkDisplayEventColor.UseVisualStyleBackColor = False
		'
		'lstResource
		'
		Me.lstResource.AutoIndexResetTopDown = True
		Me.lstResource.AutoKeySearch = False
		Me.lstResource.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstResource.CellEditLimit = 0
		Me.lstResource.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ALL
		Me.lstResource.HotTracking = False
		Me.lstResource.IgnoreSearchEvents = False
		Me.lstResource.IsSizing = False
		Me.lstResource.Location = New System.Drawing.Point(31, 62)
		Me.lstResource.Name = "lstResource"
		Me.lstResource.Parent = Me._vsElastic_1
		Me.lstResource.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
		Me.lstResource.ScrollTips = False
		Me.lstResource.Size = New System.Drawing.Size(174, 130)
		Me.lstResource.TabIndex = 3
		Me.lstResource.UseManualScrolls = False
		'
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
		Me._cmdPromote_0.Location = New System.Drawing.Point(211, 99)
		Me._cmdPromote_0.Name = "_cmdPromote_0"
		Me._cmdPromote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_0.TabIndex = 19
		Me._cmdPromote_0.TabStop = False
		Me._cmdPromote_0.ToolTipText = ""
		Me._cmdPromote_0.Value = 0
		'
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
		Me._cmdDemote_0.Location = New System.Drawing.Point(211, 124)
		Me._cmdDemote_0.Name = "_cmdDemote_0"
		Me._cmdDemote_0.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_0.TabIndex = 20
		Me._cmdDemote_0.TabStop = False
		Me._cmdDemote_0.ToolTipText = ""
		Me._cmdDemote_0.Value = 0
		'
		'cmdMenu
		'
		Me.cmdMenu.BorderWidth = 0
		Me.cmdMenu.CellCount = 0
		Me.cmdMenu.CellHeight = 0
		Me.cmdMenu.CellIndex = 0
		Me.cmdMenu.CellLeft = 0
		Me.cmdMenu.CellTop = 0
		Me.cmdMenu.CellWidth = 0
		Me.cmdMenu.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdMenu.Image = CType(resources.GetObject("cmdMenu.Image"), System.Drawing.Image)
		Me.cmdMenu.IsComboButton = False
		Me.cmdMenu.Location = New System.Drawing.Point(8, 22)
		Me.cmdMenu.Name = "cmdMenu"
		Me.cmdMenu.Size = New System.Drawing.Size(20, 20)
		Me.cmdMenu.TabIndex = 21
		Me.cmdMenu.TabStop = False
		Me.cmdMenu.ToolTipText = ""
		Me.cmdMenu.Value = 0
		'
		'_spnDuration_1
		'
		Me._spnDuration_1.Location = New System.Drawing.Point(246, 49)
		Me._spnDuration_1.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
		Me._spnDuration_1.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
		Me._spnDuration_1.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
		Me._spnDuration_1.Name = "_spnDuration_1"
		Me._spnDuration_1.Size = New System.Drawing.Size(53, 20)
		Me._spnDuration_1.TabIndex = 28
		'
		'cboMultiview
		'
		Me.cboMultiview.AddSelectedItemTextToCombo = True
		Me.cboMultiview.AutoKeySearch = True
		Me.cboMultiview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboMultiview.BulkUpdate = False
		Me.cboMultiview.CalledFromTasking = False
		Me.cboMultiview.CheckList = False
		Me.cboMultiview.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboStyleDropDownList
		Me.cboMultiview.GrandeItemList = False
		Me.cboMultiview.Indented = False
		Me.cboMultiview.Location = New System.Drawing.Point(31, 22)
		Me.cboMultiview.MaxDropDownLines = 8
		Me.cboMultiview.MaxListItems = 2147483647
		Me.cboMultiview.MultiSelect = False
		Me.cboMultiview.Name = "cboMultiview"
		Me.cboMultiview.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboMultiview.Separator = ";"
		Me.cboMultiview.Size = New System.Drawing.Size(174, 21)
		Me.cboMultiview.TabIndex = 32
		'
		'cboDefMultiview
		'
		Me.cboDefMultiview.AddSelectedItemTextToCombo = True
		Me.cboDefMultiview.AutoKeySearch = True
		Me.cboDefMultiview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboDefMultiview.BulkUpdate = False
		Me.cboDefMultiview.CalledFromTasking = False
		Me.cboDefMultiview.CheckList = False
		Me.cboDefMultiview.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboStyleDropDownList
		Me.cboDefMultiview.GrandeItemList = False
		Me.cboDefMultiview.Indented = False
		Me.cboDefMultiview.Location = New System.Drawing.Point(211, 22)
		Me.cboDefMultiview.MaxDropDownLines = 8
		Me.cboDefMultiview.MaxListItems = 2147483647
		Me.cboDefMultiview.MultiSelect = False
		Me.cboDefMultiview.Name = "cboDefMultiview"
		Me.cboDefMultiview.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboDefMultiview.Separator = ";"
		Me.cboDefMultiview.Size = New System.Drawing.Size(174, 21)
		Me.cboDefMultiview.TabIndex = 33
		'
		'lblDefMultiview
		'
		Me.lblDefMultiview.AutoSize = True
		Me.lblDefMultiview.BackColor = System.Drawing.Color.Transparent
		Me.lblDefMultiview.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDefMultiview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDefMultiview.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblDefMultiview.Location = New System.Drawing.Point(208, 8)
		Me.lblDefMultiview.Name = "lblDefMultiview"
		Me.lblDefMultiview.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDefMultiview.Size = New System.Drawing.Size(120, 13)
		Me.lblDefMultiview.TabIndex = 24
		Me.lblDefMultiview.Text = "Default multi-view group"
		'
		'_lblResource_2
		'
		Me._lblResource_2.AutoSize = True
		Me._lblResource_2.BackColor = System.Drawing.Color.Transparent
		Me._lblResource_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblResource_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblResource_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblResource.SetIndex(Me._lblResource_2, CType(2, Short))
		Me._lblResource_2.Location = New System.Drawing.Point(28, 48)
		Me._lblResource_2.Name = "_lblResource_2"
		Me._lblResource_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblResource_2.Size = New System.Drawing.Size(131, 13)
		Me._lblResource_2.TabIndex = 23
		Me._lblResource_2.Text = "Resource Selection/Order"
		'
		'_lblResource_3
		'
		Me._lblResource_3.AutoSize = True
		Me._lblResource_3.BackColor = System.Drawing.Color.Transparent
		Me._lblResource_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblResource_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblResource_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblResource.SetIndex(Me._lblResource_3, CType(3, Short))
		Me._lblResource_3.Location = New System.Drawing.Point(28, 8)
		Me._lblResource_3.Name = "_lblResource_3"
		Me._lblResource_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblResource_3.Size = New System.Drawing.Size(92, 13)
		Me._lblResource_3.TabIndex = 22
		Me._lblResource_3.Text = "Multi-View Groups"
		'
		'_lblResource_1
		'
		Me._lblResource_1.AutoSize = True
		Me._lblResource_1.BackColor = System.Drawing.Color.Transparent
		Me._lblResource_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblResource_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblResource_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblResource.SetIndex(Me._lblResource_1, CType(1, Short))
		Me._lblResource_1.Location = New System.Drawing.Point(302, 54)
		Me._lblResource_1.Name = "_lblResource_1"
		Me._lblResource_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblResource_1.Size = New System.Drawing.Size(111, 13)
		Me._lblResource_1.TabIndex = 18
		Me._lblResource_1.Text = "Resources per screen"
		'
		'_lblResource_0
		'
		Me._lblResource_0.BackColor = System.Drawing.Color.Transparent
		Me._lblResource_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblResource_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblResource_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblResource.SetIndex(Me._lblResource_0, CType(0, Short))
		Me._lblResource_0.Location = New System.Drawing.Point(211, 54)
		Me._lblResource_0.Name = "_lblResource_0"
		Me._lblResource_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblResource_0.Size = New System.Drawing.Size(38, 18)
		Me._lblResource_0.TabIndex = 17
		Me._lblResource_0.Text = "Show"
		'
		'_vsElastic_2
		'
		Me._vsElastic_2.Caption = "&Daily View"
		Me._vsElastic_2.Controls.Add(Me.lstDaily)
		Me._vsElastic_2.Controls.Add(Me._cmdPromote_1)
		Me._vsElastic_2.Controls.Add(Me._cmdDemote_1)
		Me._vsElastic_2.Controls.Add(Me.lblDayFields)
		Me._vsElastic_2.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsElastic_2.Location = New System.Drawing.Point(0, 0)
		Me._vsElastic_2.Name = "_vsElastic_2"
		Me._vsElastic_2.Size = New System.Drawing.Size(490, 342)
		Me._vsElastic_2.TabIndex = 10
		Me._vsElastic_2.Text = "&Daily View"
		'
		'lstDaily
		'
		Me.lstDaily.AutoIndexResetTopDown = True
		Me.lstDaily.AutoKeySearch = False
		Me.lstDaily.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstDaily.CellEditLimit = 0
		Me.lstDaily.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ALL
		Me.lstDaily.HotTracking = False
		Me.lstDaily.IgnoreSearchEvents = False
		Me.lstDaily.IsSizing = False
		Me.lstDaily.Location = New System.Drawing.Point(8, 22)
		Me.lstDaily.Name = "lstDaily"
		Me.lstDaily.Parent = Me._vsElastic_2
		Me.lstDaily.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
		Me.lstDaily.ScrollTips = False
		Me.lstDaily.Size = New System.Drawing.Size(204, 161)
		Me.lstDaily.TabIndex = 12
		Me.lstDaily.UseManualScrolls = False
		'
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
		Me._cmdPromote_1.Location = New System.Drawing.Point(218, 79)
		Me._cmdPromote_1.Name = "_cmdPromote_1"
		Me._cmdPromote_1.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_1.TabIndex = 13
		Me._cmdPromote_1.TabStop = False
		Me._cmdPromote_1.ToolTipText = ""
		Me._cmdPromote_1.Value = 0
		'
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
		Me._cmdDemote_1.Location = New System.Drawing.Point(218, 105)
		Me._cmdDemote_1.Name = "_cmdDemote_1"
		Me._cmdDemote_1.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_1.TabIndex = 15
		Me._cmdDemote_1.TabStop = False
		Me._cmdDemote_1.ToolTipText = ""
		Me._cmdDemote_1.Value = 0
		'
		'lblDayFields
		'
		Me.lblDayFields.AutoSize = True
		Me.lblDayFields.BackColor = System.Drawing.SystemColors.Control
		Me.lblDayFields.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDayFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDayFields.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDayFields.Location = New System.Drawing.Point(5, 8)
		Me.lblDayFields.Name = "lblDayFields"
		Me.lblDayFields.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDayFields.Size = New System.Drawing.Size(214, 13)
		Me.lblDayFields.TabIndex = 11
		Me.lblDayFields.Text = "Show the following items for an appointment"
		'
		'_vsElastic_3
		'
		Me._vsElastic_3.Caption = "&Resources"
		Me._vsElastic_3.Controls.Add(Me.lstDefaultResources)
		Me._vsElastic_3.Controls.Add(Me.lstPreferredResources)
		Me._vsElastic_3.Controls.Add(Me._chkPreferred_0)
		Me._vsElastic_3.Controls.Add(Me._cmdPromote_2)
		Me._vsElastic_3.Controls.Add(Me._cmdDemote_2)
		Me._vsElastic_3.Controls.Add(Me._cmdPromote_3)
		Me._vsElastic_3.Controls.Add(Me._cmdDemote_3)
		Me._vsElastic_3.Controls.Add(Me._lblResource_5)
		Me._vsElastic_3.Controls.Add(Me._lblResource_4)
		Me._vsElastic_3.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsElastic_3.Location = New System.Drawing.Point(0, 0)
		Me._vsElastic_3.Name = "_vsElastic_3"
		Me._vsElastic_3.Size = New System.Drawing.Size(490, 342)
		Me._vsElastic_3.TabIndex = 34
		Me._vsElastic_3.Text = "&Resources"
		'
		'lstDefaultResources
		'
		Me.lstDefaultResources.AutoIndexResetTopDown = True
		Me.lstDefaultResources.AutoKeySearch = False
		Me.lstDefaultResources.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstDefaultResources.CellEditLimit = 0
		Me.lstDefaultResources.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ALL
		Me.lstDefaultResources.HotTracking = False
		Me.lstDefaultResources.IgnoreSearchEvents = False
		Me.lstDefaultResources.IsSizing = False
		Me.lstDefaultResources.Location = New System.Drawing.Point(8, 166)
		Me.lstDefaultResources.Name = "lstDefaultResources"
		Me.lstDefaultResources.Parent = Me._vsElastic_3
		Me.lstDefaultResources.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
		Me.lstDefaultResources.ScrollTips = False
		Me.lstDefaultResources.Size = New System.Drawing.Size(204, 121)
		Me.lstDefaultResources.TabIndex = 81
		Me.lstDefaultResources.UseManualScrolls = False
		'
		'lstPreferredResources
		'
		Me.lstPreferredResources.AutoIndexResetTopDown = True
		Me.lstPreferredResources.AutoKeySearch = False
		Me.lstPreferredResources.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstPreferredResources.CellEditLimit = 0
		Me.lstPreferredResources.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ALL
		Me.lstPreferredResources.HotTracking = False
		Me.lstPreferredResources.IgnoreSearchEvents = False
		Me.lstPreferredResources.IsSizing = False
		Me.lstPreferredResources.Location = New System.Drawing.Point(8, 22)
		Me.lstPreferredResources.Name = "lstPreferredResources"
		Me.lstPreferredResources.Parent = Me._vsElastic_3
		Me.lstPreferredResources.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
		Me.lstPreferredResources.ScrollTips = False
		Me.lstPreferredResources.Size = New System.Drawing.Size(204, 121)
		Me.lstPreferredResources.TabIndex = 35
		Me.lstPreferredResources.UseManualScrolls = False
		'
		'_chkPreferred_0
		'
		Me._chkPreferred_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkPreferred_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkPreferred_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkPreferred_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkPreferred_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPreferred.SetIndex(Me._chkPreferred_0, CType(0, Short))
		Me._chkPreferred_0.Location = New System.Drawing.Point(256, 22)
		Me._chkPreferred_0.Name = "_chkPreferred_0"
		Me._chkPreferred_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkPreferred_0.Size = New System.Drawing.Size(227, 18)
		Me._chkPreferred_0.TabIndex = 64
		Me._chkPreferred_0.Text = "Only show my preferred resources"
		Me._chkPreferred_0.UseVisualStyleBackColor = False
		'
		'_cmdPromote_2
		'
		Me._cmdPromote_2.BorderWidth = 0
		Me._cmdPromote_2.CellCount = 0
		Me._cmdPromote_2.CellHeight = 0
		Me._cmdPromote_2.CellIndex = 0
		Me._cmdPromote_2.CellLeft = 0
		Me._cmdPromote_2.CellTop = 0
		Me._cmdPromote_2.CellWidth = 0
		Me._cmdPromote_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_2.Image = CType(resources.GetObject("_cmdPromote_2.Image"), System.Drawing.Image)
		Me._cmdPromote_2.IsComboButton = False
		Me._cmdPromote_2.Location = New System.Drawing.Point(218, 55)
		Me._cmdPromote_2.Name = "_cmdPromote_2"
		Me._cmdPromote_2.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_2.TabIndex = 36
		Me._cmdPromote_2.TabStop = False
		Me._cmdPromote_2.ToolTipText = ""
		Me._cmdPromote_2.Value = 0
		'
		'_cmdDemote_2
		'
		Me._cmdDemote_2.BorderWidth = 0
		Me._cmdDemote_2.CellCount = 0
		Me._cmdDemote_2.CellHeight = 0
		Me._cmdDemote_2.CellIndex = 0
		Me._cmdDemote_2.CellLeft = 0
		Me._cmdDemote_2.CellTop = 0
		Me._cmdDemote_2.CellWidth = 0
		Me._cmdDemote_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_2.Image = CType(resources.GetObject("_cmdDemote_2.Image"), System.Drawing.Image)
		Me._cmdDemote_2.IsComboButton = False
		Me._cmdDemote_2.Location = New System.Drawing.Point(218, 81)
		Me._cmdDemote_2.Name = "_cmdDemote_2"
		Me._cmdDemote_2.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_2.TabIndex = 37
		Me._cmdDemote_2.TabStop = False
		Me._cmdDemote_2.ToolTipText = ""
		Me._cmdDemote_2.Value = 0
		'
		'_cmdPromote_3
		'
		Me._cmdPromote_3.BorderWidth = 0
		Me._cmdPromote_3.CellCount = 0
		Me._cmdPromote_3.CellHeight = 0
		Me._cmdPromote_3.CellIndex = 0
		Me._cmdPromote_3.CellLeft = 0
		Me._cmdPromote_3.CellTop = 0
		Me._cmdPromote_3.CellWidth = 0
		Me._cmdPromote_3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_3.Image = CType(resources.GetObject("_cmdPromote_3.Image"), System.Drawing.Image)
		Me._cmdPromote_3.IsComboButton = False
		Me._cmdPromote_3.Location = New System.Drawing.Point(218, 29)
		Me._cmdPromote_3.Name = "_cmdPromote_3"
		Me._cmdPromote_3.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_3.TabIndex = 43
		Me._cmdPromote_3.TabStop = False
		Me._cmdPromote_3.ToolTipText = ""
		Me._cmdPromote_3.Value = 0
		'
		'_cmdDemote_3
		'
		Me._cmdDemote_3.BorderWidth = 0
		Me._cmdDemote_3.CellCount = 0
		Me._cmdDemote_3.CellHeight = 0
		Me._cmdDemote_3.CellIndex = 0
		Me._cmdDemote_3.CellLeft = 0
		Me._cmdDemote_3.CellTop = 0
		Me._cmdDemote_3.CellWidth = 0
		Me._cmdDemote_3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_3.Image = CType(resources.GetObject("_cmdDemote_3.Image"), System.Drawing.Image)
		Me._cmdDemote_3.IsComboButton = False
		Me._cmdDemote_3.Location = New System.Drawing.Point(218, 107)
		Me._cmdDemote_3.Name = "_cmdDemote_3"
		Me._cmdDemote_3.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_3.TabIndex = 44
		Me._cmdDemote_3.TabStop = False
		Me._cmdDemote_3.ToolTipText = ""
		Me._cmdDemote_3.Value = 0
		'
		'_lblResource_5
		'
		Me._lblResource_5.AutoSize = True
		Me._lblResource_5.BackColor = System.Drawing.Color.Transparent
		Me._lblResource_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblResource_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblResource_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblResource.SetIndex(Me._lblResource_5, CType(5, Short))
		Me._lblResource_5.Location = New System.Drawing.Point(5, 152)
		Me._lblResource_5.Name = "_lblResource_5"
		Me._lblResource_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblResource_5.Size = New System.Drawing.Size(202, 13)
		Me._lblResource_5.TabIndex = 82
		Me._lblResource_5.Text = "Default resource(s)/class for Appt Search"
		'
		'_lblResource_4
		'
		Me._lblResource_4.AutoSize = True
		Me._lblResource_4.BackColor = System.Drawing.Color.Transparent
		Me._lblResource_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblResource_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblResource_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblResource.SetIndex(Me._lblResource_4, CType(4, Short))
		Me._lblResource_4.Location = New System.Drawing.Point(5, 8)
		Me._lblResource_4.Name = "_lblResource_4"
		Me._lblResource_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblResource_4.Size = New System.Drawing.Size(99, 13)
		Me._lblResource_4.TabIndex = 38
		Me._lblResource_4.Text = "Preferred resources"
		'
		'_vsElastic_4
		'
		Me._vsElastic_4.Caption = "&Events"
		Me._vsElastic_4.Controls.Add(Me.lstPreferredEvents)
		Me._vsElastic_4.Controls.Add(Me.lstPreferredEventChains)
		Me._vsElastic_4.Controls.Add(Me._cmdDemote_6)
		Me._vsElastic_4.Controls.Add(Me._cmdPromote_6)
		Me._vsElastic_4.Controls.Add(Me._chkPreferred_2)
		Me._vsElastic_4.Controls.Add(Me._chkPreferred_1)
		Me._vsElastic_4.Controls.Add(Me._cmdDemote_5)
		Me._vsElastic_4.Controls.Add(Me._cmdDemote_4)
		Me._vsElastic_4.Controls.Add(Me._cmdPromote_5)
		Me._vsElastic_4.Controls.Add(Me._cmdPromote_4)
		Me._vsElastic_4.Controls.Add(Me._cmdPromote_7)
		Me._vsElastic_4.Controls.Add(Me._cmdDemote_7)
		Me._vsElastic_4.Controls.Add(Me.lblEvents)
		Me._vsElastic_4.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsElastic_4.Location = New System.Drawing.Point(0, 0)
		Me._vsElastic_4.Name = "_vsElastic_4"
		Me._vsElastic_4.Size = New System.Drawing.Size(490, 342)
		Me._vsElastic_4.TabIndex = 46
		Me._vsElastic_4.Text = "&Events"
		'
		'lstPreferredEvents
		'
		Me.lstPreferredEvents.AutoIndexResetTopDown = True
		Me.lstPreferredEvents.AutoKeySearch = False
		Me.lstPreferredEvents.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstPreferredEvents.CellEditLimit = 0
		Me.lstPreferredEvents.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ALL
		Me.lstPreferredEvents.HotTracking = False
		Me.lstPreferredEvents.IgnoreSearchEvents = False
		Me.lstPreferredEvents.IsSizing = False
		Me.lstPreferredEvents.Location = New System.Drawing.Point(8, 22)
		Me.lstPreferredEvents.Name = "lstPreferredEvents"
		Me.lstPreferredEvents.Parent = Me._vsElastic_4
		Me.lstPreferredEvents.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
		Me.lstPreferredEvents.ScrollTips = False
		Me.lstPreferredEvents.Size = New System.Drawing.Size(204, 114)
		Me.lstPreferredEvents.TabIndex = 65
		Me.lstPreferredEvents.UseManualScrolls = False
		'
		'lstPreferredEventChains
		'
		Me.lstPreferredEventChains.AutoIndexResetTopDown = True
		Me.lstPreferredEventChains.AutoKeySearch = False
		Me.lstPreferredEventChains.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstPreferredEventChains.CellEditLimit = 0
		Me.lstPreferredEventChains.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ALL
		Me.lstPreferredEventChains.HotTracking = False
		Me.lstPreferredEventChains.IgnoreSearchEvents = False
		Me.lstPreferredEventChains.IsSizing = False
		Me.lstPreferredEventChains.Location = New System.Drawing.Point(8, 159)
		Me.lstPreferredEventChains.Name = "lstPreferredEventChains"
		Me.lstPreferredEventChains.Parent = Me._vsElastic_4
		Me.lstPreferredEventChains.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
		Me.lstPreferredEventChains.ScrollTips = False
		Me.lstPreferredEventChains.Size = New System.Drawing.Size(204, 114)
		Me.lstPreferredEventChains.TabIndex = 72
		Me.lstPreferredEventChains.UseManualScrolls = False
		'
		'_cmdDemote_6
		'
		Me._cmdDemote_6.BorderWidth = 0
		Me._cmdDemote_6.CellCount = 0
		Me._cmdDemote_6.CellHeight = 0
		Me._cmdDemote_6.CellIndex = 0
		Me._cmdDemote_6.CellLeft = 0
		Me._cmdDemote_6.CellTop = 0
		Me._cmdDemote_6.CellWidth = 0
		Me._cmdDemote_6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_6.Image = CType(resources.GetObject("_cmdDemote_6.Image"), System.Drawing.Image)
		Me._cmdDemote_6.IsComboButton = False
		Me._cmdDemote_6.Location = New System.Drawing.Point(218, 219)
		Me._cmdDemote_6.Name = "_cmdDemote_6"
		Me._cmdDemote_6.Size = New System.Drawing.Size(27, 23)
		Me._cmdDemote_6.TabIndex = 75
		Me._cmdDemote_6.TabStop = False
		Me._cmdDemote_6.ToolTipText = ""
		Me._cmdDemote_6.Value = 0
		'
		'_cmdPromote_6
		'
		Me._cmdPromote_6.BorderWidth = 0
		Me._cmdPromote_6.CellCount = 0
		Me._cmdPromote_6.CellHeight = 0
		Me._cmdPromote_6.CellIndex = 0
		Me._cmdPromote_6.CellLeft = 0
		Me._cmdPromote_6.CellTop = 0
		Me._cmdPromote_6.CellWidth = 0
		Me._cmdPromote_6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_6.Image = CType(resources.GetObject("_cmdPromote_6.Image"), System.Drawing.Image)
		Me._cmdPromote_6.IsComboButton = False
		Me._cmdPromote_6.Location = New System.Drawing.Point(218, 192)
		Me._cmdPromote_6.Name = "_cmdPromote_6"
		Me._cmdPromote_6.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_6.TabIndex = 74
		Me._cmdPromote_6.TabStop = False
		Me._cmdPromote_6.ToolTipText = ""
		Me._cmdPromote_6.Value = 0
		'
		'_chkPreferred_2
		'
		Me._chkPreferred_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkPreferred_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkPreferred_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkPreferred_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkPreferred_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPreferred.SetIndex(Me._chkPreferred_2, CType(2, Short))
		Me._chkPreferred_2.Location = New System.Drawing.Point(8, 277)
		Me._chkPreferred_2.Name = "_chkPreferred_2"
		Me._chkPreferred_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkPreferred_2.Size = New System.Drawing.Size(328, 18)
		Me._chkPreferred_2.TabIndex = 73
		Me._chkPreferred_2.Text = "Only show my preferred event chains"
		Me._chkPreferred_2.UseVisualStyleBackColor = False
		'
		'_chkPreferred_1
		'
		Me._chkPreferred_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkPreferred_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkPreferred_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkPreferred_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkPreferred_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPreferred.SetIndex(Me._chkPreferred_1, CType(1, Short))
		Me._chkPreferred_1.Location = New System.Drawing.Point(8, 141)
		Me._chkPreferred_1.Name = "_chkPreferred_1"
		Me._chkPreferred_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkPreferred_1.Size = New System.Drawing.Size(328, 18)
		Me._chkPreferred_1.TabIndex = 71
		Me._chkPreferred_1.Text = "Only show my preferred events"
		Me._chkPreferred_1.UseVisualStyleBackColor = False
		'
		'_cmdDemote_5
		'
		Me._cmdDemote_5.BorderWidth = 0
		Me._cmdDemote_5.CellCount = 0
		Me._cmdDemote_5.CellHeight = 0
		Me._cmdDemote_5.CellIndex = 0
		Me._cmdDemote_5.CellLeft = 0
		Me._cmdDemote_5.CellTop = 0
		Me._cmdDemote_5.CellWidth = 0
		Me._cmdDemote_5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_5.Image = CType(resources.GetObject("_cmdDemote_5.Image"), System.Drawing.Image)
		Me._cmdDemote_5.IsComboButton = False
		Me._cmdDemote_5.Location = New System.Drawing.Point(218, 104)
		Me._cmdDemote_5.Name = "_cmdDemote_5"
		Me._cmdDemote_5.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_5.TabIndex = 70
		Me._cmdDemote_5.TabStop = False
		Me._cmdDemote_5.ToolTipText = ""
		Me._cmdDemote_5.Value = 0
		'
		'_cmdDemote_4
		'
		Me._cmdDemote_4.BorderWidth = 0
		Me._cmdDemote_4.CellCount = 0
		Me._cmdDemote_4.CellHeight = 0
		Me._cmdDemote_4.CellIndex = 0
		Me._cmdDemote_4.CellLeft = 0
		Me._cmdDemote_4.CellTop = 0
		Me._cmdDemote_4.CellWidth = 0
		Me._cmdDemote_4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_4.Image = CType(resources.GetObject("_cmdDemote_4.Image"), System.Drawing.Image)
		Me._cmdDemote_4.IsComboButton = False
		Me._cmdDemote_4.Location = New System.Drawing.Point(218, 78)
		Me._cmdDemote_4.Name = "_cmdDemote_4"
		Me._cmdDemote_4.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_4.TabIndex = 69
		Me._cmdDemote_4.TabStop = False
		Me._cmdDemote_4.ToolTipText = ""
		Me._cmdDemote_4.Value = 0
		'
		'_cmdPromote_5
		'
		Me._cmdPromote_5.BorderWidth = 0
		Me._cmdPromote_5.CellCount = 0
		Me._cmdPromote_5.CellHeight = 0
		Me._cmdPromote_5.CellIndex = 0
		Me._cmdPromote_5.CellLeft = 0
		Me._cmdPromote_5.CellTop = 0
		Me._cmdPromote_5.CellWidth = 0
		Me._cmdPromote_5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_5.Image = CType(resources.GetObject("_cmdPromote_5.Image"), System.Drawing.Image)
		Me._cmdPromote_5.IsComboButton = False
		Me._cmdPromote_5.Location = New System.Drawing.Point(218, 26)
		Me._cmdPromote_5.Name = "_cmdPromote_5"
		Me._cmdPromote_5.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_5.TabIndex = 68
		Me._cmdPromote_5.TabStop = False
		Me._cmdPromote_5.ToolTipText = ""
		Me._cmdPromote_5.Value = 0
		'
		'_cmdPromote_4
		'
		Me._cmdPromote_4.BorderWidth = 0
		Me._cmdPromote_4.CellCount = 0
		Me._cmdPromote_4.CellHeight = 0
		Me._cmdPromote_4.CellIndex = 0
		Me._cmdPromote_4.CellLeft = 0
		Me._cmdPromote_4.CellTop = 0
		Me._cmdPromote_4.CellWidth = 0
		Me._cmdPromote_4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_4.Image = CType(resources.GetObject("_cmdPromote_4.Image"), System.Drawing.Image)
		Me._cmdPromote_4.IsComboButton = False
		Me._cmdPromote_4.Location = New System.Drawing.Point(218, 52)
		Me._cmdPromote_4.Name = "_cmdPromote_4"
		Me._cmdPromote_4.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_4.TabIndex = 67
		Me._cmdPromote_4.TabStop = False
		Me._cmdPromote_4.ToolTipText = ""
		Me._cmdPromote_4.Value = 0
		'
		'_cmdPromote_7
		'
		Me._cmdPromote_7.BorderWidth = 0
		Me._cmdPromote_7.CellCount = 0
		Me._cmdPromote_7.CellHeight = 0
		Me._cmdPromote_7.CellIndex = 0
		Me._cmdPromote_7.CellLeft = 0
		Me._cmdPromote_7.CellTop = 0
		Me._cmdPromote_7.CellWidth = 0
		Me._cmdPromote_7.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_7.Image = CType(resources.GetObject("_cmdPromote_7.Image"), System.Drawing.Image)
		Me._cmdPromote_7.IsComboButton = False
		Me._cmdPromote_7.Location = New System.Drawing.Point(218, 164)
		Me._cmdPromote_7.Name = "_cmdPromote_7"
		Me._cmdPromote_7.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_7.TabIndex = 78
		Me._cmdPromote_7.TabStop = False
		Me._cmdPromote_7.ToolTipText = ""
		Me._cmdPromote_7.Value = 0
		'
		'_cmdDemote_7
		'
		Me._cmdDemote_7.BorderWidth = 0
		Me._cmdDemote_7.CellCount = 0
		Me._cmdDemote_7.CellHeight = 0
		Me._cmdDemote_7.CellIndex = 0
		Me._cmdDemote_7.CellLeft = 0
		Me._cmdDemote_7.CellTop = 0
		Me._cmdDemote_7.CellWidth = 0
		Me._cmdDemote_7.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_7.Image = CType(resources.GetObject("_cmdDemote_7.Image"), System.Drawing.Image)
		Me._cmdDemote_7.IsComboButton = False
		Me._cmdDemote_7.Location = New System.Drawing.Point(218, 242)
		Me._cmdDemote_7.Name = "_cmdDemote_7"
		Me._cmdDemote_7.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_7.TabIndex = 79
		Me._cmdDemote_7.TabStop = False
		Me._cmdDemote_7.ToolTipText = ""
		Me._cmdDemote_7.Value = 0
		'
		'lblEvents
		'
		Me.lblEvents.AutoSize = True
		Me.lblEvents.BackColor = System.Drawing.Color.Transparent
		Me.lblEvents.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEvents.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEvents.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblEvents.Location = New System.Drawing.Point(5, 8)
		Me.lblEvents.Name = "lblEvents"
		Me.lblEvents.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEvents.Size = New System.Drawing.Size(140, 13)
		Me.lblEvents.TabIndex = 66
		Me.lblEvents.Text = "Select your preferred events"
		'
		'_vsElastic_5
		'
		Me._vsElastic_5.Caption = "&Appt Search/Waitlist"
		Me._vsElastic_5.Controls.Add(Me._Line2_0)
		Me._vsElastic_5.Controls.Add(Me.chkSuspApptSearchfromWaitlist)
		Me._vsElastic_5.Controls.Add(Me.spnNearestFacility)
		Me._vsElastic_5.Controls.Add(Me.chkDistance)
		Me._vsElastic_5.Controls.Add(Me.chkResourceClass)
		Me._vsElastic_5.Controls.Add(Me.fraSearchDayOfWeek)
		Me._vsElastic_5.Controls.Add(Me.spnSearchNextAppt)
		Me._vsElastic_5.Controls.Add(Me.chkDisplayChain)
		Me._vsElastic_5.Controls.Add(Me.chkApptQuickBookMode)
		Me._vsElastic_5.Controls.Add(Me.cboDefaultEndDateInterval)
		Me._vsElastic_5.Controls.Add(Me._Line2_2)
		Me._vsElastic_5.Controls.Add(Me._Line1_2)
		Me._vsElastic_5.Controls.Add(Me.lblWaitlist)
		Me._vsElastic_5.Controls.Add(Me.lblDefaultEndTime)
		Me._vsElastic_5.Controls.Add(Me._Line2_1)
		Me._vsElastic_5.Controls.Add(Me._Line1_1)
		Me._vsElastic_5.Controls.Add(Me.lblApptSearch)
		Me._vsElastic_5.Controls.Add(Me._Line1_0)
		Me._vsElastic_5.Controls.Add(Me.lblASDefaults)
		Me._vsElastic_5.Controls.Add(Me.lblSearchAppts)
		Me._vsElastic_5.Controls.Add(Me.lblSearchFindNext)
		Me._vsElastic_5.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsElastic_5.Location = New System.Drawing.Point(0, 0)
		Me._vsElastic_5.Name = "_vsElastic_5"
		Me._vsElastic_5.Size = New System.Drawing.Size(490, 342)
		Me._vsElastic_5.TabIndex = 47
		Me._vsElastic_5.Text = "&Appt Search/Waitlist"
		'
		'_Line2_0
		'
		Me._Line2_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Line2.SetIndex(Me._Line2_0, CType(0, Short))
		Me._Line2_0.Location = New System.Drawing.Point(50, 262)
		Me._Line2_0.Name = "_Line2_0"
		Me._Line2_0.Size = New System.Drawing.Size(360, 1)
		Me._Line2_0.TabIndex = 91
		'
		'chkSuspApptSearchfromWaitlist
		'
		Me.chkSuspApptSearchfromWaitlist.BackColor = System.Drawing.SystemColors.Control
		Me.chkSuspApptSearchfromWaitlist.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSuspApptSearchfromWaitlist.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkSuspApptSearchfromWaitlist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSuspApptSearchfromWaitlist.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSuspApptSearchfromWaitlist.Location = New System.Drawing.Point(8, 274)
		Me.chkSuspApptSearchfromWaitlist.Name = "chkSuspApptSearchfromWaitlist"
		Me.chkSuspApptSearchfromWaitlist.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSuspApptSearchfromWaitlist.Size = New System.Drawing.Size(362, 18)
		Me.chkSuspApptSearchfromWaitlist.TabIndex = 86
		Me.chkSuspApptSearchfromWaitlist.Text = "Suspend Appointment Search from Waitlist"
		Me.chkSuspApptSearchfromWaitlist.UseVisualStyleBackColor = False
		'
		'spnNearestFacility
		'
		Me.spnNearestFacility.Location = New System.Drawing.Point(91, 203)
		Me.spnNearestFacility.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
		Me.spnNearestFacility.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
		Me.spnNearestFacility.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
		Me.spnNearestFacility.Name = "spnNearestFacility"
		Me.spnNearestFacility.Size = New System.Drawing.Size(48, 20)
		Me.spnNearestFacility.TabIndex = 62
		'
		'chkDistance
		'
		Me.chkDistance.BackColor = System.Drawing.SystemColors.Control
		Me.chkDistance.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDistance.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDistance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDistance.Location = New System.Drawing.Point(8, 205)
		Me.chkDistance.Name = "chkDistance"
		Me.chkDistance.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDistance.Size = New System.Drawing.Size(353, 18)
		Me.chkDistance.TabIndex = 80
		Me.chkDistance.Text = "Search within                 miles of zip code"
		Me.chkDistance.UseVisualStyleBackColor = False
		'
		'chkResourceClass
		'
		Me.chkResourceClass.BackColor = System.Drawing.SystemColors.Control
		Me.chkResourceClass.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkResourceClass.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkResourceClass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkResourceClass.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkResourceClass.Location = New System.Drawing.Point(8, 146)
		Me.chkResourceClass.Name = "chkResourceClass"
		Me.chkResourceClass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkResourceClass.Size = New System.Drawing.Size(353, 18)
		Me.chkResourceClass.TabIndex = 63
		Me.chkResourceClass.Text = "Display resources before classes"
		Me.chkResourceClass.UseVisualStyleBackColor = False
		'
		'fraSearchDayOfWeek
		'
		Me.fraSearchDayOfWeek.BackColor = System.Drawing.SystemColors.Control
		Me.fraSearchDayOfWeek.Controls.Add(Me._chkSearchDayOfWeek_7)
		Me.fraSearchDayOfWeek.Controls.Add(Me._chkSearchDayOfWeek_6)
		Me.fraSearchDayOfWeek.Controls.Add(Me._chkSearchDayOfWeek_5)
		Me.fraSearchDayOfWeek.Controls.Add(Me._chkSearchDayOfWeek_4)
		Me.fraSearchDayOfWeek.Controls.Add(Me._chkSearchDayOfWeek_3)
		Me.fraSearchDayOfWeek.Controls.Add(Me._chkSearchDayOfWeek_2)
		Me.fraSearchDayOfWeek.Controls.Add(Me._chkSearchDayOfWeek_1)
		Me.fraSearchDayOfWeek.Controls.Add(Me._chkSearchDayOfWeek_0)
		Me.fraSearchDayOfWeek.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSearchDayOfWeek.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSearchDayOfWeek.Location = New System.Drawing.Point(8, 67)
		Me.fraSearchDayOfWeek.Name = "fraSearchDayOfWeek"
		Me.fraSearchDayOfWeek.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSearchDayOfWeek.Size = New System.Drawing.Size(243, 56)
		Me.fraSearchDayOfWeek.TabIndex = 53
		Me.fraSearchDayOfWeek.TabStop = False
		Me.fraSearchDayOfWeek.Text = "Day of Week"
		'
		'_chkSearchDayOfWeek_7
		'
		Me._chkSearchDayOfWeek_7.BackColor = System.Drawing.SystemColors.Control
		Me._chkSearchDayOfWeek_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkSearchDayOfWeek_7.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkSearchDayOfWeek_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkSearchDayOfWeek_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSearchDayOfWeek.SetIndex(Me._chkSearchDayOfWeek_7, CType(7, Short))
		Me._chkSearchDayOfWeek_7.Location = New System.Drawing.Point(130, 35)
		Me._chkSearchDayOfWeek_7.Name = "_chkSearchDayOfWeek_7"
		Me._chkSearchDayOfWeek_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkSearchDayOfWeek_7.Size = New System.Drawing.Size(96, 17)
		Me._chkSearchDayOfWeek_7.TabIndex = 61
		Me._chkSearchDayOfWeek_7.Text = "No Preference"
		Me._chkSearchDayOfWeek_7.UseVisualStyleBackColor = False
		'
		'_chkSearchDayOfWeek_6
		'
		Me._chkSearchDayOfWeek_6.BackColor = System.Drawing.SystemColors.Control
		Me._chkSearchDayOfWeek_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkSearchDayOfWeek_6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkSearchDayOfWeek_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkSearchDayOfWeek_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSearchDayOfWeek.SetIndex(Me._chkSearchDayOfWeek_6, CType(6, Short))
		Me._chkSearchDayOfWeek_6.Location = New System.Drawing.Point(56, 35)
		Me._chkSearchDayOfWeek_6.Name = "_chkSearchDayOfWeek_6"
		Me._chkSearchDayOfWeek_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkSearchDayOfWeek_6.Size = New System.Drawing.Size(43, 17)
		Me._chkSearchDayOfWeek_6.TabIndex = 60
		Me._chkSearchDayOfWeek_6.Text = "Sun"
		Me._chkSearchDayOfWeek_6.UseVisualStyleBackColor = False
		'
		'_chkSearchDayOfWeek_5
		'
		Me._chkSearchDayOfWeek_5.BackColor = System.Drawing.SystemColors.Control
		Me._chkSearchDayOfWeek_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkSearchDayOfWeek_5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkSearchDayOfWeek_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkSearchDayOfWeek_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSearchDayOfWeek.SetIndex(Me._chkSearchDayOfWeek_5, CType(5, Short))
		Me._chkSearchDayOfWeek_5.Location = New System.Drawing.Point(10, 35)
		Me._chkSearchDayOfWeek_5.Name = "_chkSearchDayOfWeek_5"
		Me._chkSearchDayOfWeek_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkSearchDayOfWeek_5.Size = New System.Drawing.Size(43, 17)
		Me._chkSearchDayOfWeek_5.TabIndex = 59
		Me._chkSearchDayOfWeek_5.Text = "Sat"
		Me._chkSearchDayOfWeek_5.UseVisualStyleBackColor = False
		'
		'_chkSearchDayOfWeek_4
		'
		Me._chkSearchDayOfWeek_4.BackColor = System.Drawing.SystemColors.Control
		Me._chkSearchDayOfWeek_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkSearchDayOfWeek_4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkSearchDayOfWeek_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkSearchDayOfWeek_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSearchDayOfWeek.SetIndex(Me._chkSearchDayOfWeek_4, CType(4, Short))
		Me._chkSearchDayOfWeek_4.Location = New System.Drawing.Point(194, 17)
		Me._chkSearchDayOfWeek_4.Name = "_chkSearchDayOfWeek_4"
		Me._chkSearchDayOfWeek_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkSearchDayOfWeek_4.Size = New System.Drawing.Size(43, 17)
		Me._chkSearchDayOfWeek_4.TabIndex = 58
		Me._chkSearchDayOfWeek_4.Text = "Fri"
		Me._chkSearchDayOfWeek_4.UseVisualStyleBackColor = False
		'
		'_chkSearchDayOfWeek_3
		'
		Me._chkSearchDayOfWeek_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkSearchDayOfWeek_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkSearchDayOfWeek_3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkSearchDayOfWeek_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkSearchDayOfWeek_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSearchDayOfWeek.SetIndex(Me._chkSearchDayOfWeek_3, CType(3, Short))
		Me._chkSearchDayOfWeek_3.Location = New System.Drawing.Point(148, 17)
		Me._chkSearchDayOfWeek_3.Name = "_chkSearchDayOfWeek_3"
		Me._chkSearchDayOfWeek_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkSearchDayOfWeek_3.Size = New System.Drawing.Size(43, 17)
		Me._chkSearchDayOfWeek_3.TabIndex = 57
		Me._chkSearchDayOfWeek_3.Text = "Thu"
		Me._chkSearchDayOfWeek_3.UseVisualStyleBackColor = False
		'
		'_chkSearchDayOfWeek_2
		'
		Me._chkSearchDayOfWeek_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkSearchDayOfWeek_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkSearchDayOfWeek_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkSearchDayOfWeek_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkSearchDayOfWeek_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSearchDayOfWeek.SetIndex(Me._chkSearchDayOfWeek_2, CType(2, Short))
		Me._chkSearchDayOfWeek_2.Location = New System.Drawing.Point(102, 17)
		Me._chkSearchDayOfWeek_2.Name = "_chkSearchDayOfWeek_2"
		Me._chkSearchDayOfWeek_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkSearchDayOfWeek_2.Size = New System.Drawing.Size(43, 17)
		Me._chkSearchDayOfWeek_2.TabIndex = 56
		Me._chkSearchDayOfWeek_2.Text = "Wed"
		Me._chkSearchDayOfWeek_2.UseVisualStyleBackColor = False
		'
		'_chkSearchDayOfWeek_1
		'
		Me._chkSearchDayOfWeek_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkSearchDayOfWeek_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkSearchDayOfWeek_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkSearchDayOfWeek_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkSearchDayOfWeek_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSearchDayOfWeek.SetIndex(Me._chkSearchDayOfWeek_1, CType(1, Short))
		Me._chkSearchDayOfWeek_1.Location = New System.Drawing.Point(56, 17)
		Me._chkSearchDayOfWeek_1.Name = "_chkSearchDayOfWeek_1"
		Me._chkSearchDayOfWeek_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkSearchDayOfWeek_1.Size = New System.Drawing.Size(43, 17)
		Me._chkSearchDayOfWeek_1.TabIndex = 55
		Me._chkSearchDayOfWeek_1.Text = "Tue"
		Me._chkSearchDayOfWeek_1.UseVisualStyleBackColor = False
		'
		'_chkSearchDayOfWeek_0
		'
		Me._chkSearchDayOfWeek_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkSearchDayOfWeek_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkSearchDayOfWeek_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._chkSearchDayOfWeek_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkSearchDayOfWeek_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSearchDayOfWeek.SetIndex(Me._chkSearchDayOfWeek_0, CType(0, Short))
		Me._chkSearchDayOfWeek_0.Location = New System.Drawing.Point(10, 17)
		Me._chkSearchDayOfWeek_0.Name = "_chkSearchDayOfWeek_0"
		Me._chkSearchDayOfWeek_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkSearchDayOfWeek_0.Size = New System.Drawing.Size(43, 17)
		Me._chkSearchDayOfWeek_0.TabIndex = 54
		Me._chkSearchDayOfWeek_0.Text = "Mon"
		Me._chkSearchDayOfWeek_0.UseVisualStyleBackColor = False
		'
		'spnSearchNextAppt
		'
		Me.spnSearchNextAppt.Location = New System.Drawing.Point(8, 40)
		Me.spnSearchNextAppt.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
		Me.spnSearchNextAppt.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
		Me.spnSearchNextAppt.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
		Me.spnSearchNextAppt.Name = "spnSearchNextAppt"
		Me.spnSearchNextAppt.Size = New System.Drawing.Size(49, 20)
		Me.spnSearchNextAppt.TabIndex = 52
		'
		'chkDisplayChain
		'
		Me.chkDisplayChain.BackColor = System.Drawing.SystemColors.Control
		Me.chkDisplayChain.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDisplayChain.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkDisplayChain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDisplayChain.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDisplayChain.Location = New System.Drawing.Point(8, 164)
		Me.chkDisplayChain.Name = "chkDisplayChain"
		Me.chkDisplayChain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDisplayChain.Size = New System.Drawing.Size(388, 18)
		Me.chkDisplayChain.TabIndex = 49
		Me.chkDisplayChain.Text = "Display event chains before events"
		Me.chkDisplayChain.UseVisualStyleBackColor = False
		'
		'chkApptQuickBookMode
		'
		Me.chkApptQuickBookMode.BackColor = System.Drawing.SystemColors.Control
		Me.chkApptQuickBookMode.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkApptQuickBookMode.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkApptQuickBookMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkApptQuickBookMode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkApptQuickBookMode.Location = New System.Drawing.Point(8, 183)
		Me.chkApptQuickBookMode.Name = "chkApptQuickBookMode"
		Me.chkApptQuickBookMode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkApptQuickBookMode.Size = New System.Drawing.Size(353, 18)
		Me.chkApptQuickBookMode.TabIndex = 48
		Me.chkApptQuickBookMode.Text = "Only show event/chains for appointment"
		Me.chkApptQuickBookMode.UseVisualStyleBackColor = False
		'
		'cboDefaultEndDateInterval
		'
		Me.cboDefaultEndDateInterval.AddSelectedItemTextToCombo = True
		Me.cboDefaultEndDateInterval.AutoKeySearch = True
		Me.cboDefaultEndDateInterval.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboDefaultEndDateInterval.BulkUpdate = False
		Me.cboDefaultEndDateInterval.CalledFromTasking = False
		Me.cboDefaultEndDateInterval.CheckList = False
		Me.cboDefaultEndDateInterval.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.ComboStyleDropDownList
		Me.cboDefaultEndDateInterval.GrandeItemList = False
		Me.cboDefaultEndDateInterval.Indented = False
		Me.cboDefaultEndDateInterval.Location = New System.Drawing.Point(104, 227)
		Me.cboDefaultEndDateInterval.MaxDropDownLines = 8
		Me.cboDefaultEndDateInterval.MaxListItems = 2147483647
		Me.cboDefaultEndDateInterval.MultiSelect = False
		Me.cboDefaultEndDateInterval.Name = "cboDefaultEndDateInterval"
		Me.cboDefaultEndDateInterval.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
		Me.cboDefaultEndDateInterval.Separator = ";"
		Me.cboDefaultEndDateInterval.Size = New System.Drawing.Size(113, 21)
		Me.cboDefaultEndDateInterval.TabIndex = 83
		'
		'_Line2_2
		'
		Me._Line2_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Line2.SetIndex(Me._Line2_2, CType(2, Short))
		Me._Line2_2.Location = New System.Drawing.Point(114, 134)
		Me._Line2_2.Name = "_Line2_2"
		Me._Line2_2.Size = New System.Drawing.Size(296, 1)
		Me._Line2_2.TabIndex = 87
		'
		'_Line1_2
		'
		Me._Line1_2.BackColor = System.Drawing.Color.White
		Me.Line1.SetIndex(Me._Line1_2, CType(2, Short))
		Me._Line1_2.Location = New System.Drawing.Point(114, 135)
		Me._Line1_2.Name = "_Line1_2"
		Me._Line1_2.Size = New System.Drawing.Size(296, 1)
		Me._Line1_2.TabIndex = 88
		'
		'lblWaitlist
		'
		Me.lblWaitlist.AutoSize = True
		Me.lblWaitlist.BackColor = System.Drawing.Color.Transparent
		Me.lblWaitlist.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWaitlist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWaitlist.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblWaitlist.Location = New System.Drawing.Point(5, 256)
		Me.lblWaitlist.Name = "lblWaitlist"
		Me.lblWaitlist.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWaitlist.Size = New System.Drawing.Size(41, 13)
		Me.lblWaitlist.TabIndex = 85
		Me.lblWaitlist.Text = "Waitlist"
		'
		'lblDefaultEndTime
		'
		Me.lblDefaultEndTime.AutoSize = True
		Me.lblDefaultEndTime.BackColor = System.Drawing.Color.Transparent
		Me.lblDefaultEndTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDefaultEndTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDefaultEndTime.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblDefaultEndTime.Location = New System.Drawing.Point(5, 232)
		Me.lblDefaultEndTime.Name = "lblDefaultEndTime"
		Me.lblDefaultEndTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDefaultEndTime.Size = New System.Drawing.Size(267, 13)
		Me.lblDefaultEndTime.TabIndex = 84
		Me.lblDefaultEndTime.Text = "Default end date to                                        from today"
		'
		'_Line2_1
		'
		Me._Line2_1.BackColor = System.Drawing.Color.White
		Me.Line2.SetIndex(Me._Line2_1, CType(1, Short))
		Me._Line2_1.Location = New System.Drawing.Point(50, 263)
		Me._Line2_1.Name = "_Line2_1"
		Me._Line2_1.Size = New System.Drawing.Size(360, 1)
		Me._Line2_1.TabIndex = 89
		'
		'_Line1_1
		'
		Me._Line1_1.BackColor = System.Drawing.Color.White
		Me.Line1.SetIndex(Me._Line1_1, CType(1, Short))
		Me._Line1_1.Location = New System.Drawing.Point(55, 14)
		Me._Line1_1.Name = "_Line1_1"
		Me._Line1_1.Size = New System.Drawing.Size(355, 1)
		Me._Line1_1.TabIndex = 90
		'
		'lblApptSearch
		'
		Me.lblApptSearch.AutoSize = True
		Me.lblApptSearch.BackColor = System.Drawing.Color.Transparent
		Me.lblApptSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblApptSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblApptSearch.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblApptSearch.Location = New System.Drawing.Point(5, 128)
		Me.lblApptSearch.Name = "lblApptSearch"
		Me.lblApptSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblApptSearch.Size = New System.Drawing.Size(103, 13)
		Me.lblApptSearch.TabIndex = 77
		Me.lblApptSearch.Text = "Appointment Search"
		'
		'_Line1_0
		'
		Me._Line1_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Line1.SetIndex(Me._Line1_0, CType(0, Short))
		Me._Line1_0.Location = New System.Drawing.Point(55, 13)
		Me._Line1_0.Name = "_Line1_0"
		Me._Line1_0.Size = New System.Drawing.Size(355, 1)
		Me._Line1_0.TabIndex = 92
		'
		'lblASDefaults
		'
		Me.lblASDefaults.AutoSize = True
		Me.lblASDefaults.BackColor = System.Drawing.Color.Transparent
		Me.lblASDefaults.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblASDefaults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblASDefaults.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblASDefaults.Location = New System.Drawing.Point(5, 8)
		Me.lblASDefaults.Name = "lblASDefaults"
		Me.lblASDefaults.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblASDefaults.Size = New System.Drawing.Size(46, 13)
		Me.lblASDefaults.TabIndex = 76
		Me.lblASDefaults.Text = "Defaults"
		'
		'lblSearchAppts
		'
		Me.lblSearchAppts.AutoSize = True
		Me.lblSearchAppts.BackColor = System.Drawing.Color.Transparent
		Me.lblSearchAppts.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSearchAppts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSearchAppts.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblSearchAppts.Location = New System.Drawing.Point(62, 46)
		Me.lblSearchAppts.Name = "lblSearchAppts"
		Me.lblSearchAppts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSearchAppts.Size = New System.Drawing.Size(34, 13)
		Me.lblSearchAppts.TabIndex = 51
		Me.lblSearchAppts.Text = "Appts"
		'
		'lblSearchFindNext
		'
		Me.lblSearchFindNext.AutoSize = True
		Me.lblSearchFindNext.BackColor = System.Drawing.Color.Transparent
		Me.lblSearchFindNext.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSearchFindNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSearchFindNext.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblSearchFindNext.Location = New System.Drawing.Point(5, 26)
		Me.lblSearchFindNext.Name = "lblSearchFindNext"
		Me.lblSearchFindNext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSearchFindNext.Size = New System.Drawing.Size(52, 13)
		Me.lblSearchFindNext.TabIndex = 50
		Me.lblSearchFindNext.Text = "Find Next"
		'
		'_vsElastic_6
		'
		Me._vsElastic_6.Caption = "&Tooltip"
		Me._vsElastic_6.Controls.Add(Me.lstCustomToolTips)
		Me._vsElastic_6.Controls.Add(Me._cmdDemote_8)
		Me._vsElastic_6.Controls.Add(Me._cmdDemote_9)
		Me._vsElastic_6.Controls.Add(Me._cmdPromote_8)
		Me._vsElastic_6.Controls.Add(Me._cmdPromote_9)
		Me._vsElastic_6.Controls.Add(Me.spnCustomToolTipDelay)
		Me._vsElastic_6.Controls.Add(Me.lblCustomToolTipDelay)
		Me._vsElastic_6.Controls.Add(Me.lblCustomToolTip)
		Me._vsElastic_6.Cursor = System.Windows.Forms.Cursors.Arrow
		Me._vsElastic_6.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsElastic_6.Location = New System.Drawing.Point(0, 0)
		Me._vsElastic_6.Name = "_vsElastic_6"
		Me._vsElastic_6.Size = New System.Drawing.Size(490, 342)
		Me._vsElastic_6.TabIndex = 87
		Me._vsElastic_6.Text = "&Tooltip"
		'
		'lstCustomToolTips
		'
		Me.lstCustomToolTips.AutoIndexResetTopDown = True
		Me.lstCustomToolTips.AutoKeySearch = False
		Me.lstCustomToolTips.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstCustomToolTips.CellEditLimit = 0
		Me.lstCustomToolTips.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.ALL
		Me.lstCustomToolTips.HotTracking = False
		Me.lstCustomToolTips.IgnoreSearchEvents = False
		Me.lstCustomToolTips.IsSizing = False
		Me.lstCustomToolTips.Location = New System.Drawing.Point(8, 48)
		Me.lstCustomToolTips.Name = "lstCustomToolTips"
		Me.lstCustomToolTips.Parent = Me._vsElastic_6
		Me.lstCustomToolTips.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
		Me.lstCustomToolTips.ScrollTips = False
		Me.lstCustomToolTips.Size = New System.Drawing.Size(423, 234)
		Me.lstCustomToolTips.TabIndex = 88
		Me.lstCustomToolTips.UseManualScrolls = False
		'
		'_cmdDemote_8
		'
		Me._cmdDemote_8.BorderWidth = 0
		Me._cmdDemote_8.CellCount = 0
		Me._cmdDemote_8.CellHeight = 0
		Me._cmdDemote_8.CellIndex = 0
		Me._cmdDemote_8.CellLeft = 0
		Me._cmdDemote_8.CellTop = 0
		Me._cmdDemote_8.CellWidth = 0
		Me._cmdDemote_8.Cursor = System.Windows.Forms.Cursors.Arrow
		Me._cmdDemote_8.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_8.Image = CType(resources.GetObject("_cmdDemote_8.Image"), System.Drawing.Image)
		Me._cmdDemote_8.IsComboButton = False
		Me._cmdDemote_8.Location = New System.Drawing.Point(437, 155)
		Me._cmdDemote_8.Name = "_cmdDemote_8"
		Me._cmdDemote_8.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_8.TabIndex = 89
		Me._cmdDemote_8.TabStop = False
		Me._cmdDemote_8.ToolTipText = ""
		Me._cmdDemote_8.Value = 0
		'
		'_cmdDemote_9
		'
		Me._cmdDemote_9.BorderWidth = 0
		Me._cmdDemote_9.CellCount = 0
		Me._cmdDemote_9.CellHeight = 0
		Me._cmdDemote_9.CellIndex = 0
		Me._cmdDemote_9.CellLeft = 0
		Me._cmdDemote_9.CellTop = 0
		Me._cmdDemote_9.CellWidth = 0
		Me._cmdDemote_9.Cursor = System.Windows.Forms.Cursors.Arrow
		Me._cmdDemote_9.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_9.Image = CType(resources.GetObject("_cmdDemote_9.Image"), System.Drawing.Image)
		Me._cmdDemote_9.IsComboButton = False
		Me._cmdDemote_9.Location = New System.Drawing.Point(437, 181)
		Me._cmdDemote_9.Name = "_cmdDemote_9"
		Me._cmdDemote_9.Size = New System.Drawing.Size(27, 27)
		Me._cmdDemote_9.TabIndex = 90
		Me._cmdDemote_9.TabStop = False
		Me._cmdDemote_9.ToolTipText = ""
		Me._cmdDemote_9.Value = 0
		'
		'_cmdPromote_8
		'
		Me._cmdPromote_8.BorderWidth = 0
		Me._cmdPromote_8.CellCount = 0
		Me._cmdPromote_8.CellHeight = 0
		Me._cmdPromote_8.CellIndex = 0
		Me._cmdPromote_8.CellLeft = 0
		Me._cmdPromote_8.CellTop = 0
		Me._cmdPromote_8.CellWidth = 0
		Me._cmdPromote_8.Cursor = System.Windows.Forms.Cursors.Arrow
		Me._cmdPromote_8.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_8.Image = CType(resources.GetObject("_cmdPromote_8.Image"), System.Drawing.Image)
		Me._cmdPromote_8.IsComboButton = False
		Me._cmdPromote_8.Location = New System.Drawing.Point(437, 129)
		Me._cmdPromote_8.Name = "_cmdPromote_8"
		Me._cmdPromote_8.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_8.TabIndex = 91
		Me._cmdPromote_8.TabStop = False
		Me._cmdPromote_8.ToolTipText = ""
		Me._cmdPromote_8.Value = 0
		'
		'_cmdPromote_9
		'
		Me._cmdPromote_9.BorderWidth = 0
		Me._cmdPromote_9.CellCount = 0
		Me._cmdPromote_9.CellHeight = 0
		Me._cmdPromote_9.CellIndex = 0
		Me._cmdPromote_9.CellLeft = 0
		Me._cmdPromote_9.CellTop = 0
		Me._cmdPromote_9.CellWidth = 0
		Me._cmdPromote_9.Cursor = System.Windows.Forms.Cursors.Arrow
		Me._cmdPromote_9.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_9.Image = CType(resources.GetObject("_cmdPromote_9.Image"), System.Drawing.Image)
		Me._cmdPromote_9.IsComboButton = False
		Me._cmdPromote_9.Location = New System.Drawing.Point(437, 103)
		Me._cmdPromote_9.Name = "_cmdPromote_9"
		Me._cmdPromote_9.Size = New System.Drawing.Size(27, 27)
		Me._cmdPromote_9.TabIndex = 92
		Me._cmdPromote_9.TabStop = False
		Me._cmdPromote_9.ToolTipText = ""
		Me._cmdPromote_9.Value = 0
		'
		'spnCustomToolTipDelay
		'
		Me.spnCustomToolTipDelay.Location = New System.Drawing.Point(73, 5)
		Me.spnCustomToolTipDelay.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
		Me.spnCustomToolTipDelay.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
		Me.spnCustomToolTipDelay.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
		Me.spnCustomToolTipDelay.Name = "spnCustomToolTipDelay"
		Me.spnCustomToolTipDelay.Size = New System.Drawing.Size(49, 20)
		Me.spnCustomToolTipDelay.TabIndex = 94
		'
		'lblCustomToolTipDelay
		'
		Me.lblCustomToolTipDelay.AutoSize = True
		Me.lblCustomToolTipDelay.BackColor = System.Drawing.Color.Transparent
		Me.lblCustomToolTipDelay.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCustomToolTipDelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCustomToolTipDelay.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblCustomToolTipDelay.Location = New System.Drawing.Point(5, 8)
		Me.lblCustomToolTipDelay.Name = "lblCustomToolTipDelay"
		Me.lblCustomToolTipDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCustomToolTipDelay.Size = New System.Drawing.Size(162, 13)
		Me.lblCustomToolTipDelay.TabIndex = 95
		Me.lblCustomToolTipDelay.Text = "Display after                   seconds"
		'
		'lblCustomToolTip
		'
		Me.lblCustomToolTip.AutoSize = True
		Me.lblCustomToolTip.BackColor = System.Drawing.Color.Transparent
		Me.lblCustomToolTip.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCustomToolTip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCustomToolTip.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblCustomToolTip.Location = New System.Drawing.Point(5, 34)
		Me.lblCustomToolTip.Name = "lblCustomToolTip"
		Me.lblCustomToolTip.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCustomToolTip.Size = New System.Drawing.Size(155, 13)
		Me.lblCustomToolTip.TabIndex = 93
		Me.lblCustomToolTip.Text = "Select your custom tooltip items"
		'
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
		Me.txtUserPrefName.ScrollBars = CType(0, Short)
		Me.txtUserPrefName.Size = New System.Drawing.Size(186, 20)
		Me.txtUserPrefName.TabIndex = 96
		Me.txtUserPrefName.UpperCaseAthruZ = False
		'
		'lblUserPrefName
		'
		Me.lblUserPrefName.AutoSize = True
		Me.lblUserPrefName.BackColor = System.Drawing.Color.Transparent
		Me.lblUserPrefName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUserPrefName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUserPrefName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUserPrefName.Location = New System.Drawing.Point(8, 8)
		Me.lblUserPrefName.Name = "lblUserPrefName"
		Me.lblUserPrefName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUserPrefName.Size = New System.Drawing.Size(152, 13)
		Me.lblUserPrefName.TabIndex = 97
		Me.lblUserPrefName.Text = "Default User Preference Name"
		'
		'frmApptPref
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(505, 392)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.tabPrefs)
		Me.Controls.Add(Me.txtUserPrefName)
		Me.Controls.Add(Me.lblUserPrefName)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(379, 166)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmApptPref"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Appointment Scheduling Preferences"
		CType(Me.tabPrefs, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tabPrefs.ResumeLayout(False)
		CType(Me._vsElastic_0, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsElastic_0.ResumeLayout(False)
		Me._vsElastic_0.PerformLayout()
		CType(Me.cboStartTime, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnDuration_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDefApptDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboView, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDefApptStatus, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsElastic_1, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsElastic_1.ResumeLayout(False)
		Me._vsElastic_1.PerformLayout()
		CType(Me.lstResource, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnDuration_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboMultiview, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDefMultiview, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsElastic_2, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsElastic_2.ResumeLayout(False)
		Me._vsElastic_2.PerformLayout()
		CType(Me.lstDaily, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsElastic_3, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsElastic_3.ResumeLayout(False)
		Me._vsElastic_3.PerformLayout()
		CType(Me.lstDefaultResources, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lstPreferredResources, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsElastic_4, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsElastic_4.ResumeLayout(False)
		Me._vsElastic_4.PerformLayout()
		CType(Me.lstPreferredEvents, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lstPreferredEventChains, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_7, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_7, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsElastic_5, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsElastic_5.ResumeLayout(False)
		Me._vsElastic_5.PerformLayout()
		CType(Me.spnNearestFacility, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraSearchDayOfWeek.ResumeLayout(False)
		CType(Me.spnSearchNextAppt, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDefaultEndDateInterval, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsElastic_6, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsElastic_6.ResumeLayout(False)
		Me._vsElastic_6.PerformLayout()
		CType(Me.lstCustomToolTips, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_8, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdDemote_9, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_8, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmdPromote_9, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnCustomToolTipDelay, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtUserPrefName, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Line1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Line2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkPreferred, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkSearchDayOfWeek, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblMinutes, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblResource, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
