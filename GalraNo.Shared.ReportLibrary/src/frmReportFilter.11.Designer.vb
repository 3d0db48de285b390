Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Vb6 Converter Generated Code"
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponentPart2()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportFilter))
		Me.cboCustomFilterExp = New GalraNo.Epm.Components.UI.MITAREXComboExArray
		Me.cboDBeforeAfter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboDDay = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboProbBeforeAfter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboProbDay = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboDFilter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboDMonth = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboDYear = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboProbMonth = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboProbYear = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboDay = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboDiagnosis = New Microsoft.VisualBasic.Compatibility.VB6.ListBoxArray(Me.components)
		Me.cboProblems = New Microsoft.VisualBasic.Compatibility.VB6.ListBoxArray(Me.components)
		Me.cboEntryFilter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboLFilter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboLabTestResult = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboMBeforeAfter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboMDay = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboMFilter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboMMonth = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboMYear = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboMedication = New Microsoft.VisualBasic.Compatibility.VB6.ListBoxArray(Me.components)
		Me.cboMonth = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboNmbrEntries = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboNumber = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboNumberFilter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboPBeforeAfter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboPDay = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboPFilter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboPMonth = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboPYear = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboPrFilter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboPrProvider = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboProcedure = New Microsoft.VisualBasic.Compatibility.VB6.ListBoxArray(Me.components)
		Me.cboPtFilter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboSelectedFilter = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cboYear = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.chkDHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkDHaveNotHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkDNotHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkProbHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkProbHaveNotHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkProbNotHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkHaveNotHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkMHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkMHaveNotHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkMNotHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkMostRecentRecord = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkNotHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkPHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkPHaveNotHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkPNotHad = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkPatient = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkTaskType = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.cmbLAbnormal = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
		Me.cmbPatientTabSearch = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmbProcedureTabSearch = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdAddSearch = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdAddSqlInItem = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdAddSqlInItemN = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdAddSqlInItemD = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdButton = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdClearTab = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdDClear = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdProbClear = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdDemote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray
		Me.cmdDiagnosisSearch = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdProblemsSearch = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdMClear = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdMSearch = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdPatientTabClear = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdPrClear = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdPrProvider = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdProcedureClear = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdProcedureSearch = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdProcedureTabClear = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdPromote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray
		Me.cmdRemoveSearch = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdSearch = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.cmdSubReport = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.fraDANDOR = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraProbANDOR = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraDiagnosisSearchCode = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraProbSearchCode = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraFilter = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraMANDOR = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraMSearchCode = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraPANDOR = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraProcedureSearchCode = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraSearchCode = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraTimeFrame = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.lblA = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblActive = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblCustomField = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblD = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblDYearMonthDay = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblProbYearMonthDay = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblEntryFromTo = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblL = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblM = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblMYearMonthDay = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblP = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblPYearMonthDay = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblPSrvceDateFrom = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblPSrvceDateTo = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblDDateFrom = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblDDateTo = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblProbDateFrom = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblProbDateTo = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblMDateFrom = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblMDateTo = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblPatient = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblPr = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblT = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblTotals = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblYearMonthDay = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.linVerticalSep = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.optDAnd = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optDOr = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optProbAnd = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optProbOr = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optDiagnosisExclude = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optProblemsExclude = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optDiagnosisInclude = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optProblemsInclude = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optMAnd = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optMExclude = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optMInclude = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optMOr = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optPAcceptAssign = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optPAnd = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optPExclude = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optPInclude = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optPOr = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optPSuppressBilling = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optReportType = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.picFrameSearch = New Microsoft.VisualBasic.Compatibility.VB6.PanelArray(Me.components)
		Me.picSearch = New Microsoft.VisualBasic.Compatibility.VB6.PanelArray(Me.components)
		Me.txtCustomBool = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray
		Me.txtCustomChar = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray
		Me.txtCustomDate = New GalraNo.Epm.Components.UI.MITAREXDateComboArray
		Me.txtCustomDateFrom = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
		Me.txtCustomDateTo = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
		Me.txtCustomDecimal = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray
		Me.txtCustomInt = New GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxExArray
		Me.txtCustomMoney = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxExArray
		Me.txtMFilter = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
		Me.txtObservValue = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
		Me.txtTask = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
		Me.vscrSearch = New Microsoft.VisualBasic.Compatibility.VB6.VScrollBarArray(Me.components)
		Me.vseTab = New GalraNo.Epm.Components.UI.MITAREXTabPageArray
		Me.vseDiagnosisTab = New GalraNo.Epm.Components.UI.MITAREXTabPageArray
		Me.vseProcedureTab = New GalraNo.Epm.Components.UI.MITAREXTabPageArray
		Me.vseMedicationsTab = New GalraNo.Epm.Components.UI.MITAREXTabPageArray
		Me.ComboBox1 = New System.Windows.Forms.ComboBox
		Me.lstTabs = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.groupLImmVFC = New System.Windows.Forms.GroupBox
		Me.lblLImmVFCIndicator = New System.Windows.Forms.Label
		Me.cboLImmVFCIndicator = New System.Windows.Forms.ComboBox
		Me.lblLImmVFCReasons = New System.Windows.Forms.Label
		Me.cmdLImmVFCReasonsClear = New System.Windows.Forms.Button
		Me.cboLImmVFCReasons = New System.Windows.Forms.ComboBox
		Me.cmdLImmVFCReasons = New System.Windows.Forms.Button
		Me.fraReportOptions.SuspendLayout()
		CType(Me.cmdMoveSQLToTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picConvert, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tabFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabFilter.SuspendLayout()
		CType(Me._vseTab_0, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_0.SuspendLayout()
		CType(Me.lstColumns, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseTab_1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_1.SuspendLayout()
		Me.fraPatient.SuspendLayout()
		CType(Me.txtPtDOB, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseTab_2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_2.SuspendLayout()
		CType(Me.lstSort, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseTab_3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_3.SuspendLayout()
		CType(Me.lstTotals, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseTab_4, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_4.SuspendLayout()
		Me.fraTemplates.SuspendLayout()
		Me.fraFields.SuspendLayout()
		CType(Me._vseTab_5, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_5.SuspendLayout()
		CType(Me.tabDiagnosisTab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseSubTab_0, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseSubTab_0.SuspendLayout()
		Me._picFrameSearch_0.SuspendLayout()
		Me._picSearch_0.SuspendLayout()
		Me._fraDiagnosisSearchCode_0.SuspendLayout()
		Me._fraDANDOR_0.SuspendLayout()
		CType(Me._vseSubTab_1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseSubTab_1.SuspendLayout()
		Me._fraFilter_0.SuspendLayout()
		CType(Me.txtDCreateTimestamp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtDDateResolved, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtDDateDiagnosed, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtDDateOnset, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._fraTimeFrame_0.SuspendLayout()
		CType(Me._vseTab_6, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_6.SuspendLayout()
		Me.fraAcceptAssign.SuspendLayout()
		Me.fraSuppressBilling.SuspendLayout()
		CType(Me.tabProcedureTab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseSubTab_2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseSubTab_2.SuspendLayout()
		Me._picFrameSearch_1.SuspendLayout()
		Me._picSearch_1.SuspendLayout()
		Me._fraProcedureSearchCode_0.SuspendLayout()
		Me._fraPANDOR_0.SuspendLayout()
		CType(Me._vseSubTab_3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseSubTab_3.SuspendLayout()
		Me._fraFilter_1.SuspendLayout()
		CType(Me.txtPCreateTimestamp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtPDateResolved, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtPServiceDate, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._fraTimeFrame_1.SuspendLayout()
		CType(Me._vseTab_7, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_7.SuspendLayout()
		Me._fraTimeFrame_2.SuspendLayout()
		Me._fraFilter_2.SuspendLayout()
		CType(Me.txtACreateTimestamp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtADateResolved, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtADateOnset, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._fraSearchCode_2.SuspendLayout()
		CType(Me._vseTab_8, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_8.SuspendLayout()
		CType(Me.cboMAuditType, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tabMedicationsTab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseSubTab_4, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseSubTab_4.SuspendLayout()
		Me._picFrameSearch_2.SuspendLayout()
		Me._picSearch_2.SuspendLayout()
		Me._fraMSearchCode_0.SuspendLayout()
		Me._fraMANDOR_0.SuspendLayout()
		CType(Me._vseSubTab_5, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseSubTab_5.SuspendLayout()
		CType(Me.txtMCreateTimestamp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtMLastRefilDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtMStopDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtMStartDate, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._fraTimeFrame_3.SuspendLayout()
		CType(Me._vseTab_9, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_9.SuspendLayout()
		Me.groupLImm.SuspendLayout()
		Me.groupLImmUsers.SuspendLayout()
		CType(Me.txtLImmCompletionDate, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.groupLImmVFC.SuspendLayout()
		Me._fraTimeFrame_4.SuspendLayout()
		Me.fraLabName.SuspendLayout()
		Me.fraLabFilter.SuspendLayout()
		Me.fraLTestResult.SuspendLayout()
		CType(Me.txtLResultDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtLCollDate, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._fraSearchCode_4.SuspendLayout()
		CType(Me._vseTab_10, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_10.SuspendLayout()
		Me.Frame2.SuspendLayout()
		CType(Me.txtPrEnc_timestamp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseTab_11, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_11.SuspendLayout()
		CType(Me.lstPractice, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseTab_12, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_12.SuspendLayout()
		Me.groupFilterNegativeLogic.SuspendLayout()
		Me.groupFilterEntries.SuspendLayout()
		Me.picFrame.SuspendLayout()
		Me.picFilter2.SuspendLayout()
		CType(Me._txtCustomDecimal_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._txtCustomDate_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._txtCustomBool_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._txtCustomChar_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._txtCustomMoney_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboCustomFilterExp_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._txtCustomInt_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseTab_13, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_13.SuspendLayout()
		CType(Me.cmdMoveToList, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdMoveToGroup, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.dgrdSingleGroup, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseTab_14, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_14.SuspendLayout()
		Me.tabSP.SuspendLayout()
		Me.tabpageSPParameters.SuspendLayout()
		CType(Me.dgrdSPParameters, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabpageSPColumns.SuspendLayout()
		CType(Me.dgrdSPColumns, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseTab_15, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_15.SuspendLayout()
		CType(Me.cboPCVeteranStatus, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vseTab_16, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vseTab_16.SuspendLayout()
		CType(Me.tabProblemTab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tabProblemsPage1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabProblemsPage1.SuspendLayout()
		Me.picProbFrameSearch.SuspendLayout()
		Me.picProbSearch.SuspendLayout()
		Me._fraProbSearchCode_0.SuspendLayout()
		Me._fraProbANDOR_0.SuspendLayout()
		CType(Me.tabProblemsPage2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabProblemsPage2.SuspendLayout()
		Me.fraProbFilter.SuspendLayout()
		CType(Me.txtProbCreateTimestamp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtProbOnsetDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtProbResolvedDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboANDOR, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboActive, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboBeforeAfter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboCustomFilterExp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDBeforeAfter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboProbBeforeAfter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboProbDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDMonth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDYear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboProbMonth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboProbYear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDiagnosis, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboProblems, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboEntryFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboLFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboLabTestResult, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMBeforeAfter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMMonth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMYear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMedication, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMonth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboNmbrEntries, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboNumber, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboNumberFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPBeforeAfter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPMonth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPYear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPrFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPrProvider, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboProcedure, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPtFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboSelectedFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboYear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkDHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkDHaveNotHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkDNotHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkProbHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkProbHaveNotHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkProbNotHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkHaveNotHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkMHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkMHaveNotHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkMNotHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkMostRecentRecord, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkNotHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkPHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkPHaveNotHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkPNotHad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkPatient, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkTaskType, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbLAbnormal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbPatientTabSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbProcedureTabSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdAddSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdAddSqlInItem, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdAddSqlInItemN, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdAddSqlInItemD, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdButton, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdClearTab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdDClear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdProbClear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdDemote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdDiagnosisSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdProblemsSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdMClear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdMSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdPatientTabClear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdPrClear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdPrProvider, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdProcedureClear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdProcedureSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdProcedureTabClear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdPromote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdRemoveSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdSubReport, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraDANDOR, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraProbANDOR, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraDiagnosisSearchCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraProbSearchCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraMANDOR, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraMSearchCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraPANDOR, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraProcedureSearchCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraSearchCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraTimeFrame, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblA, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblActive, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblCustomField, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblD, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblDYearMonthDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblProbYearMonthDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblEntryFromTo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblL, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblM, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblMYearMonthDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblP, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblPYearMonthDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblPSrvceDateFrom, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblPSrvceDateTo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblDDateFrom, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblDDateTo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblProbDateFrom, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblProbDateTo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblMDateFrom, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblMDateTo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblPatient, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblPr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblT, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblTotals, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblYearMonthDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.linVerticalSep, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optDAnd, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optDOr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optProbAnd, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optProbOr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optDiagnosisExclude, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optProblemsExclude, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optDiagnosisInclude, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optProblemsInclude, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optMAnd, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optMExclude, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optMInclude, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optMOr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optPAcceptAssign, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optPAnd, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optPExclude, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optPInclude, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optPOr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optPSuppressBilling, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optReportType, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picFrameSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCustomBool, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCustomChar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCustomDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCustomDateFrom, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCustomDateTo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCustomDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCustomInt, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCustomMoney, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtMFilter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtObservValue, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtTask, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vscrSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vseTab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vseDiagnosisTab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vseProcedureTab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vseMedicationsTab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lstTabs, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.groupLImmVFC.SuspendLayout()
		Me.SuspendLayout()
		'
		'fraReportOptions
		'
		Me.fraReportOptions.BackColor = System.Drawing.SystemColors.Control
		Me.fraReportOptions.Controls.Add(Me._cmdSubReport_0)
		Me.fraReportOptions.Controls.Add(Me.cmdMoveSQLToTextBox)
		Me.fraReportOptions.Controls.Add(Me._optReportType_1)
		Me.fraReportOptions.Controls.Add(Me._optReportType_0)
		Me.fraReportOptions.Controls.Add(Me._cmdSubReport_1)
		Me.fraReportOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraReportOptions.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraReportOptions.Location = New System.Drawing.Point(157, 393)
		Me.fraReportOptions.Name = "fraReportOptions"
		Me.fraReportOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraReportOptions.Size = New System.Drawing.Size(600, 36)
		Me.fraReportOptions.TabIndex = 345
		Me.fraReportOptions.TabStop = False
		'
		'_cmdSubReport_0
		'
		Me._cmdSubReport_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSubReport_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSubReport_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSubReport_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSubReport.SetIndex(Me._cmdSubReport_0, CType(0, Short))
		Me._cmdSubReport_0.Location = New System.Drawing.Point(305, 8)
		Me._cmdSubReport_0.Name = "_cmdSubReport_0"
		Me._cmdSubReport_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSubReport_0.Size = New System.Drawing.Size(124, 25)
		Me._cmdSubReport_0.TabIndex = 348
		Me._cmdSubReport_0.Text = "Report List"
		Me._cmdSubReport_0.UseVisualStyleBackColor = False
		'
		'cmdMoveSQLToTextBox
		'
		Me.cmdMoveSQLToTextBox.BorderWidth = 0
		Me.cmdMoveSQLToTextBox.CellCount = 0
		Me.cmdMoveSQLToTextBox.CellHeight = 0
		Me.cmdMoveSQLToTextBox.CellIndex = 0
		Me.cmdMoveSQLToTextBox.CellLeft = 0
		Me.cmdMoveSQLToTextBox.CellTop = 0
		Me.cmdMoveSQLToTextBox.CellWidth = 0
		Me.cmdMoveSQLToTextBox.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdMoveSQLToTextBox.Image = CType(resources.GetObject("cmdMoveSQLToTextBox.Image"), System.Drawing.Image)
		Me.cmdMoveSQLToTextBox.IsComboButton = False
		Me.cmdMoveSQLToTextBox.Location = New System.Drawing.Point(568, 8)
		Me.cmdMoveSQLToTextBox.Name = "cmdMoveSQLToTextBox"
		Me.cmdMoveSQLToTextBox.ShortcutKeyEnable = False
		Me.cmdMoveSQLToTextBox.Size = New System.Drawing.Size(27, 27)
		Me.cmdMoveSQLToTextBox.TabIndex = 17
		Me.cmdMoveSQLToTextBox.ToolTipText = ""
		Me.cmdMoveSQLToTextBox.UseVisualStyleBackColor = True
		Me.cmdMoveSQLToTextBox.Value = 0
		'
		'_optReportType_1
		'
		Me._optReportType_1.BackColor = System.Drawing.SystemColors.Control
		Me._optReportType_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optReportType_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optReportType_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optReportType.SetIndex(Me._optReportType_1, CType(1, Short))
		Me._optReportType_1.Location = New System.Drawing.Point(135, 9)
		Me._optReportType_1.Name = "_optReportType_1"
		Me._optReportType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optReportType_1.Size = New System.Drawing.Size(101, 19)
		Me._optReportType_1.TabIndex = 347
		Me._optReportType_1.TabStop = True
		Me._optReportType_1.Text = "Summary"
		Me._optReportType_1.UseVisualStyleBackColor = False
		'
		'_optReportType_0
		'
		Me._optReportType_0.BackColor = System.Drawing.SystemColors.Control
		Me._optReportType_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optReportType_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optReportType_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optReportType.SetIndex(Me._optReportType_0, CType(0, Short))
		Me._optReportType_0.Location = New System.Drawing.Point(10, 9)
		Me._optReportType_0.Name = "_optReportType_0"
		Me._optReportType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optReportType_0.Size = New System.Drawing.Size(119, 19)
		Me._optReportType_0.TabIndex = 346
		Me._optReportType_0.TabStop = True
		Me._optReportType_0.Text = "Detail"
		Me._optReportType_0.UseVisualStyleBackColor = False
		'
		'_cmdSubReport_1
		'
		Me._cmdSubReport_1.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSubReport_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSubReport_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSubReport_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSubReport.SetIndex(Me._cmdSubReport_1, CType(1, Short))
		Me._cmdSubReport_1.Location = New System.Drawing.Point(433, 8)
		Me._cmdSubReport_1.Name = "_cmdSubReport_1"
		Me._cmdSubReport_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSubReport_1.Size = New System.Drawing.Size(124, 25)
		Me._cmdSubReport_1.TabIndex = 349
		Me._cmdSubReport_1.Text = "Add Sub Report"
		Me._cmdSubReport_1.UseVisualStyleBackColor = False
		'
		'picConvert
		'
		Me.picConvert.BackColor = System.Drawing.SystemColors.Window
		Me.picConvert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.picConvert.Cursor = System.Windows.Forms.Cursors.Default
		Me.picConvert.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picConvert.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picConvert.Image = CType(resources.GetObject("picConvert.Image"), System.Drawing.Image)
		Me.picConvert.Location = New System.Drawing.Point(-8, 334)
		Me.picConvert.Name = "picConvert"
		Me.picConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picConvert.Size = New System.Drawing.Size(17, 17)
		Me.picConvert.TabIndex = 0
		Me.picConvert.TabStop = False
		Me.picConvert.Visible = False
		'
		'_cmdButton_2
		'
		Me._cmdButton_2.BackColor = System.Drawing.SystemColors.Control
		Me._cmdButton_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdButton_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdButton_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdButton.SetIndex(Me._cmdButton_2, CType(2, Short))
		Me._cmdButton_2.Location = New System.Drawing.Point(323, 434)
		Me._cmdButton_2.Name = "_cmdButton_2"
		Me._cmdButton_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdButton_2.Size = New System.Drawing.Size(75, 27)
		Me._cmdButton_2.TabIndex = 352
		Me._cmdButton_2.Text = "&Save"
		Me._cmdButton_2.UseVisualStyleBackColor = False
		'
		'_cmdButton_1
		'
		Me._cmdButton_1.BackColor = System.Drawing.SystemColors.Control
		Me._cmdButton_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdButton_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdButton_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdButton.SetIndex(Me._cmdButton_1, CType(1, Short))
		Me._cmdButton_1.Location = New System.Drawing.Point(234, 434)
		Me._cmdButton_1.Name = "_cmdButton_1"
		Me._cmdButton_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdButton_1.Size = New System.Drawing.Size(82, 27)
		Me._cmdButton_1.TabIndex = 351
		Me._cmdButton_1.Text = "&Head/Foot"
		Me._cmdButton_1.UseVisualStyleBackColor = False
		'
		'_cmdButton_0
		'
		Me._cmdButton_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdButton_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdButton_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdButton_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdButton.SetIndex(Me._cmdButton_0, CType(0, Short))
		Me._cmdButton_0.Location = New System.Drawing.Point(152, 434)
		Me._cmdButton_0.Name = "_cmdButton_0"
		Me._cmdButton_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdButton_0.Size = New System.Drawing.Size(75, 27)
		Me._cmdButton_0.TabIndex = 350
		Me._cmdButton_0.Text = "O&ptions"
		Me._cmdButton_0.UseVisualStyleBackColor = False
		'
		'_cmdButton_4
		'
		Me._cmdButton_4.BackColor = System.Drawing.SystemColors.Control
		Me._cmdButton_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdButton_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdButton_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdButton.SetIndex(Me._cmdButton_4, CType(4, Short))
		Me._cmdButton_4.Location = New System.Drawing.Point(679, 435)
		Me._cmdButton_4.Name = "_cmdButton_4"
		Me._cmdButton_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdButton_4.Size = New System.Drawing.Size(75, 27)
		Me._cmdButton_4.TabIndex = 354
		Me._cmdButton_4.Text = "&Cancel"
		Me._cmdButton_4.UseVisualStyleBackColor = False
		'
		'_cmdButton_3
		'
		Me._cmdButton_3.BackColor = System.Drawing.SystemColors.Control
		Me._cmdButton_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdButton_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdButton_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdButton.SetIndex(Me._cmdButton_3, CType(3, Short))
		Me._cmdButton_3.Location = New System.Drawing.Point(597, 435)
		Me._cmdButton_3.Name = "_cmdButton_3"
		Me._cmdButton_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdButton_3.Size = New System.Drawing.Size(75, 27)
		Me._cmdButton_3.TabIndex = 353
		Me._cmdButton_3.Text = "&OK"
		Me._cmdButton_3.UseVisualStyleBackColor = False
		'
		'tabFilter
		'
		Me.tabFilter.Alignment = System.Windows.Forms.TabAlignment.Top
		Me.tabFilter.AutoValidate = System.Windows.Forms.AutoValidate.Disable
		Me.tabFilter.CausesValidation = False
		Me.tabFilter.CurrTab = 1
		Me.tabFilter.FlatMode = False
		Me.tabFilter.Location = New System.Drawing.Point(152, 4)
		Me.tabFilter.MinTabWidth = 25
		Me.tabFilter.MultiRow = True
		Me.tabFilter.Name = "tabFilter"
		Me.tabFilter.Processing = False
		Me.tabFilter.Size = New System.Drawing.Size(608, 392)
		Me.tabFilter.TabIndex = 1
		Me.tabFilter.TabPages.Add(Me._vseTab_0)
		Me.tabFilter.TabPages.Add(Me._vseTab_1)
		Me.tabFilter.TabPages.Add(Me._vseTab_2)
		Me.tabFilter.TabPages.Add(Me._vseTab_3)
		Me.tabFilter.TabPages.Add(Me._vseTab_4)
		Me.tabFilter.TabPages.Add(Me._vseTab_5)
		Me.tabFilter.TabPages.Add(Me._vseTab_6)
		Me.tabFilter.TabPages.Add(Me._vseTab_7)
		Me.tabFilter.TabPages.Add(Me._vseTab_8)
		Me.tabFilter.TabPages.Add(Me._vseTab_9)
		Me.tabFilter.TabPages.Add(Me._vseTab_10)
		Me.tabFilter.TabPages.Add(Me._vseTab_11)
		Me.tabFilter.TabPages.Add(Me._vseTab_12)
		Me.tabFilter.TabPages.Add(Me._vseTab_13)
		Me.tabFilter.TabPages.Add(Me._vseTab_14)
		Me.tabFilter.TabPages.Add(Me._vseTab_15)
		Me.tabFilter.TabPages.Add(Me._vseTab_16)
		Me.tabFilter.TabsPerPage = 6
		'
		'_vseTab_0
		'
		Me._vseTab_0.Caption = "Columns"
		Me._vseTab_0.Controls.Add(Me.lstColumns)
		Me._vseTab_0.Controls.Add(Me._cmdPromote_1)
		Me._vseTab_0.Controls.Add(Me._cmdDemote_1)
		Me._vseTab_0.Controls.Add(Me._lblTotals_3)
		Me._vseTab_0.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseTab_0.Location = New System.Drawing.Point(0, 0)
		Me._vseTab_0.Name = "_vseTab_0"
		Me._vseTab_0.Size = New System.Drawing.Size(604, 398)
		Me._vseTab_0.TabIndex = 2
		Me._vseTab_0.Text = "Columns"
		'
		'lstColumns
		'
		Me.lstColumns.AutoIndexResetTopDown = True
		Me.lstColumns.AutoKeySearch = False
		Me.lstColumns.AutoSize = True
		Me.lstColumns.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstColumns.CellEditLimit = 0
		Me.lstColumns.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.NoFilter
		Me.lstColumns.HotTracking = False
		Me.lstColumns.IgnoreSearchEvents = False
		Me.lstColumns.IsSizing = False
		Me.lstColumns.Location = New System.Drawing.Point(8, 6)
		Me.lstColumns.Name = "lstColumns"
		Me.lstColumns.Parent = Me._vseTab_0
		Me.lstColumns.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTopIsZero
		Me.lstColumns.ScrollTips = False
		Me.lstColumns.Size = New System.Drawing.Size(390, 10)
		Me.lstColumns.TabIndex = 4
		Me.lstColumns.UseManualScrolls = False
		'
		'_cmdPromote_1
		'
		Me._cmdPromote_1.BorderWidth = 0
		Me._cmdPromote_1.CellCount = 0
		Me._cmdPromote_1.CellHeight = 0
		Me._cmdPromote_1.CellIndex = 0
		Me._cmdPromote_1.CellLeft = 0
		Me._cmdPromote_1.CellTop = 0
		Me._cmdPromote_1.CellWidth = 0
		Me._cmdPromote_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdPromote_1.Image = Nothing
		Me._cmdPromote_1.IsComboButton = False
		Me._cmdPromote_1.Location = New System.Drawing.Point(404, 6)
		Me._cmdPromote_1.Name = "_cmdPromote_1"
		Me._cmdPromote_1.ShortcutKeyEnable = False
		Me._cmdPromote_1.Size = New System.Drawing.Size(27, 6)
		Me._cmdPromote_1.TabIndex = 126
		Me._cmdPromote_1.ToolTipText = ""
		Me._cmdPromote_1.Value = 0
		'
		'_cmdDemote_1
		'
		Me._cmdDemote_1.BorderWidth = 0
		Me._cmdDemote_1.CellCount = 0
		Me._cmdDemote_1.CellHeight = 0
		Me._cmdDemote_1.CellIndex = 0
		Me._cmdDemote_1.CellLeft = 0
		Me._cmdDemote_1.CellTop = 0
		Me._cmdDemote_1.CellWidth = 0
		Me._cmdDemote_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._cmdDemote_1.Image = Nothing
		Me._cmdDemote_1.IsComboButton = False
		Me._cmdDemote_1.Location = New System.Drawing.Point(404, 6)
		Me._cmdDemote_1.Name = "_cmdDemote_1"
		Me._cmdDemote_1.ShortcutKeyEnable = False
		Me._cmdDemote_1.Size = New System.Drawing.Size(27, 6)
		Me._cmdDemote_1.TabIndex = 127
		Me._cmdDemote_1.ToolTipText = ""
		Me._cmdDemote_1.Value = 0
		'
		'_lblTotals_3
		'
		Me._lblTotals_3.AutoSize = True
		Me._lblTotals_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblTotals_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblTotals_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblTotals_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotals.SetIndex(Me._lblTotals_3, CType(3, Short))
		Me._lblTotals_3.Location = New System.Drawing.Point(8, 6)
		Me._lblTotals_3.Name = "_lblTotals_3"
		Me._lblTotals_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblTotals_3.Size = New System.Drawing.Size(214, 14)
		Me._lblTotals_3.TabIndex = 3
		Me._lblTotals_3.Text = "Include the following columns on the report"
		'
		'_vseTab_1
		'
		Me._vseTab_1.Caption = "Patient"
		Me._vseTab_1.Controls.Add(Me.fraPatient)
		Me._vseTab_1.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vseTab_1.Location = New System.Drawing.Point(0, 0)
		Me._vseTab_1.Name = "_vseTab_1"
		Me._vseTab_1.Size = New System.Drawing.Size(604, 331)
		Me._vseTab_1.TabIndex = 7
		Me._vseTab_1.Text = "Patient"
		'
		'fraPatient
		'
		Me.fraPatient.BackColor = System.Drawing.SystemColors.Control
		Me.fraPatient.Controls.Add(Me.cmdPRiskLevelClear)
		Me.fraPatient.Controls.Add(Me.cmdPRiskLevel)
		Me.fraPatient.Controls.Add(Me.cboPRiskLevel)
		Me.fraPatient.Controls.Add(Me.lblPRiskLevel)
		Me.fraPatient.Controls.Add(Me.cboPNextMdStatus)
		Me.fraPatient.Controls.Add(Me.lblPNextMDStatus)
	End Sub
#End Region
End Class
