Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart12()
        Me._cboLFilter_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLFilter.SetIndex(Me._cboLFilter_5, CType(5, Short))
        Me._cboLFilter_5.Location = New System.Drawing.Point(176, 147)
        Me._cboLFilter_5.Name = "_cboLFilter_5"
        Me._cboLFilter_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboLFilter_5.Size = New System.Drawing.Size(76, 22)
        Me._cboLFilter_5.TabIndex = 310
        Me.txtLResultDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtLResultDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtLResultDate.IsValid = True
        Me.txtLResultDate.Location = New System.Drawing.Point(158, 14)
        Me.txtLResultDate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLResultDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtLResultDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtLResultDate.Name = "txtLResultDate"
        Me.txtLResultDate.Size = New System.Drawing.Size(84, 21)
        Me.txtLResultDate.TabIndex = 289
        Me.lblLResultDateFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblLResultDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLResultDateFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLResultDateFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLResultDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLResultDateFrom.Location = New System.Drawing.Point(159, 14)
        Me.lblLResultDateFrom.Name = "lblLResultDateFrom"
        Me.lblLResultDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLResultDateFrom.Size = New System.Drawing.Size(81, 21)
        Me.lblLResultDateFrom.TabIndex = 290
        Me.lblLResultDateFrom.Visible = False
        Me.lblLResultDateTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblLResultDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLResultDateTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLResultDateTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLResultDateTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLResultDateTo.Location = New System.Drawing.Point(246, 14)
        Me.lblLResultDateTo.Name = "lblLResultDateTo"
        Me.lblLResultDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLResultDateTo.Size = New System.Drawing.Size(79, 21)
        Me.lblLResultDateTo.TabIndex = 291
        Me.lblLResultDateTo.Visible = False
        Me._lblL_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblL_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblL_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblL_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblL.SetIndex(Me._lblL_5, CType(5, Short))
        Me._lblL_5.Location = New System.Drawing.Point(4, 17)
        Me._lblL_5.Name = "_lblL_5"
        Me._lblL_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblL_5.Size = New System.Drawing.Size(64, 17)
        Me._lblL_5.TabIndex = 287
        Me._lblL_5.Text = "Result Date"
        Me._lblL_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblL_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblL_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblL_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblL.SetIndex(Me._lblL_4, CType(4, Short))
        Me._lblL_4.Location = New System.Drawing.Point(321, 58)
        Me._lblL_4.Name = "_lblL_4"
        Me._lblL_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblL_4.Size = New System.Drawing.Size(70, 17)
        Me._lblL_4.TabIndex = 296
        Me._lblL_4.Text = "Abnormal"
        Me._lblL_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblL_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblL_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblL_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblL.SetIndex(Me._lblL_2, CType(2, Short))
        Me._lblL_2.Location = New System.Drawing.Point(4, 58)
        Me._lblL_2.Name = "_lblL_2"
        Me._lblL_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblL_2.Size = New System.Drawing.Size(109, 17)
        Me._lblL_2.TabIndex = 294
        Me._lblL_2.Text = "Result Description"
        Me._lblL_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblL_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblL_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblL_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblL.SetIndex(Me._lblL_3, CType(3, Short))
        Me._lblL_3.Location = New System.Drawing.Point(260, 58)
        Me._lblL_3.Name = "_lblL_3"
        Me._lblL_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblL_3.Size = New System.Drawing.Size(61, 17)
        Me._lblL_3.TabIndex = 295
        Me._lblL_3.Text = "Value"
        Me.cboLProvider.BackColor = System.Drawing.SystemColors.Window
        Me.cboLProvider.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLProvider.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLProvider.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLProvider.Location = New System.Drawing.Point(84, 80)
        Me.cboLProvider.Name = "cboLProvider"
        Me.cboLProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboLProvider.Size = New System.Drawing.Size(200, 22)
        Me.cboLProvider.TabIndex = 281
        Me.cmdLProviderClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLProviderClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLProviderClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLProviderClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLProviderClear.Location = New System.Drawing.Point(312, 80)
        Me.cmdLProviderClear.Name = "cmdLProviderClear"
        Me.cmdLProviderClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLProviderClear.Size = New System.Drawing.Size(53, 24)
        Me.cmdLProviderClear.TabIndex = 283
        Me.cmdLProviderClear.Text = "Clear"
        Me.cmdLProviderClear.UseVisualStyleBackColor = False
        Me.chkLTestNoResult.BackColor = System.Drawing.SystemColors.Control
        Me.chkLTestNoResult.CausesValidation = False
        Me.chkLTestNoResult.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLTestNoResult.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLTestNoResult.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLTestNoResult.Location = New System.Drawing.Point(196, 34)
        Me.chkLTestNoResult.Name = "chkLTestNoResult"
        Me.chkLTestNoResult.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLTestNoResult.Size = New System.Drawing.Size(167, 17)
        Me.chkLTestNoResult.TabIndex = 284
        Me.chkLTestNoResult.Text = "Orders Without Result Only"
        Me.chkLTestNoResult.UseVisualStyleBackColor = False
        Me.txtLCollDate.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.txtLCollDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtLCollDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtLCollDate.IsValid = True
        Me.txtLCollDate.Location = New System.Drawing.Point(171, 10)
        Me.txtLCollDate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLCollDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtLCollDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtLCollDate.Name = "txtLCollDate"
        Me.txtLCollDate.Size = New System.Drawing.Size(85, 21)
        Me.txtLCollDate.TabIndex = 277
        Me._cboLFilter_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboLFilter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboLFilter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboLFilter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboLFilter_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLFilter.SetIndex(Me._cboLFilter_0, CType(0, Short))
        Me._cboLFilter_0.Location = New System.Drawing.Point(87, 10)
        Me._cboLFilter_0.Name = "_cboLFilter_0"
        Me._cboLFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboLFilter_0.Size = New System.Drawing.Size(81, 22)
        Me._cboLFilter_0.TabIndex = 275
        Me.cmdLProvider.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLProvider.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLProvider.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLProvider.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLProvider.Location = New System.Drawing.Point(287, 81)
        Me.cmdLProvider.Name = "cmdLProvider"
        Me.cmdLProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLProvider.Size = New System.Drawing.Size(24, 22)
        Me.cmdLProvider.TabIndex = 282
        Me.cmdLProvider.Text = "..."
        Me.cmdLProvider.UseVisualStyleBackColor = False
        Me._lblL_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblL_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblL_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblL_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblL.SetIndex(Me._lblL_1, CType(1, Short))
        Me._lblL_1.Location = New System.Drawing.Point(7, 82)
        Me._lblL_1.Name = "_lblL_1"
        Me._lblL_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblL_1.Size = New System.Drawing.Size(50, 17)
        Me._lblL_1.TabIndex = 280
        Me._lblL_1.Text = "Provider"
        Me.lblLCollectDateTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblLCollectDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLCollectDateTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLCollectDateTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLCollectDateTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLCollectDateTo.Location = New System.Drawing.Point(256, 10)
        Me.lblLCollectDateTo.Name = "lblLCollectDateTo"
        Me.lblLCollectDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLCollectDateTo.Size = New System.Drawing.Size(80, 21)
        Me.lblLCollectDateTo.TabIndex = 279
        Me.lblLCollectDateTo.Visible = False
        Me.lblLCollectDateFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblLCollectDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLCollectDateFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLCollectDateFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLCollectDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLCollectDateFrom.Location = New System.Drawing.Point(169, 10)
        Me.lblLCollectDateFrom.Name = "lblLCollectDateFrom"
        Me.lblLCollectDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLCollectDateFrom.Size = New System.Drawing.Size(81, 21)
        Me.lblLCollectDateFrom.TabIndex = 278
        Me.lblLCollectDateFrom.Visible = False
        Me._lblL_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblL_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblL_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblL_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblL.SetIndex(Me._lblL_0, CType(0, Short))
        Me._lblL_0.Location = New System.Drawing.Point(7, 14)
        Me._lblL_0.Name = "_lblL_0"
        Me._lblL_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblL_0.Size = New System.Drawing.Size(66, 17)
        Me._lblL_0.TabIndex = 276
        Me._lblL_0.Text = "Order Date"
        Me._fraSearchCode_4.BackColor = System.Drawing.SystemColors.Control
        Me._fraSearchCode_4.Controls.Add(Me.cmdLabClear)
        Me._fraSearchCode_4.Controls.Add(Me.cboLLabTest)
        Me._fraSearchCode_4.Controls.Add(Me._cmdSearch_4)
        Me._fraSearchCode_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraSearchCode_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSearchCode.SetIndex(Me._fraSearchCode_4, CType(4, Short))
        Me._fraSearchCode_4.Location = New System.Drawing.Point(2, 91)
        Me._fraSearchCode_4.Name = "_fraSearchCode_4"
        Me._fraSearchCode_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraSearchCode_4.Size = New System.Drawing.Size(193, 68)
        Me._fraSearchCode_4.TabIndex = 270
        Me._fraSearchCode_4.TabStop = False
        Me._fraSearchCode_4.Text = "Select Test"
        Me.cmdLabClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLabClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLabClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLabClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLabClear.Location = New System.Drawing.Point(136, 40)
        Me.cmdLabClear.Name = "cmdLabClear"
        Me.cmdLabClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLabClear.Size = New System.Drawing.Size(52, 23)
        Me.cmdLabClear.TabIndex = 273
        Me.cmdLabClear.Text = "Clear"
        Me.cmdLabClear.UseVisualStyleBackColor = False
        Me.cboLLabTest.BackColor = System.Drawing.SystemColors.Window
        Me.cboLLabTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLLabTest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLLabTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLLabTest.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLLabTest.Location = New System.Drawing.Point(4, 16)
        Me.cboLLabTest.Name = "cboLLabTest"
        Me.cboLLabTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboLLabTest.Size = New System.Drawing.Size(156, 22)
        Me.cboLLabTest.Sorted = True
        Me.cboLLabTest.TabIndex = 271
        Me._cmdSearch_4.BackColor = System.Drawing.SystemColors.Control
        Me._cmdSearch_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdSearch_4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdSearch_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearch.SetIndex(Me._cmdSearch_4, CType(4, Short))
        Me._cmdSearch_4.Location = New System.Drawing.Point(161, 16)
        Me._cmdSearch_4.Name = "_cmdSearch_4"
        Me._cmdSearch_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdSearch_4.Size = New System.Drawing.Size(24, 22)
        Me._cmdSearch_4.TabIndex = 272
        Me._cmdSearch_4.Text = "..."
        Me._cmdSearch_4.UseVisualStyleBackColor = False
        Me._lblT_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblT_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblT_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblT_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblT.SetIndex(Me._lblT_7, CType(7, Short))
        Me._lblT_7.Location = New System.Drawing.Point(280, 314)
        Me._lblT_7.Name = "_lblT_7"
        Me._lblT_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblT_7.Size = New System.Drawing.Size(40, 17)
        Me._lblT_7.TabIndex = 431
        Me._lblT_7.Text = "From:"
        Me._lblEntryFromTo_2.BackColor = System.Drawing.SystemColors.Window
        Me._lblEntryFromTo_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblEntryFromTo_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblEntryFromTo_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblEntryFromTo_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEntryFromTo.SetIndex(Me._lblEntryFromTo_2, CType(2, Short))
        Me._lblEntryFromTo_2.Location = New System.Drawing.Point(326, 313)
        Me._lblEntryFromTo_2.Name = "_lblEntryFromTo_2"
        Me._lblEntryFromTo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblEntryFromTo_2.Size = New System.Drawing.Size(75, 15)
        Me._lblEntryFromTo_2.TabIndex = 430
        Me._lblEntryFromTo_3.BackColor = System.Drawing.SystemColors.Window
        Me._lblEntryFromTo_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblEntryFromTo_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblEntryFromTo_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblEntryFromTo_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEntryFromTo.SetIndex(Me._lblEntryFromTo_3, CType(3, Short))
        Me._lblEntryFromTo_3.Location = New System.Drawing.Point(326, 329)
        Me._lblEntryFromTo_3.Name = "_lblEntryFromTo_3"
        Me._lblEntryFromTo_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblEntryFromTo_3.Size = New System.Drawing.Size(75, 15)
        Me._lblEntryFromTo_3.TabIndex = 429
        Me._vseTab_10.Caption = "Provider"
        Me._vseTab_10.Controls.Add(Me._cmdClearTab_6)
        Me._vseTab_10.Controls.Add(Me.Frame2)
        Me._vseTab_10.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseTab_10.Location = New System.Drawing.Point(0, 0)
        Me._vseTab_10.Name = "_vseTab_10"
        Me._vseTab_10.Size = New System.Drawing.Size(608, 392)
        Me._vseTab_10.TabIndex = 315
        Me._vseTab_10.Text = "Provider"
        Me._cmdClearTab_6.BackColor = System.Drawing.SystemColors.Control
        Me._cmdClearTab_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdClearTab_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdClearTab_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearTab.SetIndex(Me._cmdClearTab_6, CType(6, Short))
        Me._cmdClearTab_6.Location = New System.Drawing.Point(456, 286)
        Me._cmdClearTab_6.Name = "_cmdClearTab_6"
        Me._cmdClearTab_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdClearTab_6.Size = New System.Drawing.Size(120, 28)
        Me._cmdClearTab_6.TabIndex = 335
        Me._cmdClearTab_6.Text = "Clear Provider Tab"
        Me._cmdClearTab_6.UseVisualStyleBackColor = False
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.chkPrHaveNotHadSince)
        Me.Frame2.Controls.Add(Me.lblPPCP)
        Me.Frame2.Controls.Add(Me._cmdPrClear_2)
        Me.Frame2.Controls.Add(Me._cmdPrProvider_2)
        Me.Frame2.Controls.Add(Me._cboPrProvider_2)
        Me.Frame2.Controls.Add(Me.cmdPLocationClear)
        Me.Frame2.Controls.Add(Me.cmdPLocation)
        Me.Frame2.Controls.Add(Me.cboPlocation)
        Me.Frame2.Controls.Add(Me.lblPLocation)
        Me.Frame2.Controls.Add(Me._chkMostRecentRecord_6)
        Me.Frame2.Controls.Add(Me._cmdPrClear_1)
        Me.Frame2.Controls.Add(Me._cboPrProvider_1)
        Me.Frame2.Controls.Add(Me._cboPrFilter_0)
        Me.Frame2.Controls.Add(Me._cboPrProvider_0)
        Me.Frame2.Controls.Add(Me._cmdPrClear_0)
        Me.Frame2.Controls.Add(Me._cmdPrProvider_0)
        Me.Frame2.Controls.Add(Me.txtPrEnc_timestamp)
        Me.Frame2.Controls.Add(Me._cmdPrProvider_1)
        Me.Frame2.Controls.Add(Me._lblPr_0)
        Me.Frame2.Controls.Add(Me._lblPr_1)
        Me.Frame2.Controls.Add(Me._lblPr_2)
        Me.Frame2.Controls.Add(Me.lblPrEncDateTo)
        Me.Frame2.Controls.Add(Me.lblPrEncDateFrom)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(103, 12)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(385, 244)
        Me.Frame2.TabIndex = 316
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Filter"
        Me.chkPrHaveNotHadSince.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrHaveNotHadSince.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrHaveNotHadSince.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrHaveNotHadSince.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrHaveNotHadSince.Location = New System.Drawing.Point(82, 180)
        Me.chkPrHaveNotHadSince.Name = "chkPrHaveNotHadSince"
        Me.chkPrHaveNotHadSince.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrHaveNotHadSince.Size = New System.Drawing.Size(161, 17)
        Me.chkPrHaveNotHadSince.TabIndex = 335
        Me.chkPrHaveNotHadSince.Text = "Who Have Not Had Since"
        Me.chkPrHaveNotHadSince.UseVisualStyleBackColor = False
        Me.lblPPCP.BackColor = System.Drawing.SystemColors.Control
        Me.lblPPCP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPPCP.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPPCP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPPCP.Location = New System.Drawing.Point(6, 85)
        Me.lblPPCP.Name = "lblPPCP"
        Me.lblPPCP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPPCP.Size = New System.Drawing.Size(134, 19)
        Me.lblPPCP.TabIndex = 324
        Me.lblPPCP.Text = "Primary Care Provider"
        Me._cmdPrClear_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmdPrClear_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdPrClear_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdPrClear_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrClear.SetIndex(Me._cmdPrClear_2, CType(2, Short))
        Me._cmdPrClear_2.Location = New System.Drawing.Point(324, 84)
        Me._cmdPrClear_2.Name = "_cmdPrClear_2"
        Me._cmdPrClear_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrClear_2.Size = New System.Drawing.Size(51, 23)
        Me._cmdPrClear_2.TabIndex = 327
        Me._cmdPrClear_2.Text = "Clear"
        Me._cmdPrClear_2.UseVisualStyleBackColor = False
        Me._cmdPrProvider_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrProvider.SetIndex(Me._cmdPrProvider_2, CType(2, Short))
        Me._cmdPrProvider_2.Location = New System.Drawing.Point(296, 84)
        Me._cmdPrProvider_2.Name = "_cmdPrProvider_2"
        Me._cmdPrProvider_2.Size = New System.Drawing.Size(24, 23)
        Me._cmdPrProvider_2.TabIndex = 326
        Me._cmdPrProvider_2.Text = "..."
        Me._cboPrProvider_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboPrProvider_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPrProvider_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPrProvider_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPrProvider_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPrProvider.SetIndex(Me._cboPrProvider_2, CType(2, Short))
        Me._cboPrProvider_2.Location = New System.Drawing.Point(144, 84)
        Me._cboPrProvider_2.Name = "_cboPrProvider_2"
        Me._cboPrProvider_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPrProvider_2.Size = New System.Drawing.Size(148, 22)
        Me._cboPrProvider_2.TabIndex = 325
        Me.cmdPLocationClear.Location = New System.Drawing.Point(324, 112)
        Me.cmdPLocationClear.Name = "cmdPLocationClear"
        Me.cmdPLocationClear.Size = New System.Drawing.Size(51, 23)
        Me.cmdPLocationClear.TabIndex = 331
        Me.cmdPLocationClear.Text = "Clear"
        Me.cmdPLocationClear.UseVisualStyleBackColor = True
        Me.cmdPLocation.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLocation.Location = New System.Drawing.Point(296, 112)
        Me.cmdPLocation.Name = "cmdPLocation"
        Me.cmdPLocation.Size = New System.Drawing.Size(24, 23)
        Me.cmdPLocation.TabIndex = 330
        Me.cmdPLocation.Text = "..."
        Me.cmdPLocation.UseVisualStyleBackColor = True
        Me.cboPlocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlocation.FormattingEnabled = True
        Me.cboPlocation.Location = New System.Drawing.Point(144, 112)
        Me.cboPlocation.Name = "cboPlocation"
        Me.cboPlocation.Size = New System.Drawing.Size(148, 22)
        Me.cboPlocation.TabIndex = 329
        Me.lblPLocation.Location = New System.Drawing.Point(6, 112)
        Me.lblPLocation.Name = "lblPLocation"
        Me.lblPLocation.Size = New System.Drawing.Size(134, 19)
        Me.lblPLocation.TabIndex = 328
        Me.lblPLocation.Text = "Location"
        Me._chkMostRecentRecord_6.BackColor = System.Drawing.SystemColors.Control
        Me._chkMostRecentRecord_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkMostRecentRecord_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkMostRecentRecord_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMostRecentRecord.SetIndex(Me._chkMostRecentRecord_6, CType(6, Short))
        Me._chkMostRecentRecord_6.Location = New System.Drawing.Point(82, 205)
        Me._chkMostRecentRecord_6.Name = "_chkMostRecentRecord_6"
        Me._chkMostRecentRecord_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkMostRecentRecord_6.Size = New System.Drawing.Size(198, 19)
        Me._chkMostRecentRecord_6.TabIndex = 334
        Me._chkMostRecentRecord_6.Text = "Most Recent Encounters"
        Me._chkMostRecentRecord_6.UseVisualStyleBackColor = False
        Me._cmdPrClear_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdPrClear_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdPrClear_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdPrClear_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrClear.SetIndex(Me._cmdPrClear_1, CType(1, Short))
        Me._cmdPrClear_1.Location = New System.Drawing.Point(324, 57)
        Me._cmdPrClear_1.Name = "_cmdPrClear_1"
        Me._cmdPrClear_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrClear_1.Size = New System.Drawing.Size(51, 23)
        Me._cmdPrClear_1.TabIndex = 323
        Me._cmdPrClear_1.Text = "Clear"
        Me._cmdPrClear_1.UseVisualStyleBackColor = False
        Me._cboPrProvider_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboPrProvider_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPrProvider_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPrProvider_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPrProvider_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPrProvider.SetIndex(Me._cboPrProvider_1, CType(1, Short))
        Me._cboPrProvider_1.Location = New System.Drawing.Point(144, 57)
        Me._cboPrProvider_1.Name = "_cboPrProvider_1"
        Me._cboPrProvider_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPrProvider_1.Size = New System.Drawing.Size(148, 22)
        Me._cboPrProvider_1.TabIndex = 321
        Me._cboPrFilter_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboPrFilter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPrFilter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPrFilter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPrFilter_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPrFilter.SetIndex(Me._cboPrFilter_0, CType(0, Short))
        Me._cboPrFilter_0.Location = New System.Drawing.Point(82, 152)
        Me._cboPrFilter_0.Name = "_cboPrFilter_0"
        Me._cboPrFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPrFilter_0.Size = New System.Drawing.Size(79, 22)
        Me._cboPrFilter_0.TabIndex = 332
        Me._cboPrProvider_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboPrProvider_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPrProvider_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPrProvider_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPrProvider_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPrProvider.SetIndex(Me._cboPrProvider_0, CType(0, Short))
        Me._cboPrProvider_0.Location = New System.Drawing.Point(144, 30)
        Me._cboPrProvider_0.Name = "_cboPrProvider_0"
        Me._cboPrProvider_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPrProvider_0.Size = New System.Drawing.Size(148, 22)
        Me._cboPrProvider_0.TabIndex = 317
        Me._cmdPrClear_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdPrClear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdPrClear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdPrClear_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrClear.SetIndex(Me._cmdPrClear_0, CType(0, Short))
        Me._cmdPrClear_0.Location = New System.Drawing.Point(324, 30)
        Me._cmdPrClear_0.Name = "_cmdPrClear_0"
        Me._cmdPrClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrClear_0.Size = New System.Drawing.Size(51, 23)
        Me._cmdPrClear_0.TabIndex = 319
        Me._cmdPrClear_0.Text = "Clear"
        Me._cmdPrClear_0.UseVisualStyleBackColor = False
        Me._cmdPrProvider_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrProvider.SetIndex(Me._cmdPrProvider_0, CType(0, Short))
        Me._cmdPrProvider_0.Location = New System.Drawing.Point(296, 30)
        Me._cmdPrProvider_0.Name = "_cmdPrProvider_0"
        Me._cmdPrProvider_0.Size = New System.Drawing.Size(24, 23)
        Me._cmdPrProvider_0.TabIndex = 318
        Me._cmdPrProvider_0.Text = "..."
        Me.txtPrEnc_timestamp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtPrEnc_timestamp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPrEnc_timestamp.IsValid = True
        Me.txtPrEnc_timestamp.Location = New System.Drawing.Point(162, 152)
        Me.txtPrEnc_timestamp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPrEnc_timestamp.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtPrEnc_timestamp.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtPrEnc_timestamp.Name = "txtPrEnc_timestamp"
        Me.txtPrEnc_timestamp.Size = New System.Drawing.Size(86, 21)
        Me.txtPrEnc_timestamp.TabIndex = 333
        Me._cmdPrProvider_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrProvider.SetIndex(Me._cmdPrProvider_1, CType(1, Short))
        Me._cmdPrProvider_1.Location = New System.Drawing.Point(296, 57)
        Me._cmdPrProvider_1.Name = "_cmdPrProvider_1"
        Me._cmdPrProvider_1.Size = New System.Drawing.Size(24, 23)
        Me._cmdPrProvider_1.TabIndex = 322
        Me._cmdPrProvider_1.Text = "..."
        Me._lblPr_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblPr_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPr_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPr_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPr.SetIndex(Me._lblPr_0, CType(0, Short))
        Me._lblPr_0.Location = New System.Drawing.Point(6, 60)
        Me._lblPr_0.Name = "_lblPr_0"
        Me._lblPr_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPr_0.Size = New System.Drawing.Size(134, 19)
        Me._lblPr_0.TabIndex = 324
        Me._lblPr_0.Text = "Referral Provider"
        Me._lblPr_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblPr_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPr_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPr_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPr.SetIndex(Me._lblPr_1, CType(1, Short))
        Me._lblPr_1.Location = New System.Drawing.Point(6, 32)
        Me._lblPr_1.Name = "_lblPr_1"
        Me._lblPr_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPr_1.Size = New System.Drawing.Size(134, 19)
        Me._lblPr_1.TabIndex = 320
        Me._lblPr_1.Text = "Rendering Provider"
        Me._lblPr_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblPr_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPr_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPr_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPr.SetIndex(Me._lblPr_2, CType(2, Short))
        Me._lblPr_2.Location = New System.Drawing.Point(6, 156)
        Me._lblPr_2.Name = "_lblPr_2"
        Me._lblPr_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPr_2.Size = New System.Drawing.Size(73, 17)
        Me._lblPr_2.TabIndex = 329
        Me._lblPr_2.Text = "Enc Date"
        Me.lblPrEncDateTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrEncDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPrEncDateTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrEncDateTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrEncDateTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrEncDateTo.Location = New System.Drawing.Point(248, 152)
        Me.lblPrEncDateTo.Name = "lblPrEncDateTo"
        Me.lblPrEncDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrEncDateTo.Size = New System.Drawing.Size(79, 21)
        Me.lblPrEncDateTo.TabIndex = 328
        Me.lblPrEncDateTo.Visible = False
        Me.lblPrEncDateFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrEncDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPrEncDateFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrEncDateFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrEncDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrEncDateFrom.Location = New System.Drawing.Point(162, 152)
        Me.lblPrEncDateFrom.Name = "lblPrEncDateFrom"
        Me.lblPrEncDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrEncDateFrom.Size = New System.Drawing.Size(82, 21)
        Me.lblPrEncDateFrom.TabIndex = 327
        Me.lblPrEncDateFrom.Visible = False
        Me._vseTab_11.Caption = "Enterprise"
        Me._vseTab_11.Controls.Add(Me.lstPractice)
        Me._vseTab_11.Controls.Add(Me.lblEnterpriseName)
        Me._vseTab_11.Controls.Add(Me.lblPractices)
        Me._vseTab_11.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseTab_11.Location = New System.Drawing.Point(0, 0)
        Me._vseTab_11.Name = "_vseTab_11"
        Me._vseTab_11.Size = New System.Drawing.Size(608, 392)
        Me._vseTab_11.TabIndex = 331
        Me._vseTab_11.Text = "Enterprise"
        Me.lstPractice.AutoIndexResetTopDown = True
        Me.lstPractice.AutoKeySearch = False
        Me.lstPractice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstPractice.CellEditLimit = 0
        Me.lstPractice.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.UpperCase
        Me.lstPractice.HotTracking = False
        Me.lstPractice.IgnoreSearchEvents = False
        Me.lstPractice.IsSizing = False
        Me.lstPractice.Location = New System.Drawing.Point(22, 36)
        Me.lstPractice.Name = "lstPractice"
        Me.lstPractice.Parent = Me._vseTab_11
        Me.lstPractice.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftAlign
        Me.lstPractice.ScrollTips = False
        Me.lstPractice.Size = New System.Drawing.Size(559, 279)
        Me.lstPractice.TabIndex = 334
        Me.lstPractice.UseManualScrolls = False
        Me.lblEnterpriseName.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnterpriseName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEnterpriseName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnterpriseName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnterpriseName.Location = New System.Drawing.Point(98, 0)
        Me.lblEnterpriseName.Name = "lblEnterpriseName"
        Me.lblEnterpriseName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEnterpriseName.Size = New System.Drawing.Size(289, 17)
        Me.lblEnterpriseName.TabIndex = 332
        Me.lblPractices.BackColor = System.Drawing.SystemColors.Control
        Me.lblPractices.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPractices.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPractices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPractices.Location = New System.Drawing.Point(22, 20)
        Me.lblPractices.Name = "lblPractices"
        Me.lblPractices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPractices.Size = New System.Drawing.Size(317, 17)
        Me.lblPractices.TabIndex = 333
        Me.lblPractices.Text = "Include the following practices on the report"
        Me._vseTab_12.Caption = "Filter"
        Me._vseTab_12.Controls.Add(Me.groupFilterNegativeLogic)
        Me._vseTab_12.Controls.Add(Me.groupFilterEntries)
        Me._vseTab_12.Controls.Add(Me.vscrFilter2)
        Me._vseTab_12.Controls.Add(Me.picFrame)
        Me._vseTab_12.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseTab_12.Location = New System.Drawing.Point(0, 0)
        Me._vseTab_12.Name = "_vseTab_12"
        Me._vseTab_12.Size = New System.Drawing.Size(608, 392)
        Me._vseTab_12.TabIndex = 335
        Me._vseTab_12.Text = "Filter"
        Me.groupFilterNegativeLogic.Controls.Add(Me.cboFilterNegativeTimePeriod)
        Me.groupFilterNegativeLogic.Controls.Add(Me.lblFilterNegativeTo)
        Me.groupFilterNegativeLogic.Controls.Add(Me.lblFilterNoValueFrom)
        Me.groupFilterNegativeLogic.Controls.Add(Me.lblFilterNoValueTo)
        Me.groupFilterNegativeLogic.Controls.Add(Me.lblFilterNegativeFrom)
        Me.groupFilterNegativeLogic.Controls.Add(Me.lblFilterTimePeriod)
        Me.groupFilterNegativeLogic.Location = New System.Drawing.Point(290, 260)
        Me.groupFilterNegativeLogic.Name = "groupFilterNegativeLogic"
        Me.groupFilterNegativeLogic.Size = New System.Drawing.Size(284, 100)
        Me.groupFilterNegativeLogic.TabIndex = 493
        Me.groupFilterNegativeLogic.TabStop = False
        Me.groupFilterNegativeLogic.Text = "No Field Value Time Period"
        Me.cboFilterNegativeTimePeriod.BackColor = System.Drawing.SystemColors.Window
        Me.cboFilterNegativeTimePeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFilterNegativeTimePeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterNegativeTimePeriod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilterNegativeTimePeriod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFilterNegativeTimePeriod.Location = New System.Drawing.Point(8, 32)
        Me.cboFilterNegativeTimePeriod.Name = "cboFilterNegativeTimePeriod"
        Me.cboFilterNegativeTimePeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboFilterNegativeTimePeriod.Size = New System.Drawing.Size(69, 22)
        Me.cboFilterNegativeTimePeriod.TabIndex = 507
        Me.lblFilterNegativeTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilterNegativeTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilterNegativeTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterNegativeTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilterNegativeTo.Location = New System.Drawing.Point(188, 16)
        Me.lblFilterNegativeTo.Name = "lblFilterNegativeTo"
        Me.lblFilterNegativeTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilterNegativeTo.Size = New System.Drawing.Size(45, 17)
        Me.lblFilterNegativeTo.TabIndex = 506
        Me.lblFilterNegativeTo.Text = "To:"
        Me.lblFilterNoValueFrom.BackColor = System.Drawing.SystemColors.Window
        Me.lblFilterNoValueFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFilterNoValueFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilterNoValueFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterNoValueFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFilterNoValueFrom.Location = New System.Drawing.Point(88, 36)
        Me.lblFilterNoValueFrom.Name = "lblFilterNoValueFrom"
        Me.lblFilterNoValueFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilterNoValueFrom.Size = New System.Drawing.Size(87, 15)
        Me.lblFilterNoValueFrom.TabIndex = 505
        Me.lblFilterNoValueTo.BackColor = System.Drawing.SystemColors.Window
        Me.lblFilterNoValueTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFilterNoValueTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilterNoValueTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterNoValueTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFilterNoValueTo.Location = New System.Drawing.Point(180, 36)
        Me.lblFilterNoValueTo.Name = "lblFilterNoValueTo"
        Me.lblFilterNoValueTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilterNoValueTo.Size = New System.Drawing.Size(87, 15)
        Me.lblFilterNoValueTo.TabIndex = 504
        Me.lblFilterNegativeFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilterNegativeFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilterNegativeFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterNegativeFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilterNegativeFrom.Location = New System.Drawing.Point(92, 16)
        Me.lblFilterNegativeFrom.Name = "lblFilterNegativeFrom"
        Me.lblFilterNegativeFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilterNegativeFrom.Size = New System.Drawing.Size(45, 17)
        Me.lblFilterNegativeFrom.TabIndex = 503
        Me.lblFilterNegativeFrom.Text = "From:"
        Me.lblFilterTimePeriod.AutoSize = True
        Me.lblFilterTimePeriod.Location = New System.Drawing.Point(8, 16)
        Me.lblFilterTimePeriod.Name = "lblFilterTimePeriod"
        Me.lblFilterTimePeriod.Size = New System.Drawing.Size(62, 14)
        Me.lblFilterTimePeriod.TabIndex = 0
        Me.lblFilterTimePeriod.Text = "Time Period"
        Me.groupFilterEntries.Controls.Add(Me.lblFilterTo)
        Me.groupFilterEntries.Controls.Add(Me._cboSelectedFilter_0)
        Me.groupFilterEntries.Controls.Add(Me._cboNmbrEntries_0)
        Me.groupFilterEntries.Controls.Add(Me._cboEntryFilter_0)
        Me.groupFilterEntries.Controls.Add(Me._lblT_8)
        Me.groupFilterEntries.Controls.Add(Me._lblT_0)
        Me.groupFilterEntries.Controls.Add(Me._lblT_5)
    End Sub
End Class
