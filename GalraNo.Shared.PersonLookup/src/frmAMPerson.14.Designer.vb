Partial Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponentPart8()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAMPerson))
        '
        'lstExternal
        '
        Me.lstExternal.Name = "lstExternal"
        Me.lstExternal.Parent = Me.VSViewPort1
        Me.lstExternal.RowColTextStyle = CType(1, GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.lstExternal.ScrollTips = False
        Me.lstExternal.Size = New System.Drawing.Size(602, 313)
        Me.lstExternal.TabIndex = 158
        Me.lstExternal.UseManualScrolls = False
        '
        'txtOtherIDNbr
        '
        Me.txtOtherIDNbr.AcceptsReturn = True
        Me.txtOtherIDNbr.BackColor = System.Drawing.SystemColors.Window
        Me.txtOtherIDNbr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOtherIDNbr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOtherIDNbr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOtherIDNbr.Location = New System.Drawing.Point(34, 340)
        Me.txtOtherIDNbr.MaxLength = 0
        Me.txtOtherIDNbr.Name = "txtOtherIDNbr"
        Me.txtOtherIDNbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOtherIDNbr.Size = New System.Drawing.Size(110, 20)
        Me.txtOtherIDNbr.TabIndex = 159
        '
        '_cmdMenu_3
        '
        Me._cmdMenu_3.BorderWidth = 0
        Me._cmdMenu_3.CellCount = 0
        Me._cmdMenu_3.CellHeight = 0
        Me._cmdMenu_3.CellIndex = 0
        Me._cmdMenu_3.CellLeft = 0
        Me._cmdMenu_3.CellTop = 0
        Me._cmdMenu_3.CellWidth = 0
        Me._cmdMenu_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cmdMenu_3.Image = CType(resources.GetObject("_cmdMenu_3.Image"), System.Drawing.Image)
        Me._cmdMenu_3.IsComboButton = False
        Me._cmdMenu_3.Location = New System.Drawing.Point(8, 8)
        Me._cmdMenu_3.Name = "_cmdMenu_3"
        Me._cmdMenu_3.ShortcutKeyEnable = False
        Me._cmdMenu_3.Size = New System.Drawing.Size(20, 20)
        Me._cmdMenu_3.TabIndex = 157
        Me._cmdMenu_3.ToolTipText = ""
        Me._cmdMenu_3.Value = 0
        '
        '_lblLabel_46
        '
        Me._lblLabel_46.AutoSize = True
        Me._lblLabel_46.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_46.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_46.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_46.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_46, CType(46, Short))
        Me._lblLabel_46.Location = New System.Drawing.Point(34, 326)
        Me._lblLabel_46.Name = "_lblLabel_46"
        Me._lblLabel_46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_46.Size = New System.Drawing.Size(87, 13)
        Me._lblLabel_46.TabIndex = 160
        Me._lblLabel_46.Text = "Other ID Number"
        '
        '_vsView_7
        '
        Me._vsView_7.Caption = "Histor&y"
        Me._vsView_7.Controls.Add(Me.lstHistoryData)
        Me._vsView_7.Controls.Add(Me.lblPatientHistory)
        Me._vsView_7.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vsView_7.Location = New System.Drawing.Point(0, 0)
        Me._vsView_7.Name = "_vsView_7"
        Me._vsView_7.Size = New System.Drawing.Size(652, 438)
        Me._vsView_7.TabIndex = 149
        Me._vsView_7.Text = "Histor&y"
        '
        'lstHistoryData
        '
        Me.lstHistoryData.AutoIndexResetTopDown = True
        Me.lstHistoryData.AutoKeySearch = False
        Me.lstHistoryData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstHistoryData.CellEditLimit = 0
        Me.lstHistoryData.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.NumericText
        Me.lstHistoryData.HotTracking = False
        Me.lstHistoryData.IgnoreSearchEvents = False
        Me.lstHistoryData.IsSizing = False
        Me.lstHistoryData.Location = New System.Drawing.Point(8, 22)
        Me.lstHistoryData.Name = "lstHistoryData"
        Me.lstHistoryData.Parent = Me._vsView_7
        Me.lstHistoryData.RowColTextStyle = CType(1, GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.lstHistoryData.ScrollTips = False
        Me.lstHistoryData.Size = New System.Drawing.Size(628, 341)
        Me.lstHistoryData.TabIndex = 150
        Me.lstHistoryData.UseManualScrolls = False
        '
        'lblPatientHistory
        '
        Me.lblPatientHistory.AutoSize = True
        Me.lblPatientHistory.BackColor = System.Drawing.SystemColors.Control
        Me.lblPatientHistory.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPatientHistory.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPatientHistory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatientHistory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPatientHistory.Location = New System.Drawing.Point(8, 8)
        Me.lblPatientHistory.Name = "lblPatientHistory"
        Me.lblPatientHistory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPatientHistory.Size = New System.Drawing.Size(75, 13)
        Me.lblPatientHistory.TabIndex = 151
        Me.lblPatientHistory.Text = "Person History"
        '
        'txtBirthDate
        '
        Me.txtBirthDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtBirthDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtBirthDate.IsValid = True
        Me.txtBirthDate.Location = New System.Drawing.Point(89, 62)
        Me.txtBirthDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBirthDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtBirthDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtBirthDate.Name = "txtBirthDate"
        Me.txtBirthDate.Size = New System.Drawing.Size(84, 21)
        Me.txtBirthDate.TabIndex = 0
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
        Me.cboSex.Location = New System.Drawing.Point(239, 62)
        Me.cboSex.MaxDropDownLines = 8
        Me.cboSex.MaxListItems = ngMaxSQLInt
        Me.cboSex.MultiSelect = False
        Me.cboSex.Name = "cboSex"
        Me.cboSex.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboSex.Separator = ";"
        Me.cboSex.Size = New System.Drawing.Size(56, 21)
        Me.cboSex.TabIndex = 1
        '
        'cboRelation
        '
        Me.cboRelation.AddSelectedItemTextToCombo = True
        Me.cboRelation.AutoKeySearch = True
        Me.cboRelation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboRelation.BulkUpdate = False
        Me.cboRelation.CalledFromTasking = False
        Me.cboRelation.CheckList = False
        Me.cboRelation.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboRelation.GrandeItemList = False
        Me.cboRelation.Indented = False
        Me.cboRelation.Location = New System.Drawing.Point(408, 62)
        Me.cboRelation.MaxDropDownLines = 8
        Me.cboRelation.MaxListItems = ngMaxSQLInt
        Me.cboRelation.MultiSelect = False
        Me.cboRelation.Name = "cboRelation"
        Me.cboRelation.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboRelation.Separator = ";"
        Me.cboRelation.Size = New System.Drawing.Size(172, 21)
        Me.cboRelation.TabIndex = 74
        Me.cboRelation.Visible = False
        '
        '_tmrSearchUD_0
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_0, CType(0, Short))
        Me._tmrSearchUD_0.Interval = 1
        '
        '_tmrSearchUD_1
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_1, CType(1, Short))
        Me._tmrSearchUD_1.Interval = 1
        '
        '_tmrSearchUD_2
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_2, CType(2, Short))
        Me._tmrSearchUD_2.Interval = 1
        '
        '_tmrSearchUD_3
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_3, CType(3, Short))
        Me._tmrSearchUD_3.Interval = 1
        '
        '_tmrSearchUD_4
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_4, CType(4, Short))
        Me._tmrSearchUD_4.Interval = 1
        '
        '_tmrSearchUD_5
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_5, CType(5, Short))
        Me._tmrSearchUD_5.Interval = 1
        '
        '_tmrSearchUD_6
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_6, CType(6, Short))
        Me._tmrSearchUD_6.Interval = 1
        '
        '_tmrSearchUD_7
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_7, CType(7, Short))
        Me._tmrSearchUD_7.Interval = 1
        '
        '_tmrSearchUD_8
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_8, CType(8, Short))
        Me._tmrSearchUD_8.Interval = 1
        '
        '_tmrSearchUD_9
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_9, CType(9, Short))
        Me._tmrSearchUD_9.Interval = 1
        '
        '_tmrSearchUD_10
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_10, CType(10, Short))
        Me._tmrSearchUD_10.Interval = 1
        '
        '_tmrSearchUD_11
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_11, CType(11, Short))
        Me._tmrSearchUD_11.Interval = 1
        '
        '_tmrSearchUD_12
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_12, CType(12, Short))
        Me._tmrSearchUD_12.Interval = 1
        '
        '_tmrSearchUD_13
        '
        Me.tmrSearchUD.SetIndex(Me._tmrSearchUD_13, CType(13, Short))
        Me._tmrSearchUD_13.Interval = 1
        '
        'pnlDemo
        '
        Me.pnlDemo.Location = New System.Drawing.Point(637, 11)
        Me.pnlDemo.Name = "pnlDemo"
        Me.pnlDemo.Size = New System.Drawing.Size(48, 60)
        Me.pnlDemo.TabIndex = 154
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
        Me.cmdArrow.Location = New System.Drawing.Point(540, 532)
        Me.cmdArrow.Name = "cmdArrow"
        Me.cmdArrow.ShortcutKeyEnable = False
        Me.cmdArrow.Size = New System.Drawing.Size(15, 27)
        Me.cmdArrow.TabIndex = 217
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
        Me.cmdFlow.Location = New System.Drawing.Point(460, 532)
        Me.cmdFlow.Name = "cmdFlow"
        Me.cmdFlow.ShortcutKeyEnable = False
        Me.cmdFlow.Size = New System.Drawing.Size(81, 27)
        Me.cmdFlow.TabIndex = 218
        Me.cmdFlow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFlow.ToolTipText = ""
        Me.cmdFlow.Value = 0
        '
        '_lblLabel_45
        '
        Me._lblLabel_45.AutoSize = True
        Me._lblLabel_45.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_45.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_45.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_45.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_45, CType(ngSearchLeftOffset, Short))
        Me._lblLabel_45.Location = New System.Drawing.Point(545, 11)
        Me._lblLabel_45.Name = "_lblLabel_45"
        Me._lblLabel_45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_45.Size = New System.Drawing.Size(55, 13)
        Me._lblLabel_45.TabIndex = 153
        Me._lblLabel_45.Text = "Nickname"
        '
        '_lblLabel_43
        '
        Me._lblLabel_43.AutoSize = True
        Me._lblLabel_43.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_43.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_43.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_43.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_43, CType(43, Short))
        Me._lblLabel_43.Location = New System.Drawing.Point(408, 48)
        Me._lblLabel_43.Name = "_lblLabel_43"
        Me._lblLabel_43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_43.Size = New System.Drawing.Size(65, 13)
        Me._lblLabel_43.TabIndex = 116
        Me._lblLabel_43.Text = "Relationship"
        Me._lblLabel_43.Visible = False
        '
        '_lblLabel_30
        '
        Me._lblLabel_30.AutoSize = True
        Me._lblLabel_30.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_30.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_30.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_30.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_30, CType(30, Short))
        Me._lblLabel_30.Location = New System.Drawing.Point(179, 48)
        Me._lblLabel_30.Name = "_lblLabel_30"
        Me._lblLabel_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_30.Size = New System.Drawing.Size(26, 13)
        Me._lblLabel_30.TabIndex = 65
        Me._lblLabel_30.Text = "Age"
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
        Me._lblLabel_5.Location = New System.Drawing.Point(89, 48)
        Me._lblLabel_5.Name = "_lblLabel_5"
        Me._lblLabel_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_5.Size = New System.Drawing.Size(54, 13)
        Me._lblLabel_5.TabIndex = 9
        Me._lblLabel_5.Text = "Birth Date"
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
        Me._lblLabel_6.Location = New System.Drawing.Point(239, 48)
        Me._lblLabel_6.Name = "_lblLabel_6"
        Me._lblLabel_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_6.Size = New System.Drawing.Size(25, 13)
        Me._lblLabel_6.TabIndex = 8
        Me._lblLabel_6.Text = "Sex"
        '
        '_lblLabel_4
        '
        Me._lblLabel_4.AutoSize = True
        Me._lblLabel_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_4, CType(4, Short))
        Me._lblLabel_4.Location = New System.Drawing.Point(8, 48)
        Me._lblLabel_4.Name = "_lblLabel_4"
        Me._lblLabel_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_4.Size = New System.Drawing.Size(77, 13)
        Me._lblLabel_4.TabIndex = 7
        Me._lblLabel_4.Text = "Social Security"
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
        Me._lblLabel_2.Location = New System.Drawing.Point(303, 11)
        Me._lblLabel_2.Name = "_lblLabel_2"
        Me._lblLabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_2.Size = New System.Drawing.Size(38, 13)
        Me._lblLabel_2.TabIndex = 6
        Me._lblLabel_2.Text = "Middle"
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
        Me._lblLabel_1.Location = New System.Drawing.Point(187, 11)
        Me._lblLabel_1.Name = "_lblLabel_1"
        Me._lblLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_1.Size = New System.Drawing.Size(26, 13)
        Me._lblLabel_1.TabIndex = 5
        Me._lblLabel_1.Text = "First"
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
        Me._lblLabel_0.Location = New System.Drawing.Point(71, 11)
        Me._lblLabel_0.Name = "_lblLabel_0"
        Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_0.Size = New System.Drawing.Size(27, 13)
        Me._lblLabel_0.TabIndex = 4
        Me._lblLabel_0.Text = "Last"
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
        Me._lblLabel_3.Location = New System.Drawing.Point(454, 11)
        Me._lblLabel_3.Name = "_lblLabel_3"
        Me._lblLabel_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_3.Size = New System.Drawing.Size(71, 13)
        Me._lblLabel_3.TabIndex = 3
        Me._lblLabel_3.Text = "Previous Last"
        '
        'imgLookup
        '
        Me.imgLookup.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgLookup.Location = New System.Drawing.Point(692, 11)
        Me.imgLookup.Name = "imgLookup"
        Me.imgLookup.Size = New System.Drawing.Size(32, 32)
        Me.imgLookup.TabIndex = 219
        Me.imgLookup.TabStop = False
        '
        '_lblLabel_7
        '
        Me._lblLabel_7.AutoSize = True
        Me._lblLabel_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_7, CType(7, Short))
        Me._lblLabel_7.Location = New System.Drawing.Point(301, 48)
        Me._lblLabel_7.Name = "_lblLabel_7"
        Me._lblLabel_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_7.Size = New System.Drawing.Size(82, 13)
        Me._lblLabel_7.TabIndex = 2
        Me._lblLabel_7.Text = "Medical Record"
        Me._lblLabel_7.Visible = False
        '
        'lstSearchDental
        '
        Me.lstSearchDental.AutoIndexResetTopDown = True
        Me.lstSearchDental.AutoKeySearch = False
        Me.lstSearchDental.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSearchDental.CellEditLimit = 0
        Me.lstSearchDental.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.NumericText
        Me.lstSearchDental.HotTracking = False
        Me.lstSearchDental.IgnoreSearchEvents = False
        Me.lstSearchDental.IsSizing = False
        Me.lstSearchDental.Location = New System.Drawing.Point(120, 558)
        Me.lstSearchDental.Name = "lstSearchDental"
        Me.lstSearchDental.Parent = Me
        Me.lstSearchDental.RowColTextStyle = CType(1, GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.lstSearchDental.ScrollTips = False
        Me.lstSearchDental.Size = New System.Drawing.Size(42, 27)
        Me.lstSearchDental.TabIndex = 220
        Me.lstSearchDental.UseManualScrolls = False
        Me.lstSearchDental.Visible = False
        '
        'MitarexComboEx1
        '
        Me.MitarexComboEx1.AddSelectedItemTextToCombo = True
        Me.MitarexComboEx1.AutoKeySearch = True
        Me.MitarexComboEx1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MitarexComboEx1.BulkUpdate = False
        Me.MitarexComboEx1.CalledFromTasking = False
        Me.MitarexComboEx1.CheckList = False
        Me.MitarexComboEx1.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownCombo
        Me.MitarexComboEx1.GrandeItemList = False
        Me.MitarexComboEx1.Indented = False
        Me.MitarexComboEx1.Location = New System.Drawing.Point(228, 204)
        Me.MitarexComboEx1.MaxDropDownLines = 8
        Me.MitarexComboEx1.MaxListItems = ngMaxSQLInt
        Me.MitarexComboEx1.MultiSelect = False
        Me.MitarexComboEx1.Name = "MitarexComboEx1"
        Me.MitarexComboEx1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.MitarexComboEx1.Separator = ";"
        Me.MitarexComboEx1.Size = New System.Drawing.Size(93, 21)
        Me.MitarexComboEx1.TabIndex = 234
        '
        'cboSuffix
        '
        Me.cboSuffix.AddSelectedItemTextToCombo = True
        Me.cboSuffix.AutoKeySearch = True
        Me.cboSuffix.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboSuffix.BulkUpdate = False
        Me.cboSuffix.CalledFromTasking = False
        Me.cboSuffix.CheckList = False
        Me.cboSuffix.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboSuffix.GrandeItemList = False
        Me.cboSuffix.Indented = False
        Me.cboSuffix.Location = New System.Drawing.Point(392, 25)
        Me.cboSuffix.MaxDropDownLines = 8
        Me.cboSuffix.MaxListItems = ngMaxSQLInt
        Me.cboSuffix.MultiSelect = False
        Me.cboSuffix.Name = "cboSuffix"
        Me.cboSuffix.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboSuffix.Separator = ";"
        Me.cboSuffix.Size = New System.Drawing.Size(56, 21)
        Me.cboSuffix.TabIndex = 221
        '
        'lblSuffix
        '
        Me.lblSuffix.AutoSize = True
        Me.lblSuffix.BackColor = System.Drawing.SystemColors.Control
        Me.lblSuffix.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSuffix.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuffix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSuffix.Location = New System.Drawing.Point(392, 11)
        Me.lblSuffix.Name = "lblSuffix"
        Me.lblSuffix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSuffix.Size = New System.Drawing.Size(33, 13)
        Me.lblSuffix.TabIndex = 222
        Me.lblSuffix.Text = "Suffix"
        '
        'cboPrefix
        '
        Me.cboPrefix.AddSelectedItemTextToCombo = True
        Me.cboPrefix.AutoKeySearch = True
        Me.cboPrefix.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboPrefix.BulkUpdate = False
        Me.cboPrefix.CalledFromTasking = False
        Me.cboPrefix.CheckList = False
        Me.cboPrefix.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboPrefix.GrandeItemList = False
        Me.cboPrefix.Indented = False
        Me.cboPrefix.Location = New System.Drawing.Point(9, 25)
        Me.cboPrefix.MaxDropDownLines = 8
        Me.cboPrefix.MaxListItems = ngMaxSQLInt
        Me.cboPrefix.MultiSelect = False
        Me.cboPrefix.Name = "cboPrefix"
        Me.cboPrefix.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboPrefix.Separator = ";"
        Me.cboPrefix.Size = New System.Drawing.Size(56, 21)
        Me.cboPrefix.TabIndex = 223
        '
        'lblPrefix
        '
        Me.lblPrefix.AutoSize = True
        Me.lblPrefix.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrefix.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrefix.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrefix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPrefix.Location = New System.Drawing.Point(9, 11)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrefix.Size = New System.Drawing.Size(33, 13)
        Me.lblPrefix.TabIndex = 224
        Me.lblPrefix.Text = "Prefix"
        '
        'frmAMPerson
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(669, 572)
        Me.Controls.Add(Me.cboPrefix)
        Me.Controls.Add(Me.lblPrefix)
        Me.Controls.Add(Me.cboSuffix)
        Me.Controls.Add(Me.lblSuffix)
        Me.Controls.Add(Me.lstSearchDental)
        Me.Controls.Add(Me.lstSearchUDS)
        Me.Controls.Add(Me.lstSearch)
        Me.Controls.Add(Me._lstSearchUD_13)
        Me.Controls.Add(Me._lstSearchUD_12)
        Me.Controls.Add(Me._lstSearchUD_10)
        Me.Controls.Add(Me._lstSearchUD_9)
        Me.Controls.Add(Me._lstSearchUD_8)
        Me.Controls.Add(Me._lstSearchUD_5)
        Me.Controls.Add(Me._lstSearchUD_6)
        Me.Controls.Add(Me._lstSearchUD_7)
        Me.Controls.Add(Me._lstSearchUD_4)
        Me.Controls.Add(Me._lstSearchUD_3)
        Me.Controls.Add(Me._lstSearchUD_2)
        Me.Controls.Add(Me._lstSearchUD_1)
        Me.Controls.Add(Me._lstSearchUD_0)
        Me.Controls.Add(Me.txtNickname)
        Me.Controls.Add(Me.txtSSN)
        Me.Controls.Add(Me.cmdCopyDemo)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdChange)
        Me.Controls.Add(Me.cmdAccount)
        Me.Controls.Add(Me.cmdIns)
        Me.Controls.Add(Me.txtPrev)
        Me.Controls.Add(Me.txtMiddle)
        Me.Controls.Add(Me.txtFirst)
        Me.Controls.Add(Me.txtLast)
        Me.Controls.Add(Me.txtMedRec)
        Me.Controls.Add(Me.cmdChart)
        Me.Controls.Add(Me.txtAge)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.tabPerson)
        Me.Controls.Add(Me.txtBirthDate)
        Me.Controls.Add(Me.cboSex)
        Me.Controls.Add(Me.cboRelation)
        Me.Controls.Add(Me.pnlDemo)
        Me.Controls.Add(Me.cmdArrow)
        Me.Controls.Add(Me._lblLabel_45)
        Me.Controls.Add(Me._lblLabel_43)
        Me.Controls.Add(Me._lblLabel_30)
        Me.Controls.Add(Me._lblLabel_5)
        Me.Controls.Add(Me._lblLabel_6)
        Me.Controls.Add(Me._lblLabel_4)
        Me.Controls.Add(Me._lblLabel_2)
        Me.Controls.Add(Me._lblLabel_1)
        Me.Controls.Add(Me._lblLabel_0)
        Me.Controls.Add(Me._lblLabel_3)
        Me.Controls.Add(Me.imgLookup)
        Me.Controls.Add(Me._lblLabel_7)
        Me.Controls.Add(Me.cmdFlow)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(300, 283)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAMPerson"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add/Modify Person Information"
        CType(Me.lstSearchUDS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSSN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabPerson, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPerson.ResumeLayout(False)
        CType(Me._vsView_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsView_0.ResumeLayout(False)
        Me._vsView_0.PerformLayout()
        Me.panelNotificationPref.ResumeLayout(False)
        Me.panelNotificationPref.PerformLayout()
        CType(Me.imgVoiceChk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSmsChk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgPhoneChk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgEmailChk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgVoiceCP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgVoiceSHP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgPhoneSHP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgPhoneAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgVoiceAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgVoiceDP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSmsSHP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSmsAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSmsDP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSmsHP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgPhoneCP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgPhoneDP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSmsCP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgVoiceHP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgPhoneHP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPDPLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPCPLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtContactPhone_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSecAddressType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAddressType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdContact_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtContactPhone_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtContactExt_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtContactExt_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._lstSearchUD_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdContact_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdContact_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdContact_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdContact_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdContact_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtContactPhone_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtContactPhone_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtContactPhone_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEthnicity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPrimaryDental, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPDP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCommCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPrimaryCare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtZip_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboLang, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboReligion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboChurch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMrtlStat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboStudStat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExpDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdWhoWhen_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIntZip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboState_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboCountry_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboCounty_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboState_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboCountry_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboCounty_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtZip_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboContactPref, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPCP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsView_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsView_1.ResumeLayout(False)
        Me._vsView_1.PerformLayout()
        CType(Me.lstSelectRaceOrder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdMenu_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstPatStatusDesignation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPatientStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboStatusChngReason, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdWhoWhen_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpImmunizationReg.ResumeLayout(False)
        Me.grpImmunizationReg.PerformLayout()
        CType(Me.cboImmuneHomeLocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsView_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsView_2.ResumeLayout(False)
        Me._vsView_2.PerformLayout()
        CType(Me._cmdUD_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdUD_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtSearchUD_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdWhoWhen_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsView_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsView_3.ResumeLayout(False)
        CType(Me.lstPatProv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdMenu_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsView_4, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsView_4.ResumeLayout(False)
        Me._vsView_4.PerformLayout()
        CType(Me.txtNoticeSent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNoticeReceived, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboNotice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsView_5, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsView_5.ResumeLayout(False)
        CType(Me.lstEmployers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdMenu_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsView_6, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsView_6.ResumeLayout(False)
        Me._vsView_6.PerformLayout()
        Me.grpBirthMothersFullName.ResumeLayout(False)
        Me.grpBirthMothersFullName.PerformLayout()
        Me.grpRelationshipInfo.ResumeLayout(False)
        CType(Me.lstRelations, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdMenu_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdMenu_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstSupportRoleInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsView_8, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsView_8.ResumeLayout(False)
        Me._vsView_8.PerformLayout()
        CType(Me.txtConsentToTreatDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdHOH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_5, System.ComponentModel.ISupportInitialize).EndInit()
        Me._fraUDS_1.ResumeLayout(False)
        CType(Me._cmdMenu_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstFamilyInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me._fraUDS_0.ResumeLayout(False)
        CType(Me.lstSlidingFees, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdDemote_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdPromote_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdMenu_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSearchUDS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSearchUDS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cboUDS_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VSViewPort1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.VSViewPort1.ResumeLayout(False)
        Me.VSViewPort1.PerformLayout()
        CType(Me.lstExternal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cmdMenu_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsView_7, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsView_7.ResumeLayout(False)
        Me._vsView_7.PerformLayout()
        CType(Me.lstHistoryData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBirthDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRelation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFlow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fraUDS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linUDSNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tmrSearchUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAddress1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContactComment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContactPhone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstSearchDental, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MitarexComboEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSuffix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrefix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
