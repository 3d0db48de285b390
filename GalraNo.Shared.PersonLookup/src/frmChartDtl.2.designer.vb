#Region "Imports"

Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI

#End Region

Partial Friend Class frmChartDtl
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChartDtl))
        Me.lstSearch = New MITAREXListBox()
        Me.lstSearchUDS = New MITAREXListBox()
        Me._txtUD_5 = New System.Windows.Forms.TextBox()
        Me._txtUD_6 = New System.Windows.Forms.TextBox()
        Me._txtUD_8 = New System.Windows.Forms.TextBox()
        Me._txtUD_7 = New System.Windows.Forms.TextBox()
        Me.txtCoManage = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cmdLookup = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtMarketData = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtUD_3 = New System.Windows.Forms.TextBox()
        Me._txtUD_4 = New System.Windows.Forms.TextBox()
        Me._txtUD_2 = New System.Windows.Forms.TextBox()
        Me._txtUD_1 = New System.Windows.Forms.TextBox()
        Me.cmdReferring = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtReferring = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtMarketDetails = New System.Windows.Forms.TextBox()
        Me.tmrSearchUDS = New System.Windows.Forms.Timer(Me.components)
        Me.chkExemptOutsource = New System.Windows.Forms.CheckBox()
        Me.picConvert = New System.Windows.Forms.PictureBox()
        Me.txtNoticeNotes = New System.Windows.Forms.TextBox()
        Me.cboRendering = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
        Me.chkCoManage = New System.Windows.Forms.CheckBox()
        Me.chkPrintStmt = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cboMarketPlan = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.txtNoticeSent = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtNoticeReceived = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.cboNotice = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboUserNoteDesc = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cmdArrow = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdFlow = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cboMarketLocation = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._lblUD_5 = New System.Windows.Forms.Label()
        Me._lblUD_6 = New System.Windows.Forms.Label()
        Me._lblUD_7 = New System.Windows.Forms.Label()
        Me._lblUD_8 = New System.Windows.Forms.Label()
        Me._lblMarketing_1 = New System.Windows.Forms.Label()
        Me._lblMarketing_0 = New System.Windows.Forms.Label()
        Me.lblNoticeNotes = New System.Windows.Forms.Label()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.lblNoticeReceived = New System.Windows.Forms.Label()
        Me.lblNoticeSent = New System.Windows.Forms.Label()
        Me.lblReferring = New System.Windows.Forms.Label()
        Me.lblCoManaged = New System.Windows.Forms.Label()
        Me.lblMarketingData = New System.Windows.Forms.Label()
        Me.lblMarketingPlan = New System.Windows.Forms.Label()
        Me.lblRendering = New System.Windows.Forms.Label()
        Me._lblUD_4 = New System.Windows.Forms.Label()
        Me._lblUD_3 = New System.Windows.Forms.Label()
        Me._lblUD_2 = New System.Windows.Forms.Label()
        Me._lblUD_1 = New System.Windows.Forms.Label()
        Me.imgMedical = New System.Windows.Forms.PictureBox()
        Me.lblMarketing = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblUD = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.txtUD = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.cmdCoManage = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstSearchUDS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCoManage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMarketData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdReferring, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReferring, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRendering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMarketPlan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNoticeSent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNoticeReceived, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboNotice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUserNoteDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFlow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMarketLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgMedical, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMarketing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdCoManage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstSearch
        '
        Me.lstSearch.AutoIndexResetTopDown = True
        Me.lstSearch.AutoKeySearch = False
        Me.lstSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSearch.CellEditLimit = -1
        Me.lstSearch.CharMode = CType(2, GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes)
        Me.lstSearch.HotTracking = False
        Me.lstSearch.IgnoreSearchEvents = False
        Me.lstSearch.IsSizing = False
        Me.lstSearch.Location = New System.Drawing.Point(123, 353)
        Me.lstSearch.Name = "lstSearch"
        Me.lstSearch.RowColTextStyle = CType(0, GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.lstSearch.ScrollTips = False
        Me.lstSearch.Size = New System.Drawing.Size(45, 25)
        Me.lstSearch.TabIndex = 12
        Me.lstSearch.UseManualScrolls = False
        Me.lstSearch.Visible = False
        '
        'lstSearchUDS
        '
        Me.lstSearchUDS.AutoIndexResetTopDown = True
        Me.lstSearchUDS.AutoKeySearch = False
        Me.lstSearchUDS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSearchUDS.CellEditLimit = -1
        Me.lstSearchUDS.CharMode = CType(2, GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes)
        Me.lstSearchUDS.HotTracking = False
        Me.lstSearchUDS.IgnoreSearchEvents = False
        Me.lstSearchUDS.IsSizing = False
        Me.lstSearchUDS.Location = New System.Drawing.Point(185, 355)
        Me.lstSearchUDS.Name = "lstSearchUDS"
        Me.lstSearchUDS.RowColTextStyle = CType(0, GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.lstSearchUDS.ScrollTips = False
        Me.lstSearchUDS.Size = New System.Drawing.Size(41, 27)
        Me.lstSearchUDS.TabIndex = 27
        Me.lstSearchUDS.UseManualScrolls = False
        Me.lstSearchUDS.Visible = False
        '
        '_txtUD_5
        '
        Me._txtUD_5.AcceptsReturn = True
        Me._txtUD_5.BackColor = System.Drawing.SystemColors.Window
        Me._txtUD_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtUD_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtUD_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUD.SetIndex(Me._txtUD_5, CType(5, Short))
        Me._txtUD_5.Location = New System.Drawing.Point(8, 102)
        Me._txtUD_5.MaxLength = 0
        Me._txtUD_5.Name = "_txtUD_5"
        Me._txtUD_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtUD_5.Size = New System.Drawing.Size(166, 20)
        Me._txtUD_5.TabIndex = 48
        '
        '_txtUD_6
        '
        Me._txtUD_6.AcceptsReturn = True
        Me._txtUD_6.BackColor = System.Drawing.SystemColors.Window
        Me._txtUD_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtUD_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtUD_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUD.SetIndex(Me._txtUD_6, CType(6, Short))
        Me._txtUD_6.Location = New System.Drawing.Point(180, 102)
        Me._txtUD_6.MaxLength = 0
        Me._txtUD_6.Name = "_txtUD_6"
        Me._txtUD_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtUD_6.Size = New System.Drawing.Size(166, 20)
        Me._txtUD_6.TabIndex = 47
        '
        '_txtUD_8
        '
        Me._txtUD_8.AcceptsReturn = True
        Me._txtUD_8.BackColor = System.Drawing.SystemColors.Window
        Me._txtUD_8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtUD_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtUD_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUD.SetIndex(Me._txtUD_8, CType(8, Short))
        Me._txtUD_8.Location = New System.Drawing.Point(524, 102)
        Me._txtUD_8.MaxLength = 0
        Me._txtUD_8.Name = "_txtUD_8"
        Me._txtUD_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtUD_8.Size = New System.Drawing.Size(166, 20)
        Me._txtUD_8.TabIndex = 46
        '
        '_txtUD_7
        '
        Me._txtUD_7.AcceptsReturn = True
        Me._txtUD_7.BackColor = System.Drawing.SystemColors.Window
        Me._txtUD_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtUD_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtUD_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUD.SetIndex(Me._txtUD_7, CType(7, Short))
        Me._txtUD_7.Location = New System.Drawing.Point(352, 102)
        Me._txtUD_7.MaxLength = 0
        Me._txtUD_7.Name = "_txtUD_7"
        Me._txtUD_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtUD_7.Size = New System.Drawing.Size(166, 20)
        Me._txtUD_7.TabIndex = 45
        '
        'txtCoManage
        '
        Me.txtCoManage.AcceptsReturn = True
        Me.txtCoManage.AllowCharacterTableCharacters = False
        Me.txtCoManage.AllowSpaces = False
        Me.txtCoManage.AnyCharacter = False
        Me.txtCoManage.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtCoManage.CapitalizeFirsCharacterofWords = True
        Me.txtCoManage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCoManage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCoManage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCoManage.HidePromptOnLeave = True
        Me.txtCoManage.Location = New System.Drawing.Point(180, 222)
        Me.txtCoManage.LowerCaseathruz = False
        Me.txtCoManage.Name = "txtCoManage"
        Me.txtCoManage.Numeric0thru9 = False
        Me.txtCoManage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCoManage.ScrollBars = 0
        Me.txtCoManage.Size = New System.Drawing.Size(166, 20)
        Me.txtCoManage.TabIndex = 43
        Me.txtCoManage.UpperCaseAthruZ = False
        '
        'cmdLookup
        '
        Me.cmdLookup.BorderWidth = 0
        Me.cmdLookup.CellCount = 0
        Me.cmdLookup.CellHeight = 0
        Me.cmdLookup.CellIndex = 0
        Me.cmdLookup.CellLeft = 0
        Me.cmdLookup.CellTop = 0
        Me.cmdLookup.CellWidth = 0
        Me.cmdLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdLookup.Image = CType(resources.GetObject("cmdLookup.Image"), System.Drawing.Image)
        Me.cmdLookup.IsComboButton = False
        Me.cmdLookup.Location = New System.Drawing.Point(332, 144)
        Me.cmdLookup.Name = "cmdLookup"
        Me.cmdLookup.Size = New System.Drawing.Size(13, 17)
        Me.cmdLookup.TabIndex = 42
        Me.cmdLookup.ToolTipText = ""
        Me.cmdLookup.Value = 0
        '
        'txtMarketData
        '
        Me.txtMarketData.AcceptsReturn = True
        Me.txtMarketData.AllowCharacterTableCharacters = False
        Me.txtMarketData.AllowSpaces = False
        Me.txtMarketData.AnyCharacter = False
        Me.txtMarketData.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtMarketData.CapitalizeFirsCharacterofWords = True
        Me.txtMarketData.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMarketData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMarketData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMarketData.HidePromptOnLeave = True
        Me.txtMarketData.Location = New System.Drawing.Point(180, 142)
        Me.txtMarketData.LowerCaseathruz = False
        Me.txtMarketData.Name = "txtMarketData"
        Me.txtMarketData.Numeric0thru9 = False
        Me.txtMarketData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMarketData.ScrollBars = 0
        Me.txtMarketData.Size = New System.Drawing.Size(166, 20)
        Me.txtMarketData.TabIndex = 41
        Me.txtMarketData.UpperCaseAthruZ = False
        '
        '_txtUD_3
        '
        Me._txtUD_3.AcceptsReturn = True
        Me._txtUD_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtUD_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtUD_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtUD_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUD.SetIndex(Me._txtUD_3, CType(3, Short))
        Me._txtUD_3.Location = New System.Drawing.Point(352, 62)
        Me._txtUD_3.MaxLength = 0
        Me._txtUD_3.Name = "_txtUD_3"
        Me._txtUD_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtUD_3.Size = New System.Drawing.Size(166, 20)
        Me._txtUD_3.TabIndex = 40
        '
        '_txtUD_4
        '
        Me._txtUD_4.AcceptsReturn = True
        Me._txtUD_4.BackColor = System.Drawing.SystemColors.Window
        Me._txtUD_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtUD_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtUD_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUD.SetIndex(Me._txtUD_4, CType(4, Short))
        Me._txtUD_4.Location = New System.Drawing.Point(524, 62)
        Me._txtUD_4.MaxLength = 0
        Me._txtUD_4.Name = "_txtUD_4"
        Me._txtUD_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtUD_4.Size = New System.Drawing.Size(166, 20)
        Me._txtUD_4.TabIndex = 39
        '
        '_txtUD_2
        '
        Me._txtUD_2.AcceptsReturn = True
        Me._txtUD_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtUD_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtUD_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtUD_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUD.SetIndex(Me._txtUD_2, CType(2, Short))
        Me._txtUD_2.Location = New System.Drawing.Point(180, 62)
        Me._txtUD_2.MaxLength = 0
        Me._txtUD_2.Name = "_txtUD_2"
        Me._txtUD_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtUD_2.Size = New System.Drawing.Size(166, 20)
        Me._txtUD_2.TabIndex = 38
        '
        '_txtUD_1
        '
        Me._txtUD_1.AcceptsReturn = True
        Me._txtUD_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtUD_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtUD_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtUD_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUD.SetIndex(Me._txtUD_1, CType(1, Short))
        Me._txtUD_1.Location = New System.Drawing.Point(8, 62)
        Me._txtUD_1.MaxLength = 0
        Me._txtUD_1.Name = "_txtUD_1"
        Me._txtUD_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtUD_1.Size = New System.Drawing.Size(166, 20)
        Me._txtUD_1.TabIndex = 37
        '
        'cmdReferring
        '
        Me.cmdReferring.BorderWidth = 0
        Me.cmdReferring.CellCount = 0
        Me.cmdReferring.CellHeight = 0
        Me.cmdReferring.CellIndex = 0
        Me.cmdReferring.CellLeft = 0
        Me.cmdReferring.CellTop = 0
        Me.cmdReferring.CellWidth = 0
        Me.cmdReferring.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdReferring.Image = CType(resources.GetObject("cmdReferring.Image"), System.Drawing.Image)
        Me.cmdReferring.IsComboButton = False
        Me.cmdReferring.Location = New System.Drawing.Point(332, 24)
        Me.cmdReferring.Name = "cmdReferring"
        Me.cmdReferring.Size = New System.Drawing.Size(13, 17)
        Me.cmdReferring.TabIndex = 35
        Me.cmdReferring.ToolTipText = ""
        Me.cmdReferring.Value = 0
        '
        'txtReferring
        '
        Me.txtReferring.AcceptsReturn = True
        Me.txtReferring.AllowCharacterTableCharacters = False
        Me.txtReferring.AllowSpaces = False
        Me.txtReferring.AnyCharacter = False
        Me.txtReferring.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtReferring.CapitalizeFirsCharacterofWords = True
        Me.txtReferring.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReferring.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReferring.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReferring.HidePromptOnLeave = True
        Me.txtReferring.Location = New System.Drawing.Point(180, 22)
        Me.txtReferring.LowerCaseathruz = False
        Me.txtReferring.Name = "txtReferring"
        Me.txtReferring.Numeric0thru9 = False
        Me.txtReferring.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReferring.ScrollBars = 0
        Me.txtReferring.Size = New System.Drawing.Size(166, 20)
        Me.txtReferring.TabIndex = 34
        Me.txtReferring.UpperCaseAthruZ = False
        '
        'txtMarketDetails
        '
        Me.txtMarketDetails.AcceptsReturn = True
        Me.txtMarketDetails.BackColor = System.Drawing.SystemColors.Window
        Me.txtMarketDetails.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMarketDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMarketDetails.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMarketDetails.Location = New System.Drawing.Point(352, 142)
        Me.txtMarketDetails.MaxLength = 255
        Me.txtMarketDetails.Multiline = True
        Me.txtMarketDetails.Name = "txtMarketDetails"
        Me.txtMarketDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMarketDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMarketDetails.Size = New System.Drawing.Size(334, 100)
        Me.txtMarketDetails.TabIndex = 28
        '
        'tmrSearchUDS
        '
        Me.tmrSearchUDS.Interval = 1
        '
        'chkExemptOutsource
        '
        Me.chkExemptOutsource.BackColor = System.Drawing.SystemColors.Control
        Me.chkExemptOutsource.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExemptOutsource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkExemptOutsource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExemptOutsource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExemptOutsource.Location = New System.Drawing.Point(460, 26)
        Me.chkExemptOutsource.Name = "chkExemptOutsource"
        Me.chkExemptOutsource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExemptOutsource.Size = New System.Drawing.Size(158, 18)
        Me.chkExemptOutsource.TabIndex = 26
        Me.chkExemptOutsource.Text = "Exempt from Outsourcing"
        Me.chkExemptOutsource.UseVisualStyleBackColor = False
        '
        'picConvert
        '
        Me.picConvert.BackColor = System.Drawing.SystemColors.Window
        Me.picConvert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picConvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.picConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picConvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picConvert.Location = New System.Drawing.Point(105, 366)
        Me.picConvert.Name = "picConvert"
        Me.picConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picConvert.Size = New System.Drawing.Size(19, 17)
        Me.picConvert.TabIndex = 25
        Me.picConvert.TabStop = False
        Me.picConvert.Visible = False
        '
        'txtNoticeNotes
        '
        Me.txtNoticeNotes.AcceptsReturn = True
        Me.txtNoticeNotes.BackColor = System.Drawing.SystemColors.Window
        Me.txtNoticeNotes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNoticeNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoticeNotes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNoticeNotes.Location = New System.Drawing.Point(524, 267)
        Me.txtNoticeNotes.MaxLength = 200
        Me.txtNoticeNotes.Multiline = True
        Me.txtNoticeNotes.Name = "txtNoticeNotes"
        Me.txtNoticeNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNoticeNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNoticeNotes.Size = New System.Drawing.Size(167, 65)
        Me.txtNoticeNotes.TabIndex = 23
        Me.txtNoticeNotes.Tag = "TT:[Enter detail information that will appear next to the \nResource on the Sched" & _
    "uling forms.]"
        '
        'cboRendering
        '
        Me.cboRendering.AddSelectedItemTextToCombo = True
        Me.cboRendering.AutoKeySearch = True
        Me.cboRendering.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboRendering.BulkUpdate = False
        Me.cboRendering.CalledFromTasking = False
        Me.cboRendering.CheckList = False
        Me.cboRendering.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.StandardCombo
        Me.cboRendering.GrandeItemList = False
        Me.cboRendering.Indented = False
        Me.cboRendering.Location = New System.Drawing.Point(8, 22)
        Me.cboRendering.MaxDropDownLines = 8
        Me.cboRendering.MaxListItems = 2147483647
        Me.cboRendering.MultiSelect = False
        Me.cboRendering.Name = "cboRendering"
        Me.cboRendering.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboRendering.Separator = ";"
        Me.cboRendering.Size = New System.Drawing.Size(166, 21)
        Me.cboRendering.TabIndex = 14
        '
        'cmdWhoWhen
        '
        Me.cmdWhoWhen.BorderWidth = 0
        Me.cmdWhoWhen.CellCount = 0
        Me.cmdWhoWhen.CellHeight = 0
        Me.cmdWhoWhen.CellIndex = 0
        Me.cmdWhoWhen.CellLeft = 0
        Me.cmdWhoWhen.CellTop = 0
        Me.cmdWhoWhen.CellWidth = 0
        Me.cmdWhoWhen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdWhoWhen.Image = CType(resources.GetObject("cmdWhoWhen.Image"), System.Drawing.Image)
        Me.cmdWhoWhen.IsComboButton = False
        Me.cmdWhoWhen.Location = New System.Drawing.Point(8, 340)
        Me.cmdWhoWhen.Name = "cmdWhoWhen"
        Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 27)
        Me.cmdWhoWhen.TabIndex = 13
        Me.cmdWhoWhen.Text = "Who/When"
        Me.cmdWhoWhen.ToolTipText = ""
        Me.cmdWhoWhen.Value = 0
        '
        'tmrSearch
        '
        Me.tmrSearch.Interval = 1
        '
        'chkCoManage
        '
        Me.chkCoManage.BackColor = System.Drawing.SystemColors.Control
        Me.chkCoManage.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCoManage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCoManage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCoManage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCoManage.Location = New System.Drawing.Point(8, 222)
        Me.chkCoManage.Name = "chkCoManage"
        Me.chkCoManage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCoManage.Size = New System.Drawing.Size(140, 18)
        Me.chkCoManage.TabIndex = 10
        Me.chkCoManage.Text = "Co-Managed Patient"
        Me.chkCoManage.UseVisualStyleBackColor = False
        '
        'chkPrintStmt
        '
        Me.chkPrintStmt.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrintStmt.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrintStmt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPrintStmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrintStmt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrintStmt.Location = New System.Drawing.Point(352, 26)
        Me.chkPrintStmt.Name = "chkPrintStmt"
        Me.chkPrintStmt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrintStmt.Size = New System.Drawing.Size(104, 18)
        Me.chkPrintStmt.TabIndex = 0
        Me.chkPrintStmt.Text = "Print Statements"
        Me.chkPrintStmt.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(534, 340)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(613, 340)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cboMarketPlan
        '
        Me.cboMarketPlan.AddSelectedItemTextToCombo = True
        Me.cboMarketPlan.AutoKeySearch = True
        Me.cboMarketPlan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboMarketPlan.BulkUpdate = False
        Me.cboMarketPlan.CalledFromTasking = False
        Me.cboMarketPlan.CheckList = False
        Me.cboMarketPlan.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.StandardCombo
        Me.cboMarketPlan.GrandeItemList = False
        Me.cboMarketPlan.Indented = False
        Me.cboMarketPlan.Location = New System.Drawing.Point(8, 142)
        Me.cboMarketPlan.MaxDropDownLines = 8
        Me.cboMarketPlan.MaxListItems = 2147483647
        Me.cboMarketPlan.MultiSelect = False
        Me.cboMarketPlan.Name = "cboMarketPlan"
        Me.cboMarketPlan.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboMarketPlan.Separator = ";"
        Me.cboMarketPlan.Size = New System.Drawing.Size(166, 21)
        Me.cboMarketPlan.TabIndex = 15
        '
        'txtNoticeSent
        '
        Me.txtNoticeSent.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtNoticeSent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtNoticeSent.Location = New System.Drawing.Point(8, 267)
        Me.txtNoticeSent.Margin = New System.Windows.Forms.Padding(0)
        Me.txtNoticeSent.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtNoticeSent.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtNoticeSent.Name = "txtNoticeSent"
        Me.txtNoticeSent.Size = New System.Drawing.Size(84, 21)
        Me.txtNoticeSent.TabIndex = 17
        '
        'txtNoticeReceived
        '
        Me.txtNoticeReceived.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtNoticeReceived.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtNoticeReceived.Location = New System.Drawing.Point(180, 267)
        Me.txtNoticeReceived.Margin = New System.Windows.Forms.Padding(0)
        Me.txtNoticeReceived.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtNoticeReceived.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtNoticeReceived.Name = "txtNoticeReceived"
        Me.txtNoticeReceived.Size = New System.Drawing.Size(84, 21)
        Me.txtNoticeReceived.TabIndex = 19
        '
        'cboNotice
        '
        Me.cboNotice.AddSelectedItemTextToCombo = True
        Me.cboNotice.AutoKeySearch = True
        Me.cboNotice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboNotice.BulkUpdate = False
        Me.cboNotice.CalledFromTasking = False
        Me.cboNotice.CheckList = False
        Me.cboNotice.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.StandardCombo
        Me.cboNotice.GrandeItemList = False
        Me.cboNotice.Indented = False
        Me.cboNotice.Location = New System.Drawing.Point(352, 267)
        Me.cboNotice.MaxDropDownLines = 8
        Me.cboNotice.MaxListItems = 2147483647
        Me.cboNotice.MultiSelect = False
        Me.cboNotice.Name = "cboNotice"
        Me.cboNotice.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboNotice.Separator = ";"
        Me.cboNotice.Size = New System.Drawing.Size(166, 21)
        Me.cboNotice.TabIndex = 21
        '
        'cboUserNoteDesc
        '
        Me.cboUserNoteDesc.AddSelectedItemTextToCombo = True
        Me.cboUserNoteDesc.AutoKeySearch = True
        Me.cboUserNoteDesc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboUserNoteDesc.BulkUpdate = False
        Me.cboUserNoteDesc.CalledFromTasking = False
        Me.cboUserNoteDesc.CheckList = False
        Me.cboUserNoteDesc.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.StandardCombo
        Me.cboUserNoteDesc.GrandeItemList = False
        Me.cboUserNoteDesc.Indented = False
        Me.cboUserNoteDesc.Location = New System.Drawing.Point(8, 185)
        Me.cboUserNoteDesc.MaxDropDownLines = 8
        Me.cboUserNoteDesc.MaxListItems = 2147483647
        Me.cboUserNoteDesc.MultiSelect = False
        Me.cboUserNoteDesc.Name = "cboUserNoteDesc"
        Me.cboUserNoteDesc.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboUserNoteDesc.Separator = ";"
        Me.cboUserNoteDesc.Size = New System.Drawing.Size(338, 21)
        Me.cboUserNoteDesc.TabIndex = 29
        '
        'cmdArrow
        '
        Me.cmdArrow.BorderWidth = 0
        Me.cmdArrow.CellCount = 0
        Me.cmdArrow.CellHeight = 0
        Me.cmdArrow.CellIndex = 0
        Me.cmdArrow.CellLeft = 0
        Me.cmdArrow.CellTop = 0
        Me.cmdArrow.CellWidth = 0
        Me.cmdArrow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdArrow.Image = CType(resources.GetObject("cmdArrow.Image"), System.Drawing.Image)
        Me.cmdArrow.IsComboButton = False
        Me.cmdArrow.Location = New System.Drawing.Point(176, 340)
        Me.cmdArrow.Name = "cmdArrow"
        Me.cmdArrow.Size = New System.Drawing.Size(15, 27)
        Me.cmdArrow.TabIndex = 32
        Me.cmdArrow.ToolTipText = ""
        Me.cmdArrow.Value = 0
        '
        'cmdFlow
        '
        Me.cmdFlow.BorderWidth = 0
        Me.cmdFlow.CellCount = 0
        Me.cmdFlow.CellHeight = 0
        Me.cmdFlow.CellIndex = 0
        Me.cmdFlow.CellLeft = 0
        Me.cmdFlow.CellTop = 0
        Me.cmdFlow.CellWidth = 0
        Me.cmdFlow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdFlow.Image = CType(resources.GetObject("cmdFlow.Image"), System.Drawing.Image)
        Me.cmdFlow.IsComboButton = False
        Me.cmdFlow.Location = New System.Drawing.Point(96, 340)
        Me.cmdFlow.Name = "cmdFlow"
        Me.cmdFlow.Size = New System.Drawing.Size(81, 27)
        Me.cmdFlow.TabIndex = 33
        Me.cmdFlow.Text = "&AutoFlow"
        Me.cmdFlow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFlow.ToolTipText = ""
        Me.cmdFlow.Value = 0
        '
        'cboMarketLocation
        '
        Me.cboMarketLocation.AddSelectedItemTextToCombo = True
        Me.cboMarketLocation.AutoKeySearch = True
        Me.cboMarketLocation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboMarketLocation.BulkUpdate = False
        Me.cboMarketLocation.CalledFromTasking = False
        Me.cboMarketLocation.CheckList = False
        Me.cboMarketLocation.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.StandardCombo
        Me.cboMarketLocation.GrandeItemList = False
        Me.cboMarketLocation.Indented = False
        Me.cboMarketLocation.Location = New System.Drawing.Point(180, 142)
        Me.cboMarketLocation.MaxDropDownLines = 8
        Me.cboMarketLocation.MaxListItems = 2147483647
        Me.cboMarketLocation.MultiSelect = False
        Me.cboMarketLocation.Name = "cboMarketLocation"
        Me.cboMarketLocation.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboMarketLocation.Separator = ";"
        Me.cboMarketLocation.Size = New System.Drawing.Size(166, 21)
        Me.cboMarketLocation.TabIndex = 36
        Me.cboMarketLocation.Visible = False
        '
        '_lblUD_5
        '
        Me._lblUD_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_5.ForeColor = System.Drawing.Color.Black
        Me.lblUD.SetIndex(Me._lblUD_5, CType(5, Short))
        Me._lblUD_5.Location = New System.Drawing.Point(8, 88)
        Me._lblUD_5.Name = "_lblUD_5"
        Me._lblUD_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_5.Size = New System.Drawing.Size(155, 13)
        Me._lblUD_5.TabIndex = 52
        Me._lblUD_5.Text = "User Defined 5"
        '
        '_lblUD_6
        '
        Me._lblUD_6.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_6.ForeColor = System.Drawing.Color.Black
        Me.lblUD.SetIndex(Me._lblUD_6, CType(6, Short))
        Me._lblUD_6.Location = New System.Drawing.Point(180, 88)
        Me._lblUD_6.Name = "_lblUD_6"
        Me._lblUD_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_6.Size = New System.Drawing.Size(157, 13)
        Me._lblUD_6.TabIndex = 51
        Me._lblUD_6.Text = "User Defined 6"
        '
        '_lblUD_7
        '
        Me._lblUD_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_7.ForeColor = System.Drawing.Color.Black
        Me.lblUD.SetIndex(Me._lblUD_7, CType(7, Short))
        Me._lblUD_7.Location = New System.Drawing.Point(352, 88)
        Me._lblUD_7.Name = "_lblUD_7"
        Me._lblUD_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_7.Size = New System.Drawing.Size(159, 13)
        Me._lblUD_7.TabIndex = 50
        Me._lblUD_7.Text = "User Defined 7"
        '
        '_lblUD_8
        '
        Me._lblUD_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_8.ForeColor = System.Drawing.Color.Black
        Me.lblUD.SetIndex(Me._lblUD_8, CType(8, Short))
        Me._lblUD_8.Location = New System.Drawing.Point(524, 88)
        Me._lblUD_8.Name = "_lblUD_8"
        Me._lblUD_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_8.Size = New System.Drawing.Size(162, 13)
        Me._lblUD_8.TabIndex = 49
        Me._lblUD_8.Text = "User Defined 8"
        '
        '_lblMarketing_1
        '
        Me._lblMarketing_1.BackColor = System.Drawing.Color.Transparent
        Me._lblMarketing_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarketing_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblMarketing_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMarketing.SetIndex(Me._lblMarketing_1, CType(1, Short))
        Me._lblMarketing_1.Location = New System.Drawing.Point(352, 128)
        Me._lblMarketing_1.Name = "_lblMarketing_1"
        Me._lblMarketing_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarketing_1.Size = New System.Drawing.Size(116, 13)
        Me._lblMarketing_1.TabIndex = 31
        Me._lblMarketing_1.Text = "Marketing Comments"
        '
        '_lblMarketing_0
        '
        Me._lblMarketing_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblMarketing_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarketing_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblMarketing_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblMarketing_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMarketing.SetIndex(Me._lblMarketing_0, CType(0, Short))
        Me._lblMarketing_0.Location = New System.Drawing.Point(8, 171)
        Me._lblMarketing_0.Name = "_lblMarketing_0"
        Me._lblMarketing_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarketing_0.Size = New System.Drawing.Size(256, 13)
        Me._lblMarketing_0.TabIndex = 30
        Me._lblMarketing_0.Text = "Load these user note descriptions into comments"
        '
        'lblNoticeNotes
        '
        Me.lblNoticeNotes.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoticeNotes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNoticeNotes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNoticeNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoticeNotes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblNoticeNotes.Location = New System.Drawing.Point(524, 253)
        Me.lblNoticeNotes.Name = "lblNoticeNotes"
        Me.lblNoticeNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNoticeNotes.Size = New System.Drawing.Size(127, 13)
        Me.lblNoticeNotes.TabIndex = 24
        Me.lblNoticeNotes.Text = "Privacy Notice Notes"
        '
        'lblNotice
        '
        Me.lblNotice.BackColor = System.Drawing.SystemColors.Control
        Me.lblNotice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNotice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotice.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblNotice.Location = New System.Drawing.Point(352, 253)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNotice.Size = New System.Drawing.Size(141, 13)
        Me.lblNotice.TabIndex = 22
        Me.lblNotice.Text = "Privacy Notice Reason"
        '
        'lblNoticeReceived
        '
        Me.lblNoticeReceived.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoticeReceived.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNoticeReceived.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNoticeReceived.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoticeReceived.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblNoticeReceived.Location = New System.Drawing.Point(180, 253)
        Me.lblNoticeReceived.Name = "lblNoticeReceived"
        Me.lblNoticeReceived.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNoticeReceived.Size = New System.Drawing.Size(173, 13)
        Me.lblNoticeReceived.TabIndex = 20
        Me.lblNoticeReceived.Text = "Priv Notice Received from Patient"
        '
        'lblNoticeSent
        '
        Me.lblNoticeSent.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoticeSent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNoticeSent.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNoticeSent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoticeSent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblNoticeSent.Location = New System.Drawing.Point(8, 253)
        Me.lblNoticeSent.Name = "lblNoticeSent"
        Me.lblNoticeSent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNoticeSent.Size = New System.Drawing.Size(169, 13)
        Me.lblNoticeSent.TabIndex = 18
        Me.lblNoticeSent.Text = "Privacy Notice Issued to Patient"
        '
        'lblReferring
        '
        Me.lblReferring.BackColor = System.Drawing.SystemColors.Control
        Me.lblReferring.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReferring.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblReferring.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReferring.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblReferring.Location = New System.Drawing.Point(180, 8)
        Me.lblReferring.Name = "lblReferring"
        Me.lblReferring.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReferring.Size = New System.Drawing.Size(165, 13)
        Me.lblReferring.TabIndex = 16
        Me.lblReferring.Text = "Default Referring Physician"
        '
        'lblCoManaged
        '
        Me.lblCoManaged.BackColor = System.Drawing.SystemColors.Control
        Me.lblCoManaged.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCoManaged.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCoManaged.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoManaged.ForeColor = System.Drawing.Color.Black
        Me.lblCoManaged.Location = New System.Drawing.Point(180, 208)
        Me.lblCoManaged.Name = "lblCoManaged"
        Me.lblCoManaged.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCoManaged.Size = New System.Drawing.Size(129, 13)
        Me.lblCoManaged.TabIndex = 11
        Me.lblCoManaged.Text = "Co-Managed Physician"
        '
        'lblMarketingData
        '
        Me.lblMarketingData.BackColor = System.Drawing.SystemColors.Control
        Me.lblMarketingData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMarketingData.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMarketingData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMarketingData.ForeColor = System.Drawing.Color.Black
        Me.lblMarketingData.Location = New System.Drawing.Point(180, 128)
        Me.lblMarketingData.Name = "lblMarketingData"
        Me.lblMarketingData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMarketingData.Size = New System.Drawing.Size(102, 13)
        Me.lblMarketingData.TabIndex = 9
        Me.lblMarketingData.Text = "Marketing Data"
        '
        'lblMarketingPlan
        '
        Me.lblMarketingPlan.BackColor = System.Drawing.SystemColors.Control
        Me.lblMarketingPlan.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMarketingPlan.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMarketingPlan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMarketingPlan.ForeColor = System.Drawing.Color.Black
        Me.lblMarketingPlan.Location = New System.Drawing.Point(8, 128)
        Me.lblMarketingPlan.Name = "lblMarketingPlan"
        Me.lblMarketingPlan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMarketingPlan.Size = New System.Drawing.Size(100, 13)
        Me.lblMarketingPlan.TabIndex = 8
        Me.lblMarketingPlan.Text = "Marketing Plan"
        '
        'lblRendering
        '
        Me.lblRendering.BackColor = System.Drawing.SystemColors.Control
        Me.lblRendering.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRendering.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRendering.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRendering.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblRendering.Location = New System.Drawing.Point(8, 8)
        Me.lblRendering.Name = "lblRendering"
        Me.lblRendering.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRendering.Size = New System.Drawing.Size(158, 13)
        Me.lblRendering.TabIndex = 7
        Me.lblRendering.Text = "Default Rendering Physician"
        '
        '_lblUD_4
        '
        Me._lblUD_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_4.ForeColor = System.Drawing.Color.Black
        Me.lblUD.SetIndex(Me._lblUD_4, CType(4, Short))
        Me._lblUD_4.Location = New System.Drawing.Point(524, 48)
        Me._lblUD_4.Name = "_lblUD_4"
        Me._lblUD_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_4.Size = New System.Drawing.Size(163, 13)
        Me._lblUD_4.TabIndex = 1
        Me._lblUD_4.Text = "User Defined 4"
        '
        '_lblUD_3
        '
        Me._lblUD_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_3.ForeColor = System.Drawing.Color.Black
        Me.lblUD.SetIndex(Me._lblUD_3, CType(3, Short))
        Me._lblUD_3.Location = New System.Drawing.Point(352, 48)
        Me._lblUD_3.Name = "_lblUD_3"
        Me._lblUD_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_3.Size = New System.Drawing.Size(162, 13)
        Me._lblUD_3.TabIndex = 2
        Me._lblUD_3.Text = "User Defined 3"
        '
        '_lblUD_2
        '
        Me._lblUD_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_2.ForeColor = System.Drawing.Color.Black
        Me.lblUD.SetIndex(Me._lblUD_2, CType(2, Short))
        Me._lblUD_2.Location = New System.Drawing.Point(180, 48)
        Me._lblUD_2.Name = "_lblUD_2"
        Me._lblUD_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_2.Size = New System.Drawing.Size(163, 13)
        Me._lblUD_2.TabIndex = 3
        Me._lblUD_2.Text = "User Defined 2"
        '
        '_lblUD_1
        '
        Me._lblUD_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblUD_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblUD_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblUD_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblUD_1.ForeColor = System.Drawing.Color.Black
        Me.lblUD.SetIndex(Me._lblUD_1, CType(1, Short))
        Me._lblUD_1.Location = New System.Drawing.Point(8, 48)
        Me._lblUD_1.Name = "_lblUD_1"
        Me._lblUD_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblUD_1.Size = New System.Drawing.Size(163, 13)
        Me._lblUD_1.TabIndex = 4
        Me._lblUD_1.Text = "User Defined 1"
        '
        'imgMedical
        '
        Me.imgMedical.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgMedical.Location = New System.Drawing.Point(656, 8)
        Me.imgMedical.Name = "imgMedical"
        Me.imgMedical.Size = New System.Drawing.Size(32, 32)
        Me.imgMedical.TabIndex = 53
        Me.imgMedical.TabStop = False
        '
        'cmdCoManage
        '
        Me.cmdCoManage.BorderWidth = 0
        Me.cmdCoManage.CellCount = 0
        Me.cmdCoManage.CellHeight = 0
        Me.cmdCoManage.CellIndex = 0
        Me.cmdCoManage.CellLeft = 0
        Me.cmdCoManage.CellTop = 0
        Me.cmdCoManage.CellWidth = 0
        Me.cmdCoManage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCoManage.Image = CType(resources.GetObject("cmdCoManage.Image"), System.Drawing.Image)
        Me.cmdCoManage.IsComboButton = False
        Me.cmdCoManage.Location = New System.Drawing.Point(332, 224)
        Me.cmdCoManage.Name = "cmdCoManage"
        Me.cmdCoManage.Size = New System.Drawing.Size(13, 17)
        Me.cmdCoManage.TabIndex = 54
        Me.cmdCoManage.ToolTipText = ""
        Me.cmdCoManage.UseVisualStyleBackColor = True
        Me.cmdCoManage.Value = 0
        '
        'frmChartDtl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(699, 375)
        Me.Controls.Add(Me.cmdCoManage)
        Me.Controls.Add(Me.lstSearch)
        Me.Controls.Add(Me.lstSearchUDS)
        Me.Controls.Add(Me._txtUD_5)
        Me.Controls.Add(Me._txtUD_6)
        Me.Controls.Add(Me._txtUD_8)
        Me.Controls.Add(Me._txtUD_7)
        Me.Controls.Add(Me.txtCoManage)
        Me.Controls.Add(Me.cmdLookup)
        Me.Controls.Add(Me.txtMarketData)
        Me.Controls.Add(Me._txtUD_3)
        Me.Controls.Add(Me._txtUD_4)
        Me.Controls.Add(Me._txtUD_2)
        Me.Controls.Add(Me._txtUD_1)
        Me.Controls.Add(Me.cmdReferring)
        Me.Controls.Add(Me.txtReferring)
        Me.Controls.Add(Me.txtMarketDetails)
        Me.Controls.Add(Me.chkExemptOutsource)
        Me.Controls.Add(Me.picConvert)
        Me.Controls.Add(Me.txtNoticeNotes)
        Me.Controls.Add(Me.cboRendering)
        Me.Controls.Add(Me.cmdWhoWhen)
        Me.Controls.Add(Me.chkCoManage)
        Me.Controls.Add(Me.chkPrintStmt)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cboMarketPlan)
        Me.Controls.Add(Me.txtNoticeSent)
        Me.Controls.Add(Me.txtNoticeReceived)
        Me.Controls.Add(Me.cboNotice)
        Me.Controls.Add(Me.cboUserNoteDesc)
        Me.Controls.Add(Me.cmdArrow)
        Me.Controls.Add(Me.cmdFlow)
        Me.Controls.Add(Me.cboMarketLocation)
        Me.Controls.Add(Me._lblUD_5)
        Me.Controls.Add(Me._lblUD_6)
        Me.Controls.Add(Me._lblUD_7)
        Me.Controls.Add(Me._lblUD_8)
        Me.Controls.Add(Me._lblMarketing_1)
        Me.Controls.Add(Me._lblMarketing_0)
        Me.Controls.Add(Me.lblNoticeNotes)
        Me.Controls.Add(Me.lblNotice)
        Me.Controls.Add(Me.lblNoticeReceived)
        Me.Controls.Add(Me.lblNoticeSent)
        Me.Controls.Add(Me.lblReferring)
        Me.Controls.Add(Me.lblCoManaged)
        Me.Controls.Add(Me.lblMarketingData)
        Me.Controls.Add(Me.lblMarketingPlan)
        Me.Controls.Add(Me.lblRendering)
        Me.Controls.Add(Me._lblUD_4)
        Me.Controls.Add(Me._lblUD_3)
        Me.Controls.Add(Me._lblUD_2)
        Me.Controls.Add(Me._lblUD_1)
        Me.Controls.Add(Me.imgMedical)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(239, 217)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChartDtl"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Chart Details"
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstSearchUDS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCoManage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMarketData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdReferring, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReferring, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRendering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMarketPlan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNoticeSent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNoticeReceived, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboNotice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUserNoteDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFlow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMarketLocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgMedical, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMarketing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdCoManage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
