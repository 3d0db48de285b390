Partial Class frmUserPrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.tabPreferences = New GalraNo.Epm.Components.UI.MITAREXTabControl
        Me._vseUserPrefs_0 = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me.cboDiagCategory = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.chkDiagCategory = New System.Windows.Forms.CheckBox
        Me.chkPhoneticSearch = New System.Windows.Forms.CheckBox
        Me.MitarexLine4 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkRefresh = New System.Windows.Forms.CheckBox
        Me.lblCursorStart = New System.Windows.Forms.Label
        Me.cboCursorStart = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.chkSmallToolbar = New System.Windows.Forms.CheckBox
        Me.MitarexLine2 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me.MitarexLine3 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me.Label10 = New System.Windows.Forms.Label
        Me.cboToolbar = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.Label9 = New System.Windows.Forms.Label
        Me.MitarexLine1 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me.chkSuspendEPMEMRSync = New System.Windows.Forms.CheckBox
        Me.chkRedactNormal = New System.Windows.Forms.CheckBox
        Me._chkSecure_1 = New System.Windows.Forms.CheckBox
        Me._chkSecure_0 = New System.Windows.Forms.CheckBox
        Me._optDefaultMail_1 = New System.Windows.Forms.RadioButton
        Me._optDefaultMail_0 = New System.Windows.Forms.RadioButton
        Me.chkMAPILogon = New System.Windows.Forms.CheckBox
        Me.chkShowAlerts = New System.Windows.Forms.CheckBox
        Me.chkToolbarToolTips = New System.Windows.Forms.CheckBox
        Me.chkToolbarCaptions = New System.Windows.Forms.CheckBox
        Me.chkSessionSetting = New System.Windows.Forms.CheckBox
        Me._linHorizontal_2 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me.lblBatchPosting = New System.Windows.Forms.Label
        Me.lblDefaultMail = New System.Windows.Forms.Label
        Me._linHorizontal_17 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me._linHorizontal_16 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me.lblMailOptions = New System.Windows.Forms.Label
        Me._lblLogon_1 = New System.Windows.Forms.Label
        Me._linHorizontal_5 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me._linHorizontal_4 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me._linHorizontal_0 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me._linHorizontal_1 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me._lblLogon_0 = New System.Windows.Forms.Label
        Me._vseUserPrefs_1 = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me.cboEditor = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.optByVID = New System.Windows.Forms.RadioButton
        Me.optByVDate = New System.Windows.Forms.RadioButton
        Me.lblChart = New System.Windows.Forms.Label
        Me.lblEditor = New System.Windows.Forms.Label
        Me._vseUserPrefs_2 = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me.fraPrintClaims = New System.Windows.Forms.GroupBox
        Me.chkDisplayICSImages = New System.Windows.Forms.CheckBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.chkFeeTicketPreview = New System.Windows.Forms.CheckBox
        Me.chkFeeTicketOptions = New System.Windows.Forms.CheckBox
        Me.fraGeneral = New System.Windows.Forms.GroupBox
        Me.lstPrinting = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.chkDefault = New System.Windows.Forms.CheckBox
        Me._vseUserPrefs_3 = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me._spnLimit_0 = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me._spnLimit_1 = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me._spnLimit_2 = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me._spnLimit_3 = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me._spnLimit_4 = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me._spnLimit_5 = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me._spnLimit_6 = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me._spnLimit_7 = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me._spnLimit_8 = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me._spnLimit_9 = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me._spnLimit_10 = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me._lblLogon_3 = New System.Windows.Forms.Label
        Me._lblLogon_2 = New System.Windows.Forms.Label
        Me._lblLogon_14 = New System.Windows.Forms.Label
        Me._lblLogon_12 = New System.Windows.Forms.Label
        Me._lblLogon_11 = New System.Windows.Forms.Label
        Me._lblLogon_10 = New System.Windows.Forms.Label
        Me._lblLogon_9 = New System.Windows.Forms.Label
        Me._lblLogon_8 = New System.Windows.Forms.Label
        Me._lblLogon_7 = New System.Windows.Forms.Label
        Me._lblLogon_6 = New System.Windows.Forms.Label
        Me._lblLogon_5 = New System.Windows.Forms.Label
        Me._vseUserPrefs_4 = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me.lstTableLeft = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.lstTableRight = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me._chkAdvisor_1 = New System.Windows.Forms.CheckBox
        Me._chkAdvisor_0 = New System.Windows.Forms.CheckBox
        Me.cmdLeftAdvPromote = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.cmdLeftAdvDemote = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.cmdRightAdvPromote = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.cmdRightAdvDemote = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me._vseUserPrefs_5 = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me.chkTasksRefresh = New System.Windows.Forms.CheckBox
        Me._optTasksSortOrder_1 = New System.Windows.Forms.RadioButton
        Me._optTasksSortOrder_0 = New System.Windows.Forms.RadioButton
        Me.cboTasksSortCol = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboTasksColor = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.sprWLMgrColumnDisplay = New GalraNo.Epm.Components.UI.MITAREXSpread
        Me.lblWorklogColumns = New System.Windows.Forms.Label
        Me.lblTasksSort = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me._vseUserPrefs_6 = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me.lstLocations = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me._cmdPromote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me._cmdDemote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me._cmdPromote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me._cmdDemote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.lblDayFields = New System.Windows.Forms.Label
        Me._vseUserPrefs_7 = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me.fraSearchOptions = New System.Windows.Forms.GroupBox
        Me.chkNewSearchOption = New System.Windows.Forms.CheckBox
        Me.chkCacheDocTypes = New System.Windows.Forms.CheckBox
        Me.chkExpandResults = New System.Windows.Forms.CheckBox
        Me.fraPrinting = New System.Windows.Forms.GroupBox
        Me.chkPrintPagesIndividually = New System.Windows.Forms.CheckBox
        Me.chkPrintPageNotes = New System.Windows.Forms.CheckBox
        Me.txtWatermarkText = New System.Windows.Forms.TextBox
        Me.chkWatermarkText = New System.Windows.Forms.CheckBox
        Me.chkPrintICSNotes = New System.Windows.Forms.CheckBox
        Me.chkPrintAnnotations = New System.Windows.Forms.CheckBox
        Me.fraCustomChart = New System.Windows.Forms.GroupBox
        Me.lstCustomCharts = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.cmdCustomChartMenu = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me._cmdCustomChartPromote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me._cmdCustomChartDemote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me._cmdCustomChartPromote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me._cmdCustomChartDemote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.fraViewer = New System.Windows.Forms.GroupBox
        Me.chkDisableAnnotationSave = New System.Windows.Forms.CheckBox
        Me.chkSingleClickSignature = New System.Windows.Forms.CheckBox
        Me.chkNewViewer = New System.Windows.Forms.CheckBox
        Me.chkSignatureWarning = New System.Windows.Forms.CheckBox
        Me.cboFitTo = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cmdSignatureFont = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.cmdFont = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.txtSingatureFont = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtFont = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.cmdSignatureColor = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.cmdColor = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.txtSignatureColor = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtColor = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.spnSignatureSize = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me.spnFontSize = New GalraNo.Epm.Components.UI.MITAREXSpinner
        Me.cboDefaultAnnotation1 = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboDefaultTemplate = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboDefaultAnnotation2 = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lbSignatureFontSize = New System.Windows.Forms.Label
        Me.lbAnnotationFontSize = New System.Windows.Forms.Label
        Me.lblSignatureColor = New System.Windows.Forms.Label
        Me._lblAssColor_1 = New System.Windows.Forms.Label
        Me.lblSigColor = New System.Windows.Forms.Label
        Me._lblAssColor_0 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.fraFiling = New System.Windows.Forms.GroupBox
        Me.cboDefaultRendering = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.lbbDefaultRendering = New System.Windows.Forms.Label
        Me.chkDisableAutoSecure = New System.Windows.Forms.CheckBox
        Me.chkPadMRNBarcode = New System.Windows.Forms.CheckBox
        Me.chkSinglePatientBC = New System.Windows.Forms.CheckBox
        Me.chkDocTypeClearing = New System.Windows.Forms.CheckBox
        Me.chkAutoPost = New System.Windows.Forms.CheckBox
        Me.chkPreventSync = New System.Windows.Forms.CheckBox
        Me.chkCacheUDData = New System.Windows.Forms.CheckBox
        Me.chkCachePatientData = New System.Windows.Forms.CheckBox
        Me.chkBarcode = New System.Windows.Forms.CheckBox
        Me.chkPreview = New System.Windows.Forms.CheckBox
        Me.cboQuickIndex = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboDefaultDocType = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.lblDefaultDoctype = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.fraTasking = New System.Windows.Forms.GroupBox
        Me.chkDefaultToday = New System.Windows.Forms.CheckBox
        Me.cboUser = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboTaskCategory = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me._vseUserPrefs_8 = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me._sprAutoFlow_0 = New GalraNo.Epm.Components.UI.MITAREXSpread
        Me._sprAutoFlow_1 = New GalraNo.Epm.Components.UI.MITAREXSpread
        Me._lblLabel_71 = New System.Windows.Forms.Label
        Me._lblLabel_72 = New System.Windows.Forms.Label
        Me._vseUserPrefs_9 = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me.txtUserETMerchantID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtUserETStoreID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtUserETTerminalID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.lblUserStoreID = New System.Windows.Forms.Label
        Me.lblUserTerminalID = New System.Windows.Forms.Label
        Me.lblUserNoSwipeMID = New System.Windows.Forms.Label
        Me.lblUserSwipeMID = New System.Windows.Forms.Label
        Me.txtUserETNoSwipeMID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtUserETSwipeMID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.ctlHelpPaymentProcess = New GalraNo.Epm.Components.UI.TALBETRAHelp
        Me.lblUserRegKeyID = New GalraNo.Epm.Components.UI.MITAREXLabel
        Me.txtUserETRegKeyID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.lblUserMerchID = New GalraNo.Epm.Components.UI.MITAREXLabel
        Me.lblCCProcessor = New GalraNo.Epm.Components.UI.MITAREXLabel
        Me.txtCCProcessor = New GalraNo.Epm.Components.UI.TextBox
        Me._vseUserPrefs_10 = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me.txtRptMainTitle = New System.Windows.Forms.TextBox
        Me.lblMainTitle = New System.Windows.Forms.Label
        Me.chkDateTime = New System.Windows.Forms.CheckBox
        Me.chkReportType = New System.Windows.Forms.CheckBox
        Me.chkPracticeTitle = New System.Windows.Forms.CheckBox
        Me.chkTargetEncInfo = New System.Windows.Forms.CheckBox
        Me.txtUserPrefName = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.imgCheck = New System.Windows.Forms.PictureBox
        Me.lblUserPrefName = New System.Windows.Forms.Label
        Me.imgForm = New System.Windows.Forms.PictureBox
        Me.chkAdvisor = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        Me.chkSecure = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        Me.cmdCustomChartDemote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray
        Me.cmdCustomChartPromote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray
        Me.cmdDemote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray
        Me.cmdPromote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray
        Me.lblAssColor = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblLogon = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.linHorizontal = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.optDefaultMail = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.optTasksSortOrder = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.spnLimit = New GalraNo.Epm.Components.UI.MITAREXSpinnerArray
        Me.sprAutoFlow = New GalraNo.Epm.Components.UI.MITAREXSpreadArray
        Me.vseUserPrefs = New GalraNo.Epm.Components.UI.MITAREXTabPageArray
        CType(Me.tabPreferences, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPreferences.SuspendLayout()
        CType(Me._vseUserPrefs_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseUserPrefs_0.SuspendLayout()
        CType(Me.cboDiagCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCursorStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboToolbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vseUserPrefs_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseUserPrefs_1.SuspendLayout()
        CType(Me.cboEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vseUserPrefs_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseUserPrefs_2.SuspendLayout()
        Me.fraPrintClaims.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.fraGeneral.SuspendLayout()
        CType(Me.lstPrinting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vseUserPrefs_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseUserPrefs_3.SuspendLayout()
        CType(Me._spnLimit_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._spnLimit_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._spnLimit_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._spnLimit_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._spnLimit_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._spnLimit_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._spnLimit_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._spnLimit_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._spnLimit_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._spnLimit_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._spnLimit_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vseUserPrefs_4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseUserPrefs_4.SuspendLayout()
        CType(Me.lstTableLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstTableRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLeftAdvPromote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLeftAdvDemote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdRightAdvPromote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdRightAdvDemote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vseUserPrefs_5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseUserPrefs_5.SuspendLayout()
        CType(Me.cboTasksSortCol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTasksColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprWLMgrColumnDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vseUserPrefs_6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseUserPrefs_6.SuspendLayout()
        CType(Me.lstLocations, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vseUserPrefs_7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseUserPrefs_7.SuspendLayout()
        Me.fraSearchOptions.SuspendLayout()
        Me.fraPrinting.SuspendLayout()
        Me.fraCustomChart.SuspendLayout()
        CType(Me.lstCustomCharts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdCustomChartMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdCustomChartPromote_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdCustomChartDemote_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdCustomChartPromote_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdCustomChartDemote_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraViewer.SuspendLayout()
        CType(Me.cboFitTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSignatureFont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSingatureFont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSignatureColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSignatureColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnSignatureSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDefaultAnnotation1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDefaultTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDefaultAnnotation2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFiling.SuspendLayout()
        CType(Me.cboDefaultRendering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboQuickIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDefaultDocType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTasking.SuspendLayout()
        CType(Me.cboUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTaskCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vseUserPrefs_8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseUserPrefs_8.SuspendLayout()
        CType(Me._sprAutoFlow_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._sprAutoFlow_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vseUserPrefs_9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseUserPrefs_9.SuspendLayout()
        CType(Me.txtUserETMerchantID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserETStoreID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserETTerminalID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserETNoSwipeMID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserETSwipeMID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblUserRegKeyID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserETRegKeyID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblUserMerchID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCCProcessor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCCProcessor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vseUserPrefs_10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vseUserPrefs_10.SuspendLayout()
        CType(Me.txtUserPrefName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAdvisor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSecure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdCustomChartDemote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdCustomChartPromote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDemote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPromote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAssColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLogon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linHorizontal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optDefaultMail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optTasksSortOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sprAutoFlow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vseUserPrefs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(521, 516)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(438, 516)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'tabPreferences
        '
        Me.tabPreferences.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.tabPreferences.CurrTab = 0
        Me.tabPreferences.FlatMode = False
        Me.tabPreferences.Location = New System.Drawing.Point(8, 8)
        Me.tabPreferences.MinTabWidth = 40
        Me.tabPreferences.MultiRow = False
        Me.tabPreferences.Name = "tabPreferences"
        Me.tabPreferences.Processing = False
        Me.tabPreferences.Size = New System.Drawing.Size(590, 502)
        Me.tabPreferences.TabIndex = 0
        Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_0)
        Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_1)
        Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_2)
        Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_3)
        Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_4)
        Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_5)
        Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_6)
        Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_7)
        Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_8)
        Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_9)
        Me.tabPreferences.TabPages.Add(Me._vseUserPrefs_10)
        Me.tabPreferences.TabsPerPage = 11
        '
        '_vseUserPrefs_0
        '
        Me._vseUserPrefs_0.Caption = "&General"
        Me._vseUserPrefs_0.Controls.Add(Me.cboDiagCategory)
        Me._vseUserPrefs_0.Controls.Add(Me.chkDiagCategory)
        Me._vseUserPrefs_0.Controls.Add(Me.chkPhoneticSearch)
        Me._vseUserPrefs_0.Controls.Add(Me.MitarexLine4)
        Me._vseUserPrefs_0.Controls.Add(Me.Label11)
        Me._vseUserPrefs_0.Controls.Add(Me.chkRefresh)
        Me._vseUserPrefs_0.Controls.Add(Me.lblCursorStart)
        Me._vseUserPrefs_0.Controls.Add(Me.cboCursorStart)
        Me._vseUserPrefs_0.Controls.Add(Me.chkSmallToolbar)
        Me._vseUserPrefs_0.Controls.Add(Me.MitarexLine2)
        Me._vseUserPrefs_0.Controls.Add(Me.MitarexLine3)
        Me._vseUserPrefs_0.Controls.Add(Me.Label10)
        Me._vseUserPrefs_0.Controls.Add(Me.cboToolbar)
        Me._vseUserPrefs_0.Controls.Add(Me.Label9)
        Me._vseUserPrefs_0.Controls.Add(Me.MitarexLine1)
        Me._vseUserPrefs_0.Controls.Add(Me.chkSuspendEPMEMRSync)
        Me._vseUserPrefs_0.Controls.Add(Me.chkRedactNormal)
        Me._vseUserPrefs_0.Controls.Add(Me._chkSecure_1)
        Me._vseUserPrefs_0.Controls.Add(Me._chkSecure_0)
        Me._vseUserPrefs_0.Controls.Add(Me._optDefaultMail_1)
        Me._vseUserPrefs_0.Controls.Add(Me._optDefaultMail_0)
        Me._vseUserPrefs_0.Controls.Add(Me.chkMAPILogon)
        Me._vseUserPrefs_0.Controls.Add(Me.chkShowAlerts)
        Me._vseUserPrefs_0.Controls.Add(Me.chkToolbarToolTips)
        Me._vseUserPrefs_0.Controls.Add(Me.chkToolbarCaptions)
        Me._vseUserPrefs_0.Controls.Add(Me.chkSessionSetting)
        Me._vseUserPrefs_0.Controls.Add(Me._linHorizontal_2)
        Me._vseUserPrefs_0.Controls.Add(Me.lblBatchPosting)
        Me._vseUserPrefs_0.Controls.Add(Me.lblDefaultMail)
        Me._vseUserPrefs_0.Controls.Add(Me._linHorizontal_17)
        Me._vseUserPrefs_0.Controls.Add(Me._linHorizontal_16)
        Me._vseUserPrefs_0.Controls.Add(Me.lblMailOptions)
        Me._vseUserPrefs_0.Controls.Add(Me._lblLogon_1)
        Me._vseUserPrefs_0.Controls.Add(Me._linHorizontal_5)
        Me._vseUserPrefs_0.Controls.Add(Me._linHorizontal_4)
        Me._vseUserPrefs_0.Controls.Add(Me._linHorizontal_0)
        Me._vseUserPrefs_0.Controls.Add(Me._linHorizontal_1)
        Me._vseUserPrefs_0.Controls.Add(Me._lblLogon_0)
        Me._vseUserPrefs_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseUserPrefs_0.Location = New System.Drawing.Point(0, 0)
        Me._vseUserPrefs_0.Name = "_vseUserPrefs_0"
        Me._vseUserPrefs_0.Size = New System.Drawing.Size(586, 478)
        Me._vseUserPrefs_0.TabIndex = 1
        Me._vseUserPrefs_0.Text = "&General"
        '
        'cboDiagCategory
        '
        Me.cboDiagCategory.AddSelectedItemTextToCombo = True
        Me.cboDiagCategory.AutoKeySearch = True
        Me.cboDiagCategory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboDiagCategory.BulkUpdate = False
        Me.cboDiagCategory.CalledFromTasking = False
        Me.cboDiagCategory.CheckList = False
        Me.cboDiagCategory.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.Dropdown
        Me.cboDiagCategory.GrandeItemList = False
        Me.cboDiagCategory.Indented = False
        Me.cboDiagCategory.Location = New System.Drawing.Point(333, 376)
        Me.cboDiagCategory.MaxDropDownLines = 8
        Me.cboDiagCategory.MaxListItems = 2147483647
        Me.cboDiagCategory.MultiSelect = False
        Me.cboDiagCategory.Name = "cboDiagCategory"
        Me.cboDiagCategory.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboDiagCategory.Separator = ";"
        Me.cboDiagCategory.Size = New System.Drawing.Size(140, 21)
        Me.cboDiagCategory.TabIndex = 595
        '
        'chkDiagCategory
        '
        Me.chkDiagCategory.BackColor = System.Drawing.SystemColors.Control
        Me.chkDiagCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDiagCategory.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDiagCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDiagCategory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDiagCategory.Location = New System.Drawing.Point(9, 380)
        Me.chkDiagCategory.Name = "chkDiagCategory"
        Me.chkDiagCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDiagCategory.Size = New System.Drawing.Size(317, 13)
        Me.chkDiagCategory.TabIndex = 594
        Me.chkDiagCategory.Text = "Limit Charge Entry diagnosis search ahead to selected category"
        Me.chkDiagCategory.UseVisualStyleBackColor = False
        '
        'chkPhoneticSearch
        '
        Me.chkPhoneticSearch.BackColor = System.Drawing.SystemColors.Control
        Me.chkPhoneticSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPhoneticSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPhoneticSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPhoneticSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPhoneticSearch.Location = New System.Drawing.Point(10, 325)
        Me.chkPhoneticSearch.Name = "chkPhoneticSearch"
        Me.chkPhoneticSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPhoneticSearch.Size = New System.Drawing.Size(157, 19)
        Me.chkPhoneticSearch.TabIndex = 593
        Me.chkPhoneticSearch.Text = "Use phonetic search"
        Me.chkPhoneticSearch.UseVisualStyleBackColor = False
        '
        'MitarexLine4
        '
        Me.MitarexLine4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MitarexLine4.Location = New System.Drawing.Point(142, 337)
        Me.MitarexLine4.Name = "MitarexLine4"
        Me.MitarexLine4.Size = New System.Drawing.Size(307, 1)
        Me.MitarexLine4.TabIndex = 164
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(7, 331)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(229, 13)
        Me.Label11.TabIndex = 163
        Me.Label11.Text = "Refresh Searchlist Option"
        '
        'chkRefresh
        '
        Me.chkRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.chkRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRefresh.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRefresh.Location = New System.Drawing.Point(10, 347)
        Me.chkRefresh.Name = "chkRefresh"
        Me.chkRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRefresh.Size = New System.Drawing.Size(239, 13)
        Me.chkRefresh.TabIndex = 162
        Me.chkRefresh.Text = "Do not refresh searchlist after updating"
        Me.chkRefresh.UseVisualStyleBackColor = False
        '
        'lblCursorStart
        '
        Me.lblCursorStart.AutoSize = True
        Me.lblCursorStart.BackColor = System.Drawing.Color.Transparent
        Me.lblCursorStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCursorStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCursorStart.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCursorStart.Location = New System.Drawing.Point(6, 309)
        Me.lblCursorStart.Name = "lblCursorStart"
        Me.lblCursorStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCursorStart.Size = New System.Drawing.Size(230, 13)
        Me.lblCursorStart.TabIndex = 161
        Me.lblCursorStart.Text = "Start location for cursor on chart/patient lookup"
        '
        'cboCursorStart
        '
        Me.cboCursorStart.AddSelectedItemTextToCombo = True
        Me.cboCursorStart.AutoKeySearch = True
        Me.cboCursorStart.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboCursorStart.BulkUpdate = False
        Me.cboCursorStart.CalledFromTasking = False
        Me.cboCursorStart.CheckList = False
        Me.cboCursorStart.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.Dropdown
        Me.cboCursorStart.GrandeItemList = False
        Me.cboCursorStart.Indented = False
        Me.cboCursorStart.Location = New System.Drawing.Point(244, 305)
        Me.cboCursorStart.MaxDropDownLines = 8
        Me.cboCursorStart.MaxListItems = 2147483647
        Me.cboCursorStart.MultiSelect = False
        Me.cboCursorStart.Name = "cboCursorStart"
        Me.cboCursorStart.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboCursorStart.Separator = ";"
        Me.cboCursorStart.Size = New System.Drawing.Size(140, 21)
        Me.cboCursorStart.TabIndex = 160
        '
        'chkSmallToolbar
        '
        Me.chkSmallToolbar.BackColor = System.Drawing.SystemColors.Control
        Me.chkSmallToolbar.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSmallToolbar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSmallToolbar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSmallToolbar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSmallToolbar.Location = New System.Drawing.Point(8, 127)
        Me.chkSmallToolbar.Name = "chkSmallToolbar"
        Me.chkSmallToolbar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSmallToolbar.Size = New System.Drawing.Size(287, 13)
        Me.chkSmallToolbar.TabIndex = 159
        Me.chkSmallToolbar.Text = "Small toolbar - hidden until implemented after 5.6"
        Me.chkSmallToolbar.UseVisualStyleBackColor = False
        Me.chkSmallToolbar.Visible = False
        '
        'MitarexLine2
        '
        Me.MitarexLine2.BackColor = System.Drawing.Color.White
        Me.MitarexLine2.Location = New System.Drawing.Point(95, 297)
        Me.MitarexLine2.Name = "MitarexLine2"
        Me.MitarexLine2.Size = New System.Drawing.Size(332, 1)
        Me.MitarexLine2.TabIndex = 156
        '
        'MitarexLine3
        '
        Me.MitarexLine3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MitarexLine3.Location = New System.Drawing.Point(95, 296)
        Me.MitarexLine3.Name = "MitarexLine3"
        Me.MitarexLine3.Size = New System.Drawing.Size(332, 1)
        Me.MitarexLine3.TabIndex = 157
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 289)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(90, 13)
        Me.Label10.TabIndex = 155
        Me.Label10.Text = "Lookup Options"
        '
        'cboToolbar
        '
        Me.cboToolbar.AddSelectedItemTextToCombo = True
        Me.cboToolbar.AutoKeySearch = True
        Me.cboToolbar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboToolbar.BulkUpdate = False
        Me.cboToolbar.CalledFromTasking = False
        Me.cboToolbar.CheckList = False
        Me.cboToolbar.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.Dropdown
        Me.cboToolbar.GrandeItemList = False
        Me.cboToolbar.Indented = False
        Me.cboToolbar.Location = New System.Drawing.Point(144, 105)
        Me.cboToolbar.MaxDropDownLines = 8
        Me.cboToolbar.MaxListItems = 2147483647
        Me.cboToolbar.MultiSelect = False
        Me.cboToolbar.Name = "cboToolbar"
        Me.cboToolbar.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboToolbar.Separator = ";"
        Me.cboToolbar.Size = New System.Drawing.Size(140, 21)
        Me.cboToolbar.TabIndex = 154
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label9.Location = New System.Drawing.Point(141, 91)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(70, 13)
        Me.Label9.TabIndex = 153
        Me.Label9.Text = "Toolbar Color"
        '
        'MitarexLine1
        '
        Me.MitarexLine1.BackColor = System.Drawing.Color.White
        Me.MitarexLine1.Location = New System.Drawing.Point(163, 215)
        Me.MitarexLine1.Name = "MitarexLine1"
        Me.MitarexLine1.Size = New System.Drawing.Size(264, 1)
        Me.MitarexLine1.TabIndex = 152
        '
        'chkSuspendEPMEMRSync
        '
        Me.chkSuspendEPMEMRSync.BackColor = System.Drawing.SystemColors.Control
        Me.chkSuspendEPMEMRSync.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSuspendEPMEMRSync.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSuspendEPMEMRSync.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSuspendEPMEMRSync.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSuspendEPMEMRSync.Location = New System.Drawing.Point(8, 42)
        Me.chkSuspendEPMEMRSync.Name = "chkSuspendEPMEMRSync"
        Me.chkSuspendEPMEMRSync.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSuspendEPMEMRSync.Size = New System.Drawing.Size(199, 13)
        Me.chkSuspendEPMEMRSync.TabIndex = 144
        Me.chkSuspendEPMEMRSync.Text = "Suspend PM/EHR application sync"
        Me.chkSuspendEPMEMRSync.UseVisualStyleBackColor = False
        '
        'chkRedactNormal
        '
        Me.chkRedactNormal.BackColor = System.Drawing.SystemColors.Control
        Me.chkRedactNormal.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRedactNormal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRedactNormal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRedactNormal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRedactNormal.Location = New System.Drawing.Point(9, 259)
        Me.chkRedactNormal.Name = "chkRedactNormal"
        Me.chkRedactNormal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRedactNormal.Size = New System.Drawing.Size(479, 13)
        Me.chkRedactNormal.TabIndex = 121
        Me.chkRedactNormal.Text = "Redact EOB with single rectangle **PUT AT BOTTOM OF LIST ICS LICENSE DRIVES VISIBL" & _
            "E"
        Me.chkRedactNormal.UseVisualStyleBackColor = False
        '
        '_chkSecure_1
        '
        Me._chkSecure_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkSecure_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkSecure_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkSecure_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkSecure_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSecure.SetIndex(Me._chkSecure_1, CType(1, Short))
        Me._chkSecure_1.Location = New System.Drawing.Point(9, 241)
        Me._chkSecure_1.Name = "_chkSecure_1"
        Me._chkSecure_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkSecure_1.Size = New System.Drawing.Size(199, 13)
        Me._chkSecure_1.TabIndex = 75
        Me._chkSecure_1.Text = "Place the active batch first in the list"
        Me._chkSecure_1.UseVisualStyleBackColor = False
        '
        '_chkSecure_0
        '
        Me._chkSecure_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkSecure_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkSecure_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkSecure_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkSecure_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSecure.SetIndex(Me._chkSecure_0, CType(0, Short))
        Me._chkSecure_0.Location = New System.Drawing.Point(9, 223)
        Me._chkSecure_0.Name = "_chkSecure_0"
        Me._chkSecure_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkSecure_0.Size = New System.Drawing.Size(199, 13)
        Me._chkSecure_0.TabIndex = 74
        Me._chkSecure_0.Text = "Only show batches secured to me"
        Me._chkSecure_0.UseVisualStyleBackColor = False
        '
        '_optDefaultMail_1
        '
        Me._optDefaultMail_1.BackColor = System.Drawing.SystemColors.Control
        Me._optDefaultMail_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDefaultMail_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optDefaultMail_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDefaultMail_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDefaultMail.SetIndex(Me._optDefaultMail_1, CType(1, Short))
        Me._optDefaultMail_1.Location = New System.Drawing.Point(112, 177)
        Me._optDefaultMail_1.Name = "_optDefaultMail_1"
        Me._optDefaultMail_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDefaultMail_1.Size = New System.Drawing.Size(65, 13)
        Me._optDefaultMail_1.TabIndex = 57
        Me._optDefaultMail_1.TabStop = True
        Me._optDefaultMail_1.Text = "Outlook"
        Me._optDefaultMail_1.UseVisualStyleBackColor = False
        '
        '_optDefaultMail_0
        '
        Me._optDefaultMail_0.BackColor = System.Drawing.SystemColors.Control
        Me._optDefaultMail_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDefaultMail_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optDefaultMail_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDefaultMail_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDefaultMail.SetIndex(Me._optDefaultMail_0, CType(0, Short))
        Me._optDefaultMail_0.Location = New System.Drawing.Point(48, 177)
        Me._optDefaultMail_0.Name = "_optDefaultMail_0"
        Me._optDefaultMail_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDefaultMail_0.Size = New System.Drawing.Size(65, 13)
        Me._optDefaultMail_0.TabIndex = 56
        Me._optDefaultMail_0.TabStop = True
        Me._optDefaultMail_0.Text = "GalraNo"
        Me._optDefaultMail_0.UseVisualStyleBackColor = False
        '
        'chkMAPILogon
        '
        Me.chkMAPILogon.BackColor = System.Drawing.SystemColors.Control
        Me.chkMAPILogon.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMAPILogon.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMAPILogon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMAPILogon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMAPILogon.Location = New System.Drawing.Point(8, 159)
        Me.chkMAPILogon.Name = "chkMAPILogon"
        Me.chkMAPILogon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMAPILogon.Size = New System.Drawing.Size(176, 13)
        Me.chkMAPILogon.TabIndex = 34
        Me.chkMAPILogon.Text = "Logon to Outlook Mail at startup"
        Me.chkMAPILogon.UseVisualStyleBackColor = False
        '
        'chkShowAlerts
        '
        Me.chkShowAlerts.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowAlerts.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowAlerts.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkShowAlerts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowAlerts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowAlerts.Location = New System.Drawing.Point(8, 60)
        Me.chkShowAlerts.Name = "chkShowAlerts"
        Me.chkShowAlerts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowAlerts.Size = New System.Drawing.Size(348, 13)
        Me.chkShowAlerts.TabIndex = 14
        Me.chkShowAlerts.Text = "Show alerts every time a chart, encounter, or account is accessed"
        Me.chkShowAlerts.UseVisualStyleBackColor = False
        '
        'chkToolbarToolTips
        '
        Me.chkToolbarToolTips.BackColor = System.Drawing.SystemColors.Control
        Me.chkToolbarToolTips.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkToolbarToolTips.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkToolbarToolTips.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkToolbarToolTips.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkToolbarToolTips.Location = New System.Drawing.Point(8, 109)
        Me.chkToolbarToolTips.Name = "chkToolbarToolTips"
        Me.chkToolbarToolTips.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkToolbarToolTips.Size = New System.Drawing.Size(128, 13)
        Me.chkToolbarToolTips.TabIndex = 8
        Me.chkToolbarToolTips.Text = "Toolbar tooltips"
        Me.chkToolbarToolTips.UseVisualStyleBackColor = False
        '
        'chkToolbarCaptions
        '
        Me.chkToolbarCaptions.BackColor = System.Drawing.SystemColors.Control
        Me.chkToolbarCaptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkToolbarCaptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkToolbarCaptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkToolbarCaptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkToolbarCaptions.Location = New System.Drawing.Point(8, 91)
        Me.chkToolbarCaptions.Name = "chkToolbarCaptions"
        Me.chkToolbarCaptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkToolbarCaptions.Size = New System.Drawing.Size(102, 13)
        Me.chkToolbarCaptions.TabIndex = 7
        Me.chkToolbarCaptions.Text = "Toolbar captions"
        Me.chkToolbarCaptions.UseVisualStyleBackColor = False
        '
        'chkSessionSetting
        '
        Me.chkSessionSetting.BackColor = System.Drawing.SystemColors.Control
        Me.chkSessionSetting.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSessionSetting.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSessionSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSessionSetting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSessionSetting.Location = New System.Drawing.Point(8, 24)
        Me.chkSessionSetting.Name = "chkSessionSetting"
        Me.chkSessionSetting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSessionSetting.Size = New System.Drawing.Size(169, 13)
        Me.chkSessionSetting.TabIndex = 2
        Me.chkSessionSetting.Text = "Prompt for session settings"
        Me.chkSessionSetting.UseVisualStyleBackColor = False
        '
        'InitializeComponentPart2
        '
        InitializeComponentPart2()
        '
        'InitializeComponentPart3
        '
        InitializeComponentPart3()
        '
        'InitializeComponentPart4
        '
        InitializeComponentPart4()
        '
        'InitializeComponentPart5
        '
        InitializeComponentPart5()

    End Sub
End Class
