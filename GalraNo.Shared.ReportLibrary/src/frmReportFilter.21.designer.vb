Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart13()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportFilter))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.groupFilterEntries.Controls.Add(Me._lblT_4)
        Me.groupFilterEntries.Controls.Add(Me._lblEntryFromTo_0)
        Me.groupFilterEntries.Controls.Add(Me._lblEntryFromTo_1)
        Me.groupFilterEntries.Controls.Add(Me.lblFilterFrom)
        Me.groupFilterEntries.Location = New System.Drawing.Point(0, 260)
        Me.groupFilterEntries.Name = "groupFilterEntries"
        Me.groupFilterEntries.Size = New System.Drawing.Size(284, 100)
        Me.groupFilterEntries.TabIndex = 492
        Me.groupFilterEntries.TabStop = False
        Me.groupFilterEntries.Text = "Entries"
        '
        'lblFilterTo
        '
        Me.lblFilterTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilterTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilterTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilterTo.Location = New System.Drawing.Point(7, 76)
        Me.lblFilterTo.Name = "lblFilterTo"
        Me.lblFilterTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilterTo.Size = New System.Drawing.Size(46, 17)
        Me.lblFilterTo.TabIndex = 502
        Me.lblFilterTo.Text = "To:"
        '
        '_cboSelectedFilter_0
        '
        Me._cboSelectedFilter_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboSelectedFilter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboSelectedFilter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboSelectedFilter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboSelectedFilter_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSelectedFilter.SetIndex(Me._cboSelectedFilter_0, CType(0, Short))
        Me._cboSelectedFilter_0.Location = New System.Drawing.Point(8, 32)
        Me._cboSelectedFilter_0.Name = "_cboSelectedFilter_0"
        Me._cboSelectedFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboSelectedFilter_0.Size = New System.Drawing.Size(153, 22)
        Me._cboSelectedFilter_0.TabIndex = 494
        '
        '_cboNmbrEntries_0
        '
        Me._cboNmbrEntries_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboNmbrEntries_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboNmbrEntries_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboNmbrEntries_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboNmbrEntries_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboNmbrEntries.SetIndex(Me._cboNmbrEntries_0, CType(0, Short))
        Me._cboNmbrEntries_0.Location = New System.Drawing.Point(162, 32)
        Me._cboNmbrEntries_0.Name = "_cboNmbrEntries_0"
        Me._cboNmbrEntries_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboNmbrEntries_0.Size = New System.Drawing.Size(41, 22)
        Me._cboNmbrEntries_0.TabIndex = 493
        '
        '_cboEntryFilter_0
        '
        Me._cboEntryFilter_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboEntryFilter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboEntryFilter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboEntryFilter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboEntryFilter_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboEntryFilter.SetIndex(Me._cboEntryFilter_0, CType(0, Short))
        Me._cboEntryFilter_0.Location = New System.Drawing.Point(204, 32)
        Me._cboEntryFilter_0.Name = "_cboEntryFilter_0"
        Me._cboEntryFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboEntryFilter_0.Size = New System.Drawing.Size(69, 22)
        Me._cboEntryFilter_0.TabIndex = 492
        '
        '_lblT_8
        '
        Me._lblT_8.BackColor = System.Drawing.SystemColors.Window
        Me._lblT_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblT_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblT_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblT_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblT.SetIndex(Me._lblT_8, CType(8, Short))
        Me._lblT_8.Location = New System.Drawing.Point(150, 74)
        Me._lblT_8.Name = "_lblT_8"
        Me._lblT_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblT_8.Size = New System.Drawing.Size(127, 17)
        Me._lblT_8.TabIndex = 501
        '
        '_lblT_0
        '
        Me._lblT_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblT_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblT_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblT_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblT.SetIndex(Me._lblT_0, CType(0, Short))
        Me._lblT_0.Location = New System.Drawing.Point(149, 56)
        Me._lblT_0.Name = "_lblT_0"
        Me._lblT_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblT_0.Size = New System.Drawing.Size(127, 17)
        Me._lblT_0.TabIndex = 500
        Me._lblT_0.Text = "Time Between Entries"
        '
        '_lblT_5
        '
        Me._lblT_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblT_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblT_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblT_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblT.SetIndex(Me._lblT_5, CType(5, Short))
        Me._lblT_5.Location = New System.Drawing.Point(8, 14)
        Me._lblT_5.Name = "_lblT_5"
        Me._lblT_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblT_5.Size = New System.Drawing.Size(69, 17)
        Me._lblT_5.TabIndex = 499
        Me._lblT_5.Text = "Select Field"
        '
        '_lblT_4
        '
        Me._lblT_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblT_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblT_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblT_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblT.SetIndex(Me._lblT_4, CType(4, Short))
        Me._lblT_4.Location = New System.Drawing.Point(164, 14)
        Me._lblT_4.Name = "_lblT_4"
        Me._lblT_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblT_4.Size = New System.Drawing.Size(49, 17)
        Me._lblT_4.TabIndex = 498
        Me._lblT_4.Text = "Entries"
        '
        '_lblEntryFromTo_0
        '
        Me._lblEntryFromTo_0.BackColor = System.Drawing.SystemColors.Window
        Me._lblEntryFromTo_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblEntryFromTo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblEntryFromTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblEntryFromTo_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEntryFromTo.SetIndex(Me._lblEntryFromTo_0, CType(0, Short))
        Me._lblEntryFromTo_0.Location = New System.Drawing.Point(54, 60)
        Me._lblEntryFromTo_0.Name = "_lblEntryFromTo_0"
        Me._lblEntryFromTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblEntryFromTo_0.Size = New System.Drawing.Size(85, 15)
        Me._lblEntryFromTo_0.TabIndex = 497
        '
        '_lblEntryFromTo_1
        '
        Me._lblEntryFromTo_1.BackColor = System.Drawing.SystemColors.Window
        Me._lblEntryFromTo_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblEntryFromTo_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblEntryFromTo_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblEntryFromTo_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEntryFromTo.SetIndex(Me._lblEntryFromTo_1, CType(1, Short))
        Me._lblEntryFromTo_1.Location = New System.Drawing.Point(54, 76)
        Me._lblEntryFromTo_1.Name = "_lblEntryFromTo_1"
        Me._lblEntryFromTo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblEntryFromTo_1.Size = New System.Drawing.Size(85, 15)
        Me._lblEntryFromTo_1.TabIndex = 496
        '
        'lblFilterFrom
        '
        Me.lblFilterFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilterFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilterFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilterFrom.Location = New System.Drawing.Point(7, 58)
        Me.lblFilterFrom.Name = "lblFilterFrom"
        Me.lblFilterFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilterFrom.Size = New System.Drawing.Size(46, 17)
        Me.lblFilterFrom.TabIndex = 495
        Me.lblFilterFrom.Text = "From:"
        '
        'vscrFilter2
        '
        Me.vscrFilter2.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscrFilter2.LargeChange = 1
        Me.vscrFilter2.Location = New System.Drawing.Point(580, 0)
        Me.vscrFilter2.Maximum = 32767
        Me.vscrFilter2.Name = "vscrFilter2"
        Me.vscrFilter2.Size = New System.Drawing.Size(17, 259)
        Me.vscrFilter2.TabIndex = 344
        Me.vscrFilter2.TabStop = True
        '
        'picFrame
        '
        Me.picFrame.BackColor = System.Drawing.SystemColors.Control
        Me.picFrame.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picFrame.Controls.Add(Me.picFilter2)
        Me.picFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.picFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picFrame.Location = New System.Drawing.Point(0, 2)
        Me.picFrame.Name = "picFrame"
        Me.picFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picFrame.Size = New System.Drawing.Size(576, 257)
        Me.picFrame.TabIndex = 336
        Me.picFrame.TabStop = True
        '
        'picFilter2
        '
        Me.picFilter2.BackColor = System.Drawing.SystemColors.Control
        Me.picFilter2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picFilter2.Controls.Add(Me._txtCustomDecimal_0)
        Me.picFilter2.Controls.Add(Me._txtCustomDate_0)
        Me.picFilter2.Controls.Add(Me._cmdAddSqlInItemN_0)
        Me.picFilter2.Controls.Add(Me._cmdAddSqlInItemD_0)
        Me.picFilter2.Controls.Add(Me._cmdAddSqlInItem_0)
        Me.picFilter2.Controls.Add(Me._txtCustomBool_0)
        Me.picFilter2.Controls.Add(Me._txtCustomChar_0)
        Me.picFilter2.Controls.Add(Me._txtCustomMoney_0)
        Me.picFilter2.Controls.Add(Me._cboCustomFilterExp_0)
        Me.picFilter2.Controls.Add(Me._txtCustomInt_0)
        Me.picFilter2.Controls.Add(Me._cboANDOR_0)
        Me.picFilter2.Controls.Add(Me._txtCustomDateFrom_0)
        Me.picFilter2.Controls.Add(Me._txtCustomDateTo_0)
        Me.picFilter2.Controls.Add(Me._lblCustomField_0)
        Me.picFilter2.Controls.Add(Me._linVerticalSep_0)
        Me.picFilter2.Controls.Add(Me._linVerticalSep_1)
        Me.picFilter2.Cursor = System.Windows.Forms.Cursors.Default
        Me.picFilter2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFilter2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picFilter2.Location = New System.Drawing.Point(4, 2)
        Me.picFilter2.Name = "picFilter2"
        Me.picFilter2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picFilter2.Size = New System.Drawing.Size(564, 250)
        Me.picFilter2.TabIndex = 337
        Me.picFilter2.TabStop = True
        '
        '_txtCustomDecimal_0
        '
        Me._txtCustomDecimal_0.AcceptsReturn = True
        Me._txtCustomDecimal_0.AllowCharacterTableCharacters = False
        Me._txtCustomDecimal_0.AllowSpaces = False
        Me._txtCustomDecimal_0.AnyCharacter = False
        Me._txtCustomDecimal_0.CapitalizeFirsCharacterofWords = True
        Me._txtCustomDecimal_0.HidePromptOnLeave = True
        Me._txtCustomDecimal_0.Location = New System.Drawing.Point(392, 152)
        Me._txtCustomDecimal_0.LowerCaseathruz = False
        Me._txtCustomDecimal_0.Name = "_txtCustomDecimal_0"
        Me._txtCustomDecimal_0.Numeric0thru9 = False
        Me._txtCustomDecimal_0.ScrollBars = 0
        Me._txtCustomDecimal_0.Size = New System.Drawing.Size(103, 20)
        Me._txtCustomDecimal_0.TabIndex = 564
        Me._txtCustomDecimal_0.UpperCaseAthruZ = False
        Me._txtCustomDecimal_0.Visible = False
        '
        '_txtCustomDate_0
        '
        Me._txtCustomDate_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._txtCustomDate_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._txtCustomDate_0.IsValid = True
        Me._txtCustomDate_0.Location = New System.Drawing.Point(390, 24)
        Me._txtCustomDate_0.Margin = New System.Windows.Forms.Padding(4)
        Me._txtCustomDate_0.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me._txtCustomDate_0.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me._txtCustomDate_0.Name = "_txtCustomDate_0"
        Me._txtCustomDate_0.Size = New System.Drawing.Size(102, 22)
        Me._txtCustomDate_0.TabIndex = 342
        Me._txtCustomDate_0.Visible = False
        '
        '_cmdAddSqlInItemN_0
        '
        Me._cmdAddSqlInItemN_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdAddSqlInItemN_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddSqlInItemN_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdAddSqlInItemN_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddSqlInItemN.SetIndex(Me._cmdAddSqlInItemN_0, CType(0, Short))
        Me._cmdAddSqlInItemN_0.Location = New System.Drawing.Point(496, 74)
        Me._cmdAddSqlInItemN_0.Name = "_cmdAddSqlInItemN_0"
        Me._cmdAddSqlInItemN_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddSqlInItemN_0.Size = New System.Drawing.Size(61, 22)
        Me._cmdAddSqlInItemN_0.TabIndex = 363
        Me._cmdAddSqlInItemN_0.Text = "Add Item"
        Me._cmdAddSqlInItemN_0.UseVisualStyleBackColor = False
        '
        '_cmdAddSqlInItemD_0
        '
        Me._cmdAddSqlInItemD_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdAddSqlInItemD_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddSqlInItemD_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdAddSqlInItemD_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddSqlInItemD.SetIndex(Me._cmdAddSqlInItemD_0, CType(0, Short))
        Me._cmdAddSqlInItemD_0.Location = New System.Drawing.Point(496, 100)
        Me._cmdAddSqlInItemD_0.Name = "_cmdAddSqlInItemD_0"
        Me._cmdAddSqlInItemD_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddSqlInItemD_0.Size = New System.Drawing.Size(61, 22)
        Me._cmdAddSqlInItemD_0.TabIndex = 563
        Me._cmdAddSqlInItemD_0.Text = "Add Item"
        Me._cmdAddSqlInItemD_0.UseVisualStyleBackColor = False
        '
        '_cmdAddSqlInItem_0
        '
        Me._cmdAddSqlInItem_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdAddSqlInItem_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddSqlInItem_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdAddSqlInItem_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddSqlInItem.SetIndex(Me._cmdAddSqlInItem_0, CType(0, Short))
        Me._cmdAddSqlInItem_0.Location = New System.Drawing.Point(497, 50)
        Me._cmdAddSqlInItem_0.Name = "_cmdAddSqlInItem_0"
        Me._cmdAddSqlInItem_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddSqlInItem_0.Size = New System.Drawing.Size(61, 22)
        Me._cmdAddSqlInItem_0.TabIndex = 362
        Me._cmdAddSqlInItem_0.Text = "Add Item"
        Me._cmdAddSqlInItem_0.UseVisualStyleBackColor = False
        '
        '_txtCustomBool_0
        '
        Me._txtCustomBool_0.AcceptsReturn = True
        Me._txtCustomBool_0.AllowCharacterTableCharacters = False
        Me._txtCustomBool_0.AllowSpaces = False
        Me._txtCustomBool_0.AnyCharacter = False
        Me._txtCustomBool_0.CapitalizeFirsCharacterofWords = True
        Me._txtCustomBool_0.HidePromptOnLeave = True
        Me._txtCustomBool_0.Location = New System.Drawing.Point(391, 125)
        Me._txtCustomBool_0.LowerCaseathruz = False
        Me._txtCustomBool_0.Name = "_txtCustomBool_0"
        Me._txtCustomBool_0.Numeric0thru9 = False
        Me._txtCustomBool_0.ScrollBars = 0
        Me._txtCustomBool_0.Size = New System.Drawing.Size(103, 20)
        Me._txtCustomBool_0.TabIndex = 358
        Me._txtCustomBool_0.UpperCaseAthruZ = False
        Me._txtCustomBool_0.Visible = False
        '
        '_txtCustomChar_0
        '
        Me._txtCustomChar_0.AcceptsReturn = True
        Me._txtCustomChar_0.AllowCharacterTableCharacters = False
        Me._txtCustomChar_0.AllowSpaces = False
        Me._txtCustomChar_0.AnyCharacter = False
        Me._txtCustomChar_0.CapitalizeFirsCharacterofWords = True
        Me._txtCustomChar_0.HidePromptOnLeave = True
        Me._txtCustomChar_0.Location = New System.Drawing.Point(391, 100)
        Me._txtCustomChar_0.LowerCaseathruz = False
        Me._txtCustomChar_0.Name = "_txtCustomChar_0"
        Me._txtCustomChar_0.Numeric0thru9 = False
        Me._txtCustomChar_0.ScrollBars = 0
        Me._txtCustomChar_0.Size = New System.Drawing.Size(103, 20)
        Me._txtCustomChar_0.TabIndex = 357
        Me._txtCustomChar_0.UpperCaseAthruZ = False
        Me._txtCustomChar_0.Visible = False
        '
        '_txtCustomMoney_0
        '
        Me._txtCustomMoney_0.FmtIntDigits = 0
        Me._txtCustomMoney_0.Location = New System.Drawing.Point(391, 51)
        Me._txtCustomMoney_0.Margin = New System.Windows.Forms.Padding(4)
        Me._txtCustomMoney_0.MaxValue = 0.0R
        Me._txtCustomMoney_0.MinValue = 0.0R
        Me._txtCustomMoney_0.Name = "_txtCustomMoney_0"
        Me._txtCustomMoney_0.RawData = "0.00"
        Me._txtCustomMoney_0.Size = New System.Drawing.Size(103, 20)
        Me._txtCustomMoney_0.TabIndex = 256
        Me._txtCustomMoney_0.Text = "$0.00"
        Me._txtCustomMoney_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._txtCustomMoney_0.Visible = False
        '
        '_cboCustomFilterExp_0
        '
        Me._cboCustomFilterExp_0.AddSelectedItemTextToCombo = True
        Me._cboCustomFilterExp_0.AutoKeySearch = True
        Me._cboCustomFilterExp_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboCustomFilterExp_0.BulkUpdate = False
        Me._cboCustomFilterExp_0.CalledFromTasking = False
        Me._cboCustomFilterExp_0.CheckList = False
        Me._cboCustomFilterExp_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me._cboCustomFilterExp_0.GrandeItemList = False
        Me._cboCustomFilterExp_0.Indented = False
        Me._cboCustomFilterExp_0.Location = New System.Drawing.Point(288, 24)
        Me._cboCustomFilterExp_0.MaxDropDownLines = 8
        Me._cboCustomFilterExp_0.MaxListItems = 2147483647
        Me._cboCustomFilterExp_0.MultiSelect = False
        Me._cboCustomFilterExp_0.Name = "_cboCustomFilterExp_0"
        Me._cboCustomFilterExp_0.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboCustomFilterExp_0.Separator = ";"
        Me._cboCustomFilterExp_0.Size = New System.Drawing.Size(99, 26)
        Me._cboCustomFilterExp_0.TabIndex = 412
        Me._cboCustomFilterExp_0.Visible = False
        '
        '_txtCustomInt_0
        '
        Me._txtCustomInt_0.Location = New System.Drawing.Point(391, 75)
        Me._txtCustomInt_0.Margin = New System.Windows.Forms.Padding(4)
        Me._txtCustomInt_0.Name = "_txtCustomInt_0"
        Me._txtCustomInt_0.Size = New System.Drawing.Size(103, 24)
        Me._txtCustomInt_0.TabIndex = 355
        Me._txtCustomInt_0.Visible = False
        '
        '_cboANDOR_0
        '
        Me._cboANDOR_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboANDOR_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboANDOR_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboANDOR_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboANDOR_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboANDOR.SetIndex(Me._cboANDOR_0, CType(0, Short))
        Me._cboANDOR_0.Location = New System.Drawing.Point(237, 24)
        Me._cboANDOR_0.Name = "_cboANDOR_0"
        Me._cboANDOR_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboANDOR_0.Size = New System.Drawing.Size(49, 22)
        Me._cboANDOR_0.TabIndex = 339
        Me._cboANDOR_0.Visible = False
        '
        '_txtCustomDateFrom_0
        '
        Me._txtCustomDateFrom_0.AcceptsReturn = True
        Me._txtCustomDateFrom_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtCustomDateFrom_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtCustomDateFrom_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtCustomDateFrom_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCustomDateFrom.SetIndex(Me._txtCustomDateFrom_0, CType(0, Short))
        Me._txtCustomDateFrom_0.Location = New System.Drawing.Point(391, 24)
        Me._txtCustomDateFrom_0.MaxLength = 0
        Me._txtCustomDateFrom_0.Name = "_txtCustomDateFrom_0"
        Me._txtCustomDateFrom_0.ReadOnly = True
        Me._txtCustomDateFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtCustomDateFrom_0.Size = New System.Drawing.Size(80, 20)
        Me._txtCustomDateFrom_0.TabIndex = 341
        Me._txtCustomDateFrom_0.Visible = False
        '
        '_txtCustomDateTo_0
        '
        Me._txtCustomDateTo_0.AcceptsReturn = True
        Me._txtCustomDateTo_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtCustomDateTo_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtCustomDateTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtCustomDateTo_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCustomDateTo.SetIndex(Me._txtCustomDateTo_0, CType(0, Short))
        Me._txtCustomDateTo_0.Location = New System.Drawing.Point(473, 24)
        Me._txtCustomDateTo_0.MaxLength = 0
        Me._txtCustomDateTo_0.Name = "_txtCustomDateTo_0"
        Me._txtCustomDateTo_0.ReadOnly = True
        Me._txtCustomDateTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtCustomDateTo_0.Size = New System.Drawing.Size(80, 20)
        Me._txtCustomDateTo_0.TabIndex = 343
        Me._txtCustomDateTo_0.Visible = False
        '
        '_lblCustomField_0
        '
        Me._lblCustomField_0.AutoEllipsis = True
        Me._lblCustomField_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblCustomField_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCustomField_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCustomField_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCustomField.SetIndex(Me._lblCustomField_0, CType(0, Short))
        Me._lblCustomField_0.Location = New System.Drawing.Point(8, 26)
        Me._lblCustomField_0.MaximumSize = New System.Drawing.Size(218, 16)
        Me._lblCustomField_0.Name = "_lblCustomField_0"
        Me._lblCustomField_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCustomField_0.Size = New System.Drawing.Size(218, 16)
        Me._lblCustomField_0.TabIndex = 338
        Me._lblCustomField_0.Text = "Filter"
        Me._lblCustomField_0.Visible = False
        '
        '_linVerticalSep_0
        '
        Me._linVerticalSep_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.linVerticalSep.SetIndex(Me._linVerticalSep_0, CType(0, Short))
        Me._linVerticalSep_0.Location = New System.Drawing.Point(656, 24)
        Me._linVerticalSep_0.Name = "_linVerticalSep_0"
        Me._linVerticalSep_0.Size = New System.Drawing.Size(1, 198)
        Me._linVerticalSep_0.TabIndex = 364
        Me._linVerticalSep_0.Visible = False
        '
        '_linVerticalSep_1
        '
        Me._linVerticalSep_1.BackColor = System.Drawing.Color.White
        Me.linVerticalSep.SetIndex(Me._linVerticalSep_1, CType(1, Short))
        Me._linVerticalSep_1.Location = New System.Drawing.Point(656, 16)
        Me._linVerticalSep_1.Name = "_linVerticalSep_1"
        Me._linVerticalSep_1.Size = New System.Drawing.Size(1, 208)
        Me._linVerticalSep_1.TabIndex = 365
        Me._linVerticalSep_1.Visible = False
        '
        '_vseTab_13
        '
        Me._vseTab_13.Caption = "Logical Group"
        Me._vseTab_13.Controls.Add(Me.cmdClearLogicalGroup)
        Me._vseTab_13.Controls.Add(Me.trvLogicalGroupMembers)
        Me._vseTab_13.Controls.Add(Me.cmdResultSQLWhere)
        Me._vseTab_13.Controls.Add(Me.cmdMoveToList)
        Me._vseTab_13.Controls.Add(Me.cmdMoveToGroup)
        Me._vseTab_13.Controls.Add(Me.dgrdSingleGroup)
        Me._vseTab_13.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseTab_13.Location = New System.Drawing.Point(0, 0)
        Me._vseTab_13.Name = "_vseTab_13"
        Me._vseTab_13.Size = New System.Drawing.Size(608, 392)
        Me._vseTab_13.TabIndex = 0
        Me._vseTab_13.Text = "Logical Group"
        '
        'cmdClearLogicalGroup
        '
        Me.cmdClearLogicalGroup.Location = New System.Drawing.Point(555, 276)
        Me.cmdClearLogicalGroup.Name = "cmdClearLogicalGroup"
        Me.cmdClearLogicalGroup.Size = New System.Drawing.Size(45, 36)
        Me.cmdClearLogicalGroup.TabIndex = 20
        Me.cmdClearLogicalGroup.Text = "Clear"
        Me.cmdClearLogicalGroup.UseVisualStyleBackColor = True
        '
        'trvLogicalGroupMembers
        '
        Me.trvLogicalGroupMembers.CheckBoxes = True
        Me.trvLogicalGroupMembers.Location = New System.Drawing.Point(12, 5)
        Me.trvLogicalGroupMembers.Name = "trvLogicalGroupMembers"
        Me.trvLogicalGroupMembers.ShowNodeToolTips = True
        Me.trvLogicalGroupMembers.Size = New System.Drawing.Size(540, 175)
        Me.trvLogicalGroupMembers.TabIndex = 19
        '
        'cmdResultSQLWhere
        '
        Me.cmdResultSQLWhere.Location = New System.Drawing.Point(555, 320)
        Me.cmdResultSQLWhere.Name = "cmdResultSQLWhere"
        Me.cmdResultSQLWhere.Size = New System.Drawing.Size(45, 36)
        Me.cmdResultSQLWhere.TabIndex = 18
        Me.cmdResultSQLWhere.Text = "View Result"
        Me.cmdResultSQLWhere.UseVisualStyleBackColor = True
        '
        'cmdMoveToList
        '
        Me.cmdMoveToList.BorderWidth = 0
        Me.cmdMoveToList.CellCount = 0
        Me.cmdMoveToList.CellHeight = 0
        Me.cmdMoveToList.CellIndex = 0
        Me.cmdMoveToList.CellLeft = 0
        Me.cmdMoveToList.CellTop = 0
        Me.cmdMoveToList.CellWidth = 0
        Me.cmdMoveToList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdMoveToList.Image = CType(resources.GetObject("cmdMoveToList.Image"), System.Drawing.Image)
        Me.cmdMoveToList.IsComboButton = False
        Me.cmdMoveToList.Location = New System.Drawing.Point(266, 184)
        Me.cmdMoveToList.Name = "cmdMoveToList"
        Me.cmdMoveToList.ShortcutKeyEnable = False
        Me.cmdMoveToList.Size = New System.Drawing.Size(27, 27)
        Me.cmdMoveToList.TabIndex = 16
        Me.cmdMoveToList.ToolTipText = ""
        Me.cmdMoveToList.UseVisualStyleBackColor = True
        Me.cmdMoveToList.Value = 0
        '
        'cmdMoveToGroup
        '
        Me.cmdMoveToGroup.BorderWidth = 0
        Me.cmdMoveToGroup.CellCount = 0
        Me.cmdMoveToGroup.CellHeight = 0
        Me.cmdMoveToGroup.CellIndex = 0
        Me.cmdMoveToGroup.CellLeft = 0
        Me.cmdMoveToGroup.CellTop = 0
        Me.cmdMoveToGroup.CellWidth = 0
        Me.cmdMoveToGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdMoveToGroup.Image = CType(resources.GetObject("cmdMoveToGroup.Image"), System.Drawing.Image)
        Me.cmdMoveToGroup.IsComboButton = False
        Me.cmdMoveToGroup.Location = New System.Drawing.Point(239, 184)
        Me.cmdMoveToGroup.Name = "cmdMoveToGroup"
        Me.cmdMoveToGroup.ShortcutKeyEnable = False
        Me.cmdMoveToGroup.Size = New System.Drawing.Size(27, 27)
        Me.cmdMoveToGroup.TabIndex = 15
        Me.cmdMoveToGroup.ToolTipText = ""
        Me.cmdMoveToGroup.UseVisualStyleBackColor = True
        Me.cmdMoveToGroup.Value = 0
        '
        'dgrdSingleGroup
        '
        Me.dgrdSingleGroup.AllowUserToDeleteRows = False
        Me.dgrdSingleGroup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgrdSingleGroup.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgrdSingleGroup.Location = New System.Drawing.Point(14, 214)
        Me.dgrdSingleGroup.Name = "dgrdSingleGroup"
        Me.dgrdSingleGroup.Size = New System.Drawing.Size(540, 142)
        Me.dgrdSingleGroup.TabIndex = 12
        '
        '_vseTab_14
        '
        Me._vseTab_14.Caption = "SP"
        Me._vseTab_14.Controls.Add(Me.lblSPDisclamer)
        Me._vseTab_14.Controls.Add(Me.chkSPView)
        Me._vseTab_14.Controls.Add(Me.chkSPStoredProc)
        Me._vseTab_14.Controls.Add(Me.chkSPHeader)
        Me._vseTab_14.Controls.Add(Me.cmdSPClear)
        Me._vseTab_14.Controls.Add(Me.tabSP)
        Me._vseTab_14.Controls.Add(Me.cboSPList)
        Me._vseTab_14.Controls.Add(Me.lblSPSelectSP)
        Me._vseTab_14.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseTab_14.Location = New System.Drawing.Point(0, 0)
        Me._vseTab_14.Name = "_vseTab_14"
        Me._vseTab_14.Size = New System.Drawing.Size(608, 392)
        Me._vseTab_14.TabIndex = 0
        Me._vseTab_14.Text = "SP"
        '
        'lblSPDisclamer
        '
        Me.lblSPDisclamer.AutoSize = True
        Me.lblSPDisclamer.Location = New System.Drawing.Point(20, 40)
        Me.lblSPDisclamer.Name = "lblSPDisclamer"
        Me.lblSPDisclamer.Size = New System.Drawing.Size(0, 14)
        Me.lblSPDisclamer.TabIndex = 351
        '
        'chkSPView
        '
        Me.chkSPView.AutoSize = True
        Me.chkSPView.Location = New System.Drawing.Point(83, 21)
        Me.chkSPView.Name = "chkSPView"
        Me.chkSPView.Size = New System.Drawing.Size(52, 18)
        Me.chkSPView.TabIndex = 1
        Me.chkSPView.Text = "View"
        Me.chkSPView.UseVisualStyleBackColor = True
        '
        'chkSPStoredProc
        '
        Me.chkSPStoredProc.AutoSize = True
        Me.chkSPStoredProc.Location = New System.Drawing.Point(83, 4)
        Me.chkSPStoredProc.Name = "chkSPStoredProc"
        Me.chkSPStoredProc.Size = New System.Drawing.Size(111, 18)
        Me.chkSPStoredProc.TabIndex = 350
        Me.chkSPStoredProc.Text = "Stored Procedure"
        Me.chkSPStoredProc.UseVisualStyleBackColor = True
        '
        'chkSPHeader
        '
        Me.chkSPHeader.AutoSize = True
        Me.chkSPHeader.Location = New System.Drawing.Point(424, 12)
        Me.chkSPHeader.Name = "chkSPHeader"
        Me.chkSPHeader.Size = New System.Drawing.Size(15, 14)
        Me.chkSPHeader.TabIndex = 349
        Me.chkSPHeader.UseVisualStyleBackColor = True
        '
        'cmdSPClear
        '
        Me.cmdSPClear.Location = New System.Drawing.Point(525, 2)
        Me.cmdSPClear.Name = "cmdSPClear"
        Me.cmdSPClear.Size = New System.Drawing.Size(72, 28)
        Me.cmdSPClear.TabIndex = 348
        Me.cmdSPClear.Text = "Clear"
        Me.cmdSPClear.UseVisualStyleBackColor = True
        '
        'tabSP
        '
        Me.tabSP.Controls.Add(Me.tabpageSPParameters)
        Me.tabSP.Controls.Add(Me.tabpageSPColumns)
        Me.tabSP.Location = New System.Drawing.Point(2, 60)
        Me.tabSP.Name = "tabSP"
        Me.tabSP.SelectedIndex = 0
        Me.tabSP.Size = New System.Drawing.Size(600, 288)
        Me.tabSP.TabIndex = 347
        '
        'tabpageSPParameters
        '
        Me.tabpageSPParameters.Controls.Add(Me.dgrdSPParameters)
        Me.tabpageSPParameters.Location = New System.Drawing.Point(4, 23)
        Me.tabpageSPParameters.Name = "tabpageSPParameters"
        Me.tabpageSPParameters.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpageSPParameters.Size = New System.Drawing.Size(592, 261)
        Me.tabpageSPParameters.TabIndex = 0
        Me.tabpageSPParameters.Text = "Parameters"
        Me.tabpageSPParameters.UseVisualStyleBackColor = True
        '
        'dgrdSPParameters
        '
        Me.dgrdSPParameters.AllowUserToAddRows = False
        Me.dgrdSPParameters.AllowUserToDeleteRows = False
        Me.dgrdSPParameters.AllowUserToResizeRows = False
        Me.dgrdSPParameters.BackgroundColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.dgrdSPParameters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgrdSPParameters.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgrdSPParameters.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.dgrdSPParameters.Location = New System.Drawing.Point(4, 4)
        Me.dgrdSPParameters.Name = "dgrdSPParameters"
        Me.dgrdSPParameters.Size = New System.Drawing.Size(580, 252)
        Me.dgrdSPParameters.TabIndex = 0
        '
        'tabpageSPColumns
        '
        Me.tabpageSPColumns.Controls.Add(Me.dgrdSPColumns)
        Me.tabpageSPColumns.Location = New System.Drawing.Point(4, 23)
        Me.tabpageSPColumns.Name = "tabpageSPColumns"
        Me.tabpageSPColumns.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpageSPColumns.Size = New System.Drawing.Size(592, 261)
        Me.tabpageSPColumns.TabIndex = 1
        Me.tabpageSPColumns.Text = "Columns"
        Me.tabpageSPColumns.UseVisualStyleBackColor = True
        '
        'dgrdSPColumns
        '
        Me.dgrdSPColumns.BackgroundColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.dgrdSPColumns.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.ControlLightLight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgrdSPColumns.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgrdSPColumns.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgrdSPColumns.Location = New System.Drawing.Point(6, 6)
        Me.dgrdSPColumns.Name = "dgrdSPColumns"
        Me.dgrdSPColumns.Size = New System.Drawing.Size(580, 254)
        Me.dgrdSPColumns.TabIndex = 1
        '
        'cboSPList
        '
        Me.cboSPList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSPList.FormattingEnabled = True
        Me.cboSPList.Location = New System.Drawing.Point(208, 4)
        Me.cboSPList.Name = "cboSPList"
        Me.cboSPList.Size = New System.Drawing.Size(199, 22)
        Me.cboSPList.TabIndex = 346
        '
        'lblSPSelectSP
        '
        Me.lblSPSelectSP.AutoSize = True
        Me.lblSPSelectSP.Location = New System.Drawing.Point(14, 6)
        Me.lblSPSelectSP.Name = "lblSPSelectSP"
        Me.lblSPSelectSP.Size = New System.Drawing.Size(37, 14)
        Me.lblSPSelectSP.TabIndex = 345
        Me.lblSPSelectSP.Text = "Select"
        '
        '_vseTab_15
        '
        Me._vseTab_15.Caption = "Patient Chart"
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef14Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef14)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef14)
        Me._vseTab_15.Controls.Add(Me.lblPCClientDefined14)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef13Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef13)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef13)
        Me._vseTab_15.Controls.Add(Me.lblPCClientDefined13)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef12Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef12)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef12)
        Me._vseTab_15.Controls.Add(Me.lblPCClientDefined12)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef11Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef11)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef11)
        Me._vseTab_15.Controls.Add(Me.lblPCClientDefined11)
        Me._vseTab_15.Controls.Add(Me.cmdPCClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef10Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef9Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef8Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef7Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef6Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef5Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef4Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef3Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef2Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef1Clear)
        Me._vseTab_15.Controls.Add(Me.cmdPCPovertyCatClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCPrimaryMedicalCovClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCCommunityCodeClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCDescendancyClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCClassBeneficiaryClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCIHSEligStatusClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCBloodQuantumClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCTribalAffiliationClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCSchoolBasedHlthCtrClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCPubHousingPrimCareClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCSlidingFeeClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCLanguageBarrierClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCMigrantWorkerStatusClear)
        Me._vseTab_15.Controls.Add(Me.cmdPCHomelessStatusClear)
        Me._vseTab_15.Controls.Add(Me.txtPCPovertyPrcnt)
        Me._vseTab_15.Controls.Add(Me.txtPCFamilyIncome)
        Me._vseTab_15.Controls.Add(Me.lblPCPovertyPrcntTo)
        Me._vseTab_15.Controls.Add(Me.lblPCPovertyPrcntFrom)
        Me._vseTab_15.Controls.Add(Me.lblPCFamilyIncomeTo)
        Me._vseTab_15.Controls.Add(Me.lblPCFamilyIncomeFrom)
        Me._vseTab_15.Controls.Add(Me.lblPCFamilySizeTo)
        Me._vseTab_15.Controls.Add(Me.txtPCFamilySize)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef10)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef9)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef8)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef7)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef6)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef5)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef4)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef3)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef2)
        Me._vseTab_15.Controls.Add(Me.cmdPCUDClientDef1)
        Me._vseTab_15.Controls.Add(Me.cmdPCSlidingFee)
        Me._vseTab_15.Controls.Add(Me.cmdPCPovertyCat)
        Me._vseTab_15.Controls.Add(Me.cmdPCPrimaryMedicalCov)
        Me._vseTab_15.Controls.Add(Me.cmdPCCommunityCode)
        Me._vseTab_15.Controls.Add(Me.cmdPCDescendancy)
        Me._vseTab_15.Controls.Add(Me.cmdPCClassBeneficiary)
        Me._vseTab_15.Controls.Add(Me.cmdPCIHSEligStatus)
        Me._vseTab_15.Controls.Add(Me.cmdPCBloodQuantum)
        Me._vseTab_15.Controls.Add(Me.cmdPCTribalAffiliation)
        Me._vseTab_15.Controls.Add(Me.cmdPCSchoolBasedHlthCtr)
        Me._vseTab_15.Controls.Add(Me.cmdPCPubHousingPrimCare)
        Me._vseTab_15.Controls.Add(Me.cmdPCLanguageBarrier)
        Me._vseTab_15.Controls.Add(Me.cmdPCMigrantWorkerStatus)
        Me._vseTab_15.Controls.Add(Me.cmdPCHomelessStatus)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef10)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef9)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef8)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef7)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef6)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef5)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef4)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef3)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef2)
        Me._vseTab_15.Controls.Add(Me.cboPCUDClientDef1)
        Me._vseTab_15.Controls.Add(Me.cboPCSlidingFee)
        Me._vseTab_15.Controls.Add(Me.cboPCPovertyCat)
        Me._vseTab_15.Controls.Add(Me.cboPCPovertyPrcnt)
        Me._vseTab_15.Controls.Add(Me.cboPCVeteranStatus)
        Me._vseTab_15.Controls.Add(Me.cboPCFamilyIncome)
        Me._vseTab_15.Controls.Add(Me.cboPCFamilySize)
        Me._vseTab_15.Controls.Add(Me.cboPCPrimaryMedicalCov)
        Me._vseTab_15.Controls.Add(Me.cboPCCommunityCode)
        Me._vseTab_15.Controls.Add(Me.cboPCDescendancy)
        Me._vseTab_15.Controls.Add(Me.cboPCClassBeneficiary)
        Me._vseTab_15.Controls.Add(Me.cboPCIHSEligStatus)
        Me._vseTab_15.Controls.Add(Me.cboPCBloodQuantum)
        Me._vseTab_15.Controls.Add(Me.cboPCTribalAffiliation)
        Me._vseTab_15.Controls.Add(Me.cboPCSchoolBasedHlthCtr)
        Me._vseTab_15.Controls.Add(Me.cboPCPubHousingPrimCare)
        Me._vseTab_15.Controls.Add(Me.cboPCLanguageBarrier)
        Me._vseTab_15.Controls.Add(Me.cboPCMigrantWorkerStatus)
    End Sub
End Class
