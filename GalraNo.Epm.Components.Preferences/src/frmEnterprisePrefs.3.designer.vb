Partial Friend Class frmEnterprisePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.vsEntity = New GalraNo.Epm.Components.UI.MITAREXTabPageArray
		Me._vsEntity_0 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.txtNationalProviderId = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.lblNationalProviderId = New System.Windows.Forms.Label
		Me.chkBirthMothersFullName = New System.Windows.Forms.CheckBox
		Me.txtDiagSub1 = New System.Windows.Forms.TextBox
		Me.lblDiagSub1 = New System.Windows.Forms.Label
		Me.txtDiagSub2 = New System.Windows.Forms.TextBox
		Me.lblDiagSub2 = New System.Windows.Forms.Label
		Me.txtTaskSubGrp1 = New System.Windows.Forms.TextBox
		Me.lblTaskSub1 = New System.Windows.Forms.Label
		Me.txtTaskSubGrp2 = New System.Windows.Forms.TextBox
		Me.lblTaskSub2 = New System.Windows.Forms.Label
		Me.chkBatchTransaction = New System.Windows.Forms.CheckBox
		Me.txtBatchTransaction = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.lblBatchTransaction = New System.Windows.Forms.Label
		Me.txtLockInterval = New GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx
		Me.chkCCProcessing = New System.Windows.Forms.CheckBox
		Me.sprCCProcessing = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me.lblLockInterval = New System.Windows.Forms.Label
		Me.chkAllowDemogExEdit = New System.Windows.Forms.CheckBox
		Me.chkEntCaseMgmt = New System.Windows.Forms.CheckBox
		Me.chkShowDur = New System.Windows.Forms.CheckBox
		Me.chkReqCommCode = New System.Windows.Forms.CheckBox
		Me.chkBatchGroupings = New System.Windows.Forms.CheckBox
		Me.txtReasonCodeSub1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtReasonCodeSub2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.lblReasonCodeSub1 = New System.Windows.Forms.Label
		Me.lblReasonCodeSub2 = New System.Windows.Forms.Label
		Me.txt3MEditPayerID = New System.Windows.Forms.TextBox
		Me.chkEnterprisePatBalAlert = New System.Windows.Forms.CheckBox
		Me.chkMultiCoPayInd = New System.Windows.Forms.CheckBox
		Me.txtContractSub1 = New System.Windows.Forms.TextBox
		Me.txtContractSub2 = New System.Windows.Forms.TextBox
		Me.chkEnterpriseChartInd = New System.Windows.Forms.CheckBox
		Me.chkEnterpriseChartDefaultInd = New System.Windows.Forms.CheckBox
		Me.chkEnterprisePatAlert = New System.Windows.Forms.CheckBox
		Me.chkArchiveClaim277Files = New System.Windows.Forms.CheckBox
		Me.chkEncounterRateBilling = New System.Windows.Forms.CheckBox
		Me.chkTasksBillProc = New System.Windows.Forms.CheckBox
		Me.chkTasksClaimEdits = New System.Windows.Forms.CheckBox
		Me.chkArchiveClaimAckFiles = New System.Windows.Forms.CheckBox
		Me.txtPayerSub2 = New System.Windows.Forms.TextBox
		Me.txtPayerSub1 = New System.Windows.Forms.TextBox
		Me.chkExtManualChargeProc = New System.Windows.Forms.CheckBox
		Me.txtSelfPay = New System.Windows.Forms.TextBox
		Me.chkArchiveERAFiles = New System.Windows.Forms.CheckBox
		Me.chkArchiveStatements = New System.Windows.Forms.CheckBox
		Me.chkArchiveEClaimFiles = New System.Windows.Forms.CheckBox
		Me.chkSaveChartNoteMN = New System.Windows.Forms.CheckBox
		Me.chkEMRManualChargeProc = New System.Windows.Forms.CheckBox
		Me.chkPracProviders = New System.Windows.Forms.CheckBox
		Me.chkPracPayers = New System.Windows.Forms.CheckBox
		Me.txtProvSub1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtProvSub2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.spnImageSize = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.txtLocSub2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtLocSub1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtLocationMstr = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.lbl3MEditPayerID = New System.Windows.Forms.Label
		Me.lblConytactSub1 = New System.Windows.Forms.Label
		Me.lblConytactSub2 = New System.Windows.Forms.Label
		Me._lblLocMstr_2 = New System.Windows.Forms.Label
		Me.lblPayerSub2 = New System.Windows.Forms.Label
		Me.lblPayerSub1 = New System.Windows.Forms.Label
		Me.lblSelfPay = New System.Windows.Forms.Label
		Me._lblLabel_59 = New System.Windows.Forms.Label
		Me._lblLabel_58 = New System.Windows.Forms.Label
		Me._lblLogon_5 = New System.Windows.Forms.Label
		Me._lblProvSub_0 = New System.Windows.Forms.Label
		Me._lblProvSub_1 = New System.Windows.Forms.Label
		Me._vsEntity_1 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkReqVeteranStatus = New System.Windows.Forms.CheckBox
		Me.chkReqFamilyInfo = New System.Windows.Forms.CheckBox
		Me.chkReqDecendancy = New System.Windows.Forms.CheckBox
		Me.chkReqTribalClassification = New System.Windows.Forms.CheckBox
		Me.chkReqIHSEligStatus = New System.Windows.Forms.CheckBox
		Me.chkReqHOH = New System.Windows.Forms.CheckBox
		Me.chkDisplayUDS = New System.Windows.Forms.CheckBox
		Me._chkRequireUDS_0 = New System.Windows.Forms.CheckBox
		Me._chkRequireUDS_1 = New System.Windows.Forms.CheckBox
		Me._chkRequireUDS_2 = New System.Windows.Forms.CheckBox
		Me._chkRequireUDS_3 = New System.Windows.Forms.CheckBox
		Me._chkRequireUDS_4 = New System.Windows.Forms.CheckBox
		Me._chkRequireUDS_5 = New System.Windows.Forms.CheckBox
		Me._chkRequireUDS_8 = New System.Windows.Forms.CheckBox
		Me._chkRequireUDS_9 = New System.Windows.Forms.CheckBox
		Me._vsEntity_4 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._vsEntity_5 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.fraWatermarkOptions = New System.Windows.Forms.GroupBox
		Me.lblOrientation = New System.Windows.Forms.Label
		Me.cboWatermarkOrientation = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.txtWatermark = New System.Windows.Forms.TextBox
		Me.chkPrintWatermark = New System.Windows.Forms.CheckBox
		Me.sspFontSize = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.lblWatermarkFontsize = New System.Windows.Forms.Label
		Me.fraGenOptions = New System.Windows.Forms.GroupBox
		Me.chkEnableAlerts = New System.Windows.Forms.CheckBox
		Me.chkCategory = New System.Windows.Forms.CheckBox
		Me.sspMaxResults = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.spnMaxOCRDocuments = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.spnMaxDPI = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._lblLabel_0 = New System.Windows.Forms.Label
		Me._lblLabel_1 = New System.Windows.Forms.Label
		Me._lblMaxDPI_2 = New System.Windows.Forms.Label
		Me.chkImpersonate = New System.Windows.Forms.CheckBox
		Me.fraImpersonate = New System.Windows.Forms.GroupBox
		Me.txtImpersonateDomain = New System.Windows.Forms.TextBox
		Me.txtImpersonateUserName = New System.Windows.Forms.TextBox
		Me.txtImpersonatePassword = New System.Windows.Forms.TextBox
		Me._lblNWILabel_0 = New System.Windows.Forms.Label
		Me._lblNWILabel_1 = New System.Windows.Forms.Label
		Me._lblNWILabel_2 = New System.Windows.Forms.Label
		Me.fraDocStorage = New System.Windows.Forms.GroupBox
		Me.txtStoragePath = New System.Windows.Forms.TextBox
		Me.cmdDrill = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._lblLabel_3 = New System.Windows.Forms.Label
		Me.fraImage = New System.Windows.Forms.GroupBox
		Me.chkCompression = New System.Windows.Forms.CheckBox
		Me.fraRemoteScanning = New System.Windows.Forms.GroupBox
		Me.chkRSMServerClient = New System.Windows.Forms.CheckBox
		Me.chkRSMClientOnly = New System.Windows.Forms.CheckBox
		Me.sspMaxScanningServices = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._lblMaxScanningServices_5 = New System.Windows.Forms.Label
		Me.chkRemoteScanning = New System.Windows.Forms.CheckBox
		Me.chkPracticeQuickFile = New System.Windows.Forms.CheckBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdOk = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.imgForm = New System.Windows.Forms.PictureBox
		Me.chkCDReqAlways = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkCDReqChart = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkRequireUDS = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.lblCD = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblHelpText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblLocMstr = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblLogon = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblMaxDPI = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblMaxScanningServices = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblNWILabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblProvSub = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblStoredProc = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.txtCD = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray
		Me.fraEAD = New System.Windows.Forms.GroupBox
		Me.lstRHIOs = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.cmdDrillRHIOs = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._vsEntity_6 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.txtExternalSystem = New System.Windows.Forms.TextBox
		Me.txtEMPIUrl = New System.Windows.Forms.TextBox
		Me.txtImmQuerySerUrl = New System.Windows.Forms.TextBox
		Me._vsEntity_3 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.lblInsuranceClientDef = New System.Windows.Forms.Label
		Me.sprInsuranceClientDef = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me.lblClientDefined = New System.Windows.Forms.Label
		Me.sprClientDefined = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me.cboClientDefinedLookup = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblCD_10 = New System.Windows.Forms.Label
		Me._vsEntity_2 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.ctlHelp = New GalraNo.Epm.Components.UI.TALBETRAHelp
		Me.txtFileName = New System.Windows.Forms.TextBox
		Me.txtAppName = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._lblStoredProc_4 = New System.Windows.Forms.Label
		Me._lblStoredProc_0 = New System.Windows.Forms.Label
		Me.tabEntity = New GalraNo.Epm.Components.UI.MITAREXTabControl
		Me._vsEntity_7 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkRequireEffLoc = New System.Windows.Forms.CheckBox
		Me.lblAlert = New System.Windows.Forms.Label
		Me.txtAlert = New System.Windows.Forms.TextBox
		Me.chkUseDefaultLib = New System.Windows.Forms.CheckBox
		Me.txtUserDefinedPrice2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.Label2 = New System.Windows.Forms.Label
		Me.txtUserDefinedPrice1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.Label1 = New System.Windows.Forms.Label
		Me.lblDefPricingRegionLib = New System.Windows.Forms.Label
		Me.cboDefPricingRegionLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblDefPricingRegionSelfPay = New System.Windows.Forms.Label
		Me.cboDefPricingRegionSelfPay = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.chkEnableAdvSim = New System.Windows.Forms.CheckBox
		Me._vsEntity_8 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.grpVendorMatchLabels = New System.Windows.Forms.GroupBox
		Me.txtUDVendorMatch10 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtUDVendorMatch9 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtUDVendorMatch8 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtUDVendorMatch7 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtUDVendorMatch6 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtUDVendorMatch5 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtUDVendorMatch4 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtUDVendorMatch3 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtUDVendorMatch2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtUDVendorMatch1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._UDVendorMatchLabel_10 = New System.Windows.Forms.Label
		Me._UDVendorMatchLabel_9 = New System.Windows.Forms.Label
		Me._UDVendorMatchLabel_8 = New System.Windows.Forms.Label
		Me._UDVendorMatchLabel_7 = New System.Windows.Forms.Label
		Me._UDVendorMatchLabel_6 = New System.Windows.Forms.Label
		Me._UDVendorMatchLabel_5 = New System.Windows.Forms.Label
		Me._UDVendorMatchLabel_4 = New System.Windows.Forms.Label
		Me._UDVendorMatchLabel_3 = New System.Windows.Forms.Label
		Me._UDVendorMatchLabel_2 = New System.Windows.Forms.Label
		Me._UDVendorMatchLabel_1 = New System.Windows.Forms.Label
		Me.imgCheck = New System.Windows.Forms.PictureBox
		CType(Me.vsEntity, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsEntity_0, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsEntity_0.SuspendLayout()
		CType(Me.txtNationalProviderId, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtBatchTransaction, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtLockInterval, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprCCProcessing, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtReasonCodeSub1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtReasonCodeSub2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtProvSub1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtProvSub2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnImageSize, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtLocSub2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtLocSub1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtLocationMstr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsEntity_1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsEntity_1.SuspendLayout()
		CType(Me._vsEntity_4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsEntity_5, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsEntity_5.SuspendLayout()
		Me.fraWatermarkOptions.SuspendLayout()
		CType(Me.cboWatermarkOrientation, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sspFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraGenOptions.SuspendLayout()
		CType(Me.sspMaxResults, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnMaxOCRDocuments, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnMaxDPI, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraImpersonate.SuspendLayout()
		Me.fraDocStorage.SuspendLayout()
		CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraImage.SuspendLayout()
		Me.fraRemoteScanning.SuspendLayout()
		CType(Me.sspMaxScanningServices, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkCDReqAlways, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkCDReqChart, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkRequireUDS, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblCD, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblLocMstr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblLogon, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblMaxDPI, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblMaxScanningServices, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblNWILabel, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblProvSub, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblStoredProc, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCD, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraEAD.SuspendLayout()
		CType(Me.lstRHIOs, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdDrillRHIOs, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsEntity_6, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsEntity_6.SuspendLayout()
		CType(Me._vsEntity_3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsEntity_3.SuspendLayout()
		CType(Me.sprInsuranceClientDef, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprClientDefined, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboClientDefinedLookup, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsEntity_2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsEntity_2.SuspendLayout()
		CType(Me.txtAppName, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tabEntity, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabEntity.SuspendLayout()
		CType(Me._vsEntity_7, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsEntity_7.SuspendLayout()
		CType(Me.txtUserDefinedPrice2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUserDefinedPrice1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefPricingRegionLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefPricingRegionSelfPay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsEntity_8, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsEntity_8.SuspendLayout()
		Me.grpVendorMatchLabels.SuspendLayout()
		CType(Me.txtUDVendorMatch10, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUDVendorMatch9, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUDVendorMatch8, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUDVendorMatch7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUDVendorMatch6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUDVendorMatch5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUDVendorMatch4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUDVendorMatch3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUDVendorMatch2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUDVendorMatch1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgCheck, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'vsEntity
		'
		Me.vsEntity.Capacity = 8
		Me.vsEntity.Name = Nothing
		'
		'_vsEntity_0
		'
		Me._vsEntity_0.Caption = "General"
		Me._vsEntity_0.Controls.Add(Me.txtNationalProviderId)
		Me._vsEntity_0.Controls.Add(Me.lblNationalProviderId)
		Me._vsEntity_0.Controls.Add(Me.chkBirthMothersFullName)
		Me._vsEntity_0.Controls.Add(Me.txtDiagSub1)
		Me._vsEntity_0.Controls.Add(Me.lblDiagSub1)
		Me._vsEntity_0.Controls.Add(Me.txtDiagSub2)
		Me._vsEntity_0.Controls.Add(Me.lblDiagSub2)
		Me._vsEntity_0.Controls.Add(Me.txtTaskSubGrp1)
		Me._vsEntity_0.Controls.Add(Me.lblTaskSub1)
		Me._vsEntity_0.Controls.Add(Me.txtTaskSubGrp2)
		Me._vsEntity_0.Controls.Add(Me.lblTaskSub2)
		Me._vsEntity_0.Controls.Add(Me.chkBatchTransaction)
		Me._vsEntity_0.Controls.Add(Me.txtBatchTransaction)
		Me._vsEntity_0.Controls.Add(Me.lblBatchTransaction)
		Me._vsEntity_0.Controls.Add(Me.txtLockInterval)
		Me._vsEntity_0.Controls.Add(Me.chkCCProcessing)
		Me._vsEntity_0.Controls.Add(Me.sprCCProcessing)
		Me._vsEntity_0.Controls.Add(Me.lblLockInterval)
		Me._vsEntity_0.Controls.Add(Me.chkAllowDemogExEdit)
		Me._vsEntity_0.Controls.Add(Me.chkEntCaseMgmt)
		Me._vsEntity_0.Controls.Add(Me.chkShowDur)
		Me._vsEntity_0.Controls.Add(Me.chkReqCommCode)
		Me._vsEntity_0.Controls.Add(Me.chkBatchGroupings)
		Me._vsEntity_0.Controls.Add(Me.txtReasonCodeSub1)
		Me._vsEntity_0.Controls.Add(Me.txtReasonCodeSub2)
		Me._vsEntity_0.Controls.Add(Me.lblReasonCodeSub1)
		Me._vsEntity_0.Controls.Add(Me.lblReasonCodeSub2)
		Me._vsEntity_0.Controls.Add(Me.txt3MEditPayerID)
		Me._vsEntity_0.Controls.Add(Me.chkEnterprisePatBalAlert)
		Me._vsEntity_0.Controls.Add(Me.chkMultiCoPayInd)
		Me._vsEntity_0.Controls.Add(Me.txtContractSub1)
		Me._vsEntity_0.Controls.Add(Me.txtContractSub2)
		Me._vsEntity_0.Controls.Add(Me.chkEnterpriseChartInd)
		Me._vsEntity_0.Controls.Add(Me.chkEnterpriseChartDefaultInd)
		Me._vsEntity_0.Controls.Add(Me.chkEnterprisePatAlert)
		Me._vsEntity_0.Controls.Add(Me.chkArchiveClaim277Files)
		Me._vsEntity_0.Controls.Add(Me.chkEncounterRateBilling)
		Me._vsEntity_0.Controls.Add(Me.chkTasksBillProc)
		Me._vsEntity_0.Controls.Add(Me.chkTasksClaimEdits)
		Me._vsEntity_0.Controls.Add(Me.chkArchiveClaimAckFiles)
		Me._vsEntity_0.Controls.Add(Me.txtPayerSub2)
		Me._vsEntity_0.Controls.Add(Me.txtPayerSub1)
		Me._vsEntity_0.Controls.Add(Me.chkExtManualChargeProc)
		Me._vsEntity_0.Controls.Add(Me.txtSelfPay)
		Me._vsEntity_0.Controls.Add(Me.chkArchiveERAFiles)
		Me._vsEntity_0.Controls.Add(Me.chkArchiveStatements)
		Me._vsEntity_0.Controls.Add(Me.chkArchiveEClaimFiles)
		Me._vsEntity_0.Controls.Add(Me.chkSaveChartNoteMN)
		Me._vsEntity_0.Controls.Add(Me.chkEMRManualChargeProc)
		Me._vsEntity_0.Controls.Add(Me.chkPracProviders)
		Me._vsEntity_0.Controls.Add(Me.chkPracPayers)
		Me._vsEntity_0.Controls.Add(Me.txtProvSub1)
		Me._vsEntity_0.Controls.Add(Me.txtProvSub2)
		Me._vsEntity_0.Controls.Add(Me.spnImageSize)
		Me._vsEntity_0.Controls.Add(Me.txtLocSub2)
		Me._vsEntity_0.Controls.Add(Me.txtLocSub1)
		Me._vsEntity_0.Controls.Add(Me.txtLocationMstr)
		Me._vsEntity_0.Controls.Add(Me.lbl3MEditPayerID)
		Me._vsEntity_0.Controls.Add(Me.lblConytactSub1)
		Me._vsEntity_0.Controls.Add(Me.lblConytactSub2)
		Me._vsEntity_0.Controls.Add(Me._lblLocMstr_2)
		Me._vsEntity_0.Controls.Add(Me.lblPayerSub2)
		Me._vsEntity_0.Controls.Add(Me.lblPayerSub1)
		Me._vsEntity_0.Controls.Add(Me.lblSelfPay)
		Me._vsEntity_0.Controls.Add(Me._lblLabel_59)
		Me._vsEntity_0.Controls.Add(Me._lblLabel_58)
		Me._vsEntity_0.Controls.Add(Me._lblLogon_5)
		Me._vsEntity_0.Controls.Add(Me._lblProvSub_0)
		Me._vsEntity_0.Controls.Add(Me._lblProvSub_1)
		Me._vsEntity_0.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsEntity_0.Location = New System.Drawing.Point(0, 0)
		Me._vsEntity_0.Name = "_vsEntity_0"
		Me._vsEntity_0.Size = New System.Drawing.Size(646, 463)
		Me._vsEntity_0.TabIndex = 3
		Me._vsEntity_0.Text = "General"
		'
		'txtNationalProviderId
		'
		Me.txtNationalProviderId.AcceptsReturn = True
		Me.txtNationalProviderId.AllowCharacterTableCharacters = False
		Me.txtNationalProviderId.AllowSpaces = False
		Me.txtNationalProviderId.AnyCharacter = False
		Me.txtNationalProviderId.CapitalizeFirsCharacterofWords = True
		Me.txtNationalProviderId.HidePromptOnLeave = True
		Me.txtNationalProviderId.Location = New System.Drawing.Point(461, 181)
		Me.txtNationalProviderId.LowerCaseathruz = False
		Me.txtNationalProviderId.Mask = "##########"
		Me.txtNationalProviderId.Name = "txtNationalProviderId"
		Me.txtNationalProviderId.Numeric0thru9 = False
		Me.txtNationalProviderId.ScrollBars = CType(0, Short)
		Me.txtNationalProviderId.Size = New System.Drawing.Size(147, 20)
		Me.txtNationalProviderId.TabIndex = 209
		Me.txtNationalProviderId.UpperCaseAthruZ = False
		'
		'lblNationalProviderId
		'
		Me.lblNationalProviderId.BackColor = System.Drawing.SystemColors.Control
		Me.lblNationalProviderId.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNationalProviderId.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblNationalProviderId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNationalProviderId.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNationalProviderId.Location = New System.Drawing.Point(467, 166)
		Me.lblNationalProviderId.Name = "lblNationalProviderId"
		Me.lblNationalProviderId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNationalProviderId.Size = New System.Drawing.Size(121, 13)
		Me.lblNationalProviderId.TabIndex = 208
		Me.lblNationalProviderId.Text = "National Provider ID"
		'
		'chkBirthMothersFullName
		'
		Me.chkBirthMothersFullName.BackColor = System.Drawing.SystemColors.Control
		Me.chkBirthMothersFullName.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkBirthMothersFullName.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkBirthMothersFullName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkBirthMothersFullName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkBirthMothersFullName.Location = New System.Drawing.Point(8, 375)
		Me.chkBirthMothersFullName.Name = "chkBirthMothersFullName"
		Me.chkBirthMothersFullName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkBirthMothersFullName.Size = New System.Drawing.Size(211, 13)
		Me.chkBirthMothersFullName.TabIndex = 207
		Me.chkBirthMothersFullName.Text = "Birth Mother's full name on Relations Tab"
		Me.chkBirthMothersFullName.UseVisualStyleBackColor = False
		'
		'txtDiagSub1
		'
		Me.txtDiagSub1.AcceptsReturn = True
		Me.txtDiagSub1.BackColor = System.Drawing.SystemColors.Window
		Me.txtDiagSub1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDiagSub1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDiagSub1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDiagSub1.Location = New System.Drawing.Point(314, 104)
		Me.txtDiagSub1.MaxLength = 0
		Me.txtDiagSub1.Name = "txtDiagSub1"
		Me.txtDiagSub1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDiagSub1.Size = New System.Drawing.Size(146, 20)
		Me.txtDiagSub1.TabIndex = 210
		'
		'lblDiagSub1
		'
		Me.lblDiagSub1.BackColor = System.Drawing.SystemColors.Control
		Me.lblDiagSub1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDiagSub1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblDiagSub1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDiagSub1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDiagSub1.Location = New System.Drawing.Point(314, 90)
		Me.lblDiagSub1.Name = "lblDiagSub1"
		Me.lblDiagSub1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDiagSub1.Size = New System.Drawing.Size(121, 13)
		Me.lblDiagSub1.TabIndex = 209
		Me.lblDiagSub1.Text = "Diagnosis Subgrouping 1"
		'
		'txtDiagSub2
		'
		Me.txtDiagSub2.AcceptsReturn = True
		Me.txtDiagSub2.BackColor = System.Drawing.SystemColors.Window
		Me.txtDiagSub2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDiagSub2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDiagSub2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDiagSub2.Location = New System.Drawing.Point(466, 104)
		Me.txtDiagSub2.MaxLength = 0
		Me.txtDiagSub2.Name = "txtDiagSub2"
		Me.txtDiagSub2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDiagSub2.Size = New System.Drawing.Size(146, 20)
		Me.txtDiagSub2.TabIndex = 208
		'
		'lblDiagSub2
		'
		Me.lblDiagSub2.BackColor = System.Drawing.SystemColors.Control
		Me.lblDiagSub2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDiagSub2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblDiagSub2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDiagSub2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDiagSub2.Location = New System.Drawing.Point(466, 90)
		Me.lblDiagSub2.Name = "lblDiagSub2"
		Me.lblDiagSub2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDiagSub2.Size = New System.Drawing.Size(121, 13)
		Me.lblDiagSub2.TabIndex = 207
		Me.lblDiagSub2.Text = "Diagnosis Subgrouping 2"
		'
		'txtTaskSubGrp1
		'
		Me.txtTaskSubGrp1.AcceptsReturn = True
		Me.txtTaskSubGrp1.BackColor = System.Drawing.SystemColors.Window
		Me.txtTaskSubGrp1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTaskSubGrp1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTaskSubGrp1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTaskSubGrp1.Location = New System.Drawing.Point(314, 143)
		Me.txtTaskSubGrp1.MaxLength = 0
		Me.txtTaskSubGrp1.Name = "txtTaskSubGrp1"
		Me.txtTaskSubGrp1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTaskSubGrp1.Size = New System.Drawing.Size(146, 20)
		Me.txtTaskSubGrp1.TabIndex = 206
		'
		'lblTaskSub1
		'
		Me.lblTaskSub1.BackColor = System.Drawing.SystemColors.Control
		Me.lblTaskSub1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTaskSub1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblTaskSub1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTaskSub1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTaskSub1.Location = New System.Drawing.Point(314, 129)
		Me.lblTaskSub1.Name = "lblTaskSub1"
		Me.lblTaskSub1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTaskSub1.Size = New System.Drawing.Size(121, 13)
		Me.lblTaskSub1.TabIndex = 205
		Me.lblTaskSub1.Text = "Task Subgrouping 1"
		'
		'txtTaskSubGrp2
		'
		Me.txtTaskSubGrp2.AcceptsReturn = True
		Me.txtTaskSubGrp2.BackColor = System.Drawing.SystemColors.Window
		Me.txtTaskSubGrp2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTaskSubGrp2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTaskSubGrp2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTaskSubGrp2.Location = New System.Drawing.Point(466, 143)
		Me.txtTaskSubGrp2.MaxLength = 0
		Me.txtTaskSubGrp2.Name = "txtTaskSubGrp2"
		Me.txtTaskSubGrp2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTaskSubGrp2.Size = New System.Drawing.Size(146, 20)
		Me.txtTaskSubGrp2.TabIndex = 204
		'
		'lblTaskSub2
		'
		Me.lblTaskSub2.BackColor = System.Drawing.SystemColors.Control
		Me.lblTaskSub2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTaskSub2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblTaskSub2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTaskSub2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTaskSub2.Location = New System.Drawing.Point(466, 129)
		Me.lblTaskSub2.Name = "lblTaskSub2"
		Me.lblTaskSub2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTaskSub2.Size = New System.Drawing.Size(121, 13)
		Me.lblTaskSub2.TabIndex = 203
		Me.lblTaskSub2.Text = "Task Subgrouping 2"
		'
		'chkBatchTransaction
		'
		Me.chkBatchTransaction.BackColor = System.Drawing.SystemColors.Control
		Me.chkBatchTransaction.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkBatchTransaction.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkBatchTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkBatchTransaction.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkBatchTransaction.Location = New System.Drawing.Point(8, 391)
		Me.chkBatchTransaction.Name = "chkBatchTransaction"
		Me.chkBatchTransaction.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkBatchTransaction.Size = New System.Drawing.Size(214, 13)
		Me.chkBatchTransaction.TabIndex = 198
		Me.chkBatchTransaction.Text = "Enable batch transaction category field"
		Me.chkBatchTransaction.UseVisualStyleBackColor = False
		'
		'txtBatchTransaction
		'
		Me.txtBatchTransaction.AcceptsReturn = True
		Me.txtBatchTransaction.AllowCharacterTableCharacters = False
		Me.txtBatchTransaction.AllowSpaces = False
		Me.txtBatchTransaction.AnyCharacter = False
		Me.txtBatchTransaction.CapitalizeFirsCharacterofWords = True
		Me.txtBatchTransaction.Enabled = False
		Me.txtBatchTransaction.HidePromptOnLeave = True
		Me.txtBatchTransaction.Location = New System.Drawing.Point(8, 421)
		Me.txtBatchTransaction.LowerCaseathruz = False
		Me.txtBatchTransaction.Name = "txtBatchTransaction"
		Me.txtBatchTransaction.Numeric0thru9 = False
		Me.txtBatchTransaction.ScrollBars = CType(0, Short)
		Me.txtBatchTransaction.Size = New System.Drawing.Size(146, 20)
		Me.txtBatchTransaction.TabIndex = 196
		Me.txtBatchTransaction.UpperCaseAthruZ = False
		'
		'lblBatchTransaction
		'
		Me.lblBatchTransaction.AutoSize = True
		Me.lblBatchTransaction.BackColor = System.Drawing.SystemColors.Control
		Me.lblBatchTransaction.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBatchTransaction.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblBatchTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBatchTransaction.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblBatchTransaction.Location = New System.Drawing.Point(8, 407)
		Me.lblBatchTransaction.Name = "lblBatchTransaction"
		Me.lblBatchTransaction.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBatchTransaction.Size = New System.Drawing.Size(43, 13)
		Me.lblBatchTransaction.TabIndex = 197
		Me.lblBatchTransaction.Text = "Caption"
		'
		'txtLockInterval
		'
		Me.txtLockInterval.FmtIntDigits = 0
		Me.txtLockInterval.Location = New System.Drawing.Point(160, 182)
		Me.txtLockInterval.MaxLength = 6
		Me.txtLockInterval.MaxValue = 0
		Me.txtLockInterval.MinValue = 0
		Me.txtLockInterval.Name = "txtLockInterval"
		Me.txtLockInterval.RawData = ""
		Me.txtLockInterval.Size = New System.Drawing.Size(146, 20)
		Me.txtLockInterval.TabIndex = 194
		Me.txtLockInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'chkCCProcessing
		'
		Me.chkCCProcessing.BackColor = System.Drawing.SystemColors.Control
		Me.chkCCProcessing.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCCProcessing.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkCCProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCCProcessing.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCCProcessing.Location = New System.Drawing.Point(226, 391)
		Me.chkCCProcessing.Name = "chkCCProcessing"
		Me.chkCCProcessing.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCCProcessing.Size = New System.Drawing.Size(159, 13)
		Me.chkCCProcessing.TabIndex = 193
		Me.chkCCProcessing.Text = "Enable Credit Card Processing"
		Me.chkCCProcessing.UseVisualStyleBackColor = False
		'
		'sprCCProcessing
		'
		Me.sprCCProcessing.AllowMultiBlocks = True
		Me.sprCCProcessing.AutoScroll = True
		Me.sprCCProcessing.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.sprCCProcessing.CellTag = ""
		Me.sprCCProcessing.ColHeaderIsRow0 = False
		Me.sprCCProcessing.CtlEditMode = False
		Me.sprCCProcessing.Location = New System.Drawing.Point(226, 407)
		Me.sprCCProcessing.LockForeColor = System.Drawing.Color.Empty
		Me.sprCCProcessing.MoveActiveOnFocus = True
		Me.sprCCProcessing.Name = "sprCCProcessing"
		Me.sprCCProcessing.RowHeadersAutoText = CType(0, Short)
		Me.sprCCProcessing.RowHeadersShow = False
		Me.sprCCProcessing.ScrollBarTrack = CType(0, Short)
		Me.sprCCProcessing.SelectBlockOptions = CType(0, Short)
		Me.sprCCProcessing.SelectionCount = 0
		Me.sprCCProcessing.SelModeSelected = False
		Me.sprCCProcessing.Size = New System.Drawing.Size(315, 53)
		Me.sprCCProcessing.StartingColNumber = 0
		Me.sprCCProcessing.TabIndex = 192
		Me.sprCCProcessing.ToolTipText = Nothing
		Me.sprCCProcessing.UserColAction = CType(0, Short)
		Me.sprCCProcessing.Value = ""
		'
		'lblLockInterval
		'
		Me.lblLockInterval.BackColor = System.Drawing.SystemColors.Control
		Me.lblLockInterval.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLockInterval.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblLockInterval.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLockInterval.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLockInterval.Location = New System.Drawing.Point(160, 167)
		Me.lblLockInterval.Name = "lblLockInterval"
		Me.lblLockInterval.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLockInterval.Size = New System.Drawing.Size(121, 38)
		Me.lblLockInterval.TabIndex = 190
		Me.lblLockInterval.Text = "Enc Lock Interval"
		'
		'chkAllowDemogExEdit
		'
		Me.chkAllowDemogExEdit.BackColor = System.Drawing.SystemColors.Control
		Me.chkAllowDemogExEdit.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAllowDemogExEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkAllowDemogExEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAllowDemogExEdit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAllowDemogExEdit.Location = New System.Drawing.Point(226, 375)
		Me.chkAllowDemogExEdit.Name = "chkAllowDemogExEdit"
		Me.chkAllowDemogExEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAllowDemogExEdit.Size = New System.Drawing.Size(229, 13)
		Me.chkAllowDemogExEdit.TabIndex = 189
		Me.chkAllowDemogExEdit.Text = "Edit demographic ext data across enterprise"
		Me.chkAllowDemogExEdit.UseVisualStyleBackColor = False
		'
		'chkEntCaseMgmt
		'
		Me.chkEntCaseMgmt.BackColor = System.Drawing.SystemColors.Control
		Me.chkEntCaseMgmt.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkEntCaseMgmt.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkEntCaseMgmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkEntCaseMgmt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkEntCaseMgmt.Location = New System.Drawing.Point(456, 343)
		Me.chkEntCaseMgmt.Name = "chkEntCaseMgmt"
		Me.chkEntCaseMgmt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkEntCaseMgmt.Size = New System.Drawing.Size(168, 13)
		Me.chkEntCaseMgmt.TabIndex = 188
		Me.chkEntCaseMgmt.Text = "Enterprise case management"
		Me.chkEntCaseMgmt.UseVisualStyleBackColor = False
		'
		'chkShowDur
		'
		Me.chkShowDur.BackColor = System.Drawing.SystemColors.Control
		Me.chkShowDur.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkShowDur.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkShowDur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkShowDur.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkShowDur.Location = New System.Drawing.Point(456, 287)
		Me.chkShowDur.Name = "chkShowDur"
		Me.chkShowDur.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkShowDur.Size = New System.Drawing.Size(187, 13)
		Me.chkShowDur.TabIndex = 187
		Me.chkShowDur.Text = "Show DUR across enterprise"
		Me.chkShowDur.UseVisualStyleBackColor = False
		'
		'chkReqCommCode
		'
		Me.chkReqCommCode.BackColor = System.Drawing.SystemColors.Control
		Me.chkReqCommCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReqCommCode.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkReqCommCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReqCommCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReqCommCode.Location = New System.Drawing.Point(456, 268)
		Me.chkReqCommCode.Name = "chkReqCommCode"
		Me.chkReqCommCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReqCommCode.Size = New System.Drawing.Size(154, 13)
		Me.chkReqCommCode.TabIndex = 186
		Me.chkReqCommCode.Text = "Require Community Code"
		Me.chkReqCommCode.UseVisualStyleBackColor = False
		'
		'chkBatchGroupings
		'
		Me.chkBatchGroupings.BackColor = System.Drawing.SystemColors.Control
		Me.chkBatchGroupings.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkBatchGroupings.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkBatchGroupings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkBatchGroupings.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkBatchGroupings.Location = New System.Drawing.Point(456, 251)
		Me.chkBatchGroupings.Name = "chkBatchGroupings"
		Me.chkBatchGroupings.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkBatchGroupings.Size = New System.Drawing.Size(187, 13)
		Me.chkBatchGroupings.TabIndex = 185
		Me.chkBatchGroupings.Text = "Enable Enterprise Batch Groupings"
		Me.chkBatchGroupings.UseVisualStyleBackColor = False
		'
		'txtReasonCodeSub1
		'
		Me.txtReasonCodeSub1.AcceptsReturn = True
		Me.txtReasonCodeSub1.AllowCharacterTableCharacters = False
		Me.txtReasonCodeSub1.AllowSpaces = False
		Me.txtReasonCodeSub1.AnyCharacter = False
		Me.txtReasonCodeSub1.CapitalizeFirsCharacterofWords = True
		Me.txtReasonCodeSub1.HidePromptOnLeave = True
		Me.txtReasonCodeSub1.Location = New System.Drawing.Point(312, 22)
		Me.txtReasonCodeSub1.LowerCaseathruz = False
		Me.txtReasonCodeSub1.Name = "txtReasonCodeSub1"
		Me.txtReasonCodeSub1.Numeric0thru9 = False
		Me.txtReasonCodeSub1.ScrollBars = CType(0, Short)
		Me.txtReasonCodeSub1.Size = New System.Drawing.Size(146, 20)
		Me.txtReasonCodeSub1.TabIndex = 181
		Me.txtReasonCodeSub1.UpperCaseAthruZ = False
		'
		'txtReasonCodeSub2
		'
		Me.txtReasonCodeSub2.AcceptsReturn = True
		Me.txtReasonCodeSub2.AllowCharacterTableCharacters = False
		Me.txtReasonCodeSub2.AllowSpaces = False
		Me.txtReasonCodeSub2.AnyCharacter = False
		Me.txtReasonCodeSub2.CapitalizeFirsCharacterofWords = True
		Me.txtReasonCodeSub2.HidePromptOnLeave = True
		Me.txtReasonCodeSub2.Location = New System.Drawing.Point(464, 22)
		Me.txtReasonCodeSub2.LowerCaseathruz = False
		Me.txtReasonCodeSub2.Name = "txtReasonCodeSub2"
		Me.txtReasonCodeSub2.Numeric0thru9 = False
		Me.txtReasonCodeSub2.ScrollBars = CType(0, Short)
		Me.txtReasonCodeSub2.Size = New System.Drawing.Size(146, 20)
		Me.txtReasonCodeSub2.TabIndex = 182
		Me.txtReasonCodeSub2.UpperCaseAthruZ = False
		'
		'lblReasonCodeSub1
		'
		Me.lblReasonCodeSub1.AutoSize = True
		Me.lblReasonCodeSub1.BackColor = System.Drawing.SystemColors.Control
		Me.lblReasonCodeSub1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReasonCodeSub1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblReasonCodeSub1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReasonCodeSub1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblReasonCodeSub1.Location = New System.Drawing.Point(312, 8)
		Me.lblReasonCodeSub1.Name = "lblReasonCodeSub1"
		Me.lblReasonCodeSub1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReasonCodeSub1.Size = New System.Drawing.Size(144, 13)
		Me.lblReasonCodeSub1.TabIndex = 184
		Me.lblReasonCodeSub1.Text = "Reason Code Subgrouping 1"
		'
		'lblReasonCodeSub2
		'
		Me.lblReasonCodeSub2.AutoSize = True
		Me.lblReasonCodeSub2.BackColor = System.Drawing.SystemColors.Control
		Me.lblReasonCodeSub2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReasonCodeSub2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblReasonCodeSub2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReasonCodeSub2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblReasonCodeSub2.Location = New System.Drawing.Point(464, 8)
		Me.lblReasonCodeSub2.Name = "lblReasonCodeSub2"
		Me.lblReasonCodeSub2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReasonCodeSub2.Size = New System.Drawing.Size(144, 13)
		Me.lblReasonCodeSub2.TabIndex = 183
		Me.lblReasonCodeSub2.Text = "Reason Code Subgrouping 2"
		'
		'txt3MEditPayerID
		'
		Me.txt3MEditPayerID.AcceptsReturn = True
		Me.txt3MEditPayerID.BackColor = System.Drawing.SystemColors.Window
		Me.txt3MEditPayerID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt3MEditPayerID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txt3MEditPayerID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt3MEditPayerID.Location = New System.Drawing.Point(312, 182)
		Me.txt3MEditPayerID.MaxLength = 0
		Me.txt3MEditPayerID.Name = "txt3MEditPayerID"
		Me.txt3MEditPayerID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt3MEditPayerID.Size = New System.Drawing.Size(146, 20)
		Me.txt3MEditPayerID.TabIndex = 179
		'
		'chkEnterprisePatBalAlert
		'
		Me.chkEnterprisePatBalAlert.BackColor = System.Drawing.SystemColors.Control
		Me.chkEnterprisePatBalAlert.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkEnterprisePatBalAlert.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkEnterprisePatBalAlert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		InitializeComponentPart2()
		InitializeComponentPart3()
		InitializeComponentPart4()
		InitializeComponentPart5()
	End Sub
#End Region
End Class
