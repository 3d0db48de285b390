Partial Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAMPerson))
        _lstSearchUD_2.Name = "_lstSearchUD_2"
        _lstSearchUD_2.Parent = Me
        _lstSearchUD_2.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        _lstSearchUD_2.ScrollTips = False
        Me._lstSearchUD_2.Size = New System.Drawing.Size(41, 27)
        Me._lstSearchUD_2.TabIndex = 131
        _lstSearchUD_2.UseManualScrolls = False
        Me._lstSearchUD_2.Visible = False
        _lstSearchUD_1.AutoIndexResetTopDown = True
        _lstSearchUD_1.AutoKeySearch = False
        _lstSearchUD_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _lstSearchUD_1.CellEditLimit = 0
        _lstSearchUD_1.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.cmAlphaNumeric
        _lstSearchUD_1.HotTracking = False
        _lstSearchUD_1.IgnoreSearchEvents = False
        _lstSearchUD_1.IsSizing = False
        Me._lstSearchUD_1.Location = New System.Drawing.Point(299, 558)
        Me._lstSearchUD_1.Name = "_lstSearchUD_1"
        _lstSearchUD_1.Parent = Me
        _lstSearchUD_1.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        _lstSearchUD_1.ScrollTips = False
        Me._lstSearchUD_1.Size = New System.Drawing.Size(41, 27)
        Me._lstSearchUD_1.TabIndex = 130
        _lstSearchUD_1.UseManualScrolls = False
        Me._lstSearchUD_1.Visible = False
        _lstSearchUD_0.AutoIndexResetTopDown = True
        _lstSearchUD_0.AutoKeySearch = False
        _lstSearchUD_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        _lstSearchUD_0.CellEditLimit = 0
        _lstSearchUD_0.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.cmAlphaNumeric
        _lstSearchUD_0.HotTracking = False
        _lstSearchUD_0.IgnoreSearchEvents = False
        _lstSearchUD_0.IsSizing = False
        Me._lstSearchUD_0.Location = New System.Drawing.Point(239, 563)
        Me._lstSearchUD_0.Name = "_lstSearchUD_0"
        _lstSearchUD_0.Parent = Me
        _lstSearchUD_0.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        _lstSearchUD_0.ScrollTips = False
        Me._lstSearchUD_0.Size = New System.Drawing.Size(49, 27)
        Me._lstSearchUD_0.TabIndex = 129
        _lstSearchUD_0.UseManualScrolls = False
        Me._lstSearchUD_0.Visible = False
        Me.txtNickname.AcceptsReturn = True
        Me.txtNickname.BackColor = System.Drawing.SystemColors.Window
        Me.txtNickname.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNickname.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNickname.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNickname.Location = New System.Drawing.Point(545, 25)
        Me.txtNickname.MaxLength = 0
        Me.txtNickname.Name = "txtNickname"
        Me.txtNickname.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNickname.Size = New System.Drawing.Size(85, 20)
        Me.txtNickname.TabIndex = 152
        Me.tmrSearchUDS.Interval = 1
        Me.txtSSN.AcceptsReturn = True
        Me.txtSSN.AllowCharacterTableCharacters = False
        Me.txtSSN.AllowPromptAsInput = False
        Me.txtSSN.AllowSpaces = False
        Me.txtSSN.AnyCharacter = False
        Me.txtSSN.CapitalizeFirsCharacterofWords = True
        Me.txtSSN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSSN.HidePromptOnLeave = True
        Me.txtSSN.Location = New System.Drawing.Point(8, 62)
        Me.txtSSN.LowerCaseathruz = False
        Me.txtSSN.Name = "txtSSN"
        Me.txtSSN.Numeric0thru9 = False
        Me.txtSSN.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtSSN.Size = New System.Drawing.Size(75, 20)
        Me.txtSSN.TabIndex = 122
        Me.txtSSN.UpperCaseAthruZ = False
        Me.cmdCopyDemo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCopyDemo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCopyDemo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopyDemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopyDemo.Location = New System.Drawing.Point(257, 532)
        Me.cmdCopyDemo.Name = "cmdCopyDemo"
        Me.cmdCopyDemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCopyDemo.Size = New System.Drawing.Size(75, 27)
        Me.cmdCopyDemo.TabIndex = 120
        Me.cmdCopyDemo.Text = "Copy"
        Me.cmdCopyDemo.UseVisualStyleBackColor = False
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(425, 532)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(75, 27)
        Me.cmdDelete.TabIndex = 115
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        Me.cmdChange.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChange.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChange.Location = New System.Drawing.Point(345, 532)
        Me.cmdChange.Name = "cmdChange"
        Me.cmdChange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdChange.Size = New System.Drawing.Size(75, 27)
        Me.cmdChange.TabIndex = 114
        Me.cmdChange.Text = "Change"
        Me.cmdChange.UseVisualStyleBackColor = False
        Me.cmdAccount.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAccount.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAccount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAccount.Location = New System.Drawing.Point(94, 532)
        Me.cmdAccount.Name = "cmdAccount"
        Me.cmdAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAccount.Size = New System.Drawing.Size(75, 27)
        Me.cmdAccount.TabIndex = 113
        Me.cmdAccount.Text = "&Account"
        Me.cmdAccount.UseVisualStyleBackColor = False
        Me.cmdIns.BackColor = System.Drawing.SystemColors.Control
        Me.cmdIns.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdIns.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIns.Location = New System.Drawing.Point(12, 532)
        Me.cmdIns.Name = "cmdIns"
        Me.cmdIns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdIns.Size = New System.Drawing.Size(75, 27)
        Me.cmdIns.TabIndex = 112
        Me.cmdIns.Text = "&Insurance"
        Me.cmdIns.UseVisualStyleBackColor = False
        Me.tmrSearch.Interval = 1
        Me.tmrSearchDental.Interval = 1
        Me.txtPrev.AcceptsReturn = True
        Me.txtPrev.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrev.Location = New System.Drawing.Point(454, 25)
        Me.txtPrev.MaxLength = 0
        Me.txtPrev.Name = "txtPrev"
        Me.txtPrev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrev.Size = New System.Drawing.Size(85, 20)
        Me.txtPrev.TabIndex = 72
        Me.txtMiddle.AcceptsReturn = True
        Me.txtMiddle.BackColor = System.Drawing.SystemColors.Window
        Me.txtMiddle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMiddle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMiddle.Location = New System.Drawing.Point(303, 25)
        Me.txtMiddle.MaxLength = 0
        Me.txtMiddle.Name = "txtMiddle"
        Me.txtMiddle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMiddle.Size = New System.Drawing.Size(85, 20)
        Me.txtMiddle.TabIndex = 71
        Me.txtFirst.AcceptsReturn = True
        Me.txtFirst.BackColor = System.Drawing.SystemColors.Window
        Me.txtFirst.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirst.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFirst.Location = New System.Drawing.Point(187, 25)
        Me.txtFirst.MaxLength = 0
        Me.txtFirst.Name = "txtFirst"
        Me.txtFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFirst.Size = New System.Drawing.Size(110, 20)
        Me.txtFirst.TabIndex = 70
        Me.txtLast.AcceptsReturn = True
        Me.txtLast.BackColor = System.Drawing.SystemColors.Window
        Me.txtLast.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLast.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLast.Location = New System.Drawing.Point(71, 25)
        Me.txtLast.MaxLength = 0
        Me.txtLast.Name = "txtLast"
        Me.txtLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLast.Size = New System.Drawing.Size(110, 20)
        Me.txtLast.TabIndex = 69
        Me.txtMedRec.AcceptsReturn = True
        Me.txtMedRec.BackColor = System.Drawing.SystemColors.Window
        Me.txtMedRec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMedRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMedRec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMedRec.Location = New System.Drawing.Point(301, 62)
        Me.txtMedRec.MaxLength = 0
        Me.txtMedRec.Name = "txtMedRec"
        Me.txtMedRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMedRec.Size = New System.Drawing.Size(98, 20)
        Me.txtMedRec.TabIndex = 68
        Me.txtMedRec.Visible = False
        Me.cmdChart.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChart.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChart.Location = New System.Drawing.Point(176, 532)
        Me.cmdChart.Name = "cmdChart"
        Me.cmdChart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdChart.Size = New System.Drawing.Size(75, 27)
        Me.cmdChart.TabIndex = 67
        Me.cmdChart.Text = "C&hart"
        Me.cmdChart.UseVisualStyleBackColor = False
        Me.txtAge.AcceptsReturn = True
        Me.txtAge.BackColor = System.Drawing.SystemColors.Window
        Me.txtAge.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAge.Enabled = False
        Me.txtAge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAge.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAge.Location = New System.Drawing.Point(179, 62)
        Me.txtAge.MaxLength = 0
        Me.txtAge.Name = "txtAge"
        Me.txtAge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAge.Size = New System.Drawing.Size(54, 20)
        Me.txtAge.TabIndex = 66
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(587, 532)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(506, 532)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        Me.tabPerson.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.tabPerson.CurrTab = 1
        Me.tabPerson.FlatMode = False
        Me.tabPerson.Location = New System.Drawing.Point(8, 88)
        Me.tabPerson.MinTabWidth = 60
        Me.tabPerson.MultiRow = False
        Me.tabPerson.Name = "tabPerson"
        Me.tabPerson.Processing = False
        Me.tabPerson.Size = New System.Drawing.Size(652, 438)
        Me.tabPerson.TabIndex = 10
        Me.tabPerson.TabPages.Add(Me._vsView_0)
        Me.tabPerson.TabPages.Add(Me._vsView_1)
        Me.tabPerson.TabPages.Add(Me._vsView_2)
        Me.tabPerson.TabPages.Add(Me._vsView_3)
        Me.tabPerson.TabPages.Add(Me._vsView_4)
        Me.tabPerson.TabPages.Add(Me._vsView_5)
        Me.tabPerson.TabPages.Add(Me._vsView_6)
        Me.tabPerson.TabPages.Add(Me._vsView_8)
        Me.tabPerson.TabPages.Add(Me.VSViewPort1)
        Me.tabPerson.TabPages.Add(Me._vsView_7)
        Me.tabPerson.TabsPerPage = 3
        '
        '_vsView_0
        '
        Me._vsView_0.Caption = "&Demographics"
        Me._vsView_0.Controls.Add(Me.lblNotificPrefSeparator)
        Me._vsView_0.Controls.Add(Me.panelNotificationPref)
        Me._vsView_0.Controls.Add(Me.lblPhoneEmailNotification)
        Me._vsView_0.Controls.Add(Me.imgVoiceCP)
        Me._vsView_0.Controls.Add(Me.imgVoiceSHP)
        Me._vsView_0.Controls.Add(Me.imgPhoneSHP)
        Me._vsView_0.Controls.Add(Me.imgPhoneAP)
        Me._vsView_0.Controls.Add(Me.imgVoiceAP)
        Me._vsView_0.Controls.Add(Me.imgVoiceDP)
        Me._vsView_0.Controls.Add(Me.imgSmsSHP)
        Me._vsView_0.Controls.Add(Me.imgSmsAP)
        Me._vsView_0.Controls.Add(Me.imgSmsDP)
        Me._vsView_0.Controls.Add(Me.imgSmsHP)
        Me._vsView_0.Controls.Add(Me.txtNotification)
        Me._vsView_0.Controls.Add(Me.imgEmail)
        Me._vsView_0.Controls.Add(Me.imgPhoneCP)
        Me._vsView_0.Controls.Add(Me.imgPhoneDP)
        Me._vsView_0.Controls.Add(Me.imgSmsCP)
        Me._vsView_0.Controls.Add(Me.imgVoiceHP)
        Me._vsView_0.Controls.Add(Me.imgPhoneHP)
        Me._vsView_0.Controls.Add(Me.cmdPDPLookup)
        Me._vsView_0.Controls.Add(Me.cmdPCPLookup)
        Me._vsView_0.Controls.Add(Me._txtContactPhone_0)
        Me._vsView_0.Controls.Add(Me._lblLabel_48)
        Me._vsView_0.Controls.Add(Me.cboSecAddressType)
        Me._vsView_0.Controls.Add(Me.Label2)
        Me._vsView_0.Controls.Add(Me.cboAddressType)
        Me._vsView_0.Controls.Add(Me.lblAddressType)
        Me._vsView_0.Controls.Add(Me.chkEnterpriseChart)
        Me._vsView_0.Controls.Add(Me.chkExpired)
        Me._vsView_0.Controls.Add(Me._txtContactComment_5)
        Me._vsView_0.Controls.Add(Me._cmdContact_5)
        Me._vsView_0.Controls.Add(Me._txtContactPhone_4)
        Me._vsView_0.Controls.Add(Me._txtContactExt_2)
        Me._vsView_0.Controls.Add(Me._txtContactExt_1)
        Me._vsView_0.Controls.Add(Me.txtContactEmail)
        Me._vsView_0.Controls.Add(Me._txtContactComment_0)
        Me._vsView_0.Controls.Add(Me._txtContactComment_1)
        Me._vsView_0.Controls.Add(Me._txtContactComment_2)
        Me._vsView_0.Controls.Add(Me._txtContactComment_3)
        Me._vsView_0.Controls.Add(Me._lstSearchUD_11)
        Me._vsView_0.Controls.Add(Me._txtContactComment_4)
        Me._vsView_0.Controls.Add(Me.chkContactSysAlert)
        Me._vsView_0.Controls.Add(Me._cmdContact_0)
        Me._vsView_0.Controls.Add(Me._cmdContact_1)
        Me._vsView_0.Controls.Add(Me._cmdContact_2)
        Me._vsView_0.Controls.Add(Me._cmdContact_3)
        Me._vsView_0.Controls.Add(Me._cmdContact_4)
        Me._vsView_0.Controls.Add(Me._cmdPromote_1)
        Me._vsView_0.Controls.Add(Me._cmdDemote_0)
        Me._vsView_0.Controls.Add(Me._cmdPromote_0)
        Me._vsView_0.Controls.Add(Me._cmdDemote_1)
        Me._vsView_0.Controls.Add(Me._txtContactPhone_1)
        Me._vsView_0.Controls.Add(Me._txtContactPhone_2)
        Me._vsView_0.Controls.Add(Me._txtContactPhone_3)
        Me._vsView_0.Controls.Add(Me._lblLabel_55)
        Me._vsView_0.Controls.Add(Me._lblLabel_56)
        Me._vsView_0.Controls.Add(Me.lblComment)
        Me._vsView_0.Controls.Add(Me.lblImageNotification)
        Me._vsView_0.Controls.Add(Me.cboEthnicity)
        Me._vsView_0.Controls.Add(Me._lblLabel_58)
        Me._vsView_0.Controls.Add(Me.cmdPrimaryDental)
        Me._vsView_0.Controls.Add(Me.lblPDP)
        Me._vsView_0.Controls.Add(Me.txtPDP)
        Me._vsView_0.Controls.Add(Me.txtMothersMaidenName)
        Me._vsView_0.Controls.Add(Me._lblLabel_57)
        Me._vsView_0.Controls.Add(Me.txtIntWorkPhone)
        Me._vsView_0.Controls.Add(Me.txtIntHomePhone)
        Me._vsView_0.Controls.Add(Me.cboCommCode)
        Me._vsView_0.Controls.Add(Me.cmdPrimaryCare)
        Me._vsView_0.Controls.Add(Me._txtZip_0)
        Me._vsView_0.Controls.Add(Me._txtCity_1)
        Me._vsView_0.Controls.Add(Me._txtAddress2_1)
        Me._vsView_0.Controls.Add(Me._txtAddress1_1)
        Me._vsView_0.Controls.Add(Me._txtAddress1_0)
        Me._vsView_0.Controls.Add(Me._txtAddress2_0)
        Me._vsView_0.Controls.Add(Me._txtCity_0)
        Me._vsView_0.Controls.Add(Me.chkSmoker)
        Me._vsView_0.Controls.Add(Me.cboRace)
        Me._vsView_0.Controls.Add(Me.cboLang)
        Me._vsView_0.Controls.Add(Me.cboReligion)
        Me._vsView_0.Controls.Add(Me.cboChurch)
        Me._vsView_0.Controls.Add(Me.cboMrtlStat)
        Me._vsView_0.Controls.Add(Me.cboStudStat)
        Me._vsView_0.Controls.Add(Me.txtExpDate)
        Me._vsView_0.Controls.Add(Me._cmdWhoWhen_2)
        Me._vsView_0.Controls.Add(Me.txtIntZip)
        Me._vsView_0.Controls.Add(Me._cboState_0)
        Me._vsView_0.Controls.Add(Me._cboCountry_0)
        Me._vsView_0.Controls.Add(Me._cboCounty_0)
        Me._vsView_0.Controls.Add(Me._cboState_1)
        Me._vsView_0.Controls.Add(Me._cboCountry_1)
        Me._vsView_0.Controls.Add(Me._cboCounty_1)
        Me._vsView_0.Controls.Add(Me._txtZip_1)
        Me._vsView_0.Controls.Add(Me.cboContactPref)
        Me._vsView_0.Controls.Add(Me._lblLabel_47)
        Me._vsView_0.Controls.Add(Me._lblLabel_44)
        Me._vsView_0.Controls.Add(Me._lblLabel_42)
        Me._vsView_0.Controls.Add(Me._lblLabel_41)
        Me._vsView_0.Controls.Add(Me._lblLabel_40)
        Me._vsView_0.Controls.Add(Me._lblLabel_39)
        Me._vsView_0.Controls.Add(Me._lblLabel_38)
        Me._vsView_0.Controls.Add(Me._lblLabel_37)
        Me._vsView_0.Controls.Add(Me._lblLabel_36)
        Me._vsView_0.Controls.Add(Me._lblLabel_35)
        Me._vsView_0.Controls.Add(Me._lblLabel_8)
        Me._vsView_0.Controls.Add(Me._lblLabel_9)
        Me._vsView_0.Controls.Add(Me._lblLabel_10)
        Me._vsView_0.Controls.Add(Me._lblLabel_11)
        Me._vsView_0.Controls.Add(Me._lblLabel_12)
        Me._vsView_0.Controls.Add(Me._lblLabel_20)
        Me._vsView_0.Controls.Add(Me._lblLabel_33)
        Me._vsView_0.Controls.Add(Me._lblLabel_32)
        Me._vsView_0.Controls.Add(Me._lblLabel_13)
        Me._vsView_0.Controls.Add(Me._lblLabel_22)
        Me._vsView_0.Controls.Add(Me._lblLabel_23)
        Me._vsView_0.Controls.Add(Me._lblLabel_21)
        Me._vsView_0.Controls.Add(Me._lblLabel_16)
        Me._vsView_0.Controls.Add(Me._lblLabel_31)
        Me._vsView_0.Controls.Add(Me._lblLabel_18)
        Me._vsView_0.Controls.Add(Me._lblLabel_19)
        Me._vsView_0.Controls.Add(Me.txtPCP)
        Me._vsView_0.Controls.Add(Me.lblCommCode)
        Me._vsView_0.Controls.Add(Me._lblLabel_59)
        Me._vsView_0.Controls.Add(Me._lblLabel_50)
        Me._vsView_0.Controls.Add(Me._lblLabel_51)
        Me._vsView_0.Controls.Add(Me._lblLabel_52)
        Me._vsView_0.Controls.Add(Me._lblLabel_53)
        Me._vsView_0.Controls.Add(Me._lblLabel_54)
        Me._vsView_0.Controls.Add(Me.chkVet)
        Me._vsView_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vsView_0.Location = New System.Drawing.Point(0, 0)
        Me._vsView_0.Name = "_vsView_0"
        Me._vsView_0.Size = New System.Drawing.Size(648, 414)
        Me._vsView_0.TabIndex = 13
        Me._vsView_0.Text = "&Demographics"
        '
        'lblNotificPrefSeparator
        '
        Me.lblNotificPrefSeparator.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNotificPrefSeparator.Location = New System.Drawing.Point(148, 225)
        Me.lblNotificPrefSeparator.Name = "lblNotificPrefSeparator"
        Me.lblNotificPrefSeparator.Size = New System.Drawing.Size(490, 2)
        Me.lblNotificPrefSeparator.TabIndex = 275
        Me.lblNotificPrefSeparator.Visible = False
        '
        'panelNotificationPref
        '
        Me.panelNotificationPref.Controls.Add(Me.lblCheckBoxNotification)
        Me.panelNotificationPref.Controls.Add(Me.imgVoiceChk)
        Me.panelNotificationPref.Controls.Add(Me.imgSmsChk)
        Me.panelNotificationPref.Controls.Add(Me.imgPhoneChk)
        Me.panelNotificationPref.Controls.Add(Me.imgEmailChk)
        Me.panelNotificationPref.Controls.Add(Me.chkOptOut)
        Me.panelNotificationPref.Controls.Add(Me.chkEmail)
        Me.panelNotificationPref.Controls.Add(Me.chkPhoneCall)
        Me.panelNotificationPref.Controls.Add(Me.chkPortal)
        Me.panelNotificationPref.Controls.Add(Me.chkSMS)
        Me.panelNotificationPref.Controls.Add(Me.chkVoice)
        Me.panelNotificationPref.Location = New System.Drawing.Point(3, 232)
        Me.panelNotificationPref.Name = "panelNotificationPref"
        Me.panelNotificationPref.Size = New System.Drawing.Size(640, 22)
        Me.panelNotificationPref.TabIndex = 274
        Me.panelNotificationPref.Visible = False
        '
        'lblCheckBoxNotification
        '
        Me.lblCheckBoxNotification.AutoSize = True
        Me.lblCheckBoxNotification.BackColor = System.Drawing.SystemColors.Control
        Me.lblCheckBoxNotification.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCheckBoxNotification.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCheckBoxNotification.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckBoxNotification.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCheckBoxNotification.Location = New System.Drawing.Point(8, 5)
        Me.lblCheckBoxNotification.Name = "lblCheckBoxNotification"
        Me.lblCheckBoxNotification.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCheckBoxNotification.Size = New System.Drawing.Size(71, 13)
        Me.lblCheckBoxNotification.TabIndex = 283
        Me.lblCheckBoxNotification.Text = "Notifications :"
        '
        'imgVoiceChk
        '
        Me.imgVoiceChk.Location = New System.Drawing.Point(607, 2)
        Me.imgVoiceChk.Name = "imgVoiceChk"
        Me.imgVoiceChk.Size = New System.Drawing.Size(20, 18)
        Me.imgVoiceChk.TabIndex = 282
        Me.imgVoiceChk.TabStop = False
        Me.imgVoiceChk.Visible = False
        '
        'imgSmsChk
        '
        Me.imgSmsChk.Location = New System.Drawing.Point(480, 2)
        Me.imgSmsChk.Name = "imgSmsChk"
        Me.imgSmsChk.Size = New System.Drawing.Size(20, 18)
        Me.imgSmsChk.TabIndex = 281
        Me.imgSmsChk.TabStop = False
        Me.imgSmsChk.Visible = False
        '
        'imgPhoneChk
        '
        Me.imgPhoneChk.Location = New System.Drawing.Point(317, 2)
        Me.imgPhoneChk.Name = "imgPhoneChk"
        Me.imgPhoneChk.Size = New System.Drawing.Size(20, 18)
        Me.imgPhoneChk.TabIndex = 280
        Me.imgPhoneChk.TabStop = False
        Me.imgPhoneChk.Visible = False
        '
        'imgEmailChk
        '
        Me.imgEmailChk.Location = New System.Drawing.Point(214, 3)
        Me.imgEmailChk.Name = "imgEmailChk"
        Me.imgEmailChk.Size = New System.Drawing.Size(20, 18)
        Me.imgEmailChk.TabIndex = 279
        Me.imgEmailChk.TabStop = False
        Me.imgEmailChk.Visible = False
        '
        'chkOptOut
        '
        Me.chkOptOut.BackColor = System.Drawing.SystemColors.Control
        Me.chkOptOut.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOptOut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOptOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOptOut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOptOut.Location = New System.Drawing.Point(95, 2)
        Me.chkOptOut.Name = "chkOptOut"
        Me.chkOptOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOptOut.Size = New System.Drawing.Size(65, 18)
        Me.chkOptOut.TabIndex = 274
        Me.chkOptOut.Text = "Opt out"
        Me.chkOptOut.UseVisualStyleBackColor = False
        '
        'chkEmail
        '
        Me.chkEmail.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEmail.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmail.Location = New System.Drawing.Point(160, 2)
        Me.chkEmail.Name = "chkEmail"
        Me.chkEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEmail.Size = New System.Drawing.Size(54, 18)
        Me.chkEmail.TabIndex = 273
        Me.chkEmail.Text = "Email"
        Me.chkEmail.UseVisualStyleBackColor = False
        Me.chkEmail.Visible = False
        '
        'chkPhoneCall
        '
        Me.chkPhoneCall.BackColor = System.Drawing.SystemColors.Control
        Me.chkPhoneCall.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPhoneCall.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPhoneCall.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPhoneCall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPhoneCall.Location = New System.Drawing.Point(238, 2)
        Me.chkPhoneCall.Name = "chkPhoneCall"
        Me.chkPhoneCall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPhoneCall.Size = New System.Drawing.Size(77, 18)
        Me.chkPhoneCall.TabIndex = 275
        Me.chkPhoneCall.Text = "Phone call"
        Me.chkPhoneCall.UseVisualStyleBackColor = False
        Me.chkPhoneCall.Visible = False
        '
        'chkPortal
        '
        Me.chkPortal.BackColor = System.Drawing.SystemColors.Control
        Me.chkPortal.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPortal.Enabled = False
        Me.chkPortal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPortal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPortal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPortal.Location = New System.Drawing.Point(344, 2)
        Me.chkPortal.Name = "chkPortal"
        Me.chkPortal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPortal.Size = New System.Drawing.Size(55, 18)
        Me.chkPortal.TabIndex = 276
        Me.chkPortal.Text = "Portal"
        Me.chkPortal.UseVisualStyleBackColor = False
        Me.chkPortal.Visible = False
        '
        'chkSMS
        '
        Me.chkSMS.BackColor = System.Drawing.SystemColors.Control
        Me.chkSMS.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSMS.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSMS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSMS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSMS.Location = New System.Drawing.Point(399, 2)
        Me.chkSMS.Name = "chkSMS"
        Me.chkSMS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSMS.Size = New System.Drawing.Size(79, 18)
        Me.chkSMS.TabIndex = 277
        Me.chkSMS.Text = "SMS (Text)"
        Me.chkSMS.UseVisualStyleBackColor = False
        Me.chkSMS.Visible = False
        '
        'chkVoice
        '
        Me.chkVoice.BackColor = System.Drawing.SystemColors.Control
        Me.chkVoice.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkVoice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkVoice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVoice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVoice.Location = New System.Drawing.Point(505, 2)
        Me.chkVoice.Name = "chkVoice"
        Me.chkVoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkVoice.Size = New System.Drawing.Size(102, 18)
        Me.chkVoice.TabIndex = 278
        Me.chkVoice.Text = "Voice reminders"
        Me.chkVoice.UseVisualStyleBackColor = False
        Me.chkVoice.Visible = False
        '
        'lblPhoneEmailNotification
        '
        Me.lblPhoneEmailNotification.AutoSize = True
        Me.lblPhoneEmailNotification.BackColor = System.Drawing.SystemColors.Control
        Me.lblPhoneEmailNotification.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPhoneEmailNotification.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPhoneEmailNotification.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhoneEmailNotification.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPhoneEmailNotification.Location = New System.Drawing.Point(10, 218)
        Me.lblPhoneEmailNotification.Name = "lblPhoneEmailNotification"
        Me.lblPhoneEmailNotification.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPhoneEmailNotification.Size = New System.Drawing.Size(138, 13)
        Me.lblPhoneEmailNotification.TabIndex = 273
        Me.lblPhoneEmailNotification.Text = "Phone/Email && Notifications"
        Me.lblPhoneEmailNotification.Visible = False
        '
        'imgVoiceCP
        '
        Me.imgVoiceCP.Location = New System.Drawing.Point(483, 392)
        Me.imgVoiceCP.Name = "imgVoiceCP"
        Me.imgVoiceCP.Size = New System.Drawing.Size(20, 18)
        Me.imgVoiceCP.TabIndex = 264
        Me.imgVoiceCP.TabStop = False
        Me.imgVoiceCP.Visible = False
        '
        'imgVoiceSHP
        '
        Me.imgVoiceSHP.Location = New System.Drawing.Point(483, 344)
        Me.imgVoiceSHP.Name = "imgVoiceSHP"
        Me.imgVoiceSHP.Size = New System.Drawing.Size(20, 18)
        Me.imgVoiceSHP.TabIndex = 263
        Me.imgVoiceSHP.TabStop = False
        Me.imgVoiceSHP.Visible = False
        '
        'imgPhoneSHP
        '
        Me.imgPhoneSHP.Location = New System.Drawing.Point(458, 344)
        Me.imgPhoneSHP.Name = "imgPhoneSHP"
        Me.imgPhoneSHP.Size = New System.Drawing.Size(20, 18)
        Me.imgPhoneSHP.TabIndex = 262
        Me.imgPhoneSHP.TabStop = False
        Me.imgPhoneSHP.Visible = False
        '
        'imgPhoneAP
        '
        Me.imgPhoneAP.Location = New System.Drawing.Point(458, 320)
        Me.imgPhoneAP.Name = "imgPhoneAP"
        Me.imgPhoneAP.Size = New System.Drawing.Size(20, 18)
        Me.imgPhoneAP.TabIndex = 261
        Me.imgPhoneAP.TabStop = False
        Me.imgPhoneAP.Visible = False
        '
        'imgVoiceAP
        '
        Me.imgVoiceAP.Location = New System.Drawing.Point(483, 320)
        Me.imgVoiceAP.Name = "imgVoiceAP"
        Me.imgVoiceAP.Size = New System.Drawing.Size(20, 18)
        Me.imgVoiceAP.TabIndex = 260
        Me.imgVoiceAP.TabStop = False
        Me.imgVoiceAP.Visible = False
        '
        'imgVoiceDP
        '
        Me.imgVoiceDP.Location = New System.Drawing.Point(483, 296)
        Me.imgVoiceDP.Name = "imgVoiceDP"
        Me.imgVoiceDP.Size = New System.Drawing.Size(20, 18)
        Me.imgVoiceDP.TabIndex = 259
        Me.imgVoiceDP.TabStop = False
        Me.imgVoiceDP.Visible = False
        '
        'imgSmsSHP
        '
        Me.imgSmsSHP.Location = New System.Drawing.Point(508, 344)
        Me.imgSmsSHP.Name = "imgSmsSHP"
        Me.imgSmsSHP.Size = New System.Drawing.Size(20, 18)
        Me.imgSmsSHP.TabIndex = 258
        Me.imgSmsSHP.TabStop = False
        Me.imgSmsSHP.Visible = False
        '
        'imgSmsAP
        '
        Me.imgSmsAP.Location = New System.Drawing.Point(508, 320)
        Me.imgSmsAP.Name = "imgSmsAP"
        Me.imgSmsAP.Size = New System.Drawing.Size(20, 18)
        Me.imgSmsAP.TabIndex = 257
        Me.imgSmsAP.TabStop = False
        Me.imgSmsAP.Visible = False
        '
        'imgSmsDP
        '
        Me.imgSmsDP.Location = New System.Drawing.Point(508, 296)
        Me.imgSmsDP.Name = "imgSmsDP"
        Me.imgSmsDP.Size = New System.Drawing.Size(20, 18)
        Me.imgSmsDP.TabIndex = 256
        Me.imgSmsDP.TabStop = False
        Me.imgSmsDP.Visible = False
        '
        'imgSmsHP
        '
        Me.imgSmsHP.Location = New System.Drawing.Point(508, 272)
        Me.imgSmsHP.Name = "imgSmsHP"
        Me.imgSmsHP.Size = New System.Drawing.Size(20, 18)
        Me.imgSmsHP.TabIndex = 255
        Me.imgSmsHP.TabStop = False
        Me.imgSmsHP.Visible = False
        '
        'txtNotification
        '
        Me.txtNotification.Location = New System.Drawing.Point(610, 194)
        Me.txtNotification.Name = "txtNotification"
        Me.txtNotification.Size = New System.Drawing.Size(17, 20)
        Me.txtNotification.TabIndex = 254
        Me.txtNotification.Visible = False
        '
        'imgEmail
        '
        Me.imgEmail.Location = New System.Drawing.Point(458, 368)
        Me.imgEmail.Name = "imgEmail"
        Me.imgEmail.Size = New System.Drawing.Size(20, 18)
        Me.imgEmail.TabIndex = 252
        Me.imgEmail.TabStop = False
        Me.imgEmail.Visible = False
        '
        'imgPhoneCP
        '
        Me.imgPhoneCP.Location = New System.Drawing.Point(458, 392)
        Me.imgPhoneCP.Name = "imgPhoneCP"
        Me.imgPhoneCP.Size = New System.Drawing.Size(20, 18)
        Me.imgPhoneCP.TabIndex = 251
        Me.imgPhoneCP.TabStop = False
        Me.imgPhoneCP.Visible = False
        '
        'imgPhoneDP
        '
        Me.imgPhoneDP.Location = New System.Drawing.Point(458, 296)
        Me.imgPhoneDP.Name = "imgPhoneDP"
        Me.imgPhoneDP.Size = New System.Drawing.Size(20, 18)
        Me.imgPhoneDP.TabIndex = 250
        Me.imgPhoneDP.TabStop = False
        Me.imgPhoneDP.Visible = False
        '
        'imgSmsCP
        '
        Me.imgSmsCP.Location = New System.Drawing.Point(508, 392)
        Me.imgSmsCP.Name = "imgSmsCP"
        Me.imgSmsCP.Size = New System.Drawing.Size(20, 18)
        Me.imgSmsCP.TabIndex = 249
        Me.imgSmsCP.TabStop = False
        Me.imgSmsCP.Visible = False
        '
        'imgVoiceHP
        '
        Me.imgVoiceHP.Location = New System.Drawing.Point(483, 272)
        Me.imgVoiceHP.Name = "imgVoiceHP"
        Me.imgVoiceHP.Size = New System.Drawing.Size(20, 18)
        Me.imgVoiceHP.TabIndex = 248
        Me.imgVoiceHP.TabStop = False
        Me.imgVoiceHP.Visible = False
        '
        'imgPhoneHP
        '
        Me.imgPhoneHP.Location = New System.Drawing.Point(458, 272)
        Me.imgPhoneHP.Name = "imgPhoneHP"
        Me.imgPhoneHP.Size = New System.Drawing.Size(20, 18)
        Me.imgPhoneHP.TabIndex = 225
        Me.imgPhoneHP.TabStop = False
        Me.imgPhoneHP.Visible = False
        '
        'cmdPDPLookup
        '
        Me.cmdPDPLookup.BorderWidth = 0
        Me.cmdPDPLookup.CellCount = 0
        Me.cmdPDPLookup.CellHeight = 0
        Me.cmdPDPLookup.CellIndex = 0
        Me.cmdPDPLookup.CellLeft = 0
        Me.cmdPDPLookup.CellTop = 0
        Me.cmdPDPLookup.CellWidth = 0
        Me.cmdPDPLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPDPLookup.Image = CType(resources.GetObject("cmdPDPLookup.Image"), System.Drawing.Image)
        Me.cmdPDPLookup.IsComboButton = False
        Me.cmdPDPLookup.Location = New System.Drawing.Point(539, 194)
        Me.cmdPDPLookup.Name = "cmdPDPLookup"
        Me.cmdPDPLookup.ShortcutKeyEnable = False
        Me.cmdPDPLookup.Size = New System.Drawing.Size(20, 20)
        Me.cmdPDPLookup.TabIndex = 240
        Me.cmdPDPLookup.ToolTipText = ""
        Me.cmdPDPLookup.Value = CType(0, Short)
        '
        'cmdPCPLookup
        '
        Me.cmdPCPLookup.BorderWidth = 0
        Me.cmdPCPLookup.CellCount = 0
        Me.cmdPCPLookup.CellHeight = 0
        Me.cmdPCPLookup.CellIndex = 0
        Me.cmdPCPLookup.CellLeft = 0
        Me.cmdPCPLookup.CellTop = 0
        Me.cmdPCPLookup.CellWidth = 0
        Me.cmdPCPLookup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPCPLookup.Image = CType(resources.GetObject("cmdPCPLookup.Image"), System.Drawing.Image)
        Me.cmdPCPLookup.IsComboButton = False
        Me.cmdPCPLookup.Location = New System.Drawing.Point(252, 195)
        Me.cmdPCPLookup.Name = "cmdPCPLookup"
        Me.cmdPCPLookup.ShortcutKeyEnable = False
        Me.cmdPCPLookup.Size = New System.Drawing.Size(20, 20)
        Me.cmdPCPLookup.TabIndex = 239
        Me.cmdPCPLookup.ToolTipText = ""
        Me.cmdPCPLookup.Value = CType(0, Short)
        '
        '_txtContactPhone_0
        '
        Me._txtContactPhone_0.AcceptsReturn = True
        Me._txtContactPhone_0.AllowCharacterTableCharacters = False
        Me._txtContactPhone_0.AllowPromptAsInput = False
        Me._txtContactPhone_0.AllowSpaces = False
        Me._txtContactPhone_0.AnyCharacter = False
        Me._txtContactPhone_0.CapitalizeFirsCharacterofWords = True
        Me._txtContactPhone_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtContactPhone_0.HidePromptOnLeave = True
        Me.txtContactPhone.SetIndex(Me._txtContactPhone_0, CType(0, Short))
        Me._txtContactPhone_0.Location = New System.Drawing.Point(149, 271)
        Me._txtContactPhone_0.LowerCaseathruz = False
        Me._txtContactPhone_0.Name = "_txtContactPhone_0"
        Me._txtContactPhone_0.Numeric0thru9 = False
        Me._txtContactPhone_0.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtContactPhone_0.Size = New System.Drawing.Size(178, 20)
        Me._txtContactPhone_0.TabIndex = 215
        Me._txtContactPhone_0.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me._txtContactPhone_0.UpperCaseAthruZ = False
        '
        '_lblLabel_48
        '
        Me._lblLabel_48.AutoSize = True
        Me._lblLabel_48.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_48.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_48.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_48.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_48, CType(48, Short))
        Me._lblLabel_48.Location = New System.Drawing.Point(149, 255)
        Me._lblLabel_48.Name = "_lblLabel_48"
        Me._lblLabel_48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_48.Size = New System.Drawing.Size(138, 13)
        Me._lblLabel_48.TabIndex = 226
        Me._lblLabel_48.Text = "Telephone Number / E-Mail"
        '
        'cboSecAddressType
        '
        Me.cboSecAddressType.AddSelectedItemTextToCombo = True
        Me.cboSecAddressType.AutoKeySearch = True
        Me.cboSecAddressType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboSecAddressType.BulkUpdate = False
        Me.cboSecAddressType.CalledFromTasking = False
        Me.cboSecAddressType.CheckList = False
        Me.cboSecAddressType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboSecAddressType.GrandeItemList = False
    End Sub

End Class
