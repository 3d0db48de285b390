Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        '
        '_lblYearMonthDay_0
        '
        Me._lblYearMonthDay_0.Name = "_lblYearMonthDay_0"
        Me._lblYearMonthDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblYearMonthDay_0.Size = New System.Drawing.Size(165, 17)
        Me._lblYearMonthDay_0.TabIndex = 375
        Me._lblYearMonthDay_0.Text = "Year Ago   Month Ago   Day Ago"
        '
        '_lblActive_0
        '
        Me._lblActive_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblActive_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblActive_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblActive_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblActive.SetIndex(Me._lblActive_0, CType(0, Short))
        Me._lblActive_0.Location = New System.Drawing.Point(385, 8)
        Me._lblActive_0.Name = "_lblActive_0"
        Me._lblActive_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblActive_0.Size = New System.Drawing.Size(109, 19)
        Me._lblActive_0.TabIndex = 85
        Me._lblActive_0.Text = "Active/Inactive"
        '
        '_vseTab_6
        '
        Me._vseTab_6.Caption = "Procedure"
        Me._vseTab_6.Controls.Add(Me.fraAcceptAssign)
        Me._vseTab_6.Controls.Add(Me.fraSuppressBilling)
        Me._vseTab_6.Controls.Add(Me._cmdClearTab_1)
        Me._vseTab_6.Controls.Add(Me._cboActive_1)
        Me._vseTab_6.Controls.Add(Me._lblP_11)
        Me._vseTab_6.Controls.Add(Me._cboNumberFilter_1)
        Me._vseTab_6.Controls.Add(Me._cboNumber_1)
        Me._vseTab_6.Controls.Add(Me.tabProcedureTab)
        Me._vseTab_6.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseTab_6.Location = New System.Drawing.Point(0, 0)
        Me._vseTab_6.Name = "_vseTab_6"
        Me._vseTab_6.Size = New System.Drawing.Size(608, 392)
        Me._vseTab_6.TabIndex = 94
        Me._vseTab_6.Text = "Procedure"
        '
        'fraAcceptAssign
        '
        Me.fraAcceptAssign.BackColor = System.Drawing.SystemColors.Control
        Me.fraAcceptAssign.Controls.Add(Me._optPAcceptAssign_1)
        Me.fraAcceptAssign.Controls.Add(Me._optPAcceptAssign_0)
        Me.fraAcceptAssign.Controls.Add(Me._optPAcceptAssign_2)
        Me.fraAcceptAssign.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAcceptAssign.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAcceptAssign.Location = New System.Drawing.Point(165, 285)
        Me.fraAcceptAssign.Name = "fraAcceptAssign"
        Me.fraAcceptAssign.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAcceptAssign.Size = New System.Drawing.Size(112, 42)
        Me.fraAcceptAssign.TabIndex = 168
        Me.fraAcceptAssign.TabStop = False
        Me.fraAcceptAssign.Text = "Accept Assign"
        '
        '_optPAcceptAssign_1
        '
        Me._optPAcceptAssign_1.BackColor = System.Drawing.SystemColors.Control
        Me._optPAcceptAssign_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPAcceptAssign_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPAcceptAssign_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPAcceptAssign.SetIndex(Me._optPAcceptAssign_1, CType(1, Short))
        Me._optPAcceptAssign_1.Location = New System.Drawing.Point(59, 14)
        Me._optPAcceptAssign_1.Name = "_optPAcceptAssign_1"
        Me._optPAcceptAssign_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPAcceptAssign_1.Size = New System.Drawing.Size(40, 20)
        Me._optPAcceptAssign_1.TabIndex = 170
        Me._optPAcceptAssign_1.TabStop = True
        Me._optPAcceptAssign_1.Text = "N"
        Me._optPAcceptAssign_1.UseVisualStyleBackColor = False
        '
        '_optPAcceptAssign_0
        '
        Me._optPAcceptAssign_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPAcceptAssign_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPAcceptAssign_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPAcceptAssign_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPAcceptAssign.SetIndex(Me._optPAcceptAssign_0, CType(0, Short))
        Me._optPAcceptAssign_0.Location = New System.Drawing.Point(10, 14)
        Me._optPAcceptAssign_0.Name = "_optPAcceptAssign_0"
        Me._optPAcceptAssign_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPAcceptAssign_0.Size = New System.Drawing.Size(41, 20)
        Me._optPAcceptAssign_0.TabIndex = 169
        Me._optPAcceptAssign_0.TabStop = True
        Me._optPAcceptAssign_0.Text = "Y"
        Me._optPAcceptAssign_0.UseVisualStyleBackColor = False
        '
        '_optPAcceptAssign_2
        '
        Me._optPAcceptAssign_2.BackColor = System.Drawing.SystemColors.Control
        Me._optPAcceptAssign_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPAcceptAssign_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPAcceptAssign_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPAcceptAssign.SetIndex(Me._optPAcceptAssign_2, CType(2, Short))
        Me._optPAcceptAssign_2.Location = New System.Drawing.Point(66, 51)
        Me._optPAcceptAssign_2.Name = "_optPAcceptAssign_2"
        Me._optPAcceptAssign_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPAcceptAssign_2.Size = New System.Drawing.Size(33, 13)
        Me._optPAcceptAssign_2.TabIndex = 171
        Me._optPAcceptAssign_2.TabStop = True
        Me._optPAcceptAssign_2.Text = "All"
        Me._optPAcceptAssign_2.UseVisualStyleBackColor = False
        '
        'fraSuppressBilling
        '
        Me.fraSuppressBilling.BackColor = System.Drawing.SystemColors.Control
        Me.fraSuppressBilling.Controls.Add(Me._optPSuppressBilling_1)
        Me.fraSuppressBilling.Controls.Add(Me._optPSuppressBilling_0)
        Me.fraSuppressBilling.Controls.Add(Me._optPSuppressBilling_2)
        Me.fraSuppressBilling.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSuppressBilling.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSuppressBilling.Location = New System.Drawing.Point(8, 285)
        Me.fraSuppressBilling.Name = "fraSuppressBilling"
        Me.fraSuppressBilling.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSuppressBilling.Size = New System.Drawing.Size(152, 42)
        Me.fraSuppressBilling.TabIndex = 164
        Me.fraSuppressBilling.TabStop = False
        Me.fraSuppressBilling.Text = "Suppress Billing"
        '
        '_optPSuppressBilling_1
        '
        Me._optPSuppressBilling_1.BackColor = System.Drawing.SystemColors.Control
        Me._optPSuppressBilling_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPSuppressBilling_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPSuppressBilling_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPSuppressBilling.SetIndex(Me._optPSuppressBilling_1, CType(1, Short))
        Me._optPSuppressBilling_1.Location = New System.Drawing.Point(56, 14)
        Me._optPSuppressBilling_1.Name = "_optPSuppressBilling_1"
        Me._optPSuppressBilling_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPSuppressBilling_1.Size = New System.Drawing.Size(34, 21)
        Me._optPSuppressBilling_1.TabIndex = 166
        Me._optPSuppressBilling_1.TabStop = True
        Me._optPSuppressBilling_1.Text = "N"
        Me._optPSuppressBilling_1.UseVisualStyleBackColor = False
        '
        '_optPSuppressBilling_0
        '
        Me._optPSuppressBilling_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPSuppressBilling_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPSuppressBilling_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPSuppressBilling_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPSuppressBilling.SetIndex(Me._optPSuppressBilling_0, CType(0, Short))
        Me._optPSuppressBilling_0.Location = New System.Drawing.Point(15, 14)
        Me._optPSuppressBilling_0.Name = "_optPSuppressBilling_0"
        Me._optPSuppressBilling_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPSuppressBilling_0.Size = New System.Drawing.Size(34, 21)
        Me._optPSuppressBilling_0.TabIndex = 165
        Me._optPSuppressBilling_0.TabStop = True
        Me._optPSuppressBilling_0.Text = "Y"
        Me._optPSuppressBilling_0.UseVisualStyleBackColor = False
        '
        '_optPSuppressBilling_2
        '
        Me._optPSuppressBilling_2.BackColor = System.Drawing.SystemColors.Control
        Me._optPSuppressBilling_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPSuppressBilling_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPSuppressBilling_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPSuppressBilling.SetIndex(Me._optPSuppressBilling_2, CType(2, Short))
        Me._optPSuppressBilling_2.Location = New System.Drawing.Point(96, 14)
        Me._optPSuppressBilling_2.Name = "_optPSuppressBilling_2"
        Me._optPSuppressBilling_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPSuppressBilling_2.Size = New System.Drawing.Size(45, 21)
        Me._optPSuppressBilling_2.TabIndex = 167
        Me._optPSuppressBilling_2.TabStop = True
        Me._optPSuppressBilling_2.Text = "All"
        Me._optPSuppressBilling_2.UseVisualStyleBackColor = False
        '
        '_cmdClearTab_1
        '
        Me._cmdClearTab_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdClearTab_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdClearTab_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdClearTab_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearTab.SetIndex(Me._cmdClearTab_1, CType(1, Short))
        Me._cmdClearTab_1.Location = New System.Drawing.Point(499, 297)
        Me._cmdClearTab_1.Name = "_cmdClearTab_1"
        Me._cmdClearTab_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdClearTab_1.Size = New System.Drawing.Size(95, 27)
        Me._cmdClearTab_1.TabIndex = 173
        Me._cmdClearTab_1.Text = "Clear Procedure"
        Me._cmdClearTab_1.UseVisualStyleBackColor = False
        '
        '_cboActive_1
        '
        Me._cboActive_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboActive_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboActive_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboActive_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboActive_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboActive.SetIndex(Me._cboActive_1, CType(1, Short))
        Me._cboActive_1.Location = New System.Drawing.Point(614, 202)
        Me._cboActive_1.Name = "_cboActive_1"
        Me._cboActive_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboActive_1.Size = New System.Drawing.Size(97, 22)
        Me._cboActive_1.TabIndex = 163
        '
        '_lblP_11
        '
        Me._lblP_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblP_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblP_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblP_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblP.SetIndex(Me._lblP_11, CType(11, Short))
        Me._lblP_11.Location = New System.Drawing.Point(300, 284)
        Me._lblP_11.Name = "_lblP_11"
        Me._lblP_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblP_11.Size = New System.Drawing.Size(152, 16)
        Me._lblP_11.TabIndex = 407
        Me._lblP_11.Text = "Number of Procedures"
        '
        '_cboNumberFilter_1
        '
        Me._cboNumberFilter_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboNumberFilter_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboNumberFilter_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboNumberFilter_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboNumberFilter_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboNumberFilter.SetIndex(Me._cboNumberFilter_1, CType(1, Short))
        Me._cboNumberFilter_1.Location = New System.Drawing.Point(302, 301)
        Me._cboNumberFilter_1.Name = "_cboNumberFilter_1"
        Me._cboNumberFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboNumberFilter_1.Size = New System.Drawing.Size(83, 22)
        Me._cboNumberFilter_1.TabIndex = 171
        '
        '_cboNumber_1
        '
        Me._cboNumber_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboNumber_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboNumber_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboNumber_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboNumber_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboNumber.SetIndex(Me._cboNumber_1, CType(1, Short))
        Me._cboNumber_1.Location = New System.Drawing.Point(390, 301)
        Me._cboNumber_1.Name = "_cboNumber_1"
        Me._cboNumber_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboNumber_1.Size = New System.Drawing.Size(41, 22)
        Me._cboNumber_1.TabIndex = 172
        '
        'tabProcedureTab
        '
        Me.tabProcedureTab.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.tabProcedureTab.CurrTab = 0
        Me.tabProcedureTab.FlatMode = False
        Me.tabProcedureTab.Location = New System.Drawing.Point(3, 8)
        Me.tabProcedureTab.MinTabWidth = 60
        Me.tabProcedureTab.MultiRow = False
        Me.tabProcedureTab.Name = "tabProcedureTab"
        Me.tabProcedureTab.Processing = False
        Me.tabProcedureTab.Size = New System.Drawing.Size(595, 272)
        Me.tabProcedureTab.TabIndex = 411
        Me.tabProcedureTab.TabPages.Add(Me._vseSubTab_2)
        Me.tabProcedureTab.TabPages.Add(Me._vseSubTab_3)
        Me.tabProcedureTab.TabsPerPage = 2
        '
        '_vseSubTab_2
        '
        Me._vseSubTab_2.Caption = "Procedure Search"
        Me._vseSubTab_2.Controls.Add(Me._picFrameSearch_1)
        Me._vseSubTab_2.Controls.Add(Me._vscrSearch_1)
        Me._vseSubTab_2.Controls.Add(Me._cmdAddSearch_1)
        Me._vseSubTab_2.Controls.Add(Me._cmdRemoveSearch_1)
        Me._vseSubTab_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseSubTab_2.Location = New System.Drawing.Point(0, 0)
        Me._vseSubTab_2.Name = "_vseSubTab_2"
        Me._vseSubTab_2.Size = New System.Drawing.Size(591, 248)
        Me._vseSubTab_2.TabIndex = 96
        Me._vseSubTab_2.Text = "Procedure Search"
        '
        '_picFrameSearch_1
        '
        Me._picFrameSearch_1.BackColor = System.Drawing.SystemColors.Control
        Me._picFrameSearch_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picFrameSearch_1.Controls.Add(Me._picSearch_1)
        Me._picFrameSearch_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._picFrameSearch_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picFrameSearch_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picFrameSearch.SetIndex(Me._picFrameSearch_1, CType(1, Short))
        Me._picFrameSearch_1.Location = New System.Drawing.Point(4, 0)
        Me._picFrameSearch_1.Name = "_picFrameSearch_1"
        Me._picFrameSearch_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picFrameSearch_1.Size = New System.Drawing.Size(468, 10)
        Me._picFrameSearch_1.TabIndex = 98
        Me._picFrameSearch_1.TabStop = True
        '
        '_picSearch_1
        '
        Me._picSearch_1.BackColor = System.Drawing.SystemColors.Control
        Me._picSearch_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picSearch_1.Controls.Add(Me._fraProcedureSearchCode_0)
        Me._picSearch_1.Controls.Add(Me._linVerticalSep_5)
        Me._picSearch_1.Controls.Add(Me._linVerticalSep_4)
        Me._picSearch_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._picSearch_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picSearch_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picSearch.SetIndex(Me._picSearch_1, CType(1, Short))
        Me._picSearch_1.Location = New System.Drawing.Point(0, 6)
        Me._picSearch_1.Name = "_picSearch_1"
        Me._picSearch_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picSearch_1.Size = New System.Drawing.Size(458, 10)
        Me._picSearch_1.TabIndex = 99
        Me._picSearch_1.TabStop = True
        '
        '_fraProcedureSearchCode_0
        '
        Me._fraProcedureSearchCode_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraProcedureSearchCode_0.Controls.Add(Me._lblPSrvceDateTo_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._lblPSrvceDateFrom_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._cboPYear_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._cboPMonth_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._cboPDay_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._chkPHad_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._chkPHaveNotHad_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._chkPNotHad_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._fraPANDOR_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._optPInclude_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._optPExclude_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._cboPBeforeAfter_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._cboProcedure_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._cmdProcedureClear_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._cmdProcedureSearch_0)
        Me._fraProcedureSearchCode_0.Controls.Add(Me._lblPYearMonthDay_0)
        Me._fraProcedureSearchCode_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraProcedureSearchCode_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProcedureSearchCode.SetIndex(Me._fraProcedureSearchCode_0, CType(0, Short))
        Me._fraProcedureSearchCode_0.Location = New System.Drawing.Point(4, 4)
        Me._fraProcedureSearchCode_0.Name = "_fraProcedureSearchCode_0"
        Me._fraProcedureSearchCode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraProcedureSearchCode_0.Size = New System.Drawing.Size(450, 6)
        Me._fraProcedureSearchCode_0.TabIndex = 100
        Me._fraProcedureSearchCode_0.TabStop = False
        '
        '_lblPSrvceDateTo_0
        '
        Me._lblPSrvceDateTo_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblPSrvceDateTo_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblPSrvceDateTo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPSrvceDateTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPSrvceDateTo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPSrvceDateTo.SetIndex(Me._lblPSrvceDateTo_0, CType(0, Short))
        Me._lblPSrvceDateTo_0.Location = New System.Drawing.Point(144, 6)
        Me._lblPSrvceDateTo_0.Name = "_lblPSrvceDateTo_0"
        Me._lblPSrvceDateTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPSrvceDateTo_0.Size = New System.Drawing.Size(73, 6)
        Me._lblPSrvceDateTo_0.TabIndex = 402
        '
        '_lblPSrvceDateFrom_0
        '
        Me._lblPSrvceDateFrom_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblPSrvceDateFrom_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblPSrvceDateFrom_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPSrvceDateFrom_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPSrvceDateFrom_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPSrvceDateFrom.SetIndex(Me._lblPSrvceDateFrom_0, CType(0, Short))
        Me._lblPSrvceDateFrom_0.Location = New System.Drawing.Point(147, 6)
        Me._lblPSrvceDateFrom_0.Name = "_lblPSrvceDateFrom_0"
        Me._lblPSrvceDateFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPSrvceDateFrom_0.Size = New System.Drawing.Size(73, 6)
        Me._lblPSrvceDateFrom_0.TabIndex = 401
        '
        '_cboPYear_0
        '
        Me._cboPYear_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboPYear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPYear_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPYear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPYear_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPYear.SetIndex(Me._cboPYear_0, CType(0, Short))
        Me._cboPYear_0.Location = New System.Drawing.Point(271, 6)
        Me._cboPYear_0.Name = "_cboPYear_0"
        Me._cboPYear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPYear_0.Size = New System.Drawing.Size(45, 22)
        Me._cboPYear_0.TabIndex = 399
        '
        '_cboPMonth_0
        '
        Me._cboPMonth_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboPMonth_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPMonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPMonth_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPMonth_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPMonth.SetIndex(Me._cboPMonth_0, CType(0, Short))
        Me._cboPMonth_0.Location = New System.Drawing.Point(321, 6)
        Me._cboPMonth_0.Name = "_cboPMonth_0"
        Me._cboPMonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPMonth_0.Size = New System.Drawing.Size(53, 22)
        Me._cboPMonth_0.TabIndex = 398
        '
        '_cboPDay_0
        '
        Me._cboPDay_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboPDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPDay_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPDay_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPDay.SetIndex(Me._cboPDay_0, CType(0, Short))
        Me._cboPDay_0.Location = New System.Drawing.Point(379, 6)
        Me._cboPDay_0.Name = "_cboPDay_0"
        Me._cboPDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPDay_0.Size = New System.Drawing.Size(49, 22)
        Me._cboPDay_0.TabIndex = 397
        '
        '_chkPHad_0
        '
        Me._chkPHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkPHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPHad.SetIndex(Me._chkPHad_0, CType(0, Short))
        Me._chkPHad_0.Location = New System.Drawing.Point(272, 6)
        Me._chkPHad_0.Name = "_chkPHad_0"
        Me._chkPHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPHad_0.Size = New System.Drawing.Size(160, 6)
        Me._chkPHad_0.TabIndex = 108
        Me._chkPHad_0.Text = "Who Have Ever Had"
        Me._chkPHad_0.UseVisualStyleBackColor = False
        '
        '_chkPHaveNotHad_0
        '
        Me._chkPHaveNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkPHaveNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPHaveNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPHaveNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPHaveNotHad.SetIndex(Me._chkPHaveNotHad_0, CType(0, Short))
        Me._chkPHaveNotHad_0.Location = New System.Drawing.Point(272, 6)
        Me._chkPHaveNotHad_0.Name = "_chkPHaveNotHad_0"
        Me._chkPHaveNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPHaveNotHad_0.Size = New System.Drawing.Size(153, 6)
        Me._chkPHaveNotHad_0.TabIndex = 110
        Me._chkPHaveNotHad_0.Text = "Who Have Not Had Since"
        Me._chkPHaveNotHad_0.UseVisualStyleBackColor = False
        '
        '_chkPNotHad_0
        '
        Me._chkPNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkPNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPNotHad.SetIndex(Me._chkPNotHad_0, CType(0, Short))
        Me._chkPNotHad_0.Location = New System.Drawing.Point(272, 6)
        Me._chkPNotHad_0.Name = "_chkPNotHad_0"
        Me._chkPNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPNotHad_0.Size = New System.Drawing.Size(166, 6)
        Me._chkPNotHad_0.TabIndex = 107
        Me._chkPNotHad_0.Text = "Who Have Never Had"
        Me._chkPNotHad_0.UseVisualStyleBackColor = False
        '
        '_fraPANDOR_0
        '
        Me._fraPANDOR_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraPANDOR_0.Controls.Add(Me._optPOr_0)
        Me._fraPANDOR_0.Controls.Add(Me._optPAnd_0)
        Me._fraPANDOR_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraPANDOR_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPANDOR.SetIndex(Me._fraPANDOR_0, CType(0, Short))
        Me._fraPANDOR_0.Location = New System.Drawing.Point(280, 6)
        Me._fraPANDOR_0.Name = "_fraPANDOR_0"
        Me._fraPANDOR_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraPANDOR_0.Size = New System.Drawing.Size(156, 6)
        Me._fraPANDOR_0.TabIndex = 101
        Me._fraPANDOR_0.TabStop = False
        '
        '_optPOr_0
        '
        Me._optPOr_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPOr_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPOr_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPOr_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPOr.SetIndex(Me._optPOr_0, CType(0, Short))
        Me._optPOr_0.Location = New System.Drawing.Point(76, 6)
        Me._optPOr_0.Name = "_optPOr_0"
        Me._optPOr_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPOr_0.Size = New System.Drawing.Size(57, 6)
        Me._optPOr_0.TabIndex = 103
        Me._optPOr_0.TabStop = True
        Me._optPOr_0.Text = "OR"
        Me._optPOr_0.UseVisualStyleBackColor = False
        '
        '_optPAnd_0
        '
        Me._optPAnd_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPAnd_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPAnd_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPAnd_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPAnd.SetIndex(Me._optPAnd_0, CType(0, Short))
        Me._optPAnd_0.Location = New System.Drawing.Point(8, 6)
        Me._optPAnd_0.Name = "_optPAnd_0"
        Me._optPAnd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPAnd_0.Size = New System.Drawing.Size(59, 6)
        Me._optPAnd_0.TabIndex = 102
        Me._optPAnd_0.TabStop = True
        Me._optPAnd_0.Text = "AND"
        Me._optPAnd_0.UseVisualStyleBackColor = False
        '
        '_optPInclude_0
        '
        Me._optPInclude_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPInclude_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPInclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPInclude_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPInclude.SetIndex(Me._optPInclude_0, CType(0, Short))
        Me._optPInclude_0.Location = New System.Drawing.Point(280, 6)
        Me._optPInclude_0.Name = "_optPInclude_0"
        Me._optPInclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPInclude_0.Size = New System.Drawing.Size(60, 6)
        Me._optPInclude_0.TabIndex = 105
        Me._optPInclude_0.TabStop = True
        Me._optPInclude_0.Text = "Include"
        Me._optPInclude_0.UseVisualStyleBackColor = False
        '
        '_optPExclude_0
        '
        Me._optPExclude_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPExclude_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPExclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPExclude_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPExclude.SetIndex(Me._optPExclude_0, CType(0, Short))
        Me._optPExclude_0.Location = New System.Drawing.Point(348, 6)
        Me._optPExclude_0.Name = "_optPExclude_0"
        Me._optPExclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPExclude_0.Size = New System.Drawing.Size(67, 6)
        Me._optPExclude_0.TabIndex = 106
        Me._optPExclude_0.TabStop = True
        Me._optPExclude_0.Text = "Exclude"
        Me._optPExclude_0.UseVisualStyleBackColor = False
        '
        '_cboPBeforeAfter_0
        '
        Me._cboPBeforeAfter_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboPBeforeAfter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPBeforeAfter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPBeforeAfter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPBeforeAfter_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPBeforeAfter.SetIndex(Me._cboPBeforeAfter_0, CType(0, Short))
        Me._cboPBeforeAfter_0.Location = New System.Drawing.Point(268, 6)
        Me._cboPBeforeAfter_0.Name = "_cboPBeforeAfter_0"
        Me._cboPBeforeAfter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPBeforeAfter_0.Size = New System.Drawing.Size(105, 22)
        Me._cboPBeforeAfter_0.TabIndex = 109
        '
        '_cboProcedure_0
        '
        Me._cboProcedure_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboProcedure_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboProcedure_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboProcedure_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProcedure.SetIndex(Me._cboProcedure_0, CType(0, Short))
        Me._cboProcedure_0.ItemHeight = 14
        Me._cboProcedure_0.Location = New System.Drawing.Point(8, 6)
        Me._cboProcedure_0.Name = "_cboProcedure_0"
        Me._cboProcedure_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboProcedure_0.Size = New System.Drawing.Size(259, 4)
        Me._cboProcedure_0.TabIndex = 104
        '
        '_cmdProcedureClear_0
        '
        Me._cmdProcedureClear_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdProcedureClear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdProcedureClear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdProcedureClear_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcedureClear.SetIndex(Me._cmdProcedureClear_0, CType(0, Short))
        Me._cmdProcedureClear_0.Location = New System.Drawing.Point(296, 6)
        Me._cmdProcedureClear_0.Name = "_cmdProcedureClear_0"
        Me._cmdProcedureClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdProcedureClear_0.Size = New System.Drawing.Size(54, 6)
        Me._cmdProcedureClear_0.TabIndex = 112
        Me._cmdProcedureClear_0.Text = "Clear"
        Me._cmdProcedureClear_0.UseVisualStyleBackColor = False
        '
        '_cmdProcedureSearch_0
        '
        Me._cmdProcedureSearch_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdProcedureSearch_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdProcedureSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcedureSearch.SetIndex(Me._cmdProcedureSearch_0, CType(0, Short))
        Me._cmdProcedureSearch_0.Location = New System.Drawing.Point(272, 6)
        Me._cmdProcedureSearch_0.Name = "_cmdProcedureSearch_0"
        Me._cmdProcedureSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdProcedureSearch_0.Size = New System.Drawing.Size(24, 6)
        Me._cmdProcedureSearch_0.TabIndex = 111
        Me._cmdProcedureSearch_0.UseVisualStyleBackColor = False
        '
        '_lblPYearMonthDay_0
        '
        Me._lblPYearMonthDay_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblPYearMonthDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPYearMonthDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPYearMonthDay_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPYearMonthDay.SetIndex(Me._lblPYearMonthDay_0, CType(0, Short))
        Me._lblPYearMonthDay_0.Location = New System.Drawing.Point(272, 6)
        Me._lblPYearMonthDay_0.Name = "_lblPYearMonthDay_0"
        Me._lblPYearMonthDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPYearMonthDay_0.Size = New System.Drawing.Size(157, 6)
        Me._lblPYearMonthDay_0.TabIndex = 400
        Me._lblPYearMonthDay_0.Text = "Year     Month     Day "
        '
        '_linVerticalSep_5
        '
        Me._linVerticalSep_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me._linVerticalSep_5.Location = New System.Drawing.Point(656, 6)
        Me._linVerticalSep_5.Name = "_linVerticalSep_5"
        Me._linVerticalSep_5.Size = New System.Drawing.Size(1, 6)
        Me._linVerticalSep_5.TabIndex = 101
        Me._linVerticalSep_5.Visible = False
        '
        '_linVerticalSep_4
        '
        Me._linVerticalSep_4.BackColor = System.Drawing.Color.White
        Me._linVerticalSep_4.Location = New System.Drawing.Point(656, 6)
        Me._linVerticalSep_4.Name = "_linVerticalSep_4"
        Me._linVerticalSep_4.Size = New System.Drawing.Size(1, 6)
        Me._linVerticalSep_4.TabIndex = 102
        Me._linVerticalSep_4.Visible = False
        '
        '_vscrSearch_1
        '
        Me._vscrSearch_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscrSearch.SetIndex(Me._vscrSearch_1, CType(1, Short))
        Me._vscrSearch_1.LargeChange = 1
        Me._vscrSearch_1.Location = New System.Drawing.Point(474, 2)
        Me._vscrSearch_1.Maximum = 32767
        Me._vscrSearch_1.Name = "_vscrSearch_1"
        Me._vscrSearch_1.Size = New System.Drawing.Size(17, 6)
        Me._vscrSearch_1.TabIndex = 97
        Me._vscrSearch_1.TabStop = True
        '
        '_cmdAddSearch_1
        '
        Me._cmdAddSearch_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdAddSearch_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddSearch_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdAddSearch_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddSearch.SetIndex(Me._cmdAddSearch_1, CType(1, Short))
        Me._cmdAddSearch_1.Location = New System.Drawing.Point(499, 6)
        Me._cmdAddSearch_1.Name = "_cmdAddSearch_1"
        Me._cmdAddSearch_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddSearch_1.Size = New System.Drawing.Size(86, 6)
        Me._cmdAddSearch_1.TabIndex = 113
        Me._cmdAddSearch_1.Text = "Add"
        Me._cmdAddSearch_1.UseVisualStyleBackColor = False
        '
        '_cmdRemoveSearch_1
        '
        Me._cmdRemoveSearch_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdRemoveSearch_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdRemoveSearch_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdRemoveSearch_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveSearch.SetIndex(Me._cmdRemoveSearch_1, CType(1, Short))
        Me._cmdRemoveSearch_1.Location = New System.Drawing.Point(499, 6)
        Me._cmdRemoveSearch_1.Name = "_cmdRemoveSearch_1"
        Me._cmdRemoveSearch_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdRemoveSearch_1.Size = New System.Drawing.Size(86, 6)
        Me._cmdRemoveSearch_1.TabIndex = 114
        Me._cmdRemoveSearch_1.Text = "Remove"
        Me._cmdRemoveSearch_1.UseVisualStyleBackColor = False
        '
        '_vseSubTab_3
        '
        Me._vseSubTab_3.Caption = "Procedure Filter"
        Me._vseSubTab_3.Controls.Add(Me.lblPProviderReferring)
        Me._vseSubTab_3.Controls.Add(Me.cmdPClearProviderReferral)
        Me._vseSubTab_3.Controls.Add(Me.cmdPSearchProviderReffering)
        Me._vseSubTab_3.Controls.Add(Me.cboPProviderReferral)
        Me._vseSubTab_3.Controls.Add(Me._chkMostRecentRecord_1)
        Me._vseSubTab_3.Controls.Add(Me.cboPModifier)
        Me._vseSubTab_3.Controls.Add(Me.cboPDiagnosisCode)
        Me._vseSubTab_3.Controls.Add(Me.cboPPayer)
        Me._vseSubTab_3.Controls.Add(Me.cboPProvider)
        Me._vseSubTab_3.Controls.Add(Me._cmdProcedureTabClear_0)
        Me._vseSubTab_3.Controls.Add(Me._cmdProcedureTabClear_1)
        Me._vseSubTab_3.Controls.Add(Me._cmdProcedureTabClear_2)
        Me._vseSubTab_3.Controls.Add(Me._cmdProcedureTabClear_3)
        Me._vseSubTab_3.Controls.Add(Me._fraFilter_1)
        Me._vseSubTab_3.Controls.Add(Me._fraTimeFrame_1)
        Me._vseSubTab_3.Controls.Add(Me._cmbProcedureTabSearch_0)
        Me._vseSubTab_3.Controls.Add(Me._cmbProcedureTabSearch_1)
        Me._vseSubTab_3.Controls.Add(Me._cmbProcedureTabSearch_2)
        Me._vseSubTab_3.Controls.Add(Me._cmbProcedureTabSearch_3)
        Me._vseSubTab_3.Controls.Add(Me._lblP_7)
        Me._vseSubTab_3.Controls.Add(Me._lblP_8)
        Me._vseSubTab_3.Controls.Add(Me._lblP_10)
        Me._vseSubTab_3.Controls.Add(Me._lblP_9)
        Me._vseSubTab_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseSubTab_3.Location = New System.Drawing.Point(0, 0)
        Me._vseSubTab_3.Name = "_vseSubTab_3"
        Me._vseSubTab_3.Size = New System.Drawing.Size(591, 248)
        Me._vseSubTab_3.TabIndex = 115
        Me._vseSubTab_3.Text = "Procedure Filter"
        '
        'lblPProviderReferring
        '
        Me.lblPProviderReferring.BackColor = System.Drawing.SystemColors.Control
        Me.lblPProviderReferring.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPProviderReferring.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPProviderReferring.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPProviderReferring.Location = New System.Drawing.Point(356, 48)
        Me.lblPProviderReferring.Name = "lblPProviderReferring"
        Me.lblPProviderReferring.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPProviderReferring.Size = New System.Drawing.Size(132, 17)
        Me.lblPProviderReferring.TabIndex = 168
        Me.lblPProviderReferring.Text = "Referring Provider"
        '
        'cmdPClearProviderReferral
        '
        Me.cmdPClearProviderReferral.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPClearProviderReferral.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPClearProviderReferral.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPClearProviderReferral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPClearProviderReferral.Location = New System.Drawing.Point(536, 68)
        Me.cmdPClearProviderReferral.Name = "cmdPClearProviderReferral"
        Me.cmdPClearProviderReferral.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPClearProviderReferral.Size = New System.Drawing.Size(53, 24)
        Me.cmdPClearProviderReferral.TabIndex = 144
        Me.cmdPClearProviderReferral.Text = "Clear"
        Me.cmdPClearProviderReferral.UseVisualStyleBackColor = False
        '
        'cmdPSearchProviderReffering
        '
        Me.cmdPSearchProviderReffering.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPSearchProviderReffering.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPSearchProviderReffering.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPSearchProviderReffering.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPSearchProviderReffering.Location = New System.Drawing.Point(509, 68)
        Me.cmdPSearchProviderReffering.Name = "cmdPSearchProviderReffering"
        Me.cmdPSearchProviderReffering.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPSearchProviderReffering.Size = New System.Drawing.Size(26, 23)
        Me.cmdPSearchProviderReffering.TabIndex = 143
        Me.cmdPSearchProviderReffering.Text = "..."
        Me.cmdPSearchProviderReffering.UseVisualStyleBackColor = False
        '
        'cboPProviderReferral
        '
        Me.cboPProviderReferral.BackColor = System.Drawing.SystemColors.Window
        Me.cboPProviderReferral.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPProviderReferral.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPProviderReferral.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPProviderReferral.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPProviderReferral.Location = New System.Drawing.Point(356, 68)
        Me.cboPProviderReferral.Name = "cboPProviderReferral"
        Me.cboPProviderReferral.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPProviderReferral.Size = New System.Drawing.Size(148, 22)
        Me.cboPProviderReferral.TabIndex = 142
        '
        '_chkMostRecentRecord_1
        '
        Me._chkMostRecentRecord_1.AutoSize = True
        Me.chkMostRecentRecord.SetIndex(Me._chkMostRecentRecord_1, CType(1, Short))
        Me._chkMostRecentRecord_1.Location = New System.Drawing.Point(589, 160)
        Me._chkMostRecentRecord_1.Name = "_chkMostRecentRecord_1"
        Me._chkMostRecentRecord_1.Size = New System.Drawing.Size(130, 17)
        Me._chkMostRecentRecord_1.TabIndex = 164
        Me._chkMostRecentRecord_1.Text = "Most Recent Records"
        Me._chkMostRecentRecord_1.UseVisualStyleBackColor = True
        '
        'cboPModifier
        '
        Me.cboPModifier.BackColor = System.Drawing.SystemColors.Window
        Me.cboPModifier.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPModifier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPModifier.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPModifier.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPModifier.Location = New System.Drawing.Point(356, 116)
        Me.cboPModifier.Name = "cboPModifier"
        Me.cboPModifier.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPModifier.Size = New System.Drawing.Size(148, 22)
        Me.cboPModifier.TabIndex = 145
        '
        'cboPDiagnosisCode
        '
        Me.cboPDiagnosisCode.BackColor = System.Drawing.SystemColors.Window
        Me.cboPDiagnosisCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPDiagnosisCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPDiagnosisCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPDiagnosisCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPDiagnosisCode.Location = New System.Drawing.Point(356, 160)
        Me.cboPDiagnosisCode.Name = "cboPDiagnosisCode"
        Me.cboPDiagnosisCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPDiagnosisCode.Size = New System.Drawing.Size(148, 22)
        Me.cboPDiagnosisCode.TabIndex = 148
        '
        'cboPPayer
        '
        Me.cboPPayer.BackColor = System.Drawing.SystemColors.Window
        Me.cboPPayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPPayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPPayer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPPayer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPPayer.Location = New System.Drawing.Point(356, 206)
        Me.cboPPayer.Name = "cboPPayer"
        Me.cboPPayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPPayer.Size = New System.Drawing.Size(148, 22)
        Me.cboPPayer.TabIndex = 151
        '
        'cboPProvider
        '
        Me.cboPProvider.BackColor = System.Drawing.SystemColors.Window
        Me.cboPProvider.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPProvider.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPProvider.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPProvider.Location = New System.Drawing.Point(356, 24)
        Me.cboPProvider.Name = "cboPProvider"
        Me.cboPProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPProvider.Size = New System.Drawing.Size(148, 22)
        Me.cboPProvider.TabIndex = 139
        '
        '_cmdProcedureTabClear_0
        '
        Me._cmdProcedureTabClear_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdProcedureTabClear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdProcedureTabClear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdProcedureTabClear_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcedureTabClear.SetIndex(Me._cmdProcedureTabClear_0, CType(0, Short))
        Me._cmdProcedureTabClear_0.Location = New System.Drawing.Point(536, 116)
        Me._cmdProcedureTabClear_0.Name = "_cmdProcedureTabClear_0"
        Me._cmdProcedureTabClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdProcedureTabClear_0.Size = New System.Drawing.Size(53, 24)
        Me._cmdProcedureTabClear_0.TabIndex = 147
        Me._cmdProcedureTabClear_0.Text = "Clear"
        Me._cmdProcedureTabClear_0.UseVisualStyleBackColor = False
        '
        '_cmdProcedureTabClear_1
        '
        Me._cmdProcedureTabClear_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdProcedureTabClear_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdProcedureTabClear_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdProcedureTabClear_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcedureTabClear.SetIndex(Me._cmdProcedureTabClear_1, CType(1, Short))
        Me._cmdProcedureTabClear_1.Location = New System.Drawing.Point(536, 160)
        Me._cmdProcedureTabClear_1.Name = "_cmdProcedureTabClear_1"
        Me._cmdProcedureTabClear_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdProcedureTabClear_1.Size = New System.Drawing.Size(53, 24)
        Me._cmdProcedureTabClear_1.TabIndex = 150
        Me._cmdProcedureTabClear_1.Text = "Clear"
        Me._cmdProcedureTabClear_1.UseVisualStyleBackColor = False
        '
        '_cmdProcedureTabClear_2
        '
        Me._cmdProcedureTabClear_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmdProcedureTabClear_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdProcedureTabClear_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdProcedureTabClear_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcedureTabClear.SetIndex(Me._cmdProcedureTabClear_2, CType(2, Short))
        Me._cmdProcedureTabClear_2.Location = New System.Drawing.Point(536, 24)
        Me._cmdProcedureTabClear_2.Name = "_cmdProcedureTabClear_2"
        Me._cmdProcedureTabClear_2.RightToLeft = System.Windows.Forms.RightToLeft.No
    End Sub

End Class
