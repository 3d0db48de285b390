Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Partial Friend Class frmUserPrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "NG Separated Code"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        '_linHorizontal_2
        '
        _linHorizontal_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        linHorizontal.SetIndex(Me._linHorizontal_2, CType(2, Short))
        _linHorizontal_2.Location = New System.Drawing.Point(163, 214)
        _linHorizontal_2.Name = "_linHorizontal_2"
        _linHorizontal_2.Size = New System.Drawing.Size(264, 1)
        _linHorizontal_2.TabIndex = 145
        '
        'lblBatchPosting
        '
        lblBatchPosting.BackColor = System.Drawing.SystemColors.Control
        lblBatchPosting.Cursor = System.Windows.Forms.Cursors.Default
        lblBatchPosting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblBatchPosting.ForeColor = System.Drawing.SystemColors.ControlText
        lblBatchPosting.Location = New System.Drawing.Point(6, 207)
        lblBatchPosting.Name = "lblBatchPosting"
        lblBatchPosting.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblBatchPosting.Size = New System.Drawing.Size(151, 17)
        lblBatchPosting.TabIndex = 73
        lblBatchPosting.Text = "Batch Posting Default Options"
        '
        'lblDefaultMail
        '
        lblDefaultMail.BackColor = System.Drawing.SystemColors.Control
        lblDefaultMail.Cursor = System.Windows.Forms.Cursors.Default
        lblDefaultMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblDefaultMail.ForeColor = System.Drawing.SystemColors.ControlText
        lblDefaultMail.Location = New System.Drawing.Point(5, 177)
        lblDefaultMail.Name = "lblDefaultMail"
        lblDefaultMail.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblDefaultMail.Size = New System.Drawing.Size(41, 13)
        lblDefaultMail.TabIndex = 59
        lblDefaultMail.Text = "Default:"
        '
        '_linHorizontal_17
        '
        _linHorizontal_17.BackColor = System.Drawing.Color.White
        linHorizontal.SetIndex(Me._linHorizontal_17, CType(17, Short))
        _linHorizontal_17.Location = New System.Drawing.Point(74, 151)
        _linHorizontal_17.Name = "_linHorizontal_17"
        _linHorizontal_17.Size = New System.Drawing.Size(352, 1)
        _linHorizontal_17.TabIndex = 146
        '
        '_linHorizontal_16
        '
        _linHorizontal_16.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        linHorizontal.SetIndex(Me._linHorizontal_16, CType(16, Short))
        _linHorizontal_16.Location = New System.Drawing.Point(74, 150)
        _linHorizontal_16.Name = "_linHorizontal_16"
        _linHorizontal_16.Size = New System.Drawing.Size(352, 1)
        _linHorizontal_16.TabIndex = 147
        '
        'lblMailOptions
        '
        lblMailOptions.BackColor = System.Drawing.SystemColors.Control
        lblMailOptions.Cursor = System.Windows.Forms.Cursors.Default
        lblMailOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblMailOptions.ForeColor = System.Drawing.SystemColors.ControlText
        lblMailOptions.Location = New System.Drawing.Point(5, 143)
        lblMailOptions.Name = "lblMailOptions"
        lblMailOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblMailOptions.Size = New System.Drawing.Size(65, 13)
        lblMailOptions.TabIndex = 58
        lblMailOptions.Text = "Mail Options"
        '
        '_lblLogon_1
        '
        _lblLogon_1.AutoSize = True
        _lblLogon_1.BackColor = System.Drawing.Color.Transparent
        _lblLogon_1.Cursor = System.Windows.Forms.Cursors.Default
        _lblLogon_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblLogon_1.ForeColor = System.Drawing.SystemColors.ControlText
        lblLogon.SetIndex(_lblLogon_1, CType(1, Short))
        _lblLogon_1.Location = New System.Drawing.Point(5, 75)
        _lblLogon_1.Name = "_lblLogon_1"
        _lblLogon_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblLogon_1.Size = New System.Drawing.Size(108, 13)
        _lblLogon_1.TabIndex = 13
        _lblLogon_1.Text = "Main Toolbar Options"
        '
        '_linHorizontal_5
        '
        _linHorizontal_5.BackColor = System.Drawing.Color.White
        linHorizontal.SetIndex(Me._linHorizontal_5, CType(5, Short))
        _linHorizontal_5.Location = New System.Drawing.Point(119, 83)
        _linHorizontal_5.Name = "_linHorizontal_5"
        _linHorizontal_5.Size = New System.Drawing.Size(307, 1)
        _linHorizontal_5.TabIndex = 148
        '
        '_linHorizontal_4
        '
        _linHorizontal_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        linHorizontal.SetIndex(Me._linHorizontal_4, CType(4, Short))
        _linHorizontal_4.Location = New System.Drawing.Point(119, 82)
        _linHorizontal_4.Name = "_linHorizontal_4"
        _linHorizontal_4.Size = New System.Drawing.Size(307, 1)
        _linHorizontal_4.TabIndex = 149
        '
        '_linHorizontal_0
        '
        _linHorizontal_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        linHorizontal.SetIndex(Me._linHorizontal_0, CType(0, Short))
        _linHorizontal_0.Location = New System.Drawing.Point(119, 14)
        _linHorizontal_0.Name = "_linHorizontal_0"
        _linHorizontal_0.Size = New System.Drawing.Size(307, 1)
        _linHorizontal_0.TabIndex = 150
        '
        '_linHorizontal_1
        '
        _linHorizontal_1.BackColor = System.Drawing.Color.White
        linHorizontal.SetIndex(Me._linHorizontal_1, CType(1, Short))
        _linHorizontal_1.Location = New System.Drawing.Point(119, 15)
        _linHorizontal_1.Name = "_linHorizontal_1"
        _linHorizontal_1.Size = New System.Drawing.Size(307, 1)
        _linHorizontal_1.TabIndex = 151
        '
        '_lblLogon_0
        '
        _lblLogon_0.AutoSize = True
        _lblLogon_0.BackColor = System.Drawing.Color.Transparent
        _lblLogon_0.Cursor = System.Windows.Forms.Cursors.Default
        _lblLogon_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblLogon_0.ForeColor = System.Drawing.SystemColors.ControlText
        lblLogon.SetIndex(_lblLogon_0, CType(0, Short))
        _lblLogon_0.Location = New System.Drawing.Point(5, 8)
        _lblLogon_0.Name = "_lblLogon_0"
        _lblLogon_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblLogon_0.Size = New System.Drawing.Size(112, 13)
        _lblLogon_0.TabIndex = 9
        _lblLogon_0.Text = "Activated upon Logon"
        '
        '_vseUserPrefs_1
        '
        _vseUserPrefs_1.Caption = "C&hart"
        _vseUserPrefs_1.Controls.Add(Me.cboEditor)
        _vseUserPrefs_1.Controls.Add(Me.optByVID)
        _vseUserPrefs_1.Controls.Add(Me.optByVDate)
        _vseUserPrefs_1.Controls.Add(Me.lblChart)
        _vseUserPrefs_1.Controls.Add(Me.lblEditor)
        _vseUserPrefs_1.Dock = System.Windows.Forms.DockStyle.Fill
        _vseUserPrefs_1.Location = New System.Drawing.Point(0, 0)
        _vseUserPrefs_1.Name = "_vseUserPrefs_1"
        _vseUserPrefs_1.Size = New System.Drawing.Size(586, 478)
        _vseUserPrefs_1.TabIndex = 5
        _vseUserPrefs_1.Text = "C&hart"
        '
        'cboEditor
        '
        cboEditor.AddSelectedItemTextToCombo = True
        cboEditor.AutoKeySearch = True
        cboEditor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        cboEditor.BulkUpdate = False
        cboEditor.CalledFromTasking = False
        cboEditor.CheckList = False
        cboEditor.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        cboEditor.GrandeItemList = False
        cboEditor.Indented = False
        cboEditor.Location = New System.Drawing.Point(8, 22)
        cboEditor.MaxDropDownLines = 8
        cboEditor.MaxListItems = 2147483647
        cboEditor.MultiSelect = False
        cboEditor.Name = "cboEditor"
        cboEditor.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        cboEditor.Separator = ";"
        cboEditor.Size = New System.Drawing.Size(140, 21)
        cboEditor.TabIndex = 25
        '
        'optByVID
        '
        optByVID.BackColor = System.Drawing.SystemColors.Control
        optByVID.Cursor = System.Windows.Forms.Cursors.Default
        optByVID.FlatStyle = System.Windows.Forms.FlatStyle.System
        optByVID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        optByVID.ForeColor = System.Drawing.SystemColors.ControlText
        optByVID.Location = New System.Drawing.Point(112, 64)
        optByVID.Name = "optByVID"
        optByVID.RightToLeft = System.Windows.Forms.RightToLeft.No
        optByVID.Size = New System.Drawing.Size(110, 13)
        optByVID.TabIndex = 12
        optByVID.TabStop = True
        optByVID.Text = "Encounter Number"
        optByVID.UseVisualStyleBackColor = False
        '
        'optByVDate
        '
        optByVDate.BackColor = System.Drawing.SystemColors.Control
        optByVDate.Checked = True
        optByVDate.Cursor = System.Windows.Forms.Cursors.Default
        optByVDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        optByVDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        optByVDate.ForeColor = System.Drawing.SystemColors.ControlText
        optByVDate.Location = New System.Drawing.Point(8, 64)
        optByVDate.Name = "optByVDate"
        optByVDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        optByVDate.Size = New System.Drawing.Size(97, 13)
        optByVDate.TabIndex = 11
        optByVDate.TabStop = True
        optByVDate.Text = "Encounter Date"
        optByVDate.UseVisualStyleBackColor = False
        '
        'lblChart
        '
        lblChart.AutoSize = True
        lblChart.BackColor = System.Drawing.SystemColors.Control
        lblChart.Cursor = System.Windows.Forms.Cursors.Default
        lblChart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblChart.ForeColor = System.Drawing.SystemColors.ControlText
        lblChart.Location = New System.Drawing.Point(5, 48)
        lblChart.Name = "lblChart"
        lblChart.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblChart.Size = New System.Drawing.Size(149, 13)
        lblChart.TabIndex = 10
        lblChart.Text = "Encounter List Default Display"
        '
        'lblEditor
        '
        lblEditor.AutoSize = True
        lblEditor.BackColor = System.Drawing.Color.Transparent
        lblEditor.Cursor = System.Windows.Forms.Cursors.Default
        lblEditor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblEditor.ForeColor = System.Drawing.SystemColors.WindowText
        lblEditor.Location = New System.Drawing.Point(5, 8)
        lblEditor.Name = "lblEditor"
        lblEditor.RightToLeft = System.Windows.Forms.RightToLeft.No
        lblEditor.Size = New System.Drawing.Size(120, 13)
        lblEditor.TabIndex = 6
        lblEditor.Text = "Default Word Processor"
        '
        '_vseUserPrefs_2
        '
        _vseUserPrefs_2.Caption = "&Printing"
        _vseUserPrefs_2.Controls.Add(Me.fraPrintClaims)
        _vseUserPrefs_2.Controls.Add(Me.Frame1)
        _vseUserPrefs_2.Controls.Add(Me.fraGeneral)
        _vseUserPrefs_2.Dock = System.Windows.Forms.DockStyle.Fill
        _vseUserPrefs_2.Location = New System.Drawing.Point(0, 0)
        _vseUserPrefs_2.Name = "_vseUserPrefs_2"
        _vseUserPrefs_2.Size = New System.Drawing.Size(590, 502)
        _vseUserPrefs_2.TabIndex = 15
        _vseUserPrefs_2.Text = "&Printing"
        '
        'fraPrintClaims
        '
        fraPrintClaims.BackColor = System.Drawing.SystemColors.Control
        fraPrintClaims.Controls.Add(Me.chkDisplayICSImages)
        fraPrintClaims.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        fraPrintClaims.ForeColor = System.Drawing.SystemColors.ControlText
        fraPrintClaims.Location = New System.Drawing.Point(9, 46)
        fraPrintClaims.Name = "fraPrintClaims"
        fraPrintClaims.RightToLeft = System.Windows.Forms.RightToLeft.No
        fraPrintClaims.Size = New System.Drawing.Size(562, 37)
        fraPrintClaims.TabIndex = 64
        fraPrintClaims.TabStop = False
        fraPrintClaims.Text = "Claims"
        '
        'chkDisplayICSImages
        '
        chkDisplayICSImages.BackColor = System.Drawing.SystemColors.Control
        chkDisplayICSImages.Cursor = System.Windows.Forms.Cursors.Default
        chkDisplayICSImages.FlatStyle = System.Windows.Forms.FlatStyle.System
        chkDisplayICSImages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        chkDisplayICSImages.ForeColor = System.Drawing.SystemColors.ControlText
        chkDisplayICSImages.Location = New System.Drawing.Point(8, 17)
        chkDisplayICSImages.Name = "chkDisplayICSImages"
        chkDisplayICSImages.RightToLeft = System.Windows.Forms.RightToLeft.No
        chkDisplayICSImages.Size = New System.Drawing.Size(311, 13)
        chkDisplayICSImages.TabIndex = 63
        chkDisplayICSImages.Text = "Display Available Doc Mgmt Images with Claim"
        chkDisplayICSImages.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Frame1.BackColor = System.Drawing.SystemColors.Control
        Frame1.Controls.Add(Me.chkFeeTicketPreview)
        Frame1.Controls.Add(Me.chkFeeTicketOptions)
        Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Frame1.Location = New System.Drawing.Point(8, 8)
        Frame1.Name = "Frame1"
        Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Frame1.Size = New System.Drawing.Size(562, 37)
        Frame1.TabIndex = 61
        Frame1.TabStop = False
        Frame1.Text = "Fee Tickets"
        '
        'chkFeeTicketPreview
        '
        chkFeeTicketPreview.BackColor = System.Drawing.SystemColors.Control
        chkFeeTicketPreview.Cursor = System.Windows.Forms.Cursors.Default
        chkFeeTicketPreview.FlatStyle = System.Windows.Forms.FlatStyle.System
        chkFeeTicketPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        chkFeeTicketPreview.ForeColor = System.Drawing.SystemColors.ControlText
        chkFeeTicketPreview.Location = New System.Drawing.Point(8, 17)
        chkFeeTicketPreview.Name = "chkFeeTicketPreview"
        chkFeeTicketPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
        chkFeeTicketPreview.Size = New System.Drawing.Size(96, 13)
        chkFeeTicketPreview.TabIndex = 63
        chkFeeTicketPreview.Text = "Print preview"
        chkFeeTicketPreview.UseVisualStyleBackColor = False
        '
        'chkFeeTicketOptions
        '
        chkFeeTicketOptions.BackColor = System.Drawing.SystemColors.Control
        chkFeeTicketOptions.Cursor = System.Windows.Forms.Cursors.Default
        chkFeeTicketOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        chkFeeTicketOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        chkFeeTicketOptions.ForeColor = System.Drawing.SystemColors.ControlText
        chkFeeTicketOptions.Location = New System.Drawing.Point(104, 16)
        chkFeeTicketOptions.Name = "chkFeeTicketOptions"
        chkFeeTicketOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        chkFeeTicketOptions.Size = New System.Drawing.Size(151, 13)
        chkFeeTicketOptions.TabIndex = 62
        chkFeeTicketOptions.Text = "Prompt for options dialog"
        chkFeeTicketOptions.UseVisualStyleBackColor = False
        '
        'fraGeneral
        '
        fraGeneral.BackColor = System.Drawing.SystemColors.Control
        fraGeneral.Controls.Add(Me.lstPrinting)
        fraGeneral.Controls.Add(Me.chkDefault)
        fraGeneral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        fraGeneral.ForeColor = System.Drawing.SystemColors.ControlText
        fraGeneral.Location = New System.Drawing.Point(8, 85)
        fraGeneral.Name = "fraGeneral"
        fraGeneral.RightToLeft = System.Windows.Forms.RightToLeft.No
        fraGeneral.Size = New System.Drawing.Size(562, 336)
        fraGeneral.TabIndex = 60
        fraGeneral.TabStop = False
        fraGeneral.Text = "Printing Preferences"
        '
        'lstPrinting
        '
        lstPrinting.AutoIndexResetTopDown = True
        lstPrinting.AutoKeySearch = False
        lstPrinting.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        lstPrinting.CellEditLimit = 0
        lstPrinting.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.Dyn_lseCharModeString
        lstPrinting.HotTracking = False
        lstPrinting.IgnoreSearchEvents = False
        lstPrinting.IsSizing = False
        lstPrinting.Location = New System.Drawing.Point(8, 36)
        lstPrinting.Name = "lstPrinting"
        lstPrinting.Parent = fraGeneral
        lstPrinting.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Dyn_lseLeft
        lstPrinting.ScrollTips = False
        lstPrinting.Size = New System.Drawing.Size(546, 294)
        lstPrinting.TabIndex = 64
        lstPrinting.UseManualScrolls = False
        '
        'chkDefault
        '
        chkDefault.BackColor = System.Drawing.SystemColors.Control
        chkDefault.Cursor = System.Windows.Forms.Cursors.Default
        chkDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        chkDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        chkDefault.ForeColor = System.Drawing.SystemColors.ControlText
        chkDefault.Location = New System.Drawing.Point(8, 17)
        chkDefault.Name = "chkDefault"
        chkDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        chkDefault.Size = New System.Drawing.Size(209, 13)
        chkDefault.TabIndex = 141
        chkDefault.Text = "Always use windows default printer"
        chkDefault.UseVisualStyleBackColor = False
        '
        '_vseUserPrefs_3
        '
        _vseUserPrefs_3.Caption = "&Lookup Limits"
        _vseUserPrefs_3.Controls.Add(Me._spnLimit_0)
        _vseUserPrefs_3.Controls.Add(Me._spnLimit_1)
        _vseUserPrefs_3.Controls.Add(Me._spnLimit_2)
        _vseUserPrefs_3.Controls.Add(Me._spnLimit_3)
        _vseUserPrefs_3.Controls.Add(Me._spnLimit_4)
        _vseUserPrefs_3.Controls.Add(Me._spnLimit_5)
        _vseUserPrefs_3.Controls.Add(Me._spnLimit_6)
        _vseUserPrefs_3.Controls.Add(Me._spnLimit_7)
        _vseUserPrefs_3.Controls.Add(Me._spnLimit_8)
        _vseUserPrefs_3.Controls.Add(Me._spnLimit_9)
        _vseUserPrefs_3.Controls.Add(Me._spnLimit_10)
        _vseUserPrefs_3.Controls.Add(Me._lblLogon_3)
        _vseUserPrefs_3.Controls.Add(Me._lblLogon_2)
        _vseUserPrefs_3.Controls.Add(Me._lblLogon_14)
        _vseUserPrefs_3.Controls.Add(Me._lblLogon_12)
        _vseUserPrefs_3.Controls.Add(Me._lblLogon_11)
        _vseUserPrefs_3.Controls.Add(Me._lblLogon_10)
        _vseUserPrefs_3.Controls.Add(Me._lblLogon_9)
        _vseUserPrefs_3.Controls.Add(Me._lblLogon_8)
        _vseUserPrefs_3.Controls.Add(Me._lblLogon_7)
        _vseUserPrefs_3.Controls.Add(Me._lblLogon_6)
        _vseUserPrefs_3.Controls.Add(Me._lblLogon_5)
        _vseUserPrefs_3.Dock = System.Windows.Forms.DockStyle.Fill
        _vseUserPrefs_3.Location = New System.Drawing.Point(0, 0)
        _vseUserPrefs_3.Name = "_vseUserPrefs_3"
        _vseUserPrefs_3.Size = New System.Drawing.Size(590, 502)
        _vseUserPrefs_3.TabIndex = 16
        _vseUserPrefs_3.Text = "&Lookup Limits"
        '
        '_spnLimit_0
        '
        _spnLimit_0.BackColor = System.Drawing.Color.White
        _spnLimit_0.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_0.Location = New System.Drawing.Point(103, 8)
        _spnLimit_0.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_0.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_0.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_0.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_0.Name = "_spnLimit_0"
        _spnLimit_0.ReadOnly = True
        _spnLimit_0.Size = New System.Drawing.Size(56, 20)
        _spnLimit_0.TabIndex = 26
        _spnLimit_0.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        '_spnLimit_1
        '
        _spnLimit_1.BackColor = System.Drawing.Color.White
        _spnLimit_1.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_1.Location = New System.Drawing.Point(103, 35)
        _spnLimit_1.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_1.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_1.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_1.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_1.Name = "_spnLimit_1"
        _spnLimit_1.ReadOnly = True
        _spnLimit_1.Size = New System.Drawing.Size(56, 20)
        _spnLimit_1.TabIndex = 27
        _spnLimit_1.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        '_spnLimit_2
        '
        _spnLimit_2.BackColor = System.Drawing.Color.White
        _spnLimit_2.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_2.Location = New System.Drawing.Point(103, 89)
        _spnLimit_2.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_2.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_2.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_2.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_2.Name = "_spnLimit_2"
        _spnLimit_2.ReadOnly = True
        _spnLimit_2.Size = New System.Drawing.Size(56, 20)
        _spnLimit_2.TabIndex = 28
        _spnLimit_2.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        '_spnLimit_3
        '
        _spnLimit_3.BackColor = System.Drawing.Color.White
        _spnLimit_3.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_3.Location = New System.Drawing.Point(103, 116)
        _spnLimit_3.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_3.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_3.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_3.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_3.Name = "_spnLimit_3"
        _spnLimit_3.ReadOnly = True
        _spnLimit_3.Size = New System.Drawing.Size(56, 20)
        _spnLimit_3.TabIndex = 29
        _spnLimit_3.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        '_spnLimit_4
        '
        _spnLimit_4.BackColor = System.Drawing.Color.White
        _spnLimit_4.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_4.Location = New System.Drawing.Point(103, 197)
        _spnLimit_4.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_4.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_4.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_4.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_4.Name = "_spnLimit_4"
        _spnLimit_4.ReadOnly = True
        _spnLimit_4.Size = New System.Drawing.Size(56, 20)
        _spnLimit_4.TabIndex = 30
        _spnLimit_4.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        '_spnLimit_5
        '
        _spnLimit_5.BackColor = System.Drawing.Color.White
        _spnLimit_5.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_5.Location = New System.Drawing.Point(103, 224)
        _spnLimit_5.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_5.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_5.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_5.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_5.Name = "_spnLimit_5"
        _spnLimit_5.ReadOnly = True
        _spnLimit_5.Size = New System.Drawing.Size(56, 20)
        _spnLimit_5.TabIndex = 31
        _spnLimit_5.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        '_spnLimit_6
        '
        _spnLimit_6.BackColor = System.Drawing.Color.White
        _spnLimit_6.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_6.Location = New System.Drawing.Point(103, 143)
        _spnLimit_6.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_6.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_6.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_6.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_6.Name = "_spnLimit_6"
        _spnLimit_6.ReadOnly = True
        _spnLimit_6.Size = New System.Drawing.Size(56, 20)
        _spnLimit_6.TabIndex = 32
        _spnLimit_6.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        '_spnLimit_7
        '
        _spnLimit_7.BackColor = System.Drawing.Color.White
        _spnLimit_7.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_7.Location = New System.Drawing.Point(103, 170)
        _spnLimit_7.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_7.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_7.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_7.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_7.Name = "_spnLimit_7"
        _spnLimit_7.ReadOnly = True
        _spnLimit_7.Size = New System.Drawing.Size(56, 20)
        _spnLimit_7.TabIndex = 33
        _spnLimit_7.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        '_spnLimit_8
        '
        _spnLimit_8.BackColor = System.Drawing.Color.White
        _spnLimit_8.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_8.Location = New System.Drawing.Point(103, 278)
        _spnLimit_8.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_8.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_8.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_8.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_8.Name = "_spnLimit_8"
        _spnLimit_8.ReadOnly = True
        _spnLimit_8.Size = New System.Drawing.Size(56, 20)
        _spnLimit_8.TabIndex = 37
        _spnLimit_8.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        '_spnLimit_9
        '
        _spnLimit_9.BackColor = System.Drawing.Color.White
        _spnLimit_9.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_9.Location = New System.Drawing.Point(103, 251)
        _spnLimit_9.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_9.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_9.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_9.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_9.Name = "_spnLimit_9"
        _spnLimit_9.ReadOnly = True
        _spnLimit_9.Size = New System.Drawing.Size(56, 20)
        _spnLimit_9.TabIndex = 68
        _spnLimit_9.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        '_spnLimit_10
        '
        _spnLimit_10.BackColor = System.Drawing.Color.White
        _spnLimit_10.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_10.Location = New System.Drawing.Point(103, 62)
        _spnLimit_10.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_10.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        _spnLimit_10.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_10.MinValue = New Decimal(New Integer() {100, 0, 0, 0})
        _spnLimit_10.Name = "_spnLimit_10"
        _spnLimit_10.ReadOnly = True
        _spnLimit_10.Size = New System.Drawing.Size(56, 20)
        _spnLimit_10.TabIndex = 76
        _spnLimit_10.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        '_lblLogon_3
        '
        _lblLogon_3.BackColor = System.Drawing.Color.Transparent
        _lblLogon_3.Cursor = System.Windows.Forms.Cursors.Default
        _lblLogon_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblLogon_3.ForeColor = System.Drawing.SystemColors.ControlText
        lblLogon.SetIndex(_lblLogon_3, CType(3, Short))
        _lblLogon_3.Location = New System.Drawing.Point(8, 62)
        _lblLogon_3.Name = "_lblLogon_3"
        _lblLogon_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblLogon_3.Size = New System.Drawing.Size(90, 13)
        _lblLogon_3.TabIndex = 77
        _lblLogon_3.Text = "Batches:"
        _lblLogon_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblLogon_2
        '
        _lblLogon_2.BackColor = System.Drawing.Color.Transparent
        _lblLogon_2.Cursor = System.Windows.Forms.Cursors.Default
        _lblLogon_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblLogon_2.ForeColor = System.Drawing.SystemColors.ControlText
        lblLogon.SetIndex(_lblLogon_2, CType(2, Short))
        _lblLogon_2.Location = New System.Drawing.Point(8, 251)
        _lblLogon_2.Name = "_lblLogon_2"
        _lblLogon_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblLogon_2.Size = New System.Drawing.Size(90, 13)
        _lblLogon_2.TabIndex = 67
        _lblLogon_2.Text = "Waitlist:"
        _lblLogon_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblLogon_14
        '
        _lblLogon_14.BackColor = System.Drawing.Color.Transparent
        _lblLogon_14.Cursor = System.Windows.Forms.Cursors.Default
        _lblLogon_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblLogon_14.ForeColor = System.Drawing.SystemColors.ControlText
        lblLogon.SetIndex(_lblLogon_14, CType(14, Short))
        _lblLogon_14.Location = New System.Drawing.Point(8, 278)
        _lblLogon_14.Name = "_lblLogon_14"
        _lblLogon_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblLogon_14.Size = New System.Drawing.Size(90, 13)
        _lblLogon_14.TabIndex = 38
        _lblLogon_14.Text = "Worklog:"
        _lblLogon_14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblLogon_12
        '
        _lblLogon_12.BackColor = System.Drawing.Color.Transparent
        _lblLogon_12.Cursor = System.Windows.Forms.Cursors.Default
        _lblLogon_12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblLogon_12.ForeColor = System.Drawing.SystemColors.ControlText
        lblLogon.SetIndex(_lblLogon_12, CType(12, Short))
        _lblLogon_12.Location = New System.Drawing.Point(8, 170)
        _lblLogon_12.Name = "_lblLogon_12"
        _lblLogon_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblLogon_12.Size = New System.Drawing.Size(90, 13)
        _lblLogon_12.TabIndex = 24
        _lblLogon_12.Text = "Letters:"
        _lblLogon_12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblLogon_11
        '
        _lblLogon_11.BackColor = System.Drawing.Color.Transparent
        _lblLogon_11.Cursor = System.Windows.Forms.Cursors.Default
        _lblLogon_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblLogon_11.ForeColor = System.Drawing.SystemColors.ControlText
        lblLogon.SetIndex(_lblLogon_11, CType(11, Short))
        _lblLogon_11.Location = New System.Drawing.Point(8, 143)
        _lblLogon_11.Name = "_lblLogon_11"
        _lblLogon_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblLogon_11.Size = New System.Drawing.Size(90, 13)
        _lblLogon_11.TabIndex = 23
        _lblLogon_11.Text = "Encounters:"
        _lblLogon_11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblLogon_10
        '
        _lblLogon_10.BackColor = System.Drawing.Color.Transparent
        _lblLogon_10.Cursor = System.Windows.Forms.Cursors.Default
        _lblLogon_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        _lblLogon_10.ForeColor = System.Drawing.SystemColors.ControlText
        lblLogon.SetIndex(_lblLogon_10, CType(10, Short))
        _lblLogon_10.Location = New System.Drawing.Point(8, 224)
        _lblLogon_10.Name = "_lblLogon_10"
        _lblLogon_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        _lblLogon_10.Size = New System.Drawing.Size(90, 13)
        _lblLogon_10.TabIndex = 22
        _lblLogon_10.Text = "People:"
        _lblLogon_10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblLogon_9
        '
        _lblLogon_9.BackColor = System.Drawing.Color.Transparent
        _lblLogon_9.Cursor = System.Windows.Forms.Cursors.Default
        _lblLogon_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    End Sub
#End Region
End Class
