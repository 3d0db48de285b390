Partial Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lstSearchUDS = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lstSearch = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_13 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_12 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_10 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_9 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_8 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_5 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_6 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_7 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_4 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_3 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_2 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_1 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lstSearchUD_0 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.txtNickname = New System.Windows.Forms.TextBox()
        Me.tmrSearchUDS = New System.Windows.Forms.Timer(Me.components)
        Me.txtSSN = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cmdCopyDemo = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdChange = New System.Windows.Forms.Button()
        Me.cmdAccount = New System.Windows.Forms.Button()
        Me.cmdIns = New System.Windows.Forms.Button()
        Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSearchDental = New System.Windows.Forms.Timer(Me.components)
        Me.txtPrev = New System.Windows.Forms.TextBox()
        Me.txtMiddle = New System.Windows.Forms.TextBox()
        Me.txtFirst = New System.Windows.Forms.TextBox()
        Me.txtLast = New System.Windows.Forms.TextBox()
        Me.txtMedRec = New System.Windows.Forms.TextBox()
        Me.cmdChart = New System.Windows.Forms.Button()
        Me.txtAge = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.tabPerson = New GalraNo.Epm.Components.UI.MITAREXTabControl()
        Me._vsView_0 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.lblNotificPrefSeparator = New System.Windows.Forms.Label()
        Me.panelNotificationPref = New System.Windows.Forms.Panel()
        Me.lblCheckBoxNotification = New System.Windows.Forms.Label()
        Me.imgVoiceChk = New System.Windows.Forms.PictureBox()
        Me.imgSmsChk = New System.Windows.Forms.PictureBox()
        Me.imgPhoneChk = New System.Windows.Forms.PictureBox()
        Me.imgEmailChk = New System.Windows.Forms.PictureBox()
        Me.chkOptOut = New System.Windows.Forms.CheckBox()
        Me.chkEmail = New System.Windows.Forms.CheckBox()
        Me.chkPhoneCall = New System.Windows.Forms.CheckBox()
        Me.chkPortal = New System.Windows.Forms.CheckBox()
        Me.chkSMS = New System.Windows.Forms.CheckBox()
        Me.chkVoice = New System.Windows.Forms.CheckBox()
        Me.lblPhoneEmailNotification = New System.Windows.Forms.Label()
        Me.imgVoiceCP = New System.Windows.Forms.PictureBox()
        Me.imgVoiceSHP = New System.Windows.Forms.PictureBox()
        Me.imgPhoneSHP = New System.Windows.Forms.PictureBox()
        Me.imgPhoneAP = New System.Windows.Forms.PictureBox()
        Me.imgVoiceAP = New System.Windows.Forms.PictureBox()
        Me.imgVoiceDP = New System.Windows.Forms.PictureBox()
        Me.imgSmsSHP = New System.Windows.Forms.PictureBox()
        Me.imgSmsAP = New System.Windows.Forms.PictureBox()
        Me.imgSmsDP = New System.Windows.Forms.PictureBox()
        Me.imgSmsHP = New System.Windows.Forms.PictureBox()
        Me.txtNotification = New System.Windows.Forms.TextBox()
        Me.imgEmail = New System.Windows.Forms.PictureBox()
        Me.imgPhoneCP = New System.Windows.Forms.PictureBox()
        Me.imgPhoneDP = New System.Windows.Forms.PictureBox()
        Me.imgSmsCP = New System.Windows.Forms.PictureBox()
        Me.imgVoiceHP = New System.Windows.Forms.PictureBox()
        Me.imgPhoneHP = New System.Windows.Forms.PictureBox()
        Me.cmdPDPLookup = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdPCPLookup = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._txtContactPhone_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._lblLabel_48 = New System.Windows.Forms.Label()
        Me.cboSecAddressType = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboAddressType = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.lblAddressType = New System.Windows.Forms.Label()
        Me.chkEnterpriseChart = New System.Windows.Forms.CheckBox()
        Me.chkExpired = New System.Windows.Forms.CheckBox()
        Me._txtContactComment_5 = New System.Windows.Forms.TextBox()
        Me._cmdContact_5 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._txtContactPhone_4 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtContactExt_2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtContactExt_1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtContactEmail = New System.Windows.Forms.TextBox()
        Me._txtContactComment_0 = New System.Windows.Forms.TextBox()
        Me._txtContactComment_1 = New System.Windows.Forms.TextBox()
        Me._txtContactComment_2 = New System.Windows.Forms.TextBox()
        Me._txtContactComment_3 = New System.Windows.Forms.TextBox()
        Me._lstSearchUD_11 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._txtContactComment_4 = New System.Windows.Forms.TextBox()
        Me.chkContactSysAlert = New System.Windows.Forms.CheckBox()
        Me._cmdContact_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdContact_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdContact_2 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdContact_3 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdContact_4 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdPromote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdDemote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdPromote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdDemote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._txtContactPhone_1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtContactPhone_2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtContactPhone_3 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._lblLabel_55 = New System.Windows.Forms.Label()
        Me._lblLabel_56 = New System.Windows.Forms.Label()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.lblImageNotification = New System.Windows.Forms.Label()
        Me.cboEthnicity = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._lblLabel_58 = New System.Windows.Forms.Label()
        Me.cmdPrimaryDental = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.lblPDP = New System.Windows.Forms.Label()
        Me.txtPDP = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtMothersMaidenName = New System.Windows.Forms.TextBox()
        Me._lblLabel_57 = New System.Windows.Forms.Label()
        Me.txtIntWorkPhone = New System.Windows.Forms.TextBox()
        Me.txtIntHomePhone = New System.Windows.Forms.TextBox()
        Me.cboCommCode = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cmdPrimaryCare = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._txtZip_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtCity_1 = New System.Windows.Forms.TextBox()
        Me._txtAddress2_1 = New System.Windows.Forms.TextBox()
        Me._txtAddress1_1 = New System.Windows.Forms.TextBox()
        Me._txtAddress1_0 = New System.Windows.Forms.TextBox()
        Me._txtAddress2_0 = New System.Windows.Forms.TextBox()
        Me._txtCity_0 = New System.Windows.Forms.TextBox()
        Me.chkSmoker = New System.Windows.Forms.CheckBox()
        Me.cboRace = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboLang = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboReligion = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboChurch = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboMrtlStat = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboStudStat = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.txtExpDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._cmdWhoWhen_2 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtIntZip = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._cboState_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboCountry_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboCounty_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboState_1 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboCountry_1 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboCounty_1 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._txtZip_1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cboContactPref = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._lblLabel_47 = New System.Windows.Forms.Label()
        Me._lblLabel_44 = New System.Windows.Forms.Label()
        Me._lblLabel_42 = New System.Windows.Forms.Label()
        Me._lblLabel_41 = New System.Windows.Forms.Label()
        Me._lblLabel_40 = New System.Windows.Forms.Label()
        Me._lblLabel_39 = New System.Windows.Forms.Label()
        Me._lblLabel_38 = New System.Windows.Forms.Label()
        Me._lblLabel_37 = New System.Windows.Forms.Label()
        Me._lblLabel_36 = New System.Windows.Forms.Label()
        Me._lblLabel_35 = New System.Windows.Forms.Label()
        Me._lblLabel_8 = New System.Windows.Forms.Label()
        Me._lblLabel_9 = New System.Windows.Forms.Label()
        Me._lblLabel_10 = New System.Windows.Forms.Label()
        Me._lblLabel_11 = New System.Windows.Forms.Label()
        Me._lblLabel_12 = New System.Windows.Forms.Label()
        Me._lblLabel_20 = New System.Windows.Forms.Label()
        Me._lblLabel_33 = New System.Windows.Forms.Label()
        Me._lblLabel_32 = New System.Windows.Forms.Label()
        Me._lblLabel_13 = New System.Windows.Forms.Label()
        Me._lblLabel_22 = New System.Windows.Forms.Label()
        Me._lblLabel_23 = New System.Windows.Forms.Label()
        Me._lblLabel_21 = New System.Windows.Forms.Label()
        Me._lblLabel_16 = New System.Windows.Forms.Label()
        Me._lblLabel_31 = New System.Windows.Forms.Label()
        Me._lblLabel_18 = New System.Windows.Forms.Label()
        Me._lblLabel_19 = New System.Windows.Forms.Label()
        Me.txtPCP = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.lblCommCode = New System.Windows.Forms.Label()
        Me._lblLabel_59 = New System.Windows.Forms.Label()
        Me._lblLabel_50 = New System.Windows.Forms.Label()
        Me._lblLabel_51 = New System.Windows.Forms.Label()
        Me._lblLabel_52 = New System.Windows.Forms.Label()
        Me._lblLabel_53 = New System.Windows.Forms.Label()
        Me._lblLabel_54 = New System.Windows.Forms.Label()
        Me.chkVet = New System.Windows.Forms.CheckBox()
        Me._vsView_1 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.lstSelectRaceOrder = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.ctlHelpPatientStatusDesignation = New GalraNo.Epm.Components.UI.TALBETRAHelp()
        Me.lblPatientStatusDesignation = New System.Windows.Forms.Label()
        Me._cmdMenu_7 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.lstPatStatusDesignation = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.cboPatientStatus = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboStatusChngReason = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cmdWhoWhen_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.lblPatientStatus = New System.Windows.Forms.Label()
        Me.lblStatusChngReason = New System.Windows.Forms.Label()
        Me.grpImmunizationReg = New System.Windows.Forms.GroupBox()
        Me.cboImmuneHomeLocation = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.lblImmuneHomeLocation = New System.Windows.Forms.Label()
        Me._vsView_2 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me._cmdUD_13 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_12 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_11 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_10 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._lblUD_28 = New System.Windows.Forms.Label()
        Me._lblUD_27 = New System.Windows.Forms.Label()
        Me._lblUD_26 = New System.Windows.Forms.Label()
        Me._lblUD_25 = New System.Windows.Forms.Label()
        Me._cmdUD_9 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_8 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_7 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_6 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_5 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_4 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_3 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_2 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdUD_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._txtSearchUD_13 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_12 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_11 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_10 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_9 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_8 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_7 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_6 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_5 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_4 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_3 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtSearchUD_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._cmdWhoWhen_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._lblUD_9 = New System.Windows.Forms.Label()
        Me._lblUD_8 = New System.Windows.Forms.Label()
        Me._lblUD_7 = New System.Windows.Forms.Label()
        Me._lblUD_6 = New System.Windows.Forms.Label()
        Me._lblUD_5 = New System.Windows.Forms.Label()
        Me._lblUD_4 = New System.Windows.Forms.Label()
        Me._lblUD_0 = New System.Windows.Forms.Label()
        Me._lblUD_1 = New System.Windows.Forms.Label()
        Me._lblUD_2 = New System.Windows.Forms.Label()
        Me._lblUD_3 = New System.Windows.Forms.Label()
        Me._vsView_3 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.lstPatProv = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._cmdMenu_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._vsView_4 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.cmdConsent = New System.Windows.Forms.Button()
        Me.ctlHelpPrivacy = New GalraNo.Epm.Components.UI.TALBETRAHelp()
        Me.txtNoticeNotes = New System.Windows.Forms.TextBox()
        Me.txtNoticeSent = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtNoticeReceived = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.cboNotice = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.lblNoticeNotes = New System.Windows.Forms.Label()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.lblNoticeReceived = New System.Windows.Forms.Label()
        Me.lblNoticeSent = New System.Windows.Forms.Label()
        Me.gbPrivacy = New System.Windows.Forms.GroupBox()
        Me._vsView_5 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.lstEmployers = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._cmdMenu_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._vsView_6 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.grpBirthMothersFullName = New System.Windows.Forms.GroupBox()
        Me.txtBirthMothersMaidenName2 = New System.Windows.Forms.TextBox()
        Me.txtBirthMothersMName = New System.Windows.Forms.TextBox()
        Me.txtBirthMothersFName = New System.Windows.Forms.TextBox()
        Me.lblBirthMothersMaidenName2 = New System.Windows.Forms.Label()
        Me.lblBirthMothersMName = New System.Windows.Forms.Label()
        Me.lblBirthMothersFName = New System.Windows.Forms.Label()
        Me.lblBirthMothersLName = New System.Windows.Forms.Label()
        Me.txtBirthMothersLName = New System.Windows.Forms.TextBox()
        Me.grpRelationshipInfo = New System.Windows.Forms.GroupBox()
        Me.lstRelations = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._cmdMenu_2 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.ctlHelpSupportRoles = New GalraNo.Epm.Components.UI.TALBETRAHelp()
        Me._cmdMenu_6 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.lblSupportRoleInfo = New System.Windows.Forms.Label()
        Me.lstSupportRoleInfo = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.gbSupportRoles = New System.Windows.Forms.GroupBox()
        Me._vsView_8 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.txtConsentToTreatDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.lblConsentToTreatDate = New System.Windows.Forms.Label()
        Me._cboUDS_12 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboUDS_11 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboUDS_10 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.lblHOH = New System.Windows.Forms.Label()
        Me.lblHOHName = New System.Windows.Forms.Label()
        Me.cmdHOH = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cboUDS_9 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboUDS_8 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboUDS_7 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboUDS_6 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboUDS_5 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.chkConsentToTreat = New System.Windows.Forms.CheckBox()
        Me.ctlHelpUDS = New GalraNo.Epm.Components.UI.TALBETRAHelp()
        Me._fraUDS_1 = New System.Windows.Forms.GroupBox()
        Me.lblPovertyCat = New System.Windows.Forms.Label()
        Me.lblPercentPovDesc = New System.Windows.Forms.Label()
        Me.lblPercentPov = New System.Windows.Forms.Label()
        Me._cmdMenu_5 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.lblPovertyCatDesc = New System.Windows.Forms.Label()
        Me.lstFamilyInfo = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._fraUDS_0 = New System.Windows.Forms.GroupBox()
        Me.lstSlidingFees = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._cmdDemote_2 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdPromote_2 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdMenu_4 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cboUDS_4 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboUDS_3 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.chkSelfPay = New System.Windows.Forms.CheckBox()
        Me.cmdSearchUDS = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtSearchUDS = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._cboUDS_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboUDS_1 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cboUDS_2 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.lblDecendancy = New System.Windows.Forms.Label()
        Me.lblIHSEligStatus = New System.Windows.Forms.Label()
        Me._lblUD_20 = New System.Windows.Forms.Label()
        Me._lblUD_24 = New System.Windows.Forms.Label()
        Me._lblUD_21 = New System.Windows.Forms.Label()
        Me._lblUD_10 = New System.Windows.Forms.Label()
        Me._lblUD_16 = New System.Windows.Forms.Label()
        Me._lblUD_17 = New System.Windows.Forms.Label()
        Me._lblUD_18 = New System.Windows.Forms.Label()
        Me._lblUD_19 = New System.Windows.Forms.Label()
        Me._lblUD_23 = New System.Windows.Forms.Label()
        Me._lblUD_22 = New System.Windows.Forms.Label()
        Me._lblUD_11 = New System.Windows.Forms.Label()
        Me.lblTribalClassification = New System.Windows.Forms.Label()
        Me.VSViewPort1 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.lstExternal = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.txtOtherIDNbr = New System.Windows.Forms.TextBox()
        Me._cmdMenu_3 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._lblLabel_46 = New System.Windows.Forms.Label()
        Me._vsView_7 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.lstHistoryData = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lblPatientHistory = New System.Windows.Forms.Label()
        Me.txtBirthDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.cboSex = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboRelation = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._tmrSearchUD_0 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_1 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_2 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_3 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_4 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_5 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_6 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_7 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_8 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_9 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_10 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_11 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_12 = New System.Windows.Forms.Timer(Me.components)
        Me._tmrSearchUD_13 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlDemo = New System.Windows.Forms.Panel()
        Me.cmdArrow = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdFlow = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._lblLabel_45 = New System.Windows.Forms.Label()
        Me._lblLabel_43 = New System.Windows.Forms.Label()
        Me._lblLabel_30 = New System.Windows.Forms.Label()
        Me._lblLabel_5 = New System.Windows.Forms.Label()
        Me._lblLabel_6 = New System.Windows.Forms.Label()
        Me._lblLabel_4 = New System.Windows.Forms.Label()
        Me._lblLabel_2 = New System.Windows.Forms.Label()
        Me._lblLabel_1 = New System.Windows.Forms.Label()
        Me._lblLabel_0 = New System.Windows.Forms.Label()
        Me._lblLabel_3 = New System.Windows.Forms.Label()
        Me.imgLookup = New System.Windows.Forms.PictureBox()
        Me._lblLabel_7 = New System.Windows.Forms.Label()
        Me.fraUDS = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblUD = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.linUDSNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.tmrSearchUD = New Microsoft.VisualBasic.Compatibility.VB6.TimerArray(Me.components)
        Me.txtAddress1 = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.txtAddress2 = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.txtCity = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.txtContactComment = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
        Me.txtContactPhone = New Microsoft.VisualBasic.Compatibility.VB6.MaskedTextBoxArray(Me.components)
        Me.txtZip = New Microsoft.VisualBasic.Compatibility.VB6.MaskedTextBoxArray(Me.components)
        Me.lstSearchDental = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.MitarexComboEx1 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboSuffix = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.lblSuffix = New System.Windows.Forms.Label()
        Me.cboPrefix = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.lblPrefix = New System.Windows.Forms.Label()
        CType(Me.lstSearchUDS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSSN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabPerson, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPerson.SuspendLayout()
        CType(Me._vsView_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsView_0.SuspendLayout()
        Me.panelNotificationPref.SuspendLayout()
        CType(Me.imgVoiceChk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSmsChk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgPhoneChk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgEmailChk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgVoiceCP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgVoiceSHP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgPhoneSHP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgPhoneAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgVoiceAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgVoiceDP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSmsSHP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSmsAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSmsDP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSmsHP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgPhoneCP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgPhoneDP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSmsCP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgVoiceHP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgPhoneHP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPDPLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPCPLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtContactPhone_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSecAddressType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAddressType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdContact_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtContactPhone_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtContactExt_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtContactExt_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._lstSearchUD_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdContact_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdContact_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdContact_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdContact_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdContact_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtContactPhone_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtContactPhone_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtContactPhone_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEthnicity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPrimaryDental, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPDP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCommCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPrimaryCare, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtZip_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboLang, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboReligion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboChurch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMrtlStat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboStudStat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdWhoWhen_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIntZip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboState_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboCountry_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboCounty_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboState_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboCountry_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboCounty_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtZip_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboContactPref, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPCP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsView_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsView_1.SuspendLayout()
        CType(Me.lstSelectRaceOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstPatStatusDesignation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPatientStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboStatusChngReason, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdWhoWhen_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpImmunizationReg.SuspendLayout()
        CType(Me.cboImmuneHomeLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsView_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsView_2.SuspendLayout()
        CType(Me._cmdUD_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdUD_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtSearchUD_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdWhoWhen_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsView_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsView_3.SuspendLayout()
        CType(Me.lstPatProv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsView_4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsView_4.SuspendLayout()
        CType(Me.txtNoticeSent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNoticeReceived, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboNotice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsView_5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsView_5.SuspendLayout()
        CType(Me.lstEmployers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsView_6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsView_6.SuspendLayout()
        Me.grpBirthMothersFullName.SuspendLayout()
        Me.grpRelationshipInfo.SuspendLayout()
        CType(Me.lstRelations, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstSupportRoleInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsView_8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsView_8.SuspendLayout()
        CType(Me.txtConsentToTreatDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdHOH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._fraUDS_1.SuspendLayout()
        CType(Me._cmdMenu_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstFamilyInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._fraUDS_0.SuspendLayout()
        CType(Me.lstSlidingFees, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdDemote_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdPromote_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSearchUDS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSearchUDS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cboUDS_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VSViewPort1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.VSViewPort1.SuspendLayout()
        CType(Me.lstExternal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsView_7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsView_7.SuspendLayout()
        CType(Me.lstHistoryData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBirthDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRelation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFlow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fraUDS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linUDSNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tmrSearchUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddress1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContactComment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContactPhone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstSearchDental, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MitarexComboEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSuffix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrefix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstSearchUDS
        '
        Me.lstSearchUDS.AutoIndexResetTopDown = True
        Me.lstSearchUDS.AutoKeySearch = False
        Me.lstSearchUDS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSearchUDS.CellEditLimit = 0
        Me.lstSearchUDS.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me.lstSearchUDS.HotTracking = False
        Me.lstSearchUDS.IgnoreSearchEvents = False
        Me.lstSearchUDS.IsSizing = False
        Me.lstSearchUDS.Location = New System.Drawing.Point(639, 563)
        Me.lstSearchUDS.Name = "lstSearchUDS"
        Me.lstSearchUDS.Parent = Me
        Me.lstSearchUDS.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstSearchUDS.ScrollTips = False
        Me.lstSearchUDS.Size = New System.Drawing.Size(41, 27)
        Me.lstSearchUDS.TabIndex = 148
        Me.lstSearchUDS.UseManualScrolls = False
        Me.lstSearchUDS.Visible = False
        '
        'lstSearch
        '
        Me.lstSearch.AutoIndexResetTopDown = True
        Me.lstSearch.AutoKeySearch = False
        Me.lstSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSearch.CellEditLimit = 0
        Me.lstSearch.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me.lstSearch.HotTracking = False
        Me.lstSearch.IgnoreSearchEvents = False
        Me.lstSearch.IsSizing = False
        Me.lstSearch.Location = New System.Drawing.Point(179, 563)
        Me.lstSearch.Name = "lstSearch"
        Me.lstSearch.Parent = Me
        Me.lstSearch.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstSearch.ScrollTips = False
        Me.lstSearch.Size = New System.Drawing.Size(42, 27)
        Me.lstSearch.TabIndex = 139
        Me.lstSearch.UseManualScrolls = False
        Me.lstSearch.Visible = False
        '
        '_lstSearchUD_13
        '
        Me._lstSearchUD_13.AutoIndexResetTopDown = True
        Me._lstSearchUD_13.AutoKeySearch = False
        Me._lstSearchUD_13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstSearchUD_13.CellEditLimit = 0
        Me._lstSearchUD_13.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me._lstSearchUD_13.HotTracking = False
        Me._lstSearchUD_13.IgnoreSearchEvents = False
        Me._lstSearchUD_13.IsSizing = False
        Me._lstSearchUD_13.Location = New System.Drawing.Point(349, 560)
        Me._lstSearchUD_13.Name = "_lstSearchUD_13"
        Me._lstSearchUD_13.Parent = Me
        Me._lstSearchUD_13.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me._lstSearchUD_13.ScrollTips = False
        Me._lstSearchUD_13.Size = New System.Drawing.Size(41, 27)
        Me._lstSearchUD_13.TabIndex = 0
        Me._lstSearchUD_13.UseManualScrolls = False
        Me._lstSearchUD_13.Visible = False
        '
        '_lstSearchUD_12
        '
        Me._lstSearchUD_12.AutoIndexResetTopDown = True
        Me._lstSearchUD_12.AutoKeySearch = False
        Me._lstSearchUD_12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstSearchUD_12.CellEditLimit = 0
        Me._lstSearchUD_12.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me._lstSearchUD_12.HotTracking = False
        Me._lstSearchUD_12.IgnoreSearchEvents = False
        Me._lstSearchUD_12.IsSizing = False
        Me._lstSearchUD_12.Location = New System.Drawing.Point(349, 561)
        Me._lstSearchUD_12.Name = "_lstSearchUD_12"
        Me._lstSearchUD_12.Parent = Me
        Me._lstSearchUD_12.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me._lstSearchUD_12.ScrollTips = False
        Me._lstSearchUD_12.Size = New System.Drawing.Size(41, 27)
        Me._lstSearchUD_12.TabIndex = 0
        Me._lstSearchUD_12.UseManualScrolls = False
        Me._lstSearchUD_12.Visible = False
        '
        '_lstSearchUD_10
        '
        Me._lstSearchUD_10.AutoIndexResetTopDown = True
        Me._lstSearchUD_10.AutoKeySearch = False
        Me._lstSearchUD_10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstSearchUD_10.CellEditLimit = 0
        Me._lstSearchUD_10.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me._lstSearchUD_10.HotTracking = False
        Me._lstSearchUD_10.IgnoreSearchEvents = False
        Me._lstSearchUD_10.IsSizing = False
        Me._lstSearchUD_10.Location = New System.Drawing.Point(349, 560)
        Me._lstSearchUD_10.Name = "_lstSearchUD_10"
        Me._lstSearchUD_10.Parent = Me
        Me._lstSearchUD_10.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me._lstSearchUD_10.ScrollTips = False
        Me._lstSearchUD_10.Size = New System.Drawing.Size(41, 27)
        Me._lstSearchUD_10.TabIndex = 0
        Me._lstSearchUD_10.UseManualScrolls = False
        Me._lstSearchUD_10.Visible = False
        '
        '_lstSearchUD_9
        '
        Me._lstSearchUD_9.AutoIndexResetTopDown = True
        Me._lstSearchUD_9.AutoKeySearch = False
        Me._lstSearchUD_9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstSearchUD_9.CellEditLimit = 0
        Me._lstSearchUD_9.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me._lstSearchUD_9.HotTracking = False
        Me._lstSearchUD_9.IgnoreSearchEvents = False
        Me._lstSearchUD_9.IsSizing = False
        Me._lstSearchUD_9.Location = New System.Drawing.Point(629, 558)
        Me._lstSearchUD_9.Name = "_lstSearchUD_9"
        Me._lstSearchUD_9.Parent = Me
        Me._lstSearchUD_9.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me._lstSearchUD_9.ScrollTips = False
        Me._lstSearchUD_9.Size = New System.Drawing.Size(41, 27)
        Me._lstSearchUD_9.TabIndex = 138
        Me._lstSearchUD_9.UseManualScrolls = False
        Me._lstSearchUD_9.Visible = False
        '
        '_lstSearchUD_8
        '
        Me._lstSearchUD_8.AutoIndexResetTopDown = True
        Me._lstSearchUD_8.AutoKeySearch = False
        Me._lstSearchUD_8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstSearchUD_8.CellEditLimit = 0
        Me._lstSearchUD_8.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me._lstSearchUD_8.HotTracking = False
        Me._lstSearchUD_8.IgnoreSearchEvents = False
        Me._lstSearchUD_8.IsSizing = False
        Me._lstSearchUD_8.Location = New System.Drawing.Point(564, 563)
        Me._lstSearchUD_8.Name = "_lstSearchUD_8"
        Me._lstSearchUD_8.Parent = Me
        Me._lstSearchUD_8.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me._lstSearchUD_8.ScrollTips = False
        Me._lstSearchUD_8.Size = New System.Drawing.Size(41, 27)
        Me._lstSearchUD_8.TabIndex = 137
        Me._lstSearchUD_8.UseManualScrolls = False
        Me._lstSearchUD_8.Visible = False
        '
        '_lstSearchUD_5
        '
        Me._lstSearchUD_5.AutoIndexResetTopDown = True
        Me._lstSearchUD_5.AutoKeySearch = False
        Me._lstSearchUD_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstSearchUD_5.CellEditLimit = 0
        Me._lstSearchUD_5.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me._lstSearchUD_5.HotTracking = False
        Me._lstSearchUD_5.IgnoreSearchEvents = False
        Me._lstSearchUD_5.IsSizing = False
        Me._lstSearchUD_5.Location = New System.Drawing.Point(479, 558)
        Me._lstSearchUD_5.Name = "_lstSearchUD_5"
        Me._lstSearchUD_5.Parent = Me
        Me._lstSearchUD_5.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me._lstSearchUD_5.ScrollTips = False
        Me._lstSearchUD_5.Size = New System.Drawing.Size(41, 27)
        Me._lstSearchUD_5.TabIndex = 136
        Me._lstSearchUD_5.UseManualScrolls = False
        Me._lstSearchUD_5.Visible = False
        '
        '_lstSearchUD_6
        '
        Me._lstSearchUD_6.AutoIndexResetTopDown = True
        Me._lstSearchUD_6.AutoKeySearch = False
        Me._lstSearchUD_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstSearchUD_6.CellEditLimit = 0
        Me._lstSearchUD_6.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me._lstSearchUD_6.HotTracking = False
        Me._lstSearchUD_6.IgnoreSearchEvents = False
        Me._lstSearchUD_6.IsSizing = False
        Me._lstSearchUD_6.Location = New System.Drawing.Point(514, 563)
        Me._lstSearchUD_6.Name = "_lstSearchUD_6"
        Me._lstSearchUD_6.Parent = Me
        Me._lstSearchUD_6.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me._lstSearchUD_6.ScrollTips = False
        Me._lstSearchUD_6.Size = New System.Drawing.Size(49, 27)
        Me._lstSearchUD_6.TabIndex = 135
        Me._lstSearchUD_6.UseManualScrolls = False
        Me._lstSearchUD_6.Visible = False
        '
        '_lstSearchUD_7
        '
        Me._lstSearchUD_7.AutoIndexResetTopDown = True
        Me._lstSearchUD_7.AutoKeySearch = False
        Me._lstSearchUD_7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstSearchUD_7.CellEditLimit = 0
        Me._lstSearchUD_7.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me._lstSearchUD_7.HotTracking = False
        Me._lstSearchUD_7.IgnoreSearchEvents = False
        Me._lstSearchUD_7.IsSizing = False
        Me._lstSearchUD_7.Location = New System.Drawing.Point(594, 563)
        Me._lstSearchUD_7.Name = "_lstSearchUD_7"
        Me._lstSearchUD_7.Parent = Me
        Me._lstSearchUD_7.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me._lstSearchUD_7.ScrollTips = False
        Me._lstSearchUD_7.Size = New System.Drawing.Size(41, 27)
        Me._lstSearchUD_7.TabIndex = 134
        Me._lstSearchUD_7.UseManualScrolls = False
        Me._lstSearchUD_7.Visible = False
        '
        '_lstSearchUD_4
        '
        Me._lstSearchUD_4.AutoIndexResetTopDown = True
        Me._lstSearchUD_4.AutoKeySearch = False
        Me._lstSearchUD_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstSearchUD_4.CellEditLimit = 0
        Me._lstSearchUD_4.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me._lstSearchUD_4.HotTracking = False
        Me._lstSearchUD_4.IgnoreSearchEvents = False
        Me._lstSearchUD_4.IsSizing = False
        Me._lstSearchUD_4.Location = New System.Drawing.Point(444, 558)
        Me._lstSearchUD_4.Name = "_lstSearchUD_4"
        Me._lstSearchUD_4.Parent = Me
        Me._lstSearchUD_4.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me._lstSearchUD_4.ScrollTips = False
        Me._lstSearchUD_4.Size = New System.Drawing.Size(41, 27)
        Me._lstSearchUD_4.TabIndex = 133
        Me._lstSearchUD_4.UseManualScrolls = False
        Me._lstSearchUD_4.Visible = False
        '
        '_lstSearchUD_3
        '
        Me._lstSearchUD_3.AutoIndexResetTopDown = True
        Me._lstSearchUD_3.AutoKeySearch = False
        Me._lstSearchUD_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstSearchUD_3.CellEditLimit = 0
        Me._lstSearchUD_3.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me._lstSearchUD_3.HotTracking = False
        Me._lstSearchUD_3.IgnoreSearchEvents = False
        Me._lstSearchUD_3.IsSizing = False
        Me._lstSearchUD_3.Location = New System.Drawing.Point(394, 558)
        Me._lstSearchUD_3.Name = "_lstSearchUD_3"
        Me._lstSearchUD_3.Parent = Me
        Me._lstSearchUD_3.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me._lstSearchUD_3.ScrollTips = False
        Me._lstSearchUD_3.Size = New System.Drawing.Size(49, 27)
        Me._lstSearchUD_3.TabIndex = 132
        Me._lstSearchUD_3.UseManualScrolls = False
        Me._lstSearchUD_3.Visible = False
        '
        '_lstSearchUD_2
        '
        Me._lstSearchUD_2.AutoIndexResetTopDown = True
        Me._lstSearchUD_2.AutoKeySearch = False
        Me._lstSearchUD_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lstSearchUD_2.CellEditLimit = 0
        Me._lstSearchUD_2.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.LetterAndNumbers
        Me._lstSearchUD_2.HotTracking = False
        Me._lstSearchUD_2.IgnoreSearchEvents = False
        Me._lstSearchUD_2.IsSizing = False
        Me._lstSearchUD_2.Location = New System.Drawing.Point(349, 558)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
        InitializeComponentPart8()
    End Sub
#End Region
End Class
