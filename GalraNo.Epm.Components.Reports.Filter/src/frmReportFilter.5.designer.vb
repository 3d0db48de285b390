Imports GalraNo.Epm.Components.Reports.FilterFields

Partial Class frmReportFilter
  Inherits GalraNo.Epm.Base.NGEPMBaseForm
  
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  Private Sub InitializeComponent()
    components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportFilter))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
    Me.cmdSave = New System.Windows.Forms.Button()
    Me.cmdHeader = New System.Windows.Forms.Button()
    Me.cmdOptions = New System.Windows.Forms.Button()
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.cmdOK = New System.Windows.Forms.Button()
    Me.tabFilter = New GalraNo.Epm.Components.UI.MITAREXTabControl()
    Me._vseTab_0 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
    Me.cmdFindNext = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me.cmdFindColumns = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me.lstColumns = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
    Me.cmdPromoteColsTop = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me.cmdPromoteCols = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me.cmdDemoteCols = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me.cmdDemoteColsBottom = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me.lblColumns = New System.Windows.Forms.Label()
    Me._vseTab_1 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
    Me.pnlSecurityItem = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._chkSecurityItem_0 = New System.Windows.Forms.CheckBox()
    Me._chkSecurityItem_1 = New System.Windows.Forms.CheckBox()
    Me._chkSecurityItem_2 = New System.Windows.Forms.CheckBox()
    Me.pnlExcIncludeAll = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me.optExcIncAll1 = New System.Windows.Forms.RadioButton()
    Me.optExcIncAll3 = New System.Windows.Forms.RadioButton()
    Me.optExcIncAll2 = New System.Windows.Forms.RadioButton()
    Me.pnlPatientInsurance = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me.chkPatientInsurance = New System.Windows.Forms.CheckBox()
    Me.lblUseContract = New System.Windows.Forms.Label()
    Me.cboContract = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me.cboClaimStatusCodeDesc = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me.cboClaimStatusCatDesc = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me.cboClaimStatusCode = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me.cboClaimStatusCategoryCode = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me.pnlPayerType = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._chkPayerType_1 = New System.Windows.Forms.CheckBox()
    Me._chkPayerType_0 = New System.Windows.Forms.CheckBox()
    Me.cboAgingDatesInvoice = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me.pnlCOB = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._chkCOB_0 = New System.Windows.Forms.CheckBox()
    Me._chkCOB_1 = New System.Windows.Forms.CheckBox()
    Me._chkCOB_2 = New System.Windows.Forms.CheckBox()
    Me.pnlMediaType = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._chkMediaType_0 = New System.Windows.Forms.CheckBox()
    Me._chkMediaType_1 = New System.Windows.Forms.CheckBox()
    Me.pnlRqStatus = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._chkRqStatus_0 = New System.Windows.Forms.CheckBox()
    Me._chkRqStatus_1 = New System.Windows.Forms.CheckBox()
    Me.pnlStmt = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._optStmt_0 = New System.Windows.Forms.RadioButton()
    Me._optStmt_1 = New System.Windows.Forms.RadioButton()
    Me._optStmt_2 = New System.Windows.Forms.RadioButton()
    Me.pnlNameRange = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._txtNameRange_1 = New System.Windows.Forms.TextBox()
    Me._txtNameRange_0 = New System.Windows.Forms.TextBox()
    Me.lblNameRangeTo = New System.Windows.Forms.Label()
    Me._cboFilterSingleDate_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me.cboApptStatus = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me._txtSingleDate_0 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
    Me._txtFilterEndDate_0 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
    Me._txtFilterStartDate_0 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
    Me.pnlSource = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._chkSource_3 = New System.Windows.Forms.CheckBox()
    Me._chkSource_2 = New System.Windows.Forms.CheckBox()
    Me._chkSource_1 = New System.Windows.Forms.CheckBox()
    Me._chkSource_0 = New System.Windows.Forms.CheckBox()
    Me.pnlStatus = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._chkStatus_4 = New System.Windows.Forms.CheckBox()
    Me._chkStatus_3 = New System.Windows.Forms.CheckBox()
    Me._chkStatus_2 = New System.Windows.Forms.CheckBox()
    Me._chkStatus_0 = New System.Windows.Forms.CheckBox()
    Me._chkStatus_1 = New System.Windows.Forms.CheckBox()
    Me.pnlBadDebt = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._optBadDebt_2 = New System.Windows.Forms.RadioButton()
    Me._optBadDebt_0 = New System.Windows.Forms.RadioButton()
    Me._optBadDebt_1 = New System.Windows.Forms.RadioButton()
    Me._pnlIndicator_0 = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._optIndicator_1 = New System.Windows.Forms.RadioButton()
    Me._optIndicator_0 = New System.Windows.Forms.RadioButton()
    Me._optIndicator_2 = New System.Windows.Forms.RadioButton()
    Me.pnlEventSourceType = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._chkEventSource_4 = New System.Windows.Forms.CheckBox()
    Me._chkEventSource_3 = New System.Windows.Forms.CheckBox()
    Me._chkEventSource_0 = New System.Windows.Forms.CheckBox()
    Me._chkEventSource_1 = New System.Windows.Forms.CheckBox()
    Me._chkEventSource_2 = New System.Windows.Forms.CheckBox()
    Me.pnlEligRefType = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._chkERType_3 = New System.Windows.Forms.CheckBox()
    Me._chkERType_0 = New System.Windows.Forms.CheckBox()
    Me._chkERType_1 = New System.Windows.Forms.CheckBox()
    Me._chkERType_2 = New System.Windows.Forms.CheckBox()
    Me.pnlChargeAge = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._spnAge_0 = New GalraNo.Epm.Components.UI.MITAREXSpinner()
    Me._spnAge_1 = New GalraNo.Epm.Components.UI.MITAREXSpinner()
    Me._lblChargeAge_1 = New System.Windows.Forms.Label()
    Me.cboAgingDates = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me._cboFilterDate_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me.pnlSingleIndicator = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me.chkIndicator = New System.Windows.Forms.CheckBox()
    Me.pnlEmployeeStatus = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me.chkPrimaryYes = New System.Windows.Forms.CheckBox()
    Me.chkPrimaryNo = New System.Windows.Forms.CheckBox()
    Me.pnlPrimEncRateBillStatus = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._chkPrimEncRateBillStatus_5 = New System.Windows.Forms.CheckBox()
    Me._chkPrimEncRateBillStatus_4 = New System.Windows.Forms.CheckBox()
    Me._chkPrimEncRateBillStatus_3 = New System.Windows.Forms.CheckBox()
    Me._chkPrimEncRateBillStatus_2 = New System.Windows.Forms.CheckBox()
    Me._chkPrimEncRateBillStatus_1 = New System.Windows.Forms.CheckBox()
    Me._chkPrimEncRateBillStatus_0 = New System.Windows.Forms.CheckBox()
    Me.pnlSecEncRateBillStatus = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._chkSecEncRateBillStatus_4 = New System.Windows.Forms.CheckBox()
    Me._chkSecEncRateBillStatus_3 = New System.Windows.Forms.CheckBox()
    Me._chkSecEncRateBillStatus_2 = New System.Windows.Forms.CheckBox()
    Me._chkSecEncRateBillStatus_5 = New System.Windows.Forms.CheckBox()
    Me._chkSecEncRateBillStatus_1 = New System.Windows.Forms.CheckBox()
    Me._chkSecEncRateBillStatus_0 = New System.Windows.Forms.CheckBox()
    Me.cboProvPrefName = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me.pnlEncounterDays = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me.txtEncounterDays = New System.Windows.Forms.TextBox()
    Me.lblEncounterDays = New System.Windows.Forms.Label()
    Me.pnlNumber = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._txtNumber_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
    Me._txtNumber_1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
    Me._lblChargeAge_0 = New System.Windows.Forms.Label()
    Me.lblDisclaimer = New System.Windows.Forms.Label()
    Me._lblFilterField_0 = New System.Windows.Forms.Label()
    Me.lblConditions = New System.Windows.Forms.Label()
    Me.pnlApptTime = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me.cboFromTime = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me.cboToTime = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me.lblApptTime = New System.Windows.Forms.Label()
    Me.pnlUnapplied = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._optUnapplied_2 = New System.Windows.Forms.RadioButton()
    Me._optUnapplied_0 = New System.Windows.Forms.RadioButton()
    Me._optUnapplied_1 = New System.Windows.Forms.RadioButton()
    Me.pnlUnposted = New GalraNo.Epm.Components.UI.MITAREXPanel()
    Me._optUnposted_0 = New System.Windows.Forms.RadioButton()
    Me._optUnposted_1 = New System.Windows.Forms.RadioButton()
    Me._vseTab_2 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
    Me.ssScrollFilter2 = New System.Windows.Forms.Panel()
    Me._txtCustomDateTimeTo_0 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
    Me._txtCustomDateTime_0 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
    Me._txtCustomDecimalTo_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx()
    Me._txtCustomCharTo_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
    Me._txtCustomIntTo_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx()
    Me._txtCustomMoneyTo_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx()
    Me._txtCustomDateTo_0 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
    Me._cboCustomFilterExp_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
    Me._txtCustomDate_0 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
    Me._txtCustomChar_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
    Me._txtCustomInt_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx()
    Me._txtCustomMoney_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx()
    Me._txtCustomBool_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
    Me._txtCustomDecimal_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx()
    Me._lblCustomFilter_0 = New System.Windows.Forms.Label()
    Me._lblCustomField_0 = New System.Windows.Forms.Label()
    Me.CmdFilter2FindNexttext = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me.CmdFilter2Findtext = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me._vseTab_3 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
    Me.CmdFindNextSorting = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me.CmdFindSorting = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me.lstSort = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
    Me._cmdPromote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me._cmdDemote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me._cmdPromote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me._cmdDemote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me.lblSort = New System.Windows.Forms.Label()
    Me._vseTab_4 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
    Me.lstTotals = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
    Me.chkCountRows = New System.Windows.Forms.CheckBox()
    Me.chkSumOnly = New System.Windows.Forms.CheckBox()
    Me.txtSubTotalPrefix = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
    Me.txtTotalCaption = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
    Me.spnDB = New GalraNo.Epm.Components.UI.MITAREXSpinner()
    Me.lblDB = New System.Windows.Forms.Label()
    Me.lblSubTotal = New System.Windows.Forms.Label()
    Me.lblTotalCaption = New System.Windows.Forms.Label()
    Me.lblTotals = New System.Windows.Forms.Label()
    Me._vseTab_5 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
    Me.PrefLocationsFilterHelp = New GalraNo.Epm.Components.UI.TALBETRAHelp()
    Me._lstTempTable_0 = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
    Me._chkNotExist_0 = New System.Windows.Forms.CheckBox()
    Me._chkTempTable_0 = New System.Windows.Forms.CheckBox()
    Me._cmdDrill_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
    Me._lblTempTable_0 = New System.Windows.Forms.Label()
    Me.cboCustomFilterExp = New GalraNo.Epm.Components.UI.MITAREXComboExArray()
    Me.cboFilterDate = New GalraNo.Epm.Components.UI.MITAREXComboExArray()
    Me.cboFilterSingleDate = New GalraNo.Epm.Components.UI.MITAREXComboExArray()
    Me.chkCOB = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkERType = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkEventSource = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkMediaType = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkNotExist = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkPayerType = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkSecurityItem = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkPrimEncRateBillStatus = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkRqStatus = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkSecEncRateBillStatus = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkSource = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkStatus = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.chkTempTable = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(components)
    Me.cmdDemote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray()
    Me.cmdDrill = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray()
    Me.cmdPromote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray()
    Me.lblChargeAge = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
    Me.lblCustomField = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
    Me.lblCustomFilter = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
    Me.lblFilterField = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
    Me.lblTempTable = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
    Me.linVerticalSep = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
    Me.lstTempTable = New GalraNo.Epm.Components.ListBox.MITAREXListBoxArray()
    Me.optBadDebt = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
    Me.optIndicator = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
    Me.optStmt = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
    Me.optUnapplied = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
    Me.optUnposted = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
    Me.pnlIndicator = New GalraNo.Epm.Components.UI.MITAREXPanelArray()
    Me.spnAge = New GalraNo.Epm.Components.UI.MITAREXSpinnerArray()
    Me.txtCustomBool = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray()
    Me.txtCustomChar = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray()
    Me.txtCustomDate = New GalraNo.Epm.Components.UI.MITAREXDateComboArray()
    Me.txtCustomDecimal = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxExArray()
    Me.txtCustomInt = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxExArray()
    Me.txtCustomMoney = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxExArray()
    Me.txtCustomCharTo = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray()
    Me.txtCustomDateTo = New GalraNo.Epm.Components.UI.MITAREXDateComboArray()
    Me.txtCustomDecimalTo = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxExArray()
    Me.txtCustomIntTo = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxExArray()
    Me.txtCustomMoneyTo = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxExArray()
    Me.txtFilterEndDate = New GalraNo.Epm.Components.UI.MITAREXDateComboArray()
    Me.txtFilterStartDate = New GalraNo.Epm.Components.UI.MITAREXDateComboArray()
    Me.txtCustomDateTime = New GalraNo.Epm.Components.UI.MITAREXDateComboArray()
    Me.txtCustomDateTimeTo = New GalraNo.Epm.Components.UI.MITAREXDateComboArray()
    Me.txtNameRange = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(components)
    Me.txtNumber = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray()
    Me.txtSingleDate = New GalraNo.Epm.Components.UI.MITAREXDateComboArray()
    Me.vseTab = New GalraNo.Epm.Components.UI.MITAREXTabPageArray()
    Me.lstTabs = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
    CType(Me.tabFilter, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabFilter.SuspendLayout()
    CType(Me._vseTab_0, System.ComponentModel.ISupportInitialize).BeginInit()
    Me._vseTab_0.SuspendLayout()
    CType(Me.cmdFindNext, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cmdFindColumns, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lstColumns, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cmdPromoteColsTop, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cmdPromoteCols, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cmdDemoteCols, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cmdDemoteColsBottom, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._vseTab_1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me._vseTab_1.SuspendLayout()
    CType(Me.pnlSecurityItem, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlSecurityItem.SuspendLayout()
    CType(Me.pnlExcIncludeAll, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlExcIncludeAll.SuspendLayout()
    CType(Me.pnlPatientInsurance, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlPatientInsurance.SuspendLayout()
    CType(Me.cboContract, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboClaimStatusCodeDesc, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboClaimStatusCatDesc, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboClaimStatusCode, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboClaimStatusCategoryCode, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pnlPayerType, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlPayerType.SuspendLayout()
    CType(Me.cboAgingDatesInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pnlCOB, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlCOB.SuspendLayout()
    CType(Me.pnlMediaType, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlMediaType.SuspendLayout()
    CType(Me.pnlRqStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlRqStatus.SuspendLayout()
    CType(Me.pnlStmt, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlStmt.SuspendLayout()
    CType(Me.pnlNameRange, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlNameRange.SuspendLayout()
    CType(Me._cboFilterSingleDate_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboApptStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtSingleDate_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtFilterEndDate_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtFilterStartDate_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pnlSource, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlSource.SuspendLayout()
    CType(Me.pnlStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlStatus.SuspendLayout()
    CType(Me.pnlBadDebt, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlBadDebt.SuspendLayout()
    CType(Me._pnlIndicator_0, System.ComponentModel.ISupportInitialize).BeginInit()
    Me._pnlIndicator_0.SuspendLayout()
    CType(Me.pnlEventSourceType, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlEventSourceType.SuspendLayout()
    CType(Me.pnlEligRefType, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlEligRefType.SuspendLayout()
    CType(Me.pnlChargeAge, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlChargeAge.SuspendLayout()
    CType(Me._spnAge_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._spnAge_1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboAgingDates, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._cboFilterDate_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pnlSingleIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlSingleIndicator.SuspendLayout()
    CType(Me.pnlEmployeeStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlEmployeeStatus.SuspendLayout()
    CType(Me.pnlPrimEncRateBillStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlPrimEncRateBillStatus.SuspendLayout()
    CType(Me.pnlSecEncRateBillStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlSecEncRateBillStatus.SuspendLayout()
    CType(Me.cboProvPrefName, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pnlEncounterDays, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlEncounterDays.SuspendLayout()
    CType(Me.pnlNumber, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlNumber.SuspendLayout()
    CType(Me._txtNumber_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtNumber_1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pnlApptTime, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlApptTime.SuspendLayout()
    CType(Me.cboFromTime, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboToTime, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pnlUnapplied, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlUnapplied.SuspendLayout()
    CType(Me.pnlUnposted, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlUnposted.SuspendLayout()
    CType(Me._vseTab_2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me._vseTab_2.SuspendLayout()
    Me.ssScrollFilter2.SuspendLayout()
    CType(Me._txtCustomDateTimeTo_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomDateTime_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomDecimalTo_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomCharTo_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomIntTo_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomMoneyTo_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomDateTo_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._cboCustomFilterExp_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomDate_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomChar_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomInt_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomMoney_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomBool_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._txtCustomDecimal_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CmdFilter2FindNexttext, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CmdFilter2Findtext, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._vseTab_3, System.ComponentModel.ISupportInitialize).BeginInit()
    Me._vseTab_3.SuspendLayout()
    CType(Me.CmdFindNextSorting, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CmdFindSorting, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lstSort, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._vseTab_4, System.ComponentModel.ISupportInitialize).BeginInit()
    Me._vseTab_4.SuspendLayout()
    CType(Me.lstTotals, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtSubTotalPrefix, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTotalCaption, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnDB, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._vseTab_5, System.ComponentModel.ISupportInitialize).BeginInit()
    Me._vseTab_5.SuspendLayout()
    CType(Me._lstTempTable_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me._cmdDrill_0, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboCustomFilterExp, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboFilterDate, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboFilterSingleDate, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkCOB, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkERType, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkEventSource, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkMediaType, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkNotExist, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkPayerType, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkSecurityItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkPrimEncRateBillStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkRqStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkSecEncRateBillStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkSource, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkStatus, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkTempTable, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cmdDemote, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cmdPromote, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblChargeAge, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblCustomField, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblCustomFilter, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblFilterField, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblTempTable, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.linVerticalSep, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lstTempTable, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.optBadDebt, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.optIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.optStmt, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.optUnapplied, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.optUnposted, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pnlIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnAge, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomBool, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomChar, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomDate, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomInt, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomMoney, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomCharTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomDateTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomDecimalTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomIntTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomMoneyTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtFilterEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtFilterStartDate, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCustomDateTimeTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNameRange, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNumber, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtSingleDate, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.vseTab, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lstTabs, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdSave
    '
    Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
    Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdSave.Location = New System.Drawing.Point(329, 471)
    Me.cmdSave.Name = "cmdSave"
    Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdSave.Size = New System.Drawing.Size(75, 25)
    Me.cmdSave.TabIndex = 65
    Me.cmdSave.Text = "&Save"
    Me.cmdSave.UseVisualStyleBackColor = False
    '
    'cmdHeader
    '
    Me.cmdHeader.BackColor = System.Drawing.SystemColors.Control
    Me.cmdHeader.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdHeader.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdHeader.Location = New System.Drawing.Point(246, 471)
    Me.cmdHeader.Name = "cmdHeader"
    Me.cmdHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdHeader.Size = New System.Drawing.Size(75, 25)
    Me.cmdHeader.TabIndex = 64
    Me.cmdHeader.Text = "&Head/Foot"
    Me.cmdHeader.UseVisualStyleBackColor = False
    '
    'cmdOptions
    '
    Me.cmdOptions.BackColor = System.Drawing.SystemColors.Control
    Me.cmdOptions.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdOptions.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdOptions.Location = New System.Drawing.Point(164, 471)
    Me.cmdOptions.Name = "cmdOptions"
    Me.cmdOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdOptions.Size = New System.Drawing.Size(75, 25)
    Me.cmdOptions.TabIndex = 1
    Me.cmdOptions.Text = "O&ptions"
    Me.cmdOptions.UseVisualStyleBackColor = False
    '
    'cmdCancel
    '
    Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancel.Location = New System.Drawing.Point(625, 471)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
    Me.cmdCancel.TabIndex = 3
    Me.cmdCancel.Text = "Cancel"
    Me.cmdCancel.UseVisualStyleBackColor = False
    '
    'cmdOK
    '
    Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
    Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdOK.Location = New System.Drawing.Point(544, 471)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdOK.Size = New System.Drawing.Size(75, 25)
    Me.cmdOK.TabIndex = 2
    Me.cmdOK.Text = "OK"
    Me.cmdOK.UseVisualStyleBackColor = False
    '
    'tabFilter
    '
    Me.tabFilter.Alignment = System.Windows.Forms.TabAlignment.Top
    Me.tabFilter.CurrTab = 0
    Me.tabFilter.FlatMode = False
    Me.tabFilter.Location = New System.Drawing.Point(162, 7)
    Me.tabFilter.MinTabWidth = 38
    Me.tabFilter.MultiRow = True
    Me.tabFilter.Name = "tabFilter"
    Me.tabFilter.Processing = False
    Me.tabFilter.Size = New System.Drawing.Size(542, 455)
    Me.tabFilter.TabIndex = 18
    Me.tabFilter.TabPages.Add(Me._vseTab_0)
    Me.tabFilter.TabPages.Add(Me._vseTab_1)
    Me.tabFilter.TabPages.Add(Me._vseTab_2)
    Me.tabFilter.TabPages.Add(Me._vseTab_3)
    Me.tabFilter.TabPages.Add(Me._vseTab_4)
    Me.tabFilter.TabPages.Add(Me._vseTab_5)
    Me.tabFilter.TabsPerPage = 4
    '
    '_vseTab_0
    '
    Me._vseTab_0.Caption = "Columns"
    Me._vseTab_0.Controls.Add(Me.cmdFindNext)
    Me._vseTab_0.Controls.Add(Me.cmdFindColumns)
    Me._vseTab_0.Controls.Add(Me.lstColumns)
    Me._vseTab_0.Controls.Add(Me.cmdPromoteColsTop)
    Me._vseTab_0.Controls.Add(Me.cmdPromoteCols)
    Me._vseTab_0.Controls.Add(Me.cmdDemoteCols)
    Me._vseTab_0.Controls.Add(Me.cmdDemoteColsBottom)
    Me._vseTab_0.Controls.Add(Me.lblColumns)
    Me._vseTab_0.Dock = System.Windows.Forms.DockStyle.Fill
    Me._vseTab_0.Location = New System.Drawing.Point(0, 0)
    Me._vseTab_0.Name = "_vseTab_0"
    Me._vseTab_0.Size = New System.Drawing.Size(538, 413)
    Me._vseTab_0.TabIndex = 19
    Me._vseTab_0.Text = "Columns"
    '
    'cmdFindNext
    '
    Me.cmdFindNext.BorderWidth = 0
    Me.cmdFindNext.CellCount = CType(0, Short)
    Me.cmdFindNext.CellHeight = CType(0, Short)
    Me.cmdFindNext.CellIndex = CType(0, Short)
    Me.cmdFindNext.CellLeft = CType(0, Integer)
    Me.cmdFindNext.CellTop = CType(0, Integer)
    Me.cmdFindNext.CellWidth = CType(0, Short)
    Me.cmdFindNext.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdFindNext.Image = CType(resources.GetObject("cmdFindNext.Image"), System.Drawing.Image)
    Me.cmdFindNext.IsComboButton = False
    Me.cmdFindNext.Location = New System.Drawing.Point(452, 45)
    Me.cmdFindNext.Name = "cmdFindNext"
    Me.cmdFindNext.ShortcutKeyEnable = False
    Me.cmdFindNext.Size = New System.Drawing.Size(72, 25)
    Me.cmdFindNext.TabIndex = 127
    Me.cmdFindNext.Text = "Find &Next"
    Me.cmdFindNext.ToolTipText = ""
    Me.cmdFindNext.Value = CType(0, Short)
    '
    'cmdFindColumns
    '
    Me.cmdFindColumns.BorderWidth = 0
    Me.cmdFindColumns.CellCount = CType(0, Short)
    Me.cmdFindColumns.CellHeight = CType(0, Short)
    Me.cmdFindColumns.CellIndex = CType(0, Short)
    Me.cmdFindColumns.CellLeft = CType(0, Integer)
    Me.cmdFindColumns.CellTop = CType(0, Integer)
    Me.cmdFindColumns.CellWidth = CType(0, Short)
    Me.cmdFindColumns.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdFindColumns.Image = CType(resources.GetObject("cmdFindColumns.Image"), System.Drawing.Image)
    Me.cmdFindColumns.IsComboButton = False
    Me.cmdFindColumns.Location = New System.Drawing.Point(452, 18)
    Me.cmdFindColumns.Name = "cmdFindColumns"
    Me.cmdFindColumns.ShortcutKeyEnable = False
    Me.cmdFindColumns.Size = New System.Drawing.Size(72, 25)
    Me.cmdFindColumns.TabIndex = 126
    Me.cmdFindColumns.Text = "&Find"
    Me.cmdFindColumns.ToolTipText = ""
    Me.cmdFindColumns.Value = CType(0, Short)
    '
    'lstColumns
    '
    Me.lstColumns.AutoIndexResetTopDown = True
    Me.lstColumns.AutoKeySearch = False
    Me.lstColumns.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lstColumns.CellEditLimit = CType(0, Short)
    Me.lstColumns.CharMode = Global.GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.AnyUpperCase
    Me.lstColumns.HotTracking = False
    Me.lstColumns.IgnoreSearchEvents = False
    Me.lstColumns.IsSizing = False
    Me.lstColumns.Location = New System.Drawing.Point(8, 21)
    Me.lstColumns.Name = "lstColumns"
    Me.lstColumns.Parent = Me._vseTab_0
    Me.lstColumns.RowColTextStyle = Global.GalraNo.Epm.Components.ListBox.AlignConstants.LeftAlign
    Me.lstColumns.ScrollTips = False
    Me.lstColumns.Size = New System.Drawing.Size(438, 373)
    Me.lstColumns.TabIndex = 0
    Me.lstColumns.UseManualScrolls = False
    '
    'cmdPromoteColsTop
    '
    Me.cmdPromoteColsTop.BorderWidth = 0
    Me.cmdPromoteColsTop.CellCount = CType(0, Short)
    Me.cmdPromoteColsTop.CellHeight = CType(0, Short)
    Me.cmdPromoteColsTop.CellIndex = CType(0, Short)
    Me.cmdPromoteColsTop.CellLeft = CType(0, Integer)
    Me.cmdPromoteColsTop.CellTop = CType(0, Integer)
    Me.cmdPromoteColsTop.CellWidth = CType(0, Short)
    Me.cmdPromoteColsTop.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdPromoteColsTop.Image = CType(resources.GetObject("cmdPromoteColsTop.Image"), System.Drawing.Image)
    Me.cmdPromoteColsTop.IsComboButton = False
    Me.cmdPromoteColsTop.Location = New System.Drawing.Point(452, 143)
    Me.cmdPromoteColsTop.Name = "cmdPromoteColsTop"
    Me.cmdPromoteColsTop.ShortcutKeyEnable = False
    Me.cmdPromoteColsTop.Size = New System.Drawing.Size(27, 25)
    Me.cmdPromoteColsTop.TabIndex = 124
    Me.cmdPromoteColsTop.ToolTipText = ""
    Me.cmdPromoteColsTop.Value = CType(0, Short)
    '
    'cmdPromoteCols
    '
    Me.cmdPromoteCols.BorderWidth = 0
    Me.cmdPromoteCols.CellCount = CType(0, Short)
    Me.cmdPromoteCols.CellHeight = CType(0, Short)
    Me.cmdPromoteCols.CellIndex = CType(0, Short)
    Me.cmdPromoteCols.CellLeft = CType(0, Integer)
    Me.cmdPromoteCols.CellTop = CType(0, Integer)
    Me.cmdPromoteCols.CellWidth = CType(0, Short)
    Me.cmdPromoteCols.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdPromoteCols.Image = CType(resources.GetObject("cmdPromoteCols.Image"), System.Drawing.Image)
    Me.cmdPromoteCols.IsComboButton = False
    Me.cmdPromoteCols.Location = New System.Drawing.Point(452, 168)
    Me.cmdPromoteCols.Name = "cmdPromoteCols"
    Me.cmdPromoteCols.ShortcutKeyEnable = False
    Me.cmdPromoteCols.Size = New System.Drawing.Size(27, 25)
    Me.cmdPromoteCols.TabIndex = 85
    Me.cmdPromoteCols.ToolTipText = ""
    Me.cmdPromoteCols.Value = CType(0, Short)
    '
    'cmdDemoteCols
    '
    Me.cmdDemoteCols.BorderWidth = 0
    Me.cmdDemoteCols.CellCount = CType(0, Short)
    Me.cmdDemoteCols.CellHeight = CType(0, Short)
    Me.cmdDemoteCols.CellIndex = CType(0, Short)
    Me.cmdDemoteCols.CellLeft = CType(0, Integer)
    Me.cmdDemoteCols.CellTop = CType(0, Integer)
    Me.cmdDemoteCols.CellWidth = CType(0, Short)
    Me.cmdDemoteCols.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdDemoteCols.Image = CType(resources.GetObject("cmdDemoteCols.Image"), System.Drawing.Image)
    Me.cmdDemoteCols.IsComboButton = False
    Me.cmdDemoteCols.Location = New System.Drawing.Point(452, 193)
    Me.cmdDemoteCols.Name = "cmdDemoteCols"
    Me.cmdDemoteCols.ShortcutKeyEnable = False
    Me.cmdDemoteCols.Size = New System.Drawing.Size(27, 25)
    Me.cmdDemoteCols.TabIndex = 86
    Me.cmdDemoteCols.ToolTipText = ""
    Me.cmdDemoteCols.Value = CType(0, Short)
    '
    'cmdDemoteColsBottom
    '
    Me.cmdDemoteColsBottom.BorderWidth = 0
    Me.cmdDemoteColsBottom.CellCount = CType(0, Short)
    Me.cmdDemoteColsBottom.CellHeight = CType(0, Short)
    Me.cmdDemoteColsBottom.CellIndex = CType(0, Short)
    Me.cmdDemoteColsBottom.CellLeft = CType(0, Integer)
    Me.cmdDemoteColsBottom.CellTop = CType(0, Integer)
    Me.cmdDemoteColsBottom.CellWidth = CType(0, Short)
    Me.cmdDemoteColsBottom.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdDemoteColsBottom.Image = CType(resources.GetObject("cmdDemoteColsBottom.Image"), System.Drawing.Image)
    Me.cmdDemoteColsBottom.IsComboButton = False
    Me.cmdDemoteColsBottom.Location = New System.Drawing.Point(452, 218)
    Me.cmdDemoteColsBottom.Name = "cmdDemoteColsBottom"
    Me.cmdDemoteColsBottom.ShortcutKeyEnable = False
    Me.cmdDemoteColsBottom.Size = New System.Drawing.Size(27, 25)
    Me.cmdDemoteColsBottom.TabIndex = 125
    Me.cmdDemoteColsBottom.ToolTipText = ""
    Me.cmdDemoteColsBottom.Value = CType(0, Short)
    '
    'lblColumns
    '
    Me.lblColumns.AutoSize = True
    Me.lblColumns.BackColor = System.Drawing.SystemColors.Control
    Me.lblColumns.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblColumns.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblColumns.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblColumns.Location = New System.Drawing.Point(8, 7)
    Me.lblColumns.Name = "lblColumns"
    Me.lblColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblColumns.Size = New System.Drawing.Size(209, 13)
    Me.lblColumns.TabIndex = 20
    Me.lblColumns.Text = "Include the following columns on the report"
    '
    '_vseTab_1
    '
    Me._vseTab_1.Caption = "Filter 1"
    Me._vseTab_1.Controls.Add(Me.pnlSecurityItem)
    Me._vseTab_1.Controls.Add(Me.pnlExcIncludeAll)
    Me._vseTab_1.Controls.Add(Me.pnlPatientInsurance)
    Me._vseTab_1.Controls.Add(Me.lblUseContract)
    Me._vseTab_1.Controls.Add(Me.cboContract)
    Me._vseTab_1.Controls.Add(Me.cboClaimStatusCodeDesc)
    Me._vseTab_1.Controls.Add(Me.cboClaimStatusCatDesc)
    Me._vseTab_1.Controls.Add(Me.cboClaimStatusCode)
    Me._vseTab_1.Controls.Add(Me.cboClaimStatusCategoryCode)
    Me._vseTab_1.Controls.Add(Me.pnlPayerType)
    Me._vseTab_1.Controls.Add(Me.cboAgingDatesInvoice)
    Me._vseTab_1.Controls.Add(Me.pnlCOB)
    Me._vseTab_1.Controls.Add(Me.pnlMediaType)
    Me._vseTab_1.Controls.Add(Me.pnlRqStatus)
    Me._vseTab_1.Controls.Add(Me.pnlStmt)
    Me._vseTab_1.Controls.Add(Me.pnlNameRange)
    Me._vseTab_1.Controls.Add(Me._cboFilterSingleDate_0)
    Me._vseTab_1.Controls.Add(Me.cboApptStatus)
    Me._vseTab_1.Controls.Add(Me._txtSingleDate_0)
    Me._vseTab_1.Controls.Add(Me._txtFilterEndDate_0)
    Me._vseTab_1.Controls.Add(Me._txtFilterStartDate_0)
    Me._vseTab_1.Controls.Add(Me.pnlSource)
    Me._vseTab_1.Controls.Add(Me.pnlStatus)
    Me._vseTab_1.Controls.Add(Me.pnlBadDebt)
    Me._vseTab_1.Controls.Add(Me._pnlIndicator_0)
    Me._vseTab_1.Controls.Add(Me.pnlEventSourceType)
    Me._vseTab_1.Controls.Add(Me.pnlEligRefType)
    Me._vseTab_1.Controls.Add(Me.pnlChargeAge)
    Me._vseTab_1.Controls.Add(Me.cboAgingDates)
    Me._vseTab_1.Controls.Add(Me._cboFilterDate_0)
    Me._vseTab_1.Controls.Add(Me.pnlSingleIndicator)
    Me._vseTab_1.Controls.Add(Me.pnlEmployeeStatus)
    Me._vseTab_1.Controls.Add(Me.pnlPrimEncRateBillStatus)
    Me._vseTab_1.Controls.Add(Me.pnlSecEncRateBillStatus)
    Me._vseTab_1.Controls.Add(Me.cboProvPrefName)
    Me._vseTab_1.Controls.Add(Me.pnlEncounterDays)
    Me._vseTab_1.Controls.Add(Me.pnlNumber)
    Me._vseTab_1.Controls.Add(Me.lblDisclaimer)
    Me._vseTab_1.Controls.Add(Me._lblFilterField_0)
    Me._vseTab_1.Controls.Add(Me.lblConditions)
    Me._vseTab_1.Controls.Add(Me.pnlApptTime)
    Me._vseTab_1.Controls.Add(Me.pnlUnapplied)
    Me._vseTab_1.Controls.Add(Me.pnlUnposted)
    Me._vseTab_1.Dock = System.Windows.Forms.DockStyle.Fill
    Me._vseTab_1.Location = New System.Drawing.Point(0, 0)
    Me._vseTab_1.Name = "_vseTab_1"
    Me._vseTab_1.Size = New System.Drawing.Size(538, 413)
    Me._vseTab_1.TabIndex = 21
    Me._vseTab_1.Text = "Filter 1"
    '
    'pnlSecurityItem
    '
    Me.pnlSecurityItem.Alignment = 0
    Me.pnlSecurityItem.AnimatedImage = Nothing
    Me.pnlSecurityItem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
    Me.pnlSecurityItem.BevelInner = Global.GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvNone
    Me.pnlSecurityItem.BevelOuter = Global.GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvNone
    Me.pnlSecurityItem.BorderWidth = 0
    Me.pnlSecurityItem.Caption = " "
    Me.pnlSecurityItem.Controls.Add(Me._chkSecurityItem_0)
    Me.pnlSecurityItem.Controls.Add(Me._chkSecurityItem_1)
    Me.pnlSecurityItem.Controls.Add(Me._chkSecurityItem_2)
    Me.pnlSecurityItem.Cursor = System.Windows.Forms.Cursors.Default
    Me.pnlSecurityItem.FloodType = 0
    Me.pnlSecurityItem.Index = 0
    Me.pnlSecurityItem.Location = New System.Drawing.Point(137, 218)
    Me.pnlSecurityItem.MousePointer = System.Windows.Forms.Cursors.Default
    Me.pnlSecurityItem.Name = "pnlSecurityItem"
    Me.pnlSecurityItem.Picture = Nothing
    Me.pnlSecurityItem.PictureAnimationEnabled = False
    Me.pnlSecurityItem.PictureBackgroundStyle = 0
    Me.pnlSecurityItem.PictureFrames = 1
    Me.pnlSecurityItem.PictureMaskColor = System.Drawing.Color.Empty
    Me.pnlSecurityItem.PictureUseMask = False
    Me.pnlSecurityItem.RotateAngle = 0
    Me.pnlSecurityItem.RoundedCorners = False
    Me.pnlSecurityItem.ShowBackground = True
    Me.pnlSecurityItem.Size = New System.Drawing.Size(264, 19)
    Me.pnlSecurityItem.TabIndex = 144
    Me.pnlSecurityItem.TagVariant = Nothing
    '
    '_chkSecurityItem_0
    '
    Me._chkSecurityItem_0.BackColor = System.Drawing.SystemColors.Control
    Me._chkSecurityItem_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._chkSecurityItem_0.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me._chkSecurityItem_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._chkSecurityItem_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkSecurityItem.SetIndex(Me._chkSecurityItem_0, CType(0, Short))
    Me._chkSecurityItem_0.Location = New System.Drawing.Point(0, 4)
    Me._chkSecurityItem_0.Name = "_chkSecurityItem_0"
    Me._chkSecurityItem_0.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._chkSecurityItem_0.Size = New System.Drawing.Size(59, 13)
    Me._chkSecurityItem_0.TabIndex = 70
    Me._chkSecurityItem_0.Text = "System"
    Me._chkSecurityItem_0.UseVisualStyleBackColor = False
    '
    '_chkSecurityItem_1
    '
    Me._chkSecurityItem_1.BackColor = System.Drawing.SystemColors.Control
    Me._chkSecurityItem_1.Cursor = System.Windows.Forms.Cursors.Default
    Me._chkSecurityItem_1.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me._chkSecurityItem_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._chkSecurityItem_1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkSecurityItem.SetIndex(Me._chkSecurityItem_1, CType(1, Short))
    Me._chkSecurityItem_1.Location = New System.Drawing.Point(65, 4)
    Me._chkSecurityItem_1.Name = "_chkSecurityItem_1"
    Me._chkSecurityItem_1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._chkSecurityItem_1.Size = New System.Drawing.Size(87, 13)
    Me._chkSecurityItem_1.TabIndex = 69
    Me._chkSecurityItem_1.Text = "Document"
    Me._chkSecurityItem_1.UseVisualStyleBackColor = False
    '
    '_chkSecurityItem_2
    '
    Me._chkSecurityItem_2.BackColor = System.Drawing.SystemColors.Control
    Me._chkSecurityItem_2.Cursor = System.Windows.Forms.Cursors.Default
    Me._chkSecurityItem_2.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me._chkSecurityItem_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me._chkSecurityItem_2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkSecurityItem.SetIndex(Me._chkSecurityItem_2, CType(2, Short))
    Me._chkSecurityItem_2.Location = New System.Drawing.Point(153, 4)
    Me._chkSecurityItem_2.Name = "_chkSecurityItem_2"
    InitializeComponentPart2()
    InitializeComponentPart3()
    InitializeComponentPart4()
    InitializeComponentPart5()
    InitializeComponentPart6()
  End Sub
End Class
