Partial Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPersonLookup))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstUDSearch = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lstSearch = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.tmrUDSearch = New System.Windows.Forms.Timer(Me.components)
        Me.picConvert = New System.Windows.Forms.PictureBox()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.fraSearchResults = New System.Windows.Forms.GroupBox()
        Me.lstListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.cmdMenu = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._lblLabel_15 = New System.Windows.Forms.Label()
        Me.lblNumRecs = New System.Windows.Forms.Label()
        Me.cmdAccept = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdSelf = New System.Windows.Forms.Button()
        Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdArrow = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.fraSearch = New System.Windows.Forms.GroupBox()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me._lblLabel_29 = New System.Windows.Forms.Label()
        Me.chkPhoneticSearch = New System.Windows.Forms.CheckBox()
        Me.txtEncounterNbr = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtMedRec = New System.Windows.Forms.TextBox()
        Me._lblLabel_17 = New System.Windows.Forms.Label()
        Me._lblLabel_7 = New System.Windows.Forms.Label()
        Me.txtSSN = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._imgBolt_3 = New System.Windows.Forms.PictureBox()
        Me.txtL4DSSN = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._lblLabel_32 = New System.Windows.Forms.Label()
        Me.txtDOBSecure = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtHomePhone = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cmdUDSearch = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtUDSearch = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtSiteID = New EmptyForNothingTextBox()
        Me.txtZipCode = New System.Windows.Forms.TextBox()
        Me.txtAddress1 = New System.Windows.Forms.TextBox()
        Me.fraICS = New System.Windows.Forms.GroupBox()
        Me._lblLabel_23 = New System.Windows.Forms.Label()
        Me.txtIcsSearch = New System.Windows.Forms.TextBox()
        Me.txtDocNbr = New System.Windows.Forms.TextBox()
        Me.chkNonPerson = New System.Windows.Forms.CheckBox()
        Me.cmdAdvanced = New System.Windows.Forms.Button()
        Me.cboCategory = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboDocType = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._lblLabel_24 = New System.Windows.Forms.Label()
        Me._lblLabel_26 = New System.Windows.Forms.Label()
        Me._imgBolt_4 = New System.Windows.Forms.PictureBox()
        Me.fraEMPI = New System.Windows.Forms.GroupBox()
        Me.tabEMPI = New GalraNo.Epm.Components.UI.MITAREXTabControl()
        Me._vseSearch_2 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.txtAge = New System.Windows.Forms.TextBox()
        Me.txtAddr1 = New System.Windows.Forms.TextBox()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.txtAddr2 = New System.Windows.Forms.TextBox()
        Me.txtCounty = New System.Windows.Forms.TextBox()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.txtWorkPhone = New System.Windows.Forms.TextBox()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.txtSuffix = New System.Windows.Forms.TextBox()
        Me.txtRace = New System.Windows.Forms.TextBox()
        Me.txtReligion = New System.Windows.Forms.TextBox()
        Me.txtMaritalStatus = New System.Windows.Forms.TextBox()
        Me.txtMothMaidName = New System.Windows.Forms.TextBox()
        Me._imgBolt_5 = New System.Windows.Forms.PictureBox()
        Me._lblLabel_45 = New System.Windows.Forms.Label()
        Me._lblLabel_43 = New System.Windows.Forms.Label()
        Me._lblLabel_42 = New System.Windows.Forms.Label()
        Me._lblLabel_41 = New System.Windows.Forms.Label()
        Me._lblLabel_40 = New System.Windows.Forms.Label()
        Me._lblLabel_39 = New System.Windows.Forms.Label()
        Me._lblLabel_38 = New System.Windows.Forms.Label()
        Me._lblLabel_37 = New System.Windows.Forms.Label()
        Me._lblLabel_36 = New System.Windows.Forms.Label()
        Me._lblLabel_35 = New System.Windows.Forms.Label()
        Me._lblLabel_34 = New System.Windows.Forms.Label()
        Me._lblLabel_33 = New System.Windows.Forms.Label()
        Me._lblLabel_31 = New System.Windows.Forms.Label()
        Me._lblLabel_30 = New System.Windows.Forms.Label()
        Me.txtPolicyNbr = New System.Windows.Forms.TextBox()
        Me.fraOrders = New System.Windows.Forms.GroupBox()
        Me.txtOrderNbr = New System.Windows.Forms.TextBox()
        Me._optOrders_3 = New System.Windows.Forms.RadioButton()
        Me.txtOrdEndDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtOrdStartDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._optOrders_2 = New System.Windows.Forms.RadioButton()
        Me._optOrders_1 = New System.Windows.Forms.RadioButton()
        Me._optOrders_0 = New System.Windows.Forms.RadioButton()
        Me.cboJobType = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._lblLabel_22 = New System.Windows.Forms.Label()
        Me._lblLabel_21 = New System.Windows.Forms.Label()
        Me._lblLabel_20 = New System.Windows.Forms.Label()
        Me._lblLabel_19 = New System.Windows.Forms.Label()
        Me.chkRelations = New System.Windows.Forms.CheckBox()
        Me.txtExternalID = New System.Windows.Forms.TextBox()
        Me.cmdProvider = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtProvider = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtApptDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtRoom = New System.Windows.Forms.TextBox()
        Me.txtLast = New System.Windows.Forms.TextBox()
        Me.txtFirst = New System.Windows.Forms.TextBox()
        Me.txtMiddle = New System.Windows.Forms.TextBox()
        Me.txtPrev = New System.Windows.Forms.TextBox()
        Me.txtMaidenName = New System.Windows.Forms.TextBox()
        Me.chkExpired = New System.Windows.Forms.CheckBox()
        Me.txtBirthDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.cboSex = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboViewBy = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboSpecialty = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboExtType = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboRendering = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboSearchBy = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboEnrollStatus = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboLocation = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._lblLabel_47 = New System.Windows.Forms.Label()
        Me._lblLabel_46 = New System.Windows.Forms.Label()
        Me._lblLabel_44 = New System.Windows.Forms.Label()
        Me.lblSiteID = New System.Windows.Forms.Label()
        Me._imgKey_1 = New System.Windows.Forms.PictureBox()
        Me._lblLabel_28 = New System.Windows.Forms.Label()
        Me._lblLabel_27 = New System.Windows.Forms.Label()
        Me._lblLabel_18 = New System.Windows.Forms.Label()
        Me._lblLabel_16 = New System.Windows.Forms.Label()
        Me._lblLabel_14 = New System.Windows.Forms.Label()
        Me._lblLabel_13 = New System.Windows.Forms.Label()
        Me._lblLabel_12 = New System.Windows.Forms.Label()
        Me._lblLabel_11 = New System.Windows.Forms.Label()
        Me._lblLabel_10 = New System.Windows.Forms.Label()
        Me._lblLabel_9 = New System.Windows.Forms.Label()
        Me._lblLabel_8 = New System.Windows.Forms.Label()
        Me.imgLookup = New System.Windows.Forms.PictureBox()
        Me._lblLabel_3 = New System.Windows.Forms.Label()
        Me._lblLabel_48 = New System.Windows.Forms.Label()
        Me._lblLabel_0 = New System.Windows.Forms.Label()
        Me._lblLabel_1 = New System.Windows.Forms.Label()
        Me._lblLabel_2 = New System.Windows.Forms.Label()
        Me._lblLabel_6 = New System.Windows.Forms.Label()
        Me._lblLabel_5 = New System.Windows.Forms.Label()
        Me._imgKey_0 = New System.Windows.Forms.PictureBox()
        Me._lblLabel_25 = New System.Windows.Forms.Label()
        Me._lblLabel_4 = New System.Windows.Forms.Label()
        Me._imgBolt_0 = New System.Windows.Forms.PictureBox()
        Me._imgBolt_2 = New System.Windows.Forms.PictureBox()
        Me._imgBolt_1 = New System.Windows.Forms.PictureBox()
        Me.imgBolt = New Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray(Me.components)
        Me.imgKey = New Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray(Me.components)
        Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.optOrders = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        CType(Me.lstUDSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSearchResults.SuspendLayout()
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSearch.SuspendLayout()
        CType(Me.txtEncounterNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSSN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgBolt_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtL4DSSN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDOBSecure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHomePhone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdUDSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUDSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraICS.SuspendLayout()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDocType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgBolt_4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEMPI.SuspendLayout()
        CType(Me.tabEMPI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vseSearch_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseSearch_2.SuspendLayout()
        CType(Me._imgBolt_5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrders.SuspendLayout()
        CType(Me.txtOrdEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrdStartDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJobType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtApptDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBirthDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboViewBy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSpecialty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboExtType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRendering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSearchBy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEnrollStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgKey_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgKey_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgBolt_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgBolt_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgBolt_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgBolt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgKey, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstUDSearch
        '
        Me.lstUDSearch.AutoIndexResetTopDown = True
        Me.lstUDSearch.AutoKeySearch = False
        Me.lstUDSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstUDSearch.CellEditLimit = 0
        Me.lstUDSearch.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.MITAREX_FILTER
        Me.lstUDSearch.HotTracking = False
        Me.lstUDSearch.IgnoreSearchEvents = False
        Me.lstUDSearch.IsSizing = False
        Me.lstUDSearch.Location = New System.Drawing.Point(16, 464)
        Me.lstUDSearch.Name = "lstUDSearch"
        Me.lstUDSearch.Parent = Me
        Me.lstUDSearch.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstUDSearch.ScrollTips = False
        Me.lstUDSearch.Size = New System.Drawing.Size(45, 33)
        Me.lstUDSearch.TabIndex = 131
        Me.lstUDSearch.UseManualScrolls = False
        Me.lstUDSearch.Visible = False
        '
        'lstSearch
        '
        Me.lstSearch.AutoIndexResetTopDown = True
        Me.lstSearch.AutoKeySearch = False
        Me.lstSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSearch.CellEditLimit = 0
        Me.lstSearch.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.MITAREX_FILTER
        Me.lstSearch.HotTracking = False
        Me.lstSearch.IgnoreSearchEvents = False
        Me.lstSearch.IsSizing = False
        Me.lstSearch.Location = New System.Drawing.Point(210, 436)
        Me.lstSearch.Name = "lstSearch"
        Me.lstSearch.Parent = Me
        Me.lstSearch.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstSearch.ScrollTips = False
        Me.lstSearch.Size = New System.Drawing.Size(45, 33)
        Me.lstSearch.TabIndex = 39
        Me.lstSearch.UseManualScrolls = False
        Me.lstSearch.Visible = False
        '
        'tmrUDSearch
        '
        Me.tmrUDSearch.Interval = 1
        '
        'picConvert
        '
        Me.picConvert.BackColor = System.Drawing.SystemColors.Window
        Me.picConvert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picConvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.picConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picConvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picConvert.Location = New System.Drawing.Point(92, 460)
        Me.picConvert.Name = "picConvert"
        Me.picConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picConvert.Size = New System.Drawing.Size(19, 17)
        Me.picConvert.TabIndex = 124
        Me.picConvert.TabStop = False
        Me.picConvert.Visible = False
        '
        'cmdOpen
        '
        Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpen.Location = New System.Drawing.Point(565, 426)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpen.Size = New System.Drawing.Size(75, 27)
        Me.cmdOpen.TabIndex = 123
        Me.cmdOpen.Text = "&Open"
        Me.cmdOpen.UseVisualStyleBackColor = False
        '
        'fraSearchResults
        '
        Me.fraSearchResults.BackColor = System.Drawing.SystemColors.Control
        Me.fraSearchResults.Controls.Add(Me.lstListing)
        Me.fraSearchResults.Controls.Add(Me.cmdMenu)
        Me.fraSearchResults.Controls.Add(Me._lblLabel_15)
        Me.fraSearchResults.Controls.Add(Me.lblNumRecs)
        Me.fraSearchResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSearchResults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSearchResults.Location = New System.Drawing.Point(8, 176)
        Me.fraSearchResults.Name = "fraSearchResults"
        Me.fraSearchResults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSearchResults.Size = New System.Drawing.Size(721, 268)
        Me.fraSearchResults.TabIndex = 14
        Me.fraSearchResults.TabStop = False
        Me.fraSearchResults.Text = "Matching Records"
        '
        'lstListing
        '
        Me.lstListing.AutoIndexResetTopDown = True
        Me.lstListing.AutoKeySearch = False
        Me.lstListing.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstListing.CellEditLimit = 0
        Me.lstListing.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.MITAREX_FILTER
        Me.lstListing.HotTracking = False
        Me.lstListing.IgnoreSearchEvents = False
        Me.lstListing.IsSizing = False
        Me.lstListing.Location = New System.Drawing.Point(36, 17)
        Me.lstListing.Name = "lstListing"
        Me.lstListing.Parent = Me.fraSearchResults
        Me.lstListing.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstListing.ScrollTips = False
        Me.lstListing.Size = New System.Drawing.Size(679, 222)
        Me.lstListing.TabIndex = 15
        Me.lstListing.UseManualScrolls = False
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
        Me.cmdMenu.Location = New System.Drawing.Point(10, 17)
        Me.cmdMenu.Name = "cmdMenu"
        Me.cmdMenu.Size = New System.Drawing.Size(20, 20)
        Me.cmdMenu.TabIndex = 54
        Me.cmdMenu.ToolTipText = ""
        Me.cmdMenu.Value = 0
        '
        '_lblLabel_15
        '
        Me._lblLabel_15.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblLabel.SetIndex(Me._lblLabel_15, CType(15, Short))
        Me._lblLabel_15.Location = New System.Drawing.Point(558, 242)
        Me._lblLabel_15.Name = "_lblLabel_15"
        Me._lblLabel_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_15.Size = New System.Drawing.Size(107, 13)
        Me._lblLabel_15.TabIndex = 17
        Me._lblLabel_15.Text = "Records Found:"
        Me._lblLabel_15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNumRecs
        '
        Me.lblNumRecs.BackColor = System.Drawing.Color.Transparent
        Me.lblNumRecs.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumRecs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumRecs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNumRecs.Location = New System.Drawing.Point(671, 242)
        Me.lblNumRecs.Name = "lblNumRecs"
        Me.lblNumRecs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumRecs.Size = New System.Drawing.Size(44, 13)
        Me.lblNumRecs.TabIndex = 16
        Me.lblNumRecs.Text = "23"
        '
        'cmdAccept
        '
        Me.cmdAccept.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAccept.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAccept.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAccept.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAccept.Location = New System.Drawing.Point(241, 427)
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAccept.Size = New System.Drawing.Size(75, 27)
        Me.cmdAccept.TabIndex = 77
        Me.cmdAccept.Text = "Accept"
        Me.cmdAccept.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(322, 426)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 76
        Me.cmdOK.Text = "Close"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdSelf
        '
        Me.cmdSelf.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelf.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSelf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelf.Location = New System.Drawing.Point(403, 426)
        Me.cmdSelf.Name = "cmdSelf"
        Me.cmdSelf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSelf.Size = New System.Drawing.Size(75, 27)
        Me.cmdSelf.TabIndex = 48
        Me.cmdSelf.Text = "Self"
        Me.cmdSelf.UseVisualStyleBackColor = False
        '
        'tmrSearch
        '
        Me.tmrSearch.Interval = 1
        '
        'cmdNew
        '
        Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew.Location = New System.Drawing.Point(484, 426)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew.Size = New System.Drawing.Size(75, 27)
        Me.cmdNew.TabIndex = 22
        Me.cmdNew.Text = "New"
        Me.cmdNew.UseVisualStyleBackColor = False
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(8, 427)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(75, 27)
        Me.cmdClear.TabIndex = 20
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFind.Location = New System.Drawing.Point(87, 427)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFind.Size = New System.Drawing.Size(75, 27)
        Me.cmdFind.TabIndex = 19
        Me.cmdFind.Text = "Find"
        Me.cmdFind.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(646, 426)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 18
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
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
        Me.cmdArrow.Location = New System.Drawing.Point(161, 427)
        Me.cmdArrow.Name = "cmdArrow"
        Me.cmdArrow.Size = New System.Drawing.Size(15, 27)
        Me.cmdArrow.TabIndex = 21
        Me.cmdArrow.ToolTipText = ""
        Me.cmdArrow.Value = 0
        '
        'fraSearch
        '
        Me.fraSearch.BackColor = System.Drawing.SystemColors.Control
        Me.fraSearch.Controls.Add(Me.txtCity)
        Me.fraSearch.Controls.Add(Me._lblLabel_29)
        Me.fraSearch.Controls.Add(Me.chkPhoneticSearch)
        Me.fraSearch.Controls.Add(Me.txtEncounterNbr)
        Me.fraSearch.Controls.Add(Me.txtMedRec)
        Me.fraSearch.Controls.Add(Me._lblLabel_17)
        Me.fraSearch.Controls.Add(Me._lblLabel_7)
        Me.fraSearch.Controls.Add(Me.txtSSN)
        Me.fraSearch.Controls.Add(Me._imgBolt_3)
        Me.fraSearch.Controls.Add(Me.txtL4DSSN)
        Me.fraSearch.Controls.Add(Me._lblLabel_32)
        Me.fraSearch.Controls.Add(Me.txtDOBSecure)
        Me.fraSearch.Controls.Add(Me.txtHomePhone)
        Me.fraSearch.Controls.Add(Me.cmdUDSearch)
        Me.fraSearch.Controls.Add(Me.txtUDSearch)
        Me.fraSearch.Controls.Add(Me.txtSiteID)
        Me.fraSearch.Controls.Add(Me.txtZipCode)
        Me.fraSearch.Controls.Add(Me.txtAddress1)
        Me.fraSearch.Controls.Add(Me.fraICS)
        Me.fraSearch.Controls.Add(Me.fraEMPI)
        Me.fraSearch.Controls.Add(Me.txtPolicyNbr)
        Me.fraSearch.Controls.Add(Me.fraOrders)
        Me.fraSearch.Controls.Add(Me.chkRelations)
        Me.fraSearch.Controls.Add(Me.txtExternalID)
        Me.fraSearch.Controls.Add(Me.cmdProvider)
        Me.fraSearch.Controls.Add(Me.txtProvider)
        Me.fraSearch.Controls.Add(Me.txtApptDate)
        Me.fraSearch.Controls.Add(Me.txtRoom)
        Me.fraSearch.Controls.Add(Me.txtLast)
        Me.fraSearch.Controls.Add(Me.txtFirst)
        Me.fraSearch.Controls.Add(Me.txtMiddle)
        Me.fraSearch.Controls.Add(Me.txtPrev)
        Me.fraSearch.Controls.Add(Me.txtMaidenName)
        Me.fraSearch.Controls.Add(Me.chkExpired)
        Me.fraSearch.Controls.Add(Me.txtBirthDate)
        Me.fraSearch.Controls.Add(Me.cboSex)
        Me.fraSearch.Controls.Add(Me.cboViewBy)
        Me.fraSearch.Controls.Add(Me.cboSpecialty)
        Me.fraSearch.Controls.Add(Me.cboExtType)
        Me.fraSearch.Controls.Add(Me.cboRendering)
        Me.fraSearch.Controls.Add(Me.cboSearchBy)
        Me.fraSearch.Controls.Add(Me.cboEnrollStatus)
        Me.fraSearch.Controls.Add(Me.cboLocation)
        Me.fraSearch.Controls.Add(Me._lblLabel_47)
        Me.fraSearch.Controls.Add(Me._lblLabel_46)
        Me.fraSearch.Controls.Add(Me._lblLabel_44)
        Me.fraSearch.Controls.Add(Me.lblSiteID)
        Me.fraSearch.Controls.Add(Me._imgKey_1)
        Me.fraSearch.Controls.Add(Me._lblLabel_28)
        Me.fraSearch.Controls.Add(Me._lblLabel_27)
        Me.fraSearch.Controls.Add(Me._lblLabel_18)
        Me.fraSearch.Controls.Add(Me._lblLabel_16)
        Me.fraSearch.Controls.Add(Me._lblLabel_14)
        Me.fraSearch.Controls.Add(Me._lblLabel_13)
        Me.fraSearch.Controls.Add(Me._lblLabel_12)
        Me.fraSearch.Controls.Add(Me._lblLabel_11)
        Me.fraSearch.Controls.Add(Me._lblLabel_10)
        Me.fraSearch.Controls.Add(Me._lblLabel_9)
        Me.fraSearch.Controls.Add(Me._lblLabel_8)
        Me.fraSearch.Controls.Add(Me.imgLookup)
        Me.fraSearch.Controls.Add(Me._lblLabel_3)
        Me.fraSearch.Controls.Add(Me._lblLabel_48)
        Me.fraSearch.Controls.Add(Me._lblLabel_0)
        Me.fraSearch.Controls.Add(Me._lblLabel_1)
        Me.fraSearch.Controls.Add(Me._lblLabel_2)
        Me.fraSearch.Controls.Add(Me._lblLabel_6)
        Me.fraSearch.Controls.Add(Me._lblLabel_5)
        Me.fraSearch.Controls.Add(Me._imgKey_0)
        Me.fraSearch.Controls.Add(Me._lblLabel_25)
        Me.fraSearch.Controls.Add(Me._lblLabel_4)
        Me.fraSearch.Controls.Add(Me._imgBolt_0)
        Me.fraSearch.Controls.Add(Me._imgBolt_2)
        Me.fraSearch.Controls.Add(Me._imgBolt_1)
        Me.fraSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSearch.Location = New System.Drawing.Point(8, 8)
        Me.fraSearch.Name = "fraSearch"
        Me.fraSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSearch.Size = New System.Drawing.Size(721, 365)
        Me.fraSearch.TabIndex = 0
        Me.fraSearch.TabStop = False
        Me.fraSearch.Text = "Search Criteria"
        '
        'txtCity
        '
        Me.txtCity.AcceptsReturn = True
        Me.txtCity.BackColor = System.Drawing.SystemColors.Window
        Me.txtCity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCity.Location = New System.Drawing.Point(354, 31)
        Me.txtCity.MaxLength = 0
        Me.txtCity.Name = "txtCity"
        Me.txtCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCity.Size = New System.Drawing.Size(70, 20)
        Me.txtCity.TabIndex = 5
        '
        '_lblLabel_29
        '
        Me._lblLabel_29.AutoSize = True
        Me._lblLabel_29.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_29.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_29.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_29.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_29, CType(29, Short))
        Me._lblLabel_29.Location = New System.Drawing.Point(354, 17)
        Me._lblLabel_29.Name = "_lblLabel_29"
        Me._lblLabel_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_29.Size = New System.Drawing.Size(24, 13)
        Me._lblLabel_29.TabIndex = 13
        Me._lblLabel_29.Text = "City"
        '
        'chkPhoneticSearch
        '
        Me.chkPhoneticSearch.BackColor = System.Drawing.SystemColors.Control
        Me.chkPhoneticSearch.Checked = True
        Me.chkPhoneticSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPhoneticSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPhoneticSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPhoneticSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPhoneticSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPhoneticSearch.Location = New System.Drawing.Point(473, 168)
        Me.chkPhoneticSearch.Name = "chkPhoneticSearch"
        Me.chkPhoneticSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPhoneticSearch.Size = New System.Drawing.Size(107, 16)
        Me.chkPhoneticSearch.TabIndex = 145
        Me.chkPhoneticSearch.Text = "Phonetic search"
        Me.chkPhoneticSearch.UseVisualStyleBackColor = False
        '
        'txtEncounterNbr
        '
        Me.txtEncounterNbr.AcceptsReturn = True
        Me.txtEncounterNbr.AllowCharacterTableCharacters = False
        Me.txtEncounterNbr.AllowSpaces = False
        Me.txtEncounterNbr.AnyCharacter = False
        Me.txtEncounterNbr.CapitalizeFirsCharacterofWords = True
        Me.txtEncounterNbr.HidePromptOnLeave = True
        Me.txtEncounterNbr.Location = New System.Drawing.Point(631, 71)
        Me.txtEncounterNbr.LowerCaseathruz = False
        Me.txtEncounterNbr.Name = "txtEncounterNbr"
        Me.txtEncounterNbr.Numeric0thru9 = False
        Me.txtEncounterNbr.ScrollBars = CType(0, Short)
        Me.txtEncounterNbr.Size = New System.Drawing.Size(53, 20)
        Me.txtEncounterNbr.TabIndex = 138
        Me.txtEncounterNbr.UpperCaseAthruZ = False
        '
        'txtMedRec
        '
        Me.txtMedRec.AcceptsReturn = True
        Me.txtMedRec.BackColor = System.Drawing.SystemColors.Window
        Me.txtMedRec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMedRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMedRec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMedRec.Location = New System.Drawing.Point(410, 71)
        Me.txtMedRec.MaxLength = 0
        Me.txtMedRec.Name = "txtMedRec"
        Me.txtMedRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMedRec.Size = New System.Drawing.Size(68, 20)
        Me.txtMedRec.TabIndex = 11
        '
        '_lblLabel_17
        '
        Me._lblLabel_17.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_17.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_17, CType(17, Short))
        Me._lblLabel_17.Location = New System.Drawing.Point(632, 56)
        Me._lblLabel_17.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me._lblLabel_17.Name = "_lblLabel_17"
        Me._lblLabel_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_17.Size = New System.Drawing.Size(46, 13)
        Me._lblLabel_17.TabIndex = 6
        Me._lblLabel_17.Text = "&Enc Nbr"
        '
        '_lblLabel_7
        '
        Me._lblLabel_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_7, CType(7, Short))
        Me._lblLabel_7.Location = New System.Drawing.Point(411, 57)
        Me._lblLabel_7.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me._lblLabel_7.Name = "_lblLabel_7"
        Me._lblLabel_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_7.Size = New System.Drawing.Size(71, 13)
        Me._lblLabel_7.TabIndex = 12
        Me._lblLabel_7.Text = "&Med Rec Nbr"
        '
        'txtSSN
        '
        Me.txtSSN.AcceptsReturn = True
        Me.txtSSN.AllowCharacterTableCharacters = False
        Me.txtSSN.AllowPromptAsInput = False
        Me.txtSSN.AllowSpaces = False
        Me.txtSSN.AnyCharacter = False
        Me.txtSSN.CapitalizeFirsCharacterofWords = True
        Me.txtSSN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSSN.HidePromptOnLeave = True
        Me.txtSSN.Location = New System.Drawing.Point(10, 71)
        Me.txtSSN.LowerCaseathruz = False
        Me.txtSSN.Name = "txtSSN"
        Me.txtSSN.Numeric0thru9 = False
        Me.txtSSN.ScrollBars = CType(0, Short)
        Me.txtSSN.Size = New System.Drawing.Size(70, 20)
        Me.txtSSN.TabIndex = 6
        Me.txtSSN.UpperCaseAthruZ = False
        '
        '_imgBolt_3
        '
        Me._imgBolt_3.BackColor = System.Drawing.Color.Transparent
        Me._imgBolt_3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me._imgBolt_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBolt.SetIndex(Me._imgBolt_3, CType(3, Short))
        Me._imgBolt_3.Location = New System.Drawing.Point(228, 53)
        Me._imgBolt_3.Name = "_imgBolt_3"
        Me._imgBolt_3.Size = New System.Drawing.Size(10, 18)
        Me._imgBolt_3.TabIndex = 133
        Me._imgBolt_3.TabStop = False
        '
        'txtL4DSSN
        '
        Me.txtL4DSSN.AcceptsReturn = True
        Me.txtL4DSSN.AllowCharacterTableCharacters = False
        Me.txtL4DSSN.AllowSpaces = False
        Me.txtL4DSSN.AnyCharacter = False
        Me.txtL4DSSN.CapitalizeFirsCharacterofWords = True
        Me.txtL4DSSN.HidePromptOnLeave = True
        Me.txtL4DSSN.Location = New System.Drawing.Point(99, 151)
        Me.txtL4DSSN.LowerCaseathruz = False
        Me.txtL4DSSN.Name = "txtL4DSSN"
        Me.txtL4DSSN.Numeric0thru9 = False
        Me.txtL4DSSN.ScrollBars = CType(0, Short)
        Me.txtL4DSSN.Size = New System.Drawing.Size(63, 20)
        Me.txtL4DSSN.TabIndex = 142
        Me.txtL4DSSN.UpperCaseAthruZ = False
        '
        '_lblLabel_32
        '
        Me._lblLabel_32.AutoSize = True
        Me._lblLabel_32.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_32.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_32.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_32.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_32, CType(32, Short))
        Me._lblLabel_32.Location = New System.Drawing.Point(111, 137)
        Me._lblLabel_32.Name = "_lblLabel_32"
        Me._lblLabel_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_32.Size = New System.Drawing.Size(49, 13)
        Me._lblLabel_32.TabIndex = 141
        Me._lblLabel_32.Text = "L4DSSN"
        '
        'txtDOBSecure
        '
        Me.txtDOBSecure.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtDOBSecure.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDOBSecure.Location = New System.Drawing.Point(10, 151)
        Me.txtDOBSecure.Margin = New System.Windows.Forms.Padding(0)
        Me.txtDOBSecure.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtDOBSecure.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtDOBSecure.Name = "txtDOBSecure"
        Me.txtDOBSecure.Size = New System.Drawing.Size(83, 21)
        Me.txtDOBSecure.TabIndex = 72
        '
        'txtHomePhone
        '
        Me.txtHomePhone.AcceptsReturn = True
        Me.txtHomePhone.AllowCharacterTableCharacters = False
        Me.txtHomePhone.AllowPromptAsInput = False
        Me.txtHomePhone.AllowSpaces = False
        Me.txtHomePhone.AnyCharacter = False
        Me.txtHomePhone.CapitalizeFirsCharacterofWords = True
        Me.txtHomePhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHomePhone.HidePromptOnLeave = True
        Me.txtHomePhone.Location = New System.Drawing.Point(236, 71)
        Me.txtHomePhone.LowerCaseathruz = False
        Me.txtHomePhone.Name = "txtHomePhone"
        Me.txtHomePhone.Numeric0thru9 = False
        Me.txtHomePhone.ScrollBars = CType(0, Short)
        Me.txtHomePhone.Size = New System.Drawing.Size(81, 20)
        Me.txtHomePhone.TabIndex = 9
        Me.txtHomePhone.UpperCaseAthruZ = False
        '
        'cmdUDSearch
        '
        Me.cmdUDSearch.BorderWidth = 0
        Me.cmdUDSearch.CellCount = 0
        Me.cmdUDSearch.CellHeight = 0
        Me.cmdUDSearch.CellIndex = 0
        Me.cmdUDSearch.CellLeft = 0
        Me.cmdUDSearch.CellTop = 0
        Me.cmdUDSearch.CellWidth = 0
        Me.cmdUDSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUDSearch.Image = CType(resources.GetObject("cmdUDSearch.Image"), System.Drawing.Image)
        Me.cmdUDSearch.IsComboButton = False
        Me.cmdUDSearch.Location = New System.Drawing.Point(411, 153)
        Me.cmdUDSearch.Name = "cmdUDSearch"
        Me.cmdUDSearch.Size = New System.Drawing.Size(15, 17)
        Me.cmdUDSearch.TabIndex = 130
        Me.cmdUDSearch.ToolTipText = ""
        Me.cmdUDSearch.Value = 0
        '
        'txtUDSearch
        '
        Me.txtUDSearch.AcceptsReturn = True
        Me.txtUDSearch.AllowCharacterTableCharacters = False
        Me.txtUDSearch.AllowSpaces = False
        Me.txtUDSearch.AnyCharacter = False
        Me.txtUDSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtUDSearch.CapitalizeFirsCharacterofWords = True
        Me.txtUDSearch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUDSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUDSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUDSearch.HidePromptOnLeave = True
        Me.txtUDSearch.Location = New System.Drawing.Point(287, 151)
        Me.txtUDSearch.LowerCaseathruz = False
        Me.txtUDSearch.Name = "txtUDSearch"
        Me.txtUDSearch.Numeric0thru9 = False
        Me.txtUDSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUDSearch.ScrollBars = CType(0, Short)
        Me.txtUDSearch.Size = New System.Drawing.Size(141, 20)
        Me.txtUDSearch.TabIndex = 24
        Me.txtUDSearch.UpperCaseAthruZ = False
        '
        'txtSiteID
        '
        Me.txtSiteID.AcceptsReturn = True
        Me.txtSiteID.BackColor = System.Drawing.SystemColors.Window
        Me.txtSiteID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSiteID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSiteID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSiteID.Location = New System.Drawing.Point(483, 71)
        Me.txtSiteID.MaxLength = 0
        Me.txtSiteID.Name = "txtSiteID"
        Me.txtSiteID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSiteID.Size = New System.Drawing.Size(53, 20)
        Me.txtSiteID.TabIndex = 12
        '
        'txtZipCode
        '
        Me.txtZipCode.AcceptsReturn = True
        Me.txtZipCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtZipCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtZipCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZipCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZipCode.Location = New System.Drawing.Point(509, 31)
        Me.txtZipCode.MaxLength = 0
        Me.txtZipCode.Name = "txtZipCode"
        Me.txtZipCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZipCode.Size = New System.Drawing.Size(45, 20)
        Me.txtZipCode.TabIndex = 126
        '
        'txtAddress1
        '
        Me.txtAddress1.AcceptsReturn = True
        Me.txtAddress1.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddress1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddress1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddress1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddress1.Location = New System.Drawing.Point(430, 31)
        Me.txtAddress1.MaxLength = 0
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddress1.Size = New System.Drawing.Size(73, 20)
        Me.txtAddress1.TabIndex = 6
        '
        'fraICS
        '
        Me.fraICS.BackColor = System.Drawing.SystemColors.Control
        Me.fraICS.Controls.Add(Me._lblLabel_23)
        Me.fraICS.Controls.Add(Me.txtIcsSearch)
        Me.fraICS.Controls.Add(Me.txtDocNbr)
        Me.fraICS.Controls.Add(Me.chkNonPerson)
        Me.fraICS.Controls.Add(Me.cmdAdvanced)
        Me.fraICS.Controls.Add(Me.cboCategory)
        Me.fraICS.Controls.Add(Me.cboDocType)
        Me.fraICS.Controls.Add(Me._lblLabel_24)
        Me.fraICS.Controls.Add(Me._lblLabel_26)
        Me.fraICS.Controls.Add(Me._imgBolt_4)
        Me.fraICS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraICS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraICS.Location = New System.Drawing.Point(10, 176)
        Me.fraICS.Name = "fraICS"
        Me.fraICS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraICS.Size = New System.Drawing.Size(602, 93)
        Me.fraICS.TabIndex = 70
        Me.fraICS.TabStop = False
        Me.fraICS.Text = "Image Search Criteria"
        '
        '_lblLabel_23
        '
        Me._lblLabel_23.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_23.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblLabel_23.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLabel.SetIndex(Me._lblLabel_23, CType(23, Short))
        Me._lblLabel_23.Location = New System.Drawing.Point(344, 17)
        Me._lblLabel_23.Name = "_lblLabel_23"
        Me._lblLabel_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_23.Size = New System.Drawing.Size(67, 15)
        Me._lblLabel_23.TabIndex = 119
        Me._lblLabel_23.Text = "&Doc Number"
        '
        'txtIcsSearch
        '
        Me.txtIcsSearch.AcceptsReturn = True
        Me.txtIcsSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtIcsSearch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIcsSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIcsSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtIcsSearch.Location = New System.Drawing.Point(436, 32)
        Me.txtIcsSearch.MaxLength = 0
        Me.txtIcsSearch.Name = "txtIcsSearch"
        Me.txtIcsSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIcsSearch.Size = New System.Drawing.Size(134, 20)
        Me.txtIcsSearch.TabIndex = 114
        '
        'txtDocNbr
        '
        Me.txtDocNbr.AcceptsReturn = True
        Me.txtDocNbr.BackColor = System.Drawing.SystemColors.Window
        Me.txtDocNbr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDocNbr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDocNbr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDocNbr.Location = New System.Drawing.Point(342, 32)
        Me.txtDocNbr.MaxLength = 0
        Me.txtDocNbr.Name = "txtDocNbr"
        Me.txtDocNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDocNbr.Size = New System.Drawing.Size(88, 20)
        Me.txtDocNbr.TabIndex = 112
        '
        'chkNonPerson
        '
        Me.chkNonPerson.BackColor = System.Drawing.SystemColors.Control
        Me.chkNonPerson.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNonPerson.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNonPerson.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNonPerson.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNonPerson.Location = New System.Drawing.Point(436, 16)
        Me.chkNonPerson.Name = "chkNonPerson"
        Me.chkNonPerson.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNonPerson.Size = New System.Drawing.Size(183, 17)
        Me.chkNonPerson.TabIndex = 113
        Me.chkNonPerson.Text = "Search Non-Person Images"
        Me.chkNonPerson.UseVisualStyleBackColor = False
        '
        'cmdAdvanced
        '
        Me.cmdAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdvanced.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdvanced.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdvanced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdvanced.Location = New System.Drawing.Point(511, 58)
        Me.cmdAdvanced.Name = "cmdAdvanced"
        Me.cmdAdvanced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdvanced.Size = New System.Drawing.Size(75, 27)
        Me.cmdAdvanced.TabIndex = 111
        Me.cmdAdvanced.Text = "Advanced"
        Me.cmdAdvanced.UseVisualStyleBackColor = False
        '
        'cboCategory
        '
        Me.cboCategory.AddSelectedItemTextToCombo = True
        Me.cboCategory.AutoKeySearch = True
        Me.cboCategory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboCategory.BulkUpdate = False
        Me.cboCategory.CalledFromTasking = False
        Me.cboCategory.CheckList = False
        Me.cboCategory.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboCategory.GrandeItemList = False
        Me.cboCategory.Indented = False
        Me.cboCategory.Location = New System.Drawing.Point(8, 32)
        Me.cboCategory.MaxDropDownLines = CType(8, Short)
        Me.cboCategory.MaxListItems = CType(2147483647, Integer)
        Me.cboCategory.MultiSelect = False
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboCategory.Separator = ";"
        Me.cboCategory.Size = New System.Drawing.Size(161, 21)
        Me.cboCategory.TabIndex = 115
        '
        'cboDocType
        '
        Me.cboDocType.AddSelectedItemTextToCombo = True
        Me.cboDocType.AutoKeySearch = True
        Me.cboDocType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboDocType.BulkUpdate = False
        Me.cboDocType.CalledFromTasking = False
        Me.cboDocType.CheckList = False
        Me.cboDocType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboDocType.GrandeItemList = False
        Me.cboDocType.Indented = False
        Me.cboDocType.Location = New System.Drawing.Point(175, 33)
        Me.cboDocType.MaxDropDownLines = CType(8, Short)
        Me.cboDocType.MaxListItems = CType(2147483647, Integer)
        Me.cboDocType.MultiSelect = False
        Me.cboDocType.Name = "cboDocType"
        Me.cboDocType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboDocType.Separator = ";"
        Me.cboDocType.Size = New System.Drawing.Size(161, 21)
        Me.cboDocType.TabIndex = 116
        '
        '_lblLabel_24
        '
        Me._lblLabel_24.AutoSize = True
        Me._lblLabel_24.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_24.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_24.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_24, CType(24, Short))
        Me._lblLabel_24.Location = New System.Drawing.Point(8, 18)
        Me._lblLabel_24.Name = "_lblLabel_24"
        Me._lblLabel_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_24.Size = New System.Drawing.Size(81, 13)
        Me._lblLabel_24.TabIndex = 118
        Me._lblLabel_24.Text = "Image Category"
        '
        '_lblLabel_26
        '
        Me._lblLabel_26.AutoSize = True
        Me._lblLabel_26.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_26.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_26.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_26.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_26, CType(26, Short))
        Me._lblLabel_26.Location = New System.Drawing.Point(175, 18)
        Me._lblLabel_26.Name = "_lblLabel_26"
        Me._lblLabel_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_26.Size = New System.Drawing.Size(83, 13)
        Me._lblLabel_26.TabIndex = 117
        Me._lblLabel_26.Text = "Document Type"
        '
        '_imgBolt_4
        '
        Me._imgBolt_4.BackColor = System.Drawing.Color.Transparent
        Me._imgBolt_4.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBolt.SetIndex(Me._imgBolt_4, CType(4, Short))
        Me._imgBolt_4.Location = New System.Drawing.Point(335, 14)
        Me._imgBolt_4.Name = "_imgBolt_4"
        Me._imgBolt_4.Size = New System.Drawing.Size(10, 18)
        Me._imgBolt_4.TabIndex = 117
        Me._imgBolt_4.TabStop = False
        '
        'fraEMPI
        '
        Me.fraEMPI.BackColor = System.Drawing.SystemColors.Control
        Me.fraEMPI.Controls.Add(Me.tabEMPI)
        Me.fraEMPI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEMPI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEMPI.Location = New System.Drawing.Point(8, 176)
        Me.fraEMPI.Name = "fraEMPI"
        Me.fraEMPI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraEMPI.Size = New System.Drawing.Size(668, 183)
        Me.fraEMPI.TabIndex = 75
        Me.fraEMPI.TabStop = False
        Me.fraEMPI.Text = "External MPI Search"
        '
        'tabEMPI
        '
        Me.tabEMPI.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tabEMPI.CurrTab = 0
        Me.tabEMPI.FlatMode = False
        Me.tabEMPI.Location = New System.Drawing.Point(8, 16)
        Me.tabEMPI.MinTabWidth = 60
        Me.tabEMPI.MultiRow = False
        Me.tabEMPI.Name = "tabEMPI"
        Me.tabEMPI.Processing = False
        Me.tabEMPI.Size = New System.Drawing.Size(654, 156)
        Me.tabEMPI.TabIndex = 78
        Me.tabEMPI.TabPages.Add(Me._vseSearch_2)
        Me.tabEMPI.TabsPerPage = 3
        '
        '_vseSearch_2
        '
        Me._vseSearch_2.Caption = ""
        Me._vseSearch_2.Controls.Add(Me.txtAge)
        Me._vseSearch_2.Controls.Add(Me.txtAddr1)
        Me._vseSearch_2.Controls.Add(Me.txtState)
        Me._vseSearch_2.Controls.Add(Me.txtZip)
        Me._vseSearch_2.Controls.Add(Me.txtAddr2)
        Me._vseSearch_2.Controls.Add(Me.txtCounty)
        Me._vseSearch_2.Controls.Add(Me.txtCountry)
        Me._vseSearch_2.Controls.Add(Me.txtWorkPhone)
        Me._vseSearch_2.Controls.Add(Me.txtPrefix)
        Me._vseSearch_2.Controls.Add(Me.txtSuffix)
        Me._vseSearch_2.Controls.Add(Me.txtRace)
        Me._vseSearch_2.Controls.Add(Me.txtReligion)
        Me._vseSearch_2.Controls.Add(Me.txtMaritalStatus)
        Me._vseSearch_2.Controls.Add(Me.txtMothMaidName)
        Me._vseSearch_2.Controls.Add(Me._imgBolt_5)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_45)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_43)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_42)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_41)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_40)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_39)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_38)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_37)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_36)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_35)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_34)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_33)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_31)
        Me._vseSearch_2.Controls.Add(Me._lblLabel_30)
        Me._vseSearch_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseSearch_2.Location = New System.Drawing.Point(0, 0)
        Me._vseSearch_2.Name = "_vseSearch_2"
        Me._vseSearch_2.Size = New System.Drawing.Size(650, 132)
        Me._vseSearch_2.TabIndex = 79
        '
        'txtAge
        '
        Me.txtAge.AcceptsReturn = True
        Me.txtAge.BackColor = System.Drawing.SystemColors.Window
        Me.txtAge.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAge.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAge.Location = New System.Drawing.Point(8, 104)
        Me.txtAge.MaxLength = 0
        Me.txtAge.Name = "txtAge"
        Me.txtAge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAge.Size = New System.Drawing.Size(41, 20)
        Me.txtAge.TabIndex = 93
        '
        'txtAddr1
        '
        Me.txtAddr1.AcceptsReturn = True
        Me.txtAddr1.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddr1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddr1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddr1.Location = New System.Drawing.Point(8, 24)
        Me.txtAddr1.MaxLength = 0
        Me.txtAddr1.Name = "txtAddr1"
        Me.txtAddr1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddr1.Size = New System.Drawing.Size(296, 20)
        Me.txtAddr1.TabIndex = 92
        '
        'txtState
        '
        Me.txtState.AcceptsReturn = True
        Me.txtState.BackColor = System.Drawing.SystemColors.Window
        Me.txtState.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtState.Location = New System.Drawing.Point(8, 64)
        Me.txtState.MaxLength = 2
        Me.txtState.Name = "txtState"
        Me.txtState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtState.Size = New System.Drawing.Size(88, 20)
        Me.txtState.TabIndex = 91
        '
        'txtZip
        '
        Me.txtZip.AcceptsReturn = True
        Me.txtZip.BackColor = System.Drawing.SystemColors.Window
        Me.txtZip.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtZip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZip.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZip.Location = New System.Drawing.Point(104, 64)
        Me.txtZip.MaxLength = 5
        Me.txtZip.Name = "txtZip"
        Me.txtZip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZip.Size = New System.Drawing.Size(88, 20)
        Me.txtZip.TabIndex = 90
        '
        'txtAddr2
        '
        Me.txtAddr2.AcceptsReturn = True
        Me.txtAddr2.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddr2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddr2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddr2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddr2.Location = New System.Drawing.Point(312, 24)
        Me.txtAddr2.MaxLength = 0
        Me.txtAddr2.Name = "txtAddr2"
        Me.txtAddr2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddr2.Size = New System.Drawing.Size(272, 20)
        Me.txtAddr2.TabIndex = 89
        '
        'txtCounty
        '
        Me.txtCounty.AcceptsReturn = True
        Me.txtCounty.BackColor = System.Drawing.SystemColors.Window
        Me.txtCounty.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCounty.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCounty.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCounty.Location = New System.Drawing.Point(312, 64)
        Me.txtCounty.MaxLength = 0
        Me.txtCounty.Name = "txtCounty"
        Me.txtCounty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCounty.Size = New System.Drawing.Size(104, 20)
        Me.txtCounty.TabIndex = 88
        '
        'txtCountry
        '
        Me.txtCountry.AcceptsReturn = True
        Me.txtCountry.BackColor = System.Drawing.SystemColors.Window
        Me.txtCountry.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCountry.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCountry.Location = New System.Drawing.Point(200, 64)
        Me.txtCountry.MaxLength = 0
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCountry.Size = New System.Drawing.Size(104, 20)
        Me.txtCountry.TabIndex = 87
        '
        'txtWorkPhone
        '
        Me.txtWorkPhone.AcceptsReturn = True
        Me.txtWorkPhone.BackColor = System.Drawing.SystemColors.Window
        Me.txtWorkPhone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWorkPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWorkPhone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWorkPhone.Location = New System.Drawing.Point(424, 64)
        Me.txtWorkPhone.MaxLength = 0
        Me.txtWorkPhone.Name = "txtWorkPhone"
        Me.txtWorkPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWorkPhone.Size = New System.Drawing.Size(160, 20)
        Me.txtWorkPhone.TabIndex = 86
        '
        'txtPrefix
        '
        Me.txtPrefix.AcceptsReturn = True
        Me.txtPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrefix.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrefix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrefix.Location = New System.Drawing.Point(56, 104)
        Me.txtPrefix.MaxLength = 0
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrefix.Size = New System.Drawing.Size(48, 20)
        Me.txtPrefix.TabIndex = 85
        '
        'txtSuffix
        '
        Me.txtSuffix.AcceptsReturn = True
        Me.txtSuffix.BackColor = System.Drawing.SystemColors.Window
        Me.txtSuffix.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSuffix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSuffix.Location = New System.Drawing.Point(112, 104)
        Me.txtSuffix.MaxLength = 0
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSuffix.Size = New System.Drawing.Size(48, 20)
        Me.txtSuffix.TabIndex = 84
        '
        'txtRace
        '
        Me.txtRace.AcceptsReturn = True
        Me.txtRace.BackColor = System.Drawing.SystemColors.Window
        Me.txtRace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRace.Location = New System.Drawing.Point(168, 104)
        Me.txtRace.MaxLength = 0
        Me.txtRace.Name = "txtRace"
        Me.txtRace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRace.Size = New System.Drawing.Size(48, 20)
        Me.txtRace.TabIndex = 83
        '
        'txtReligion
        '
        Me.txtReligion.AcceptsReturn = True
        Me.txtReligion.BackColor = System.Drawing.SystemColors.Window
        Me.txtReligion.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReligion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReligion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReligion.Location = New System.Drawing.Point(224, 104)
        Me.txtReligion.MaxLength = 0
        Me.txtReligion.Name = "txtReligion"
        Me.txtReligion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReligion.Size = New System.Drawing.Size(89, 20)
        Me.txtReligion.TabIndex = 82
        '
        'txtMaritalStatus
        '
        Me.txtMaritalStatus.AcceptsReturn = True
        Me.txtMaritalStatus.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaritalStatus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaritalStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaritalStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaritalStatus.Location = New System.Drawing.Point(320, 104)
        Me.txtMaritalStatus.MaxLength = 0
        Me.txtMaritalStatus.Name = "txtMaritalStatus"
        Me.txtMaritalStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaritalStatus.Size = New System.Drawing.Size(88, 20)
        Me.txtMaritalStatus.TabIndex = 81
        '
        'txtMothMaidName
        '
        Me.txtMothMaidName.AcceptsReturn = True
        Me.txtMothMaidName.BackColor = System.Drawing.SystemColors.Window
        Me.txtMothMaidName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMothMaidName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMothMaidName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMothMaidName.Location = New System.Drawing.Point(416, 104)
        Me.txtMothMaidName.MaxLength = 0
        Me.txtMothMaidName.Name = "txtMothMaidName"
        Me.txtMothMaidName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMothMaidName.Size = New System.Drawing.Size(168, 20)
        Me.txtMothMaidName.TabIndex = 80
        '
        '_imgBolt_5
        '
        Me._imgBolt_5.BackColor = System.Drawing.Color.Transparent
        Me._imgBolt_5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me._imgBolt_5.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBolt.SetIndex(Me._imgBolt_5, CType(5, Short))
        Me._imgBolt_5.Location = New System.Drawing.Point(334, 0)
        Me._imgBolt_5.Name = "_imgBolt_5"
        Me._imgBolt_5.Size = New System.Drawing.Size(90, 35)
        Me._imgBolt_5.TabIndex = 94
        Me._imgBolt_5.TabStop = False
        '
        '_lblLabel_45
        '
        Me._lblLabel_45.AutoSize = True
        Me._lblLabel_45.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_45.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_45.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_45, CType(45, Short))
        Me._lblLabel_45.Location = New System.Drawing.Point(8, 90)
        Me._lblLabel_45.Name = "_lblLabel_45"
        Me._lblLabel_45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_45.Size = New System.Drawing.Size(26, 13)
        Me._lblLabel_45.TabIndex = 107
        Me._lblLabel_45.Text = "&Age"
        '
        '_lblLabel_43
        '
        Me._lblLabel_43.AutoSize = True
        Me._lblLabel_43.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_43.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_43.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_43, CType(43, Short))
        Me._lblLabel_43.Location = New System.Drawing.Point(8, 10)
        Me._lblLabel_43.Name = "_lblLabel_43"
        Me._lblLabel_43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_43.Size = New System.Drawing.Size(51, 13)
        Me._lblLabel_43.TabIndex = 106
        Me._lblLabel_43.Text = "Address&1"
        '
        '_lblLabel_42
        '
        Me._lblLabel_42.AutoSize = True
        Me._lblLabel_42.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_42.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_42.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_42, CType(42, Short))
        Me._lblLabel_42.Location = New System.Drawing.Point(8, 50)
        Me._lblLabel_42.Name = "_lblLabel_42"
        Me._lblLabel_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_42.Size = New System.Drawing.Size(32, 13)
        Me._lblLabel_42.TabIndex = 105
        Me._lblLabel_42.Text = "&State"
        '
        '_lblLabel_41
        '
        Me._lblLabel_41.AutoSize = True
        Me._lblLabel_41.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_41.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_41.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_41, CType(41, Short))
        Me._lblLabel_41.Location = New System.Drawing.Point(104, 50)
        Me._lblLabel_41.Name = "_lblLabel_41"
        Me._lblLabel_41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_41.Size = New System.Drawing.Size(22, 13)
        Me._lblLabel_41.TabIndex = 104
        Me._lblLabel_41.Text = "&Zip"
        '
        '_lblLabel_40
        '
        Me._lblLabel_40.AutoSize = True
        Me._lblLabel_40.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_40.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_40.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_40, CType(40, Short))
        Me._lblLabel_40.Location = New System.Drawing.Point(312, 10)
        Me._lblLabel_40.Name = "_lblLabel_40"
        Me._lblLabel_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_40.Size = New System.Drawing.Size(51, 13)
        Me._lblLabel_40.TabIndex = 103
        Me._lblLabel_40.Text = "Address&2"
        '
        '_lblLabel_39
        '
        Me._lblLabel_39.AutoSize = True
        Me._lblLabel_39.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_39.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_39.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_39, CType(39, Short))
        Me._lblLabel_39.Location = New System.Drawing.Point(312, 50)
        Me._lblLabel_39.Name = "_lblLabel_39"
        Me._lblLabel_39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_39.Size = New System.Drawing.Size(40, 13)
        Me._lblLabel_39.TabIndex = 102
        Me._lblLabel_39.Text = "Co&unty"
        '
        '_lblLabel_38
        '
        Me._lblLabel_38.AutoSize = True
        Me._lblLabel_38.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_38.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_38.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_38, CType(38, Short))
        Me._lblLabel_38.Location = New System.Drawing.Point(200, 50)
        Me._lblLabel_38.Name = "_lblLabel_38"
        Me._lblLabel_38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_38.Size = New System.Drawing.Size(43, 13)
        Me._lblLabel_38.TabIndex = 101
        Me._lblLabel_38.Text = "Count&ry"
        '
        '_lblLabel_37
        '
        Me._lblLabel_37.AutoSize = True
        Me._lblLabel_37.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_37.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_37.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_37, CType(37, Short))
        Me._lblLabel_37.Location = New System.Drawing.Point(424, 50)
        Me._lblLabel_37.Name = "_lblLabel_37"
        Me._lblLabel_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_37.Size = New System.Drawing.Size(67, 13)
        Me._lblLabel_37.TabIndex = 100
        Me._lblLabel_37.Text = "&Work Phone"
        '
        '_lblLabel_36
        '
        Me._lblLabel_36.AutoSize = True
        Me._lblLabel_36.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_36.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_36.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_36, CType(36, Short))
        Me._lblLabel_36.Location = New System.Drawing.Point(56, 90)
        Me._lblLabel_36.Name = "_lblLabel_36"
        Me._lblLabel_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_36.Size = New System.Drawing.Size(33, 13)
        Me._lblLabel_36.TabIndex = 99
        Me._lblLabel_36.Text = "&Prefix"
        '
        '_lblLabel_35
        '
        Me._lblLabel_35.AutoSize = True
        Me._lblLabel_35.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_35.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_35.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_35, CType(35, Short))
        Me._lblLabel_35.Location = New System.Drawing.Point(112, 90)
        Me._lblLabel_35.Name = "_lblLabel_35"
        Me._lblLabel_35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_35.Size = New System.Drawing.Size(33, 13)
        Me._lblLabel_35.TabIndex = 98
        Me._lblLabel_35.Text = "&Suffix"
        '
        '_lblLabel_34
        '
        Me._lblLabel_34.AutoSize = True
        Me._lblLabel_34.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_34.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_34.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_34, CType(34, Short))
        Me._lblLabel_34.Location = New System.Drawing.Point(168, 90)
        Me._lblLabel_34.Name = "_lblLabel_34"
        Me._lblLabel_34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_34.Size = New System.Drawing.Size(33, 13)
        Me._lblLabel_34.TabIndex = 97
        Me._lblLabel_34.Text = "Ra&ce"
        '
        '_lblLabel_33
        '
        Me._lblLabel_33.AutoSize = True
        Me._lblLabel_33.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_33.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_33.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_33, CType(33, Short))
        Me._lblLabel_33.Location = New System.Drawing.Point(224, 90)
        Me._lblLabel_33.Name = "_lblLabel_33"
        Me._lblLabel_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_33.Size = New System.Drawing.Size(45, 13)
        Me._lblLabel_33.TabIndex = 96
        Me._lblLabel_33.Text = "&Religion"
        '
        '_lblLabel_31
        '
        Me._lblLabel_31.AutoSize = True
        Me._lblLabel_31.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_31.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_31.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_31, CType(31, Short))
        Me._lblLabel_31.Location = New System.Drawing.Point(320, 90)
        Me._lblLabel_31.Name = "_lblLabel_31"
        Me._lblLabel_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_31.Size = New System.Drawing.Size(71, 13)
        Me._lblLabel_31.TabIndex = 95
        Me._lblLabel_31.Text = "&Marital Status"
        '
        '_lblLabel_30
        '
        Me._lblLabel_30.AutoSize = True
        Me._lblLabel_30.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_30.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_30.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_30, CType(30, Short))
        Me._lblLabel_30.Location = New System.Drawing.Point(416, 90)
        Me._lblLabel_30.Name = "_lblLabel_30"
        Me._lblLabel_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_30.Size = New System.Drawing.Size(116, 13)
        Me._lblLabel_30.TabIndex = 94
        Me._lblLabel_30.Text = "Mo&ther's Maiden Name"
        '
        'txtPolicyNbr
        '
        Me.txtPolicyNbr.AcceptsReturn = True
        Me.txtPolicyNbr.BackColor = System.Drawing.SystemColors.Window
        Me.txtPolicyNbr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPolicyNbr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPolicyNbr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPolicyNbr.Location = New System.Drawing.Point(541, 71)
        Me.txtPolicyNbr.MaxLength = 0
        Me.txtPolicyNbr.Name = "txtPolicyNbr"
        Me.txtPolicyNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPolicyNbr.Size = New System.Drawing.Size(85, 20)
        Me.txtPolicyNbr.TabIndex = 13
        '
        'fraOrders
        '
        Me.fraOrders.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrders.Controls.Add(Me.txtOrderNbr)
        Me.fraOrders.Controls.Add(Me._optOrders_3)
        Me.fraOrders.Controls.Add(Me.txtOrdEndDate)
        Me.fraOrders.Controls.Add(Me.txtOrdStartDate)
        Me.fraOrders.Controls.Add(Me._optOrders_2)
        Me.fraOrders.Controls.Add(Me._optOrders_1)
        Me.fraOrders.Controls.Add(Me._optOrders_0)
        Me.fraOrders.Controls.Add(Me.cboJobType)
        Me.fraOrders.Controls.Add(Me._lblLabel_22)
        Me.fraOrders.Controls.Add(Me._lblLabel_21)
        Me.fraOrders.Controls.Add(Me._lblLabel_20)
        Me.fraOrders.Controls.Add(Me._lblLabel_19)
        Me.fraOrders.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrders.Location = New System.Drawing.Point(10, 176)
        Me.fraOrders.Name = "fraOrders"
        Me.fraOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOrders.Size = New System.Drawing.Size(329, 99)
        Me.fraOrders.TabIndex = 57
        Me.fraOrders.TabStop = False
        Me.fraOrders.Text = "Orders"
        '
        'txtOrderNbr
        '
        Me.txtOrderNbr.Location = New System.Drawing.Point(108, 30)
        Me.txtOrderNbr.Name = "txtOrderNbr"
        Me.txtOrderNbr.Size = New System.Drawing.Size(81, 20)
        Me.txtOrderNbr.TabIndex = 70
        '
        '_optOrders_3
        '
        Me._optOrders_3.BackColor = System.Drawing.SystemColors.Control
        Me._optOrders_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOrders_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optOrders_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optOrders_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrders.SetIndex(Me._optOrders_3, CType(3, Short))
        Me._optOrders_3.Location = New System.Drawing.Point(10, 71)
        Me._optOrders_3.Name = "_optOrders_3"
        Me._optOrders_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOrders_3.Size = New System.Drawing.Size(77, 13)
        Me._optOrders_3.TabIndex = 69
        Me._optOrders_3.TabStop = True
        Me._optOrders_3.Text = "Accessories"
        Me._optOrders_3.UseVisualStyleBackColor = False
        '
        'txtOrdEndDate
        '
        Me.txtOrdEndDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtOrdEndDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtOrdEndDate.Location = New System.Drawing.Point(197, 70)
        Me.txtOrdEndDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtOrdEndDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtOrdEndDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtOrdEndDate.Name = "txtOrdEndDate"
        Me.txtOrdEndDate.Size = New System.Drawing.Size(83, 21)
        Me.txtOrdEndDate.TabIndex = 66
        '
        'txtOrdStartDate
        '
        Me.txtOrdStartDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtOrdStartDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtOrdStartDate.Location = New System.Drawing.Point(108, 70)
        Me.txtOrdStartDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtOrdStartDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtOrdStartDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtOrdStartDate.Name = "txtOrdStartDate"
        Me.txtOrdStartDate.Size = New System.Drawing.Size(83, 21)
        Me.txtOrdStartDate.TabIndex = 65
        '
        '_optOrders_2
        '
        Me._optOrders_2.BackColor = System.Drawing.SystemColors.Control
        Me._optOrders_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOrders_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optOrders_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optOrders_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrders.SetIndex(Me._optOrders_2, CType(2, Short))
        Me._optOrders_2.Location = New System.Drawing.Point(10, 53)
        Me._optOrders_2.Name = "_optOrders_2"
        Me._optOrders_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOrders_2.Size = New System.Drawing.Size(77, 13)
        Me._optOrders_2.TabIndex = 60
        Me._optOrders_2.TabStop = True
        Me._optOrders_2.Text = "Contacts"
        Me._optOrders_2.UseVisualStyleBackColor = False
        '
        '_optOrders_1
        '
        Me._optOrders_1.BackColor = System.Drawing.SystemColors.Control
        Me._optOrders_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOrders_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optOrders_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optOrders_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrders.SetIndex(Me._optOrders_1, CType(1, Short))
        Me._optOrders_1.Location = New System.Drawing.Point(10, 35)
        Me._optOrders_1.Name = "_optOrders_1"
        Me._optOrders_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOrders_1.Size = New System.Drawing.Size(65, 13)
        Me._optOrders_1.TabIndex = 59
        Me._optOrders_1.TabStop = True
        Me._optOrders_1.Text = "EyeGlass"
        Me._optOrders_1.UseVisualStyleBackColor = False
        '
        '_optOrders_0
        '
        Me._optOrders_0.BackColor = System.Drawing.SystemColors.Control
        Me._optOrders_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOrders_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optOrders_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optOrders_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrders.SetIndex(Me._optOrders_0, CType(0, Short))
        Me._optOrders_0.Location = New System.Drawing.Point(10, 17)
        Me._optOrders_0.Name = "_optOrders_0"
        Me._optOrders_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOrders_0.Size = New System.Drawing.Size(63, 13)
        Me._optOrders_0.TabIndex = 58
        Me._optOrders_0.TabStop = True
        Me._optOrders_0.Text = "None"
        Me._optOrders_0.UseVisualStyleBackColor = False
        '
        'cboJobType
        '
        Me.cboJobType.AddSelectedItemTextToCombo = True
        Me.cboJobType.AutoKeySearch = True
        Me.cboJobType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboJobType.BulkUpdate = False
        Me.cboJobType.CalledFromTasking = False
        Me.cboJobType.CheckList = False
        Me.cboJobType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboJobType.GrandeItemList = False
        Me.cboJobType.Indented = False
        Me.cboJobType.Location = New System.Drawing.Point(197, 30)
        Me.cboJobType.MaxDropDownLines = CType(8, Short)
        Me.cboJobType.MaxListItems = CType(2147483647, Integer)
        Me.cboJobType.MultiSelect = False
        Me.cboJobType.Name = "cboJobType"
        Me.cboJobType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboJobType.Separator = ";"
        Me.cboJobType.Size = New System.Drawing.Size(117, 21)
        Me.cboJobType.TabIndex = 64
        '
        '_lblLabel_22
        '
        Me._lblLabel_22.AutoSize = True
        Me._lblLabel_22.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_22, CType(22, Short))
        Me._lblLabel_22.Location = New System.Drawing.Point(197, 56)
        Me._lblLabel_22.Name = "_lblLabel_22"
        Me._lblLabel_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_22.Size = New System.Drawing.Size(52, 13)
        Me._lblLabel_22.TabIndex = 68
        Me._lblLabel_22.Text = "End Date"
        '
        '_lblLabel_21
        '
        Me._lblLabel_21.AutoSize = True
        Me._lblLabel_21.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_21.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_21, CType(21, Short))
        Me._lblLabel_21.Location = New System.Drawing.Point(108, 56)
        Me._lblLabel_21.Name = "_lblLabel_21"
        Me._lblLabel_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_21.Size = New System.Drawing.Size(55, 13)
        Me._lblLabel_21.TabIndex = 67
        Me._lblLabel_21.Text = "Start Date"
        '
        '_lblLabel_20
        '
        Me._lblLabel_20.AutoSize = True
        Me._lblLabel_20.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_20.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_20, CType(20, Short))
        Me._lblLabel_20.Location = New System.Drawing.Point(197, 17)
        Me._lblLabel_20.Name = "_lblLabel_20"
        Me._lblLabel_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_20.Size = New System.Drawing.Size(51, 13)
        Me._lblLabel_20.TabIndex = 63
        Me._lblLabel_20.Text = "Job Type"
        '
        '_lblLabel_19
        '
        Me._lblLabel_19.AutoSize = True
        Me._lblLabel_19.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_19, CType(19, Short))
        Me._lblLabel_19.Location = New System.Drawing.Point(108, 17)
        Me._lblLabel_19.Name = "_lblLabel_19"
        Me._lblLabel_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_19.Size = New System.Drawing.Size(53, 13)
        Me._lblLabel_19.TabIndex = 62
        Me._lblLabel_19.Text = "Order Nbr"
        '
        'chkRelations
        '
        Me.chkRelations.BackColor = System.Drawing.SystemColors.Control
        Me.chkRelations.Checked = True
        Me.chkRelations.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRelations.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRelations.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRelations.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRelations.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRelations.Location = New System.Drawing.Point(556, 116)
        Me.chkRelations.Name = "chkRelations"
        Me.chkRelations.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRelations.Size = New System.Drawing.Size(107, 16)
        Me.chkRelations.TabIndex = 47
        Me.chkRelations.Text = "Patient Relations"
        Me.chkRelations.UseVisualStyleBackColor = False
        '
        'txtExternalID
        '
        Me.txtExternalID.AcceptsReturn = True
        Me.txtExternalID.BackColor = System.Drawing.SystemColors.Window
        Me.txtExternalID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExternalID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExternalID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExternalID.Location = New System.Drawing.Point(473, 111)
        Me.txtExternalID.MaxLength = 0
        Me.txtExternalID.Name = "txtExternalID"
        Me.txtExternalID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExternalID.Size = New System.Drawing.Size(77, 20)
        Me.txtExternalID.TabIndex = 21
        '
        'cmdProvider
        '
        Me.cmdProvider.BorderWidth = 0
        Me.cmdProvider.CellCount = 0
        Me.cmdProvider.CellHeight = 0
        Me.cmdProvider.CellIndex = 0
        Me.cmdProvider.CellLeft = 0
        Me.cmdProvider.CellTop = 0
        Me.cmdProvider.CellWidth = 0
        Me.cmdProvider.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdProvider.Image = CType(resources.GetObject("cmdProvider.Image"), System.Drawing.Image)
        Me.cmdProvider.IsComboButton = False
        Me.cmdProvider.Location = New System.Drawing.Point(253, 113)
        Me.cmdProvider.Name = "cmdProvider"
        Me.cmdProvider.Size = New System.Drawing.Size(15, 17)
        Me.cmdProvider.TabIndex = 38
        Me.cmdProvider.ToolTipText = ""
        Me.cmdProvider.Value = 0
        '
        'txtProvider
        '
        Me.txtProvider.AcceptsReturn = True
        Me.txtProvider.AllowCharacterTableCharacters = False
        Me.txtProvider.AllowSpaces = False
        Me.txtProvider.AnyCharacter = False
        Me.txtProvider.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtProvider.CapitalizeFirsCharacterofWords = True
        Me.txtProvider.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProvider.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProvider.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProvider.HidePromptOnLeave = True
        Me.txtProvider.Location = New System.Drawing.Point(129, 110)
        Me.txtProvider.LowerCaseathruz = False
        Me.txtProvider.Name = "txtProvider"
        Me.txtProvider.Numeric0thru9 = False
        Me.txtProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProvider.ScrollBars = CType(0, Short)
        Me.txtProvider.Size = New System.Drawing.Size(141, 20)
        Me.txtProvider.TabIndex = 16
        Me.txtProvider.UpperCaseAthruZ = False
        '
        'txtApptDate
        '
        Me.txtApptDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtApptDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtApptDate.Location = New System.Drawing.Point(276, 111)
        Me.txtApptDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtApptDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtApptDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtApptDate.Name = "txtApptDate"
        Me.txtApptDate.Size = New System.Drawing.Size(84, 21)
        Me.txtApptDate.TabIndex = 18
        '
        'txtRoom
        '
        Me.txtRoom.AcceptsReturn = True
        Me.txtRoom.BackColor = System.Drawing.SystemColors.Window
        Me.txtRoom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRoom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRoom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRoom.Location = New System.Drawing.Point(181, 111)
        Me.txtRoom.MaxLength = 0
        Me.txtRoom.Name = "txtRoom"
        Me.txtRoom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRoom.Size = New System.Drawing.Size(88, 20)
        Me.txtRoom.TabIndex = 17
        Me.txtRoom.Visible = False
        '
        'txtLast
        '
        Me.txtLast.AcceptsReturn = True
        Me.txtLast.BackColor = System.Drawing.SystemColors.Window
        Me.txtLast.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLast.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLast.Location = New System.Drawing.Point(10, 31)
        Me.txtLast.MaxLength = 0
        Me.txtLast.Name = "txtLast"
        Me.txtLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLast.Size = New System.Drawing.Size(85, 20)
        Me.txtLast.TabIndex = 0
        '
        'txtFirst
        '
        Me.txtFirst.AcceptsReturn = True
        Me.txtFirst.BackColor = System.Drawing.SystemColors.Window
        Me.txtFirst.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirst.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFirst.Location = New System.Drawing.Point(101, 31)
        Me.txtFirst.MaxLength = 0
        Me.txtFirst.Name = "txtFirst"
        Me.txtFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFirst.Size = New System.Drawing.Size(85, 20)
        Me.txtFirst.TabIndex = 1
        '
        'txtMiddle
        '
        Me.txtMiddle.AcceptsReturn = True
        Me.txtMiddle.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiddle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMiddle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiddle.Location = New System.Drawing.Point(192, 31)
        Me.txtMiddle.MaxLength = 0
        Me.txtMiddle.Name = "txtMiddle"
        Me.txtMiddle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiddle.Size = New System.Drawing.Size(75, 20)
        Me.txtMiddle.TabIndex = 2
        '
        'txtPrev
        '
        Me.txtPrev.AcceptsReturn = True
        Me.txtPrev.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrev.Location = New System.Drawing.Point(273, 31)
        Me.txtPrev.MaxLength = 0
        Me.txtPrev.Name = "txtPrev"
        Me.txtPrev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrev.Size = New System.Drawing.Size(75, 20)
        Me.txtPrev.TabIndex = 3
        '
        'txtMaidenName
        '
        Me.txtMaidenName.AcceptsReturn = True
        Me.txtMaidenName.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaidenName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaidenName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaidenName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaidenName.Location = New System.Drawing.Point(562, 31)
        Me.txtMaidenName.MaxLength = 0
        Me.txtMaidenName.Name = "txtMaidenName"
        Me.txtMaidenName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaidenName.Size = New System.Drawing.Size(95, 20)
        Me.txtMaidenName.TabIndex = 4
        '
        'chkExpired
        '
        Me.chkExpired.BackColor = System.Drawing.SystemColors.Control
        Me.chkExpired.Checked = True
        Me.chkExpired.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExpired.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExpired.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkExpired.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExpired.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExpired.Location = New System.Drawing.Point(556, 116)
        Me.chkExpired.Name = "chkExpired"
        Me.chkExpired.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExpired.Size = New System.Drawing.Size(183, 19)
        Me.chkExpired.TabIndex = 23
        Me.chkExpired.Text = "Exclude Expired Patients"
        Me.chkExpired.UseVisualStyleBackColor = False
        '
        'txtBirthDate
        '
        Me.txtBirthDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtBirthDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtBirthDate.Location = New System.Drawing.Point(86, 71)
        Me.txtBirthDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBirthDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtBirthDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtBirthDate.Name = "txtBirthDate"
        Me.txtBirthDate.Size = New System.Drawing.Size(83, 21)
        Me.txtBirthDate.TabIndex = 7
        '
        'cboSex
        '
        Me.cboSex.AddSelectedItemTextToCombo = True
        Me.cboSex.AutoKeySearch = True
        Me.cboSex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboSex.BulkUpdate = False
        Me.cboSex.CalledFromTasking = False
        Me.cboSex.CheckList = False
        Me.cboSex.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboSex.GrandeItemList = False
        Me.cboSex.Indented = False
        Me.cboSex.Location = New System.Drawing.Point(175, 71)
        Me.cboSex.MaxDropDownLines = CType(8, Short)
        Me.cboSex.MaxListItems = CType(2147483647, Integer)
        Me.cboSex.MultiSelect = False
        Me.cboSex.Name = "cboSex"
        Me.cboSex.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboSex.Separator = ";"
        Me.cboSex.Size = New System.Drawing.Size(56, 21)
        Me.cboSex.TabIndex = 8
        '
        'cboViewBy
        '
        Me.cboViewBy.AddSelectedItemTextToCombo = True
        Me.cboViewBy.AutoKeySearch = True
        Me.cboViewBy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboViewBy.BulkUpdate = False
        Me.cboViewBy.CalledFromTasking = False
        Me.cboViewBy.CheckList = False
        Me.cboViewBy.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboViewBy.GrandeItemList = False
        Me.cboViewBy.Indented = False
        Me.cboViewBy.Location = New System.Drawing.Point(10, 111)
        Me.cboViewBy.MaxDropDownLines = CType(8, Short)
        Me.cboViewBy.MaxListItems = CType(2147483647, Integer)
        Me.cboViewBy.MultiSelect = False
        Me.cboViewBy.Name = "cboViewBy"
        Me.cboViewBy.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboViewBy.Separator = ";"
        Me.cboViewBy.Size = New System.Drawing.Size(113, 21)
        Me.cboViewBy.TabIndex = 15
        '
        'cboSpecialty
        '
        Me.cboSpecialty.AddSelectedItemTextToCombo = True
        Me.cboSpecialty.AutoKeySearch = True
        Me.cboSpecialty.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboSpecialty.BulkUpdate = False
        Me.cboSpecialty.CalledFromTasking = False
        Me.cboSpecialty.CheckList = False
        Me.cboSpecialty.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboSpecialty.GrandeItemList = False
        Me.cboSpecialty.Indented = False
        Me.cboSpecialty.Location = New System.Drawing.Point(130, 111)
        Me.cboSpecialty.MaxDropDownLines = CType(8, Short)
        Me.cboSpecialty.MaxListItems = CType(2147483647, Integer)
        Me.cboSpecialty.MultiSelect = False
        Me.cboSpecialty.Name = "cboSpecialty"
        Me.cboSpecialty.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboSpecialty.Separator = ";"
        Me.cboSpecialty.Size = New System.Drawing.Size(115, 21)
        Me.cboSpecialty.TabIndex = 40
        '
        'cboExtType
        '
        Me.cboExtType.AddSelectedItemTextToCombo = True
        Me.cboExtType.AutoKeySearch = True
        Me.cboExtType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboExtType.BulkUpdate = False
        Me.cboExtType.CalledFromTasking = False
        Me.cboExtType.CheckList = False
        Me.cboExtType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboExtType.GrandeItemList = False
        Me.cboExtType.Indented = False
        Me.cboExtType.Location = New System.Drawing.Point(366, 111)
        Me.cboExtType.MaxDropDownLines = CType(8, Short)
        Me.cboExtType.MaxListItems = CType(2147483647, Integer)
        Me.cboExtType.MultiSelect = False
        Me.cboExtType.Name = "cboExtType"
        Me.cboExtType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboExtType.Separator = ";"
        Me.cboExtType.Size = New System.Drawing.Size(101, 21)
        Me.cboExtType.TabIndex = 19
        '
        'cboRendering
        '
        Me.cboRendering.AddSelectedItemTextToCombo = True
        Me.cboRendering.AutoKeySearch = True
        Me.cboRendering.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboRendering.BulkUpdate = False
        Me.cboRendering.CalledFromTasking = False
        Me.cboRendering.CheckList = False
        Me.cboRendering.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboRendering.GrandeItemList = False
        Me.cboRendering.Indented = False
        Me.cboRendering.Location = New System.Drawing.Point(130, 111)
        Me.cboRendering.MaxDropDownLines = CType(8, Short)
        Me.cboRendering.MaxListItems = CType(2147483647, Integer)
        Me.cboRendering.MultiSelect = False
        Me.cboRendering.Name = "cboRendering"
        Me.cboRendering.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboRendering.Separator = ";"
        Me.cboRendering.Size = New System.Drawing.Size(141, 21)
        Me.cboRendering.TabIndex = 46
        '
        'cboSearchBy
        '
        Me.cboSearchBy.AddSelectedItemTextToCombo = True
        Me.cboSearchBy.AutoKeySearch = True
        Me.cboSearchBy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboSearchBy.BulkUpdate = False
        Me.cboSearchBy.CalledFromTasking = False
        Me.cboSearchBy.CheckList = False
        Me.cboSearchBy.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboSearchBy.GrandeItemList = False
        Me.cboSearchBy.Indented = False
        Me.cboSearchBy.Location = New System.Drawing.Point(322, 71)
        Me.cboSearchBy.MaxDropDownLines = CType(8, Short)
        Me.cboSearchBy.MaxListItems = CType(2147483647, Integer)
        Me.cboSearchBy.MultiSelect = False
        Me.cboSearchBy.Name = "cboSearchBy"
        Me.cboSearchBy.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboSearchBy.Separator = ";"
        Me.cboSearchBy.Size = New System.Drawing.Size(83, 21)
        Me.cboSearchBy.TabIndex = 10
        '
        'cboEnrollStatus
        '
        Me.cboEnrollStatus.AddSelectedItemTextToCombo = True
        Me.cboEnrollStatus.AutoKeySearch = True
        Me.cboEnrollStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboEnrollStatus.BulkUpdate = False
        Me.cboEnrollStatus.CalledFromTasking = False
        Me.cboEnrollStatus.CheckList = False
        Me.cboEnrollStatus.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboEnrollStatus.GrandeItemList = False
        Me.cboEnrollStatus.Indented = False
        Me.cboEnrollStatus.Location = New System.Drawing.Point(168, 151)
        Me.cboEnrollStatus.MaxDropDownLines = CType(8, Short)
        Me.cboEnrollStatus.MaxListItems = CType(2147483647, Integer)
        Me.cboEnrollStatus.MultiSelect = False
        Me.cboEnrollStatus.Name = "cboEnrollStatus"
        Me.cboEnrollStatus.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboEnrollStatus.Separator = ";"
        Me.cboEnrollStatus.Size = New System.Drawing.Size(113, 21)
        Me.cboEnrollStatus.TabIndex = 23
        '
        'cboLocation
        '
        Me.cboLocation.AddSelectedItemTextToCombo = True
        Me.cboLocation.AutoKeySearch = True
        Me.cboLocation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboLocation.BulkUpdate = False
        Me.cboLocation.CalledFromTasking = False
        Me.cboLocation.CheckList = False
        Me.cboLocation.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboLocation.GrandeItemList = False
        Me.cboLocation.Indented = False
        Me.cboLocation.Location = New System.Drawing.Point(130, 111)
        Me.cboLocation.MaxDropDownLines = CType(8, Short)
        Me.cboLocation.MaxListItems = CType(2147483647, Integer)
        Me.cboLocation.MultiSelect = False
        Me.cboLocation.Name = "cboLocation"
        Me.cboLocation.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboLocation.Separator = ";"
        Me.cboLocation.Size = New System.Drawing.Size(141, 21)
        Me.cboLocation.TabIndex = 122
        '
        '_lblLabel_47
        '
        Me._lblLabel_47.AutoSize = True
        Me._lblLabel_47.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_47.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_47.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_47.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_47, CType(47, Short))
        Me._lblLabel_47.Location = New System.Drawing.Point(287, 137)
        Me._lblLabel_47.Name = "_lblLabel_47"
        Me._lblLabel_47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_47.Size = New System.Drawing.Size(60, 13)
        Me._lblLabel_47.TabIndex = 128
        Me._lblLabel_47.Text = "UD Search"
        '
        '_lblLabel_46
        '
        Me._lblLabel_46.AutoSize = True
        Me._lblLabel_46.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_46.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_46.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.SetIndex(Me._lblLabel_46, CType(46, Short))
        Me._lblLabel_46.Location = New System.Drawing.Point(430, 17)
        Me._lblLabel_46.Name = "_lblLabel_46"
        Me._lblLabel_46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_46.Size = New System.Drawing.Size(77, 13)
        Me._lblLabel_46.TabIndex = 121
        Me._lblLabel_46.Text = "Address Line 1"
        '
        '_lblLabel_44
        '
        Me._lblLabel_44.AutoSize = True
        Me._lblLabel_44.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_44.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_44.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.SetIndex(Me._lblLabel_44, CType(44, Short))
        Me._lblLabel_44.Location = New System.Drawing.Point(509, 17)
        Me._lblLabel_44.Name = "_lblLabel_44"
        Me._lblLabel_44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_44.Size = New System.Drawing.Size(22, 13)
        Me._lblLabel_44.TabIndex = 120
        Me._lblLabel_44.Text = "Zip"
        '
        'lblSiteID
        '
        Me.lblSiteID.AutoSize = True
        Me.lblSiteID.BackColor = System.Drawing.SystemColors.Control
        Me.lblSiteID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSiteID.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSiteID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSiteID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSiteID.Location = New System.Drawing.Point(483, 57)
        Me.lblSiteID.Name = "lblSiteID"
        Me.lblSiteID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSiteID.Size = New System.Drawing.Size(39, 13)
        Me.lblSiteID.TabIndex = 110
        Me.lblSiteID.Text = "Site ID"
        '
        '_imgKey_1
        '
        Me._imgKey_1.BackColor = System.Drawing.Color.Transparent
        Me._imgKey_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgKey.SetIndex(Me._imgKey_1, CType(1, Short))
        Me._imgKey_1.Location = New System.Drawing.Point(88, 126)
        Me._imgKey_1.Name = "_imgKey_1"
        Me._imgKey_1.Size = New System.Drawing.Size(32, 32)
        Me._imgKey_1.TabIndex = 131
        Me._imgKey_1.TabStop = False
        '
        '_lblLabel_28
        '
        Me._lblLabel_28.AutoSize = True
        Me._lblLabel_28.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_28.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_28.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_28.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_28, CType(28, Short))
        Me._lblLabel_28.Location = New System.Drawing.Point(20, 137)
        Me._lblLabel_28.Name = "_lblLabel_28"
        Me._lblLabel_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_28.Size = New System.Drawing.Size(54, 13)
        Me._lblLabel_28.TabIndex = 73
        Me._lblLabel_28.Text = "Birth Date"
        '
        '_lblLabel_27
        '
        Me._lblLabel_27.AutoSize = True
        Me._lblLabel_27.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_27.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_27.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_27.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_27, CType(27, Short))
        Me._lblLabel_27.Location = New System.Drawing.Point(541, 57)
        Me._lblLabel_27.Name = "_lblLabel_27"
        Me._lblLabel_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_27.Size = New System.Drawing.Size(55, 13)
        Me._lblLabel_27.TabIndex = 71
        Me._lblLabel_27.Text = "Policy Nbr"
        '
        '_lblLabel_18
        '
        Me._lblLabel_18.AutoSize = True
        Me._lblLabel_18.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_18, CType(18, Short))
        Me._lblLabel_18.Location = New System.Drawing.Point(168, 137)
        Me._lblLabel_18.Name = "_lblLabel_18"
        Me._lblLabel_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_18.Size = New System.Drawing.Size(66, 13)
        Me._lblLabel_18.TabIndex = 55
        Me._lblLabel_18.Text = "Enroll Status"
        '
        '_lblLabel_16
        '
        Me._lblLabel_16.AutoSize = True
        Me._lblLabel_16.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_16.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_16, CType(16, Short))
        Me._lblLabel_16.Location = New System.Drawing.Point(322, 57)
        Me._lblLabel_16.Name = "_lblLabel_16"
        Me._lblLabel_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_16.Size = New System.Drawing.Size(56, 13)
        Me._lblLabel_16.TabIndex = 50
        Me._lblLabel_16.Text = "Search By"
        '
        '_lblLabel_14
        '
        Me._lblLabel_14.AutoSize = True
        Me._lblLabel_14.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_14, CType(14, Short))
        Me._lblLabel_14.Location = New System.Drawing.Point(366, 97)
        Me._lblLabel_14.Name = "_lblLabel_14"
        Me._lblLabel_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_14.Size = New System.Drawing.Size(82, 13)
        Me._lblLabel_14.TabIndex = 45
        Me._lblLabel_14.Text = "External System"
        '
        '_lblLabel_13
        '
        Me._lblLabel_13.AutoSize = True
        Me._lblLabel_13.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_13, CType(13, Short))
        Me._lblLabel_13.Location = New System.Drawing.Point(473, 97)
        Me._lblLabel_13.Name = "_lblLabel_13"
        Me._lblLabel_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_13.Size = New System.Drawing.Size(59, 13)
        Me._lblLabel_13.TabIndex = 42
        Me._lblLabel_13.Text = "External ID"
        '
        '_lblLabel_12
        '
        Me._lblLabel_12.AutoSize = True
        Me._lblLabel_12.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_12, CType(12, Short))
        Me._lblLabel_12.Location = New System.Drawing.Point(129, 97)
        Me._lblLabel_12.Name = "_lblLabel_12"
        Me._lblLabel_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_12.Size = New System.Drawing.Size(50, 13)
        Me._lblLabel_12.TabIndex = 41
        Me._lblLabel_12.Text = "Specialty"
        '
        '_lblLabel_11
        '
        Me._lblLabel_11.AutoSize = True
        Me._lblLabel_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_11, CType(11, Short))
        Me._lblLabel_11.Location = New System.Drawing.Point(276, 97)
        Me._lblLabel_11.Name = "_lblLabel_11"
        Me._lblLabel_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_11.Size = New System.Drawing.Size(55, 13)
        Me._lblLabel_11.TabIndex = 36
        Me._lblLabel_11.Text = "Appt Date"
        '
        '_lblLabel_10
        '
        Me._lblLabel_10.AutoSize = True
        Me._lblLabel_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_10, CType(10, Short))
        Me._lblLabel_10.Location = New System.Drawing.Point(129, 97)
        Me._lblLabel_10.Name = "_lblLabel_10"
        Me._lblLabel_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_10.Size = New System.Drawing.Size(46, 13)
        Me._lblLabel_10.TabIndex = 35
        Me._lblLabel_10.Text = "Provider"
        '
        '_lblLabel_9
        '
        Me._lblLabel_9.AutoSize = True
        Me._lblLabel_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_9, CType(9, Short))
        Me._lblLabel_9.Location = New System.Drawing.Point(129, 97)
        Me._lblLabel_9.Name = "_lblLabel_9"
        Me._lblLabel_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_9.Size = New System.Drawing.Size(35, 13)
        Me._lblLabel_9.TabIndex = 33
        Me._lblLabel_9.Text = "Room"
        Me._lblLabel_9.Visible = False
        '
        '_lblLabel_8
        '
        Me._lblLabel_8.AutoSize = True
        Me._lblLabel_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_8, CType(8, Short))
        Me._lblLabel_8.Location = New System.Drawing.Point(10, 97)
        Me._lblLabel_8.Name = "_lblLabel_8"
        Me._lblLabel_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_8.Size = New System.Drawing.Size(45, 13)
        Me._lblLabel_8.TabIndex = 30
        Me._lblLabel_8.Text = "View By"
        '
        'imgLookup
        '
        Me.imgLookup.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgLookup.Location = New System.Drawing.Point(683, 17)
        Me.imgLookup.Name = "imgLookup"
        Me.imgLookup.Size = New System.Drawing.Size(32, 32)
        Me.imgLookup.TabIndex = 134
        Me.imgLookup.TabStop = False
        '
        '_lblLabel_3
        '
        Me._lblLabel_3.AutoSize = True
        Me._lblLabel_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_3, CType(3, Short))
        Me._lblLabel_3.Location = New System.Drawing.Point(273, 17)
        Me._lblLabel_3.Name = "_lblLabel_3"
        Me._lblLabel_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_3.Size = New System.Drawing.Size(71, 13)
        Me._lblLabel_3.TabIndex = 11
        Me._lblLabel_3.Text = "Previous Last"
        '
        '_lblLabel_48
        '
        Me._lblLabel_48.AutoSize = True
        Me._lblLabel_48.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_48.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_48.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_48.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_48, CType(48, Short))
        Me._lblLabel_48.Location = New System.Drawing.Point(560, 17)
        Me._lblLabel_48.Name = "_lblLabel_48"
        Me._lblLabel_48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_48.Size = New System.Drawing.Size(116, 13)
        Me._lblLabel_48.TabIndex = 144
        Me._lblLabel_48.Text = "Mother's Maiden Name"
        '
        '_lblLabel_0
        '
        Me._lblLabel_0.AutoSize = True
        Me._lblLabel_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_0, CType(0, Short))
        Me._lblLabel_0.Location = New System.Drawing.Point(10, 17)
        Me._lblLabel_0.Name = "_lblLabel_0"
        Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_0.Size = New System.Drawing.Size(27, 13)
        Me._lblLabel_0.TabIndex = 10
        Me._lblLabel_0.Text = "Last"
        '
        '_lblLabel_1
        '
        Me._lblLabel_1.AutoSize = True
        Me._lblLabel_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_1, CType(1, Short))
        Me._lblLabel_1.Location = New System.Drawing.Point(101, 17)
        Me._lblLabel_1.Name = "_lblLabel_1"
        Me._lblLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_1.Size = New System.Drawing.Size(85, 13)
        Me._lblLabel_1.TabIndex = 9
        Me._lblLabel_1.Text = "First / Nickname"
        '
        '_lblLabel_2
        '
        Me._lblLabel_2.AutoSize = True
        Me._lblLabel_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_2, CType(2, Short))
        Me._lblLabel_2.Location = New System.Drawing.Point(192, 17)
        Me._lblLabel_2.Name = "_lblLabel_2"
        Me._lblLabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_2.Size = New System.Drawing.Size(38, 13)
        Me._lblLabel_2.TabIndex = 8
        Me._lblLabel_2.Text = "Middle"
        '
        '_lblLabel_6
        '
        Me._lblLabel_6.AutoSize = True
        Me._lblLabel_6.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_6, CType(6, Short))
        Me._lblLabel_6.Location = New System.Drawing.Point(175, 57)
        Me._lblLabel_6.Name = "_lblLabel_6"
        Me._lblLabel_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_6.Size = New System.Drawing.Size(25, 13)
        Me._lblLabel_6.TabIndex = 5
        Me._lblLabel_6.Text = "Sex"
        '
        '_lblLabel_5
        '
        Me._lblLabel_5.AutoSize = True
        Me._lblLabel_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_5, CType(5, Short))
        Me._lblLabel_5.Location = New System.Drawing.Point(86, 57)
        Me._lblLabel_5.Name = "_lblLabel_5"
        Me._lblLabel_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_5.Size = New System.Drawing.Size(54, 13)
        Me._lblLabel_5.TabIndex = 4
        Me._lblLabel_5.Text = "Birth Date"
        '
        '_imgKey_0
        '
        Me._imgKey_0.BackColor = System.Drawing.Color.Transparent
        Me._imgKey_0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me._imgKey_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgKey.SetIndex(Me._imgKey_0, CType(0, Short))
        Me._imgKey_0.Location = New System.Drawing.Point(-1, 126)
        Me._imgKey_0.Name = "_imgKey_0"
        Me._imgKey_0.Size = New System.Drawing.Size(32, 32)
        Me._imgKey_0.TabIndex = 132
        Me._imgKey_0.TabStop = False
        '
        '_lblLabel_25
        '
        Me._lblLabel_25.AutoSize = True
        Me._lblLabel_25.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_25.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_25.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_25.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_25, CType(25, Short))
        Me._lblLabel_25.Location = New System.Drawing.Point(237, 56)
        Me._lblLabel_25.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me._lblLabel_25.Name = "_lblLabel_25"
        Me._lblLabel_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_25.Size = New System.Drawing.Size(69, 13)
        Me._lblLabel_25.TabIndex = 3
        Me._lblLabel_25.Text = "&Home Phone"
        '
        '_lblLabel_4
        '
        Me._lblLabel_4.AutoSize = True
        Me._lblLabel_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblLabel_4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLabel.SetIndex(Me._lblLabel_4, CType(4, Short))
        Me._lblLabel_4.Location = New System.Drawing.Point(10, 57)
        Me._lblLabel_4.Margin = New System.Windows.Forms.Padding(0)
        Me._lblLabel_4.Name = "_lblLabel_4"
        Me._lblLabel_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_4.Size = New System.Drawing.Size(77, 13)
        Me._lblLabel_4.TabIndex = 7
        Me._lblLabel_4.Text = "Social Sec&urity"
        '
        '_imgBolt_0
        '
        Me._imgBolt_0.BackColor = System.Drawing.Color.Transparent
        Me._imgBolt_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBolt.SetIndex(Me._imgBolt_0, CType(0, Short))
        Me._imgBolt_0.Location = New System.Drawing.Point(2, 54)
        Me._imgBolt_0.Name = "_imgBolt_0"
        Me._imgBolt_0.Size = New System.Drawing.Size(10, 18)
        Me._imgBolt_0.TabIndex = 136
        Me._imgBolt_0.TabStop = False
        '
        '_imgBolt_2
        '
        Me._imgBolt_2.BackColor = System.Drawing.Color.Transparent
        Me._imgBolt_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBolt.SetIndex(Me._imgBolt_2, CType(2, Short))
        Me._imgBolt_2.Location = New System.Drawing.Point(623, 54)
        Me._imgBolt_2.Name = "_imgBolt_2"
        Me._imgBolt_2.Size = New System.Drawing.Size(10, 18)
        Me._imgBolt_2.TabIndex = 137
        Me._imgBolt_2.TabStop = False
        '
        '_imgBolt_1
        '
        Me._imgBolt_1.BackColor = System.Drawing.Color.Transparent
        Me._imgBolt_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBolt.SetIndex(Me._imgBolt_1, CType(1, Short))
        Me._imgBolt_1.Location = New System.Drawing.Point(402, 54)
        Me._imgBolt_1.Name = "_imgBolt_1"
        Me._imgBolt_1.Size = New System.Drawing.Size(10, 18)
        Me._imgBolt_1.TabIndex = 135
        Me._imgBolt_1.TabStop = False
        '
        'frmPersonLookup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(741, 459)
        Me.Controls.Add(Me.lstUDSearch)
        Me.Controls.Add(Me.lstSearch)
        Me.Controls.Add(Me.picConvert)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.cmdAccept)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdSelf)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdArrow)
        Me.Controls.Add(Me.fraSearch)
        Me.Controls.Add(Me.fraSearchResults)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(194, 345)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPersonLookup"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Person Search"
        CType(Me.lstUDSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSearchResults.ResumeLayout(False)
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSearch.ResumeLayout(False)
        Me.fraSearch.PerformLayout()
        CType(Me.txtEncounterNbr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSSN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgBolt_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtL4DSSN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDOBSecure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHomePhone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdUDSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUDSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraICS.ResumeLayout(False)
        Me.fraICS.PerformLayout()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDocType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgBolt_4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEMPI.ResumeLayout(False)
        CType(Me.tabEMPI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vseSearch_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vseSearch_2.ResumeLayout(False)
        Me._vseSearch_2.PerformLayout()
        CType(Me._imgBolt_5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrders.ResumeLayout(False)
        Me.fraOrders.PerformLayout()
        CType(Me.txtOrdEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrdStartDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJobType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtApptDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBirthDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboViewBy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSpecialty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboExtType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRendering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSearchBy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEnrollStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboLocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgKey_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgKey_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgBolt_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgBolt_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgBolt_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgBolt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgKey, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optOrders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
