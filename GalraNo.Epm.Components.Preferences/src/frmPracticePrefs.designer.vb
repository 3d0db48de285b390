Partial Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        mcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType()
        masTransSpreadOptions = New String(2, 3) {}
        msDeleteID = Nothing
        msServiceCodes = String.Empty
        invalidMinStmtDollarAmount = False
        invalidMinStmtPercentAmount = False
        percentAmountTooLarge = False
        mclstAutoFlow = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstHolidays = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstRptSvrRpts = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstTestsListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstChrgSubDef = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstDefaultReports = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstChgSeq = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstOMVacFavorites = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstOMLabPerfEnt = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstOMRadPerfEnt = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstOMCDCSchedule = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclsMN = New Galrano.Shared.MedNecAPI.MMCS_MN()
        mclstMultipleRHIOs = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        pCheck = New System.Drawing.Bitmap(1, 1)
        pHide = New System.Drawing.Bitmap(1, 1)
        mpHide = New System.Drawing.Bitmap(1, 1)
        mdsResourcesHistory = Nothing
        mbSortedAscending = True
        mclstListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstview = New GalraNo.Controls.Grids.NGListView()
        mgExternal_id = ""
        mgEMPIUrl = ""
        mtmrLstClick = New System.Windows.Forms.Timer()
        _SurpassedMaximumText = False
        mbLoading = True
        InitializeComponent()
        SetControlArrays()
        Dim oItem As GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboExItem = Nothing
        oItem = cboBudgetTypeDefault.Items.Add("N")
        oItem.Text = "Non-Perpetual"
        oItem = cboBudgetTypeDefault.Items.Add("P")
        oItem.Text = "Perpetual"
    End Sub

    Private Sub SetControlArrays()
        On Error Resume Next
        cboBadDebt.SetIndex(_cboBadDebt_0, 0)
        cboBadDebt.SetIndex(_cboBadDebt_1, 1)
        cboExport.SetIndex(_cboExport_0, 0)
        cboExport.SetIndex(_cboExport_1, 1)
        cboFeeTicketUser.SetIndex(_cboFeeTicketUser_2, 2)
        cboFeeTicketUser.SetIndex(_cboFeeTicketUser_1, 1)
        cboFeeTicketUser.SetIndex(_cboFeeTicketUser_0, 0)
        cboWriteOffBal.SetIndex(_cboWriteOffBal_0, 0)
        cboWriteOffBal.SetIndex(_cboWriteOffBal_1, 1)
        cmdContractEditDemote.SetIndex(_cmdContractEditDemote_0, 0)
        cmdContractEditDemote.SetIndex(_cmdContractEditDemote_1, 1)
        cmdContractEditPromote.SetIndex(_cmdContractEditPromote_0, 0)
        cmdContractEditPromote.SetIndex(_cmdContractEditPromote_1, 1)
        spnData.SetIndex(_spnData_15, 15)
        spnData.SetIndex(_spnData_0, 0)
        spnData.SetIndex(_spnData_14, 14)
        spnData.SetIndex(_spnData_1, 1)
        spnData.SetIndex(_spnData_12, 12)
        spnData.SetIndex(_spnData_13, 13)
        spnData.SetIndex(_spnData_17, 17)
        spnData.SetIndex(_spnData_2, 2)
        spnData.SetIndex(_spnData_3, 3)
        spnData.SetIndex(_spnData_16, 16)
        spnData.SetIndex(_spnData_18, 18)
        spnData.SetIndex(_spnData_4, 4)
        spnData.SetIndex(_spnData_5, 5)
        spnData.SetIndex(_spnData_6, 6)
        spnData.SetIndex(_spnData_7, 7)
        spnData.SetIndex(_spnData_8, 8)
        spnData.SetIndex(_spnData_9, 9)
        spnData.SetIndex(_spnData_10, 10)
        spnData.SetIndex(_spnData_11, 11)
        spnData.SetIndex(_spnData_19, 19)
        sprAutoFlow.SetIndex(_sprAutoFlow_0, 0)
        sprAutoFlow.SetIndex(_sprAutoFlow_1, 1)
        cboInput.SetIndex(_cboInput_0, 0)
        cboInput.SetIndex(_cboInput_1, 1)
        cboInput.SetIndex(_cboInput_2, 2)
        cboInput.SetIndex(_cboInput_3, 3)
        cboInput.SetIndex(_cboInput_4, 4)
        cmbInput.SetIndex(_cmbo_0, 0)
        cmbInput.SetIndex(_cmbo_1, 1)
        cmbInput.SetIndex(_cmbo_2, 2)
        cmbInput.SetIndex(_cmbo_3, 3)
        cmbInput.SetIndex(_cmbo_4, 4)
        txtChartsUD.SetIndex(_txtChartsUD_4, 4)
        txtChartsUD.SetIndex(_txtChartsUD_3, 3)
        txtChartsUD.SetIndex(_txtChartsUD_2, 2)
        txtChartsUD.SetIndex(_txtChartsUD_1, 1)
        txtChartsUD.SetIndex(_txtChartsUD_8, 8)
        txtChartsUD.SetIndex(_txtChartsUD_7, 7)
        txtChartsUD.SetIndex(_txtChartsUD_6, 6)
        txtChartsUD.SetIndex(_txtChartsUD_5, 5)
        vsePracPref.SetIndex(_vsePracPref_23, 23)
        vsePracPref.SetIndex(_vsePracPref_18, 18)
        vsePracPref.SetIndex(_vsePracPref_17, 17)
        vsePracPref.SetIndex(_vsePracPref_16, 16)
        vsePracPref.SetIndex(_vsePracPref_15, 15)
        vsePracPref.SetIndex(_vsePracPref_14, 14)
        vsePracPref.SetIndex(_vsePracPref_13, 13)
        vsePracPref.SetIndex(_vsePracPref_0, 0)
        vsePracPref.SetIndex(_vsePracPref_1, 1)
        vsePracPref.SetIndex(_vsePracPref_2, 2)
        vsePracPref.SetIndex(_vsePracPref_3, 3)
        vsePracPref.SetIndex(_vsePracPref_8, 8)
        vsePracPref.SetIndex(_vsePracPref_6, 6)
        vsePracPref.SetIndex(_vsePracPref_5, 5)
        vsePracPref.SetIndex(_vsePracPref_4, 4)
        vsePracPref.SetIndex(_vsePracPref_7, 7)
        vsePracPref.SetIndex(_vsePracPref_9, 9)
        vsePracPref.SetIndex(_vsePracPref_10, 10)
        vsePracPref.SetIndex(_vsePracPref_11, 11)
        vsePracPref.SetIndex(_vsePracPref_12, 12)
        vsePracPref.SetIndex(_vsePracPref_19, 19)
        vsePracPref.SetIndex(_vsePracPref_20, 20)
        vsePracPref.SetIndex(_vsePracPref_21, 21)
        vsePracPref.SetIndex(_vsePracPref_22, 22)
        vsePracPref.SetIndex(_vsePracPref_24, 24)
        vsePracPref.SetIndex(_vsePracPref_25, 25)
        vsePracPref.SetIndex(_vsePracPref_26, 26)
        vsePracPref.SetIndex(_vsePracPref_27, 27)
        vsePracPref.SetIndex(_vsePracPref_28, 28)
        vsePracPref.SetIndex(_vsePracPref_29, 29)
        vsePracPref.SetIndex(_vsePracPref_30, 30)
        vsePracPref.SetIndex(_vsePracPref_31, 31)
        vsePracPref.SetIndex(_vsePracPref_32, 32)
        vsePracPref.SetIndex(_vsePracPref_33, 33)
        vsePracPref.SetIndex(_vsePracPref_34, 34)
        vsePracPref.SetIndex(_vsePracPref_35, 35)
        vsePracPref.SetIndex(_vsePracPref_36, 36)
        vsePracPref.SetIndex(_vsePracPref_37, 37)
        vsePracPref.SetIndex(_vsePracPref_38, 38)
    End Sub

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            Me.Location = New System.Drawing.Point(- 9999, - 9999)
            GalraNo.Shared.MemClean.Statics.Clean(GetType(MITAREXPreferences), Me)
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    Public WithEvents chkWaitlistProcessing As System.Windows.Forms.CheckBox
    Public WithEvents _spnData_15 As GalraNo.Epm.Components.UI.MITAREXSpinner
    Public WithEvents cboWLInterimApptCancelReason As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _lblWaitlist_2 As System.Windows.Forms.Label
    Public WithEvents _lblWaitlist_0 As System.Windows.Forms.Label
    Public WithEvents _vsePracPref_23 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents chkSimFields As System.Windows.Forms.CheckBox
    Public WithEvents fralSIMMaint As System.Windows.Forms.GroupBox


#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cboPatientReasonCodeLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboPayerReasonCodeLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cboWriteOffBal_1 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._Line1_2 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._lblInfo_27 = New System.Windows.Forms.Label
		Me._Line1_38 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._lblInfo_17 = New System.Windows.Forms.Label
		Me._lblLabel_56 = New System.Windows.Forms.Label
		Me._lblLabel_55 = New System.Windows.Forms.Label
		Me._lblLabel_54 = New System.Windows.Forms.Label
		Me._lblLabel_12 = New System.Windows.Forms.Label
		Me._lblInfo_10 = New System.Windows.Forms.Label
		Me._Line1_1 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._vsePracPref_27 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.tabPreferences = New GalraNo.Epm.Components.UI.MITAREXTabControl
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.imgCheck = New System.Windows.Forms.PictureBox
		Me.imgIcon = New System.Windows.Forms.PictureBox
		Me.Line1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.cboBadDebt = New GalraNo.Epm.Components.UI.MITAREXComboExArray
		Me.cboExport = New GalraNo.Epm.Components.UI.MITAREXComboExArray
		Me.cboFeeTicketUser = New GalraNo.Epm.Components.UI.MITAREXComboExArray
		Me.cboWriteOffBal = New GalraNo.Epm.Components.UI.MITAREXComboExArray
		Me.chk3dMRNbr = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkASSrchAhead = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkAlerts = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkBillMod = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkCharges = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkCreditCard = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkDefDetails = New System.Windows.Forms.CheckBox
		Me._lblLabel_9 = New System.Windows.Forms.Label
		Me.fraDefLastVisitInfo = New System.Windows.Forms.GroupBox
		Me._chkVisitReqPhys_0 = New System.Windows.Forms.CheckBox
		Me._chkVisitReqPhys_1 = New System.Windows.Forms.CheckBox
		Me.chkBillHold = New System.Windows.Forms.CheckBox
		Me._chkVisitReqPhys_2 = New System.Windows.Forms.CheckBox
		Me._chkVisitProvider_3 = New System.Windows.Forms.CheckBox
		Me._chkVisitProvider_2 = New System.Windows.Forms.CheckBox
		Me._chkVisitProvider_0 = New System.Windows.Forms.CheckBox
		Me._chkVisitProvider_1 = New System.Windows.Forms.CheckBox
		Me.fraVisitProviders = New System.Windows.Forms.GroupBox
		Me._spnData_10 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.cboPatType = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblInfo_8 = New System.Windows.Forms.Label
		Me._lblLabel_26 = New System.Windows.Forms.Label
		Me._lblLabel_25 = New System.Windows.Forms.Label
		Me._vsePracPref_9 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.txtDocuScanAgent = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._lblLabel_82 = New System.Windows.Forms.Label
		Me._fraReports_1 = New System.Windows.Forms.GroupBox
		Me.lstRptSvrRpts = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me._lblLabel_57 = New System.Windows.Forms.Label
		Me._fraReports_0 = New System.Windows.Forms.GroupBox
		Me.chkRepLineWrap = New System.Windows.Forms.CheckBox
		Me._vsePracPref_10 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._sprAutoFlow_0 = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me._sprAutoFlow_1 = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me._lblLabel_72 = New System.Windows.Forms.Label
		Me._lblLabel_71 = New System.Windows.Forms.Label
		Me._vsePracPref_11 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._chkAlerts_21 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_20 = New System.Windows.Forms.CheckBox
		Me._lblAlerts_7 = New System.Windows.Forms.Label
		Me._Line1_0 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._fraAlerts_4 = New System.Windows.Forms.GroupBox
		Me._chkAlerts_18 = New System.Windows.Forms.CheckBox
		Me.chkWaitList = New System.Windows.Forms.CheckBox
		Me.chkRecallPlan = New System.Windows.Forms.CheckBox
		Me.chkCancelAppts = New System.Windows.Forms.CheckBox
		Me.chkFutureAppts = New System.Windows.Forms.CheckBox
		Me._spnData_11 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._lblAlerts_5 = New System.Windows.Forms.Label
		Me._Line1_27 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._Line1_26 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._lblAlerts_6 = New System.Windows.Forms.Label
		Me._fraAlerts_3 = New System.Windows.Forms.GroupBox
		Me._chkAlerts_16 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_17 = New System.Windows.Forms.CheckBox
		Me._lblAlerts_4 = New System.Windows.Forms.Label
		Me._Line1_25 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._Line1_24 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._fraAlerts_2 = New System.Windows.Forms.GroupBox
		Me._chkAlerts_22 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_15 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_13 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_12 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_11 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_10 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_14 = New System.Windows.Forms.CheckBox
		Me._lblAlerts_3 = New System.Windows.Forms.Label
		Me._Line1_23 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me.cboCachePath = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblInfo_25 = New System.Windows.Forms.Label
		Me._lblInfo_24 = New System.Windows.Forms.Label
		Me._lblInfo_22 = New System.Windows.Forms.Label
		Me._fraGeneral_3 = New System.Windows.Forms.GroupBox
		Me._vsePracPref_21 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._chkExternal_2 = New System.Windows.Forms.CheckBox
		Me._fraExternal_2 = New System.Windows.Forms.GroupBox
		Me._chkExternal_0 = New System.Windows.Forms.CheckBox
		Me._chkExternal_4 = New System.Windows.Forms.CheckBox
		Me._fraExternal_0 = New System.Windows.Forms.GroupBox
		Me._vsePracPref_22 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.lstHolidays = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.cmdAdmin = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._vsePracPref_24 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._chkSlidingFee_2 = New System.Windows.Forms.CheckBox
		Me._chkSlidingFee_1 = New System.Windows.Forms.CheckBox
		Me._chkSlidingFee_0 = New System.Windows.Forms.CheckBox
		Me._vsePracPref_25 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._chkCharges_15 = New System.Windows.Forms.CheckBox
		Me._chkCharges_14 = New System.Windows.Forms.CheckBox
		Me._chkCharges_13 = New System.Windows.Forms.CheckBox
		Me._chkCharges_12 = New System.Windows.Forms.CheckBox
		Me._optChargeMidLevel_0 = New System.Windows.Forms.RadioButton
		Me._optChargeMidLevel_1 = New System.Windows.Forms.RadioButton
		Me._chkCharges_0 = New System.Windows.Forms.CheckBox
		Me._chkCharges_1 = New System.Windows.Forms.CheckBox
		Me._chkCharges_2 = New System.Windows.Forms.CheckBox
		Me._chkCharges_3 = New System.Windows.Forms.CheckBox
		Me._chkCharges_4 = New System.Windows.Forms.CheckBox
		Me._chkCharges_6 = New System.Windows.Forms.CheckBox
		Me._chkCharges_7 = New System.Windows.Forms.CheckBox
		Me._chkCharges_8 = New System.Windows.Forms.CheckBox
		Me._chkCharges_9 = New System.Windows.Forms.CheckBox
		Me._chkCharges_10 = New System.Windows.Forms.CheckBox
		Me._chkCharges_11 = New System.Windows.Forms.CheckBox
		Me._chkCharges_5 = New System.Windows.Forms.CheckBox
		Me.txtCEFieldCaption = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtMaxExtChgAmt = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
		Me._vsePracPref_26 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkBatchGroups = New System.Windows.Forms.CheckBox
		Me.chkBalAdj = New System.Windows.Forms.CheckBox
		Me.chkAllowOnTheFlyReasonCode = New System.Windows.Forms.CheckBox
		Me._chkPayEntryDefaults_0 = New System.Windows.Forms.CheckBox
		Me._chkPayEntryDefaults_1 = New System.Windows.Forms.CheckBox
		Me._chkPayEntryDefaults_2 = New System.Windows.Forms.CheckBox
		Me._chkPayEntryDefaults_3 = New System.Windows.Forms.CheckBox
		Me._chkPayEntryDefaults_5 = New System.Windows.Forms.CheckBox
		Me.optFIFO = New System.Windows.Forms.RadioButton
		Me.optWgtDist = New System.Windows.Forms.RadioButton
		Me.OptFIFOPRD = New System.Windows.Forms.RadioButton
		Me.cboTranSpreadSource = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_34 = New System.Windows.Forms.Label
		Me.fraDefTransSpread = New System.Windows.Forms.GroupBox
		Me._cboWriteOffBal_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.chkExternal = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkFeeTicket = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkInvoice = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkPayEntryDefaults = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkSchedAppts = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkSchedViewOptions = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkSlidingFee = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkSpecialtyBilling = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkState = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkUDReqd = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkVisitProvider = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.chkVisitReqPhys = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me.cmdContractEditDemote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray
		Me.cmdContractEditPromote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray
		Me.fraAlerts = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraApptSched = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraBudget = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraERA = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraExternal = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraFeeTicket = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraGeneral = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraReports = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.fraStmtBreak = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.imgCreditCard = New Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray(Me.components)
		Me.imgNotPref = New Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray(Me.components)
		Me.lblAlerts = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblBudget = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblCreditCard = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblHelpText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblInfo = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblPreList = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblStmtOffset = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblWaitlist = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblWaitlistInfo = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblPayProcMsg = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.optBal = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optBreak = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optChargeMidLevel = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optEncounterReqFacility = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optFeeTicket = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optFeeTicketAppt = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optFeeTicketEnc = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optIBMode = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optRequireUD1Name = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optRequireUD2Name = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.spnData = New GalraNo.Epm.Components.UI.MITAREXSpinnerArray
		Me.sprAutoFlow = New GalraNo.Epm.Components.UI.MITAREXSpreadArray
		Me.cboInput = New GalraNo.Epm.Components.UI.MITAREXComboExArray
		Me.cmbInput = New GalraNo.Epm.Components.UI.MITAREXComboExArray
		Me.txtAdvisor = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
		Me.txtChartsUD = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray
		Me.txtClaims = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
		Me._vsePracPref_28 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._vsePracPref_29 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._vsePracPref_30 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._vsePracPref_31 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._lblLabel_91 = New System.Windows.Forms.Label
		Me.chkElectPayMethod = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
		Me._chkElectPayMethod_0 = New System.Windows.Forms.CheckBox
		Me.cboVisaTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboMstrCrdTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboAmerExpTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboDiscoverTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboECheckTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboEDebitTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.txtETRegKeyID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.vsePracPref = New GalraNo.Epm.Components.UI.MITAREXTabPageArray
		Me.Label1 = New System.Windows.Forms.Label
		Me.MitarexLine1 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me.MitarexLine5 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me.MitarexLine4 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me.MitarexLine3 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me.fraBudgetComm = New System.Windows.Forms.GroupBox
		Me.optBudget2 = New System.Windows.Forms.RadioButton
		Me.optBudget1 = New System.Windows.Forms.RadioButton
		Me.fraBudgetStmt = New System.Windows.Forms.GroupBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.cboBudgetDunning = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboRemitProfileLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_68 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.txtCustomStatusBarText = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._lblLabel_92 = New System.Windows.Forms.Label
		Me._chkElectPayMethod_5 = New System.Windows.Forms.CheckBox
		Me._chkElectPayMethod_4 = New System.Windows.Forms.CheckBox
		Me._chkElectPayMethod_3 = New System.Windows.Forms.CheckBox
		Me._chkElectPayMethod_2 = New System.Windows.Forms.CheckBox
		Me._chkElectPayMethod_1 = New System.Windows.Forms.CheckBox
		Me.chkSaveETranHist = New System.Windows.Forms.CheckBox
		Me._lblLabel_93 = New System.Windows.Forms.Label
		Me._lblLabel_94 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.MitarexLine6 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me.MitarexLine7 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me.imgETVisa = New System.Windows.Forms.PictureBox
		Me.lblETVisa = New System.Windows.Forms.Label
		Me.imgETDiscover = New System.Windows.Forms.PictureBox
		Me.lblETDiscover = New System.Windows.Forms.Label
		Me.lbETlMstrCrd = New System.Windows.Forms.Label
		Me.imgETMstrCrd = New System.Windows.Forms.PictureBox
		Me.lblETDebit = New System.Windows.Forms.Label
		Me.imgETAmerExp = New System.Windows.Forms.PictureBox
		Me.imgETDebit = New System.Windows.Forms.PictureBox
		Me.lblETCheck = New System.Windows.Forms.Label
		Me.lblETAmerExp = New System.Windows.Forms.Label
		Me.imgETCheck = New System.Windows.Forms.PictureBox
		Me.chkDerivePOS = New System.Windows.Forms.CheckBox
		Me.spnCheckFutureApptDays = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.Label6 = New System.Windows.Forms.Label
		Me.chkAllowCheckinCancelAppts = New System.Windows.Forms.CheckBox
		Me.chkDefRendFromPCPInd = New System.Windows.Forms.CheckBox
		Me.chkRemoveChargeDiagInd = New System.Windows.Forms.CheckBox
		Me.cboBudgetAgency = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label7 = New System.Windows.Forms.Label
		Me.chkEnableConflictCheckOverride = New System.Windows.Forms.CheckBox
		Me.ctlHelpHolidays = New GalraNo.Epm.Components.UI.TALBETRAHelp
		Me.ctlHelpPaymentProcess = New GalraNo.Epm.Components.UI.TALBETRAHelp
		Me.grpEDILogin = New System.Windows.Forms.GroupBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.lblEDIPractice = New System.Windows.Forms.Label
		Me.lblEDIUsername = New System.Windows.Forms.Label
		Me.txtEDIAccount = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.lblEDIAccount = New System.Windows.Forms.Label
		Me.txtEDIPassword = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtEDIPracticeID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtEDIUsername = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._chkState_11 = New System.Windows.Forms.CheckBox
		Me.chkAutoAdjChargeOvr = New System.Windows.Forms.CheckBox
		Me.sprASUserDefined = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me.lblAsUserDefined = New System.Windows.Forms.Label
		Me.lstTabs = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.fraChgSeq = New System.Windows.Forms.GroupBox
		Me.cmdDrillChgSeq = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.lstChgSeq = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.cmdChgSeqPromoteOne = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.cmdChgSeqDemoteOne = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.cmdChgSeqPromoteTop = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.cmdChgSeqDemoteBottom = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.cboBudgetCycle = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cmdTestLogin = New System.Windows.Forms.Button
		Me._fraGeneral_2 = New System.Windows.Forms.GroupBox
		Me.txtStockId = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._lblInfo_28 = New System.Windows.Forms.Label
		Me._cboExport_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cboExport_1 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblInfo_11 = New System.Windows.Forms.Label
		Me._lblInfo_9 = New System.Windows.Forms.Label
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.cboDefCasePatType = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label2 = New System.Windows.Forms.Label
		Me.chkDefRefFrmAppt = New System.Windows.Forms.CheckBox
		Me._chkExternal_1 = New System.Windows.Forms.CheckBox
		Me._chkExternal_3 = New System.Windows.Forms.CheckBox
		Me.cboTitleBarAttribute1 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblTitleBarAttributes = New System.Windows.Forms.Label
		Me.MitarexLine9 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._line1_31 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._lblInfo_29 = New System.Windows.Forms.Label
		Me.chkBatchGroupings = New System.Windows.Forms.CheckBox
		Me._chkState_12 = New System.Windows.Forms.CheckBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.imgPPCheck = New System.Windows.Forms.PictureBox
		Me.imgPPAmerExp = New System.Windows.Forms.PictureBox
		Me.Label11 = New System.Windows.Forms.Label
		Me.imgPPMstrCard = New System.Windows.Forms.PictureBox
		Me.Label12 = New System.Windows.Forms.Label
		Me.imgPPDiscover = New System.Windows.Forms.PictureBox
		Me.Label13 = New System.Windows.Forms.Label
		Me.imgPPVisa = New System.Windows.Forms.PictureBox
		Me.cboPPCheckTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboPPDiscTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboPPAmerExpTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboPPMstrCardTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboPPVisaTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label14 = New System.Windows.Forms.Label
		Me.omgPPOther = New System.Windows.Forms.PictureBox
		Me.cboPPOtherTranCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.chkRepPracTitleDefault = New System.Windows.Forms.CheckBox
		Me.chkWorkableTasks = New System.Windows.Forms.CheckBox
		Me.chkLastEncDiags = New System.Windows.Forms.CheckBox
		Me.grpICSPreferences = New System.Windows.Forms.GroupBox
		Me.chkDeleteRefiledPAQEntry = New System.Windows.Forms.CheckBox
		Me.sprSlidingFeeAlerts = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me.cboSlideRounding = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label15 = New System.Windows.Forms.Label
		Me.chkExistingEncs = New System.Windows.Forms.CheckBox
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.cboImageStorageLocation = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboDocumentStorageLocation = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboPatientEducationStorageLocation = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label16 = New System.Windows.Forms.Label
		Me.Label17 = New System.Windows.Forms.Label
		Me.lblPatientEducationStorageLocation = New System.Windows.Forms.Label
		Me.chkSaveImageZoom = New System.Windows.Forms.CheckBox
		Me.cboAnesModifiersLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label18 = New System.Windows.Forms.Label
		Me.chkCOBBalanceWarning = New System.Windows.Forms.CheckBox
		Me.cboBrileLixPayTran = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblBrileLixPayTran = New System.Windows.Forms.Label
		Me.chkDispPOP = New System.Windows.Forms.CheckBox
		Me.cboNoteStorageLocation = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label19 = New System.Windows.Forms.Label
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.Label20 = New System.Windows.Forms.Label
		Me.cboTitleBarAttribute2 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboUseSigOverride = New System.Windows.Forms.CheckBox
		Me.cboAllowPrescribingDelegates = New System.Windows.Forms.CheckBox
		Me.cboDisplayPdrBrief = New System.Windows.Forms.CheckBox
		Me.cboEnablePatientSavings = New System.Windows.Forms.CheckBox
		Me.cboAllowMultiDestination = New System.Windows.Forms.CheckBox
		Me.cboUseStandardSigs = New System.Windows.Forms.CheckBox
		Me.cboUseTallManMeds = New System.Windows.Forms.CheckBox
		Me.cboSendGenericName = New System.Windows.Forms.CheckBox
		Me.cboUseNewMedModule = New System.Windows.Forms.CheckBox
		Me.cboPatientReportStorageLocation = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label21 = New System.Windows.Forms.Label
		Me.cboPatientEmailStorageLocation = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label22 = New System.Windows.Forms.Label
		Me.chkETPartialCredit = New System.Windows.Forms.CheckBox
		Me.txtMaxAmt = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
		Me.lblStmtMinAmtTo = New System.Windows.Forms.Label
		Me.lblStmtMinAmtFrom = New System.Windows.Forms.Label
		Me.chkAllowActLckEnc = New System.Windows.Forms.CheckBox
		Me.cboTitleBarAttribute4 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboTitleBarAttribute3 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label23 = New System.Windows.Forms.Label
		Me.Label24 = New System.Windows.Forms.Label
		Me.chkBillEncDiags = New System.Windows.Forms.CheckBox
		Me.chkForceExistingPayer = New System.Windows.Forms.CheckBox
		Me.chkRequireDobSexForGuar = New System.Windows.Forms.CheckBox
		Me._vsePracPref_32 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.cboEligProfileLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label26 = New System.Windows.Forms.Label
		Me.Label25 = New System.Windows.Forms.Label
		Me.cboClmStatusProfileLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.chkSetEncTSBillableDate = New System.Windows.Forms.CheckBox
		Me.cboApplicationLook = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label27 = New System.Windows.Forms.Label
		Me.chkEnableMdiTabs = New System.Windows.Forms.CheckBox
		Me.chkConfirmIns = New System.Windows.Forms.CheckBox
		Me._fraReports_2 = New System.Windows.Forms.GroupBox
		Me._spnData_19 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.Label28 = New System.Windows.Forms.Label
		Me.Label29 = New System.Windows.Forms.Label
		Me.chkEHRChargeHoldingTank = New System.Windows.Forms.CheckBox
		Me.chkExtChargeHoldingTank = New System.Windows.Forms.CheckBox
		Me.chkWarnOnMultiEdit = New System.Windows.Forms.CheckBox
		Me.spnEncLimit = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.lblEncLimit = New System.Windows.Forms.Label
		Me.cboSlideType = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label30 = New System.Windows.Forms.Label
		Me.chkRequireUDSHomelessStatus = New System.Windows.Forms.CheckBox
		Me._fraReports_3 = New System.Windows.Forms.GroupBox
		Me.txtLgRptBypassFloor = New GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx
		Me.lblLgRptBypassFloor = New System.Windows.Forms.Label
		Me.chkLgRptBypass = New System.Windows.Forms.CheckBox
		Me.cboNumOfDXOnClaims = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_95 = New System.Windows.Forms.Label
		Me.cboOptikPayTran = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblOptikPayTran = New System.Windows.Forms.Label
		Me.chkSuppressSSN = New System.Windows.Forms.CheckBox
		Me.chkEnableApptRemindersFromNextMD = New System.Windows.Forms.CheckBox
		Me.chkNoSlideMinVal = New System.Windows.Forms.CheckBox
		Me.fraFormLabeltemplates = New System.Windows.Forms.GroupBox
		Me.chkReposHideExpiredInsInd = New System.Windows.Forms.CheckBox
		Me.txtWebServiceExportPath = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.cmdDrillWebServiceExportPath = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.lblWebServiceExportPath = New GalraNo.Epm.Components.UI.MITAREXLabel
		Me.chkDefaultBadDebt = New System.Windows.Forms.CheckBox
		Me.cboDefaultPharmInterface = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblDefaultPharmacyInterface = New System.Windows.Forms.Label
		Me.cboUnmatchedRefill = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblUnmatchedRefill = New System.Windows.Forms.Label
		Me.chkSkipPaqSignIn = New System.Windows.Forms.CheckBox
		Me.chkPaqDisableDocumentEdit = New System.Windows.Forms.CheckBox
		Me.chkUseSettleUpERA = New System.Windows.Forms.CheckBox
		Me.chkPhoneticSearch = New System.Windows.Forms.CheckBox
		Me.chkDefaultContractAmount = New System.Windows.Forms.CheckBox
		Me.chkCCProcessing = New System.Windows.Forms.CheckBox
		Me.cboProcessor = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblCCProcessor = New System.Windows.Forms.Label
		Me.txtETNoSwipeMID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtETSwipeMID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.lblNoSwipeMID = New System.Windows.Forms.Label
		Me.lblSwipeMID = New System.Windows.Forms.Label
		Me.txtETStoreID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtETTerminalID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.lblStoreID = New System.Windows.Forms.Label
		Me.lblTerminalID = New System.Windows.Forms.Label
		Me.chkRptTypeSec = New System.Windows.Forms.CheckBox
		Me.grpICSPatientPortalOptions = New System.Windows.Forms.GroupBox
		Me.chkSendAnnotationsWithImage = New System.Windows.Forms.CheckBox
		Me.chkInProgress = New System.Windows.Forms.CheckBox
		Me.chkDefEncToInProgress = New System.Windows.Forms.CheckBox
		Me.chkAllowDiscounts = New System.Windows.Forms.CheckBox
		Me.chkTransactionNotes = New System.Windows.Forms.CheckBox
		Me._vsePracPref_33 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.FileTransfer1 = New GalraNo.Epm.Components.Preferences.GalraNoEDI.FileTransfer
		Me.grpTaxRateCharges = New System.Windows.Forms.GroupBox
		Me.chkRxStatus = New System.Windows.Forms.CheckBox
		Me.lblStateTxExLib = New System.Windows.Forms.Label
		Me.cboTxExLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.chkEnbTxEx = New System.Windows.Forms.CheckBox
		Me.lblTxRateLib = New System.Windows.Forms.Label
		Me.cboTaxRateLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.chkEnbTaxCharges = New System.Windows.Forms.CheckBox
		Me.chkRollUpTax = New System.Windows.Forms.CheckBox
		Me.chkSumTaxByLine = New System.Windows.Forms.CheckBox
		Me.lblRollUpCaption = New System.Windows.Forms.Label
		Me.txtRollCaption = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.FileTransfer2 = New GalraNo.Epm.Components.Preferences.GalraNoEDI.FileTransfer
		Me.FileTransfer3 = New GalraNo.Epm.Components.Preferences.GalraNoEDI.FileTransfer
		Me.FileTransfer4 = New GalraNo.Epm.Components.Preferences.GalraNoEDI.FileTransfer
		Me.FileTransfer5 = New GalraNo.Epm.Components.Preferences.GalraNoEDI.FileTransfer
		Me.chkSuffPrefixes = New System.Windows.Forms.CheckBox
		Me.chkCnvtInProgressInd = New System.Windows.Forms.CheckBox
		Me.chkOmitInProgressEncBudPlans = New System.Windows.Forms.CheckBox
		Me.chkOmitInProgresEncStmnt = New System.Windows.Forms.CheckBox
		Me.chkApplyTaxByLine = New System.Windows.Forms.CheckBox
		Me.cboServiceItemLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboPatSIMExc = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboDiagCodeLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboClaimEditsLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboClaimPrintLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_60 = New System.Windows.Forms.Label
		Me._lblLabel_33 = New System.Windows.Forms.Label
		Me._lblLabel_18 = New System.Windows.Forms.Label
		Me._lblLabel_38 = New System.Windows.Forms.Label
		Me._lblLabel_37 = New System.Windows.Forms.Label
		Me.fraLibDefaults = New System.Windows.Forms.GroupBox
		Me.txtNYHCRASurSIM = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtNYHCRASurSIMDesc = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._lblLabel_66 = New System.Windows.Forms.Label
		Me._lblLabel_67 = New System.Windows.Forms.Label
		Me._vsePracPref_18 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkPatPayBudget = New System.Windows.Forms.CheckBox
		Me.chkPatPayDesc = New System.Windows.Forms.CheckBox
		Me.chkPatPayBadDebt = New System.Windows.Forms.CheckBox
		Me.cboPatPayTransCode = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_10 = New System.Windows.Forms.Label
		Me._fraERA_1 = New System.Windows.Forms.GroupBox
		Me._vsePracPref_17 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.sprContractEdits = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me._cmdContractEditPromote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdContractEditDemote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdContractEditPromote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._cmdContractEditDemote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me._vsePracPref_16 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.sprPeopleProvider = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me._lblInfo_16 = New System.Windows.Forms.Label
		Me._vsePracPref_15 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.sprTasks = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me._lblLabel_69 = New System.Windows.Forms.Label
		Me._vsePracPref_14 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._chkFeeTicket_3 = New System.Windows.Forms.CheckBox
		Me._optFeeTicketEnc_1 = New System.Windows.Forms.RadioButton
		Me._optFeeTicketEnc_0 = New System.Windows.Forms.RadioButton
		Me._fraFeeTicket_4 = New System.Windows.Forms.GroupBox
		Me._optFeeTicketAppt_0 = New System.Windows.Forms.RadioButton
		Me._optFeeTicketAppt_1 = New System.Windows.Forms.RadioButton
		Me._fraFeeTicket_3 = New System.Windows.Forms.GroupBox
		Me._chkFeeTicket_4 = New System.Windows.Forms.CheckBox
		Me._Line1_22 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._lblAlerts_2 = New System.Windows.Forms.Label
		Me._Line1_21 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._Line1_20 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._fraAlerts_1 = New System.Windows.Forms.GroupBox
		Me._chkAlerts_25 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_24 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_23 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_19 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_6 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_9 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_7 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_3 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_8 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_5 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_4 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_0 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_1 = New System.Windows.Forms.CheckBox
		Me._chkAlerts_2 = New System.Windows.Forms.CheckBox
		Me._Line1_13 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._Line1_12 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._lblAlerts_1 = New System.Windows.Forms.Label
		Me._Line1_9 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._Line1_8 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._lblAlerts_0 = New System.Windows.Forms.Label
		Me._fraAlerts_0 = New System.Windows.Forms.GroupBox
		Me._vsePracPref_12 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.lstPrinting = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me._vsePracPref_19 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._txtClaims_0 = New System.Windows.Forms.TextBox
		Me.chkSpecialtyBillingEMR = New System.Windows.Forms.CheckBox
		Me._chkSpecialtyBilling_10 = New System.Windows.Forms.CheckBox
		Me._chkSpecialtyBilling_7 = New System.Windows.Forms.CheckBox
		Me._chkSpecialtyBilling_1 = New System.Windows.Forms.CheckBox
		Me._chkSpecialtyBilling_2 = New System.Windows.Forms.CheckBox
		Me._chkSpecialtyBilling_3 = New System.Windows.Forms.CheckBox
		Me._chkSpecialtyBilling_4 = New System.Windows.Forms.CheckBox
		Me._chkSpecialtyBilling_5 = New System.Windows.Forms.CheckBox
		Me._chkSpecialtyBilling_6 = New System.Windows.Forms.CheckBox
		Me._fraGeneral_4 = New System.Windows.Forms.GroupBox
		Me.txtBillFrequency = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.cboFacilityType = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboBillClassification = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboSourceAdmission = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_6 = New System.Windows.Forms.Label
		Me._lblLabel_4 = New System.Windows.Forms.Label
		Me._lblLabel_5 = New System.Windows.Forms.Label
		Me._lblLabel_11 = New System.Windows.Forms.Label
		Me._fraGeneral_5 = New System.Windows.Forms.GroupBox
		Me._lblLabel_90 = New System.Windows.Forms.Label
		Me._vsePracPref_20 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.cboHardDeletePath = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboArchivePath = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboApprovalProfile = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.Label33 = New System.Windows.Forms.Label
		Me.chkRecurringRentalBilling = New System.Windows.Forms.CheckBox
		Me.chkAllowExecution = New System.Windows.Forms.CheckBox
		Me.chkEligSecTer = New System.Windows.Forms.CheckBox
		Me.cboNDC = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblNDC = New System.Windows.Forms.Label
		Me.tabOrdersModulePref = New GalraNo.Epm.Components.UI.MITAREXTabControl
		Me.ordersModule_tabPage_All = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.ordersModule_tabPage_LabRad = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.ordersModule_tabpage_Imm = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkEHRProvLocInd = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.Label32 = New System.Windows.Forms.Label
		Me.cmdDrillNotifyGrp = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.txtGroupToNotify = New System.Windows.Forms.TextBox
		Me.chkIncludePendAppr = New System.Windows.Forms.CheckBox
		Me.cboNonCoordinated = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblNonCoordinated = New System.Windows.Forms.Label
		Me.cboBHBilling = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblBHBilling = New System.Windows.Forms.Label
		Me.sprBHRounding = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me.lblBehavioralHealth = New GalraNo.Epm.Components.UI.MITAREXLabel
		Me.chkRptPrefLimitPrompt = New System.Windows.Forms.CheckBox
		Me.Label38 = New System.Windows.Forms.Label
		Me.Label37 = New System.Windows.Forms.Label
		Me.Label36 = New System.Windows.Forms.Label
		Me.Label35 = New System.Windows.Forms.Label
		Me.Label34 = New System.Windows.Forms.Label
		Me.cboUsersSuppressDUR = New System.Windows.Forms.CheckBox
		Me.cboPracticeSuppressDUR = New System.Windows.Forms.CheckBox
		Me.cboMinGerPrecaution = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboMinPedPrecaution = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboMinDrugProblem = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboMinDrugAllergy = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboMinDrugDUR = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._vsePracPref_34 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.ctrlPatientInfoBar = New GalraNo.EMR.PatientInfoControl.PatientInfoBarPreferencesControl
		Me._vsePracPref_35 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._vsePracPref_36 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.lstListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.grpRTS = New System.Windows.Forms.GroupBox
		Me.grpOMLab = New System.Windows.Forms.GroupBox
		Me.chkOMNewRadiologyOrders = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.chkOMPrintRadRequisitionInd = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.chkOMPrintLabRequisitionInd = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.chkOMNewLabOrders = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.lblLab = New System.Windows.Forms.Label
		Me.cboOMLab = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblRadiology = New System.Windows.Forms.Label
		Me.cboOMRadiology = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.chkOMReqAllergyReview = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.lblOMDefaultRegistry = New System.Windows.Forms.Label
		Me.cboOMDefaultRegistry = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cmdDrillOMVacFavorites = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.lstOMVaccineFavorites = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.grpVISPrintMode = New System.Windows.Forms.GroupBox
		Me.rbnOMVISNone = New System.Windows.Forms.RadioButton
		Me.rbnOMVISAuto = New System.Windows.Forms.RadioButton
		Me.rbnOMVISPrompt = New System.Windows.Forms.RadioButton
		Me.lstOMLabPerfEnt = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.lblLabPerfEnt = New System.Windows.Forms.Label
		Me.cmdDrillLabPerfEnt = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.lstOMRadPerfEnt = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.lblRadPerfEnt = New System.Windows.Forms.Label
		Me.cmdDrillRadPerfEnt = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.lstOMCDCSchedule = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.cmdMenuOMCDCSchedule = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.grpOMCDCSchedule = New System.Windows.Forms.GroupBox
		Me.lblOMCDCCopyFromPractice = New System.Windows.Forms.Label
		Me.cboOMCDCCopyFromPractice = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblNoteOMCopyFromPrac = New System.Windows.Forms.Label
		Me.lblOMCDCApplyToAll = New System.Windows.Forms.Label
		Me.chkOMCDCAppyToAll = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.grpAuthAlert = New System.Windows.Forms.GroupBox
		Me.spnEncCount = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.lblUnitLimit = New System.Windows.Forms.Label
		Me.ChkEncAuthind = New System.Windows.Forms.CheckBox
		Me.spnUnitCount = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.lblUnitAuthLimit = New System.Windows.Forms.Label
		Me.ChkUnitAuthind = New System.Windows.Forms.CheckBox
		Me.lblAuthAlerts = New System.Windows.Forms.Label
		Me.lblAmtLimit = New System.Windows.Forms.Label
		Me.ChkMaxAmtind = New System.Windows.Forms.CheckBox
		Me.txtAuthMaxAmt = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
		Me.grpOMVaccineFavorites = New System.Windows.Forms.GroupBox
		Me.lblOMNoteFavCategory = New System.Windows.Forms.Label
		Me.lblOMFavCategory = New System.Windows.Forms.Label
		Me.cboOMFavCategory = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cmdMenuOMVacCategory = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.grpICSFilingOptions = New System.Windows.Forms.GroupBox
		Me.chkDupCheck = New System.Windows.Forms.CheckBox
		Me.pnlResources = New System.Windows.Forms.Panel
		Me.grdResourcesDiagnosis = New System.Windows.Forms.DataGridView
		Me.dsResources = New System.Data.DataSet
		Me.dtResourcesDiagnosis = New System.Data.DataTable
		Me.colGrdResourcesDiagnosisLabel = New System.Data.DataColumn
		Me.colGrdResourcesDiagnosisInfoBtn = New System.Data.DataColumn
		Me.colGrdResourcesDiagnosisURL = New System.Data.DataColumn
		Me.dtResourcesProcedure = New System.Data.DataTable
		Me.grdResourcesCol91 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.colResourcesProcedureLabel = New System.Data.DataColumn
		Me.colResourcesProcedureInfoBtn = New System.Data.DataColumn
		Me.colResourcesProcedureURL = New System.Data.DataColumn
		Me.colResourcesDiagnosisLabel = New System.Data.DataColumn
		Me.colResourcesDiagnosisInfoBtn = New System.Data.DataColumn
		Me.colResourcesDiagnosisURL = New System.Data.DataColumn
		Me.grdResourcesCol92 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.lblResourcesDiagnosis = New System.Windows.Forms.Label
		Me.lblResourcesProcedure = New System.Windows.Forms.Label
		Me.grdResourcesProcedure = New System.Windows.Forms.DataGridView
		Me.grdResourcesCol2 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol3 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol4 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol22 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol33 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol44 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.lblResourcesAllergy = New System.Windows.Forms.Label
		Me.grdResourcesAllergy = New System.Windows.Forms.DataGridView
		Me.grdResourcesCol5 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol6 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol7 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.dtResourcesAllergy = New System.Data.DataTable
		Me.colResourcesAllergyLabel = New System.Data.DataColumn
		Me.colResourcesAllergyInfoBtn = New System.Data.DataColumn
		Me.colResourcesAllergyURL = New System.Data.DataColumn
		Me.lblResourcesMedication = New System.Windows.Forms.Label
		Me.grdResourcesMedication = New System.Windows.Forms.DataGridView
		Me.grdResourcesCol8 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol9 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.colGrdURL10 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.dtResourcesMedication = New System.Data.DataTable
		Me.colResourcesMedicationLabel = New System.Data.DataColumn
		Me.colResourcesMedicationInfoBtn = New System.Data.DataColumn
		Me.colResourcesMedication = New System.Data.DataColumn
		Me.lblResources = New System.Windows.Forms.Label
		Me.grdResourcesCol14 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol15 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol16 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.lblResourcesLab = New System.Windows.Forms.Label
		Me.grdResourcesLab = New System.Windows.Forms.DataGridView
		Me.grdResourcesCol99 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol88 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.grdResourcesCol77 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.dtResourcesLab = New System.Data.DataTable
		Me.colResourcesLabLabel = New System.Data.DataColumn
		Me.colResourcesLabInfoBtn = New System.Data.DataColumn
		Me.colResourcesLabURL = New System.Data.DataColumn
		Me.chkBirthMothersFullName = New System.Windows.Forms.CheckBox
		Me.lblNationalProviderId = New System.Windows.Forms.Label
		Me.txtNationalProviderID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.grpOMCommon = New System.Windows.Forms.GroupBox
		Me.chkOMSkipMedNecNoCpt4 = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.grpOMReports = New System.Windows.Forms.GroupBox
		Me.lblOMDefaultPrinter = New System.Windows.Forms.Label
		Me.cboOMDefaultPrinter = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblOMReportSystem = New System.Windows.Forms.Label
		Me.cboOMReportSystem = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cmdMenuReports = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.lstOMDefaultReports = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.lblTestFavorites = New System.Windows.Forms.Label
		Me.Label31 = New System.Windows.Forms.Label
		Me.lstChrgSubDef = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.cmdMnuChrgSubDef = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.lstOMTests = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.cmdDrillTests = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.chkEnbDefCCProv = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.chkOMAllowFinalSignOffOnlyInd = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.chkOMMaintainTestFavorites = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.chkOMMedicalNecessityInd = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.Label42 = New System.Windows.Forms.Label
		Me.chkReportProduction = New System.Windows.Forms.CheckBox
		Me.nupReportDays = New System.Windows.Forms.NumericUpDown
		Me.Label39 = New System.Windows.Forms.Label
		Me.grpAdvancePatientResp = New System.Windows.Forms.GroupBox
		Me.chkReqEncLinkedToBenefitTab = New System.Windows.Forms.CheckBox
		Me.chkReqEncLinkedToFinInfoTab = New System.Windows.Forms.CheckBox
		Me.chkPatRespCalc = New System.Windows.Forms.CheckBox
		Me.helpPatResponsibilityNote = New GalraNo.Epm.Components.UI.TALBETRAHelp
		Me.lblConcurAuditLib = New System.Windows.Forms.Label
		Me.cboConcurAuditLib = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboEValidLocations = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblValidLocations = New System.Windows.Forms.Label
		Me.cboEValidSpecialities = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblValidSpecialities = New System.Windows.Forms.Label
		Me.lblInProgCondition = New System.Windows.Forms.Label
		Me.chkDefNewEncConvertInprogress = New System.Windows.Forms.CheckBox
		Me.cboDefaultVISCategory = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblDefaultVISCategory = New System.Windows.Forms.Label
		Me._vsePracPref_37 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._chkXchangeEnrolled = New System.Windows.Forms.CheckBox
		Me.lblNgSharePortal = New System.Windows.Forms.Label
		Me.lstRHIOs = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.cmdDrillRHIOs = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.TextBox1 = New System.Windows.Forms.TextBox
		Me.txtEMPIUrl = New System.Windows.Forms.TextBox
		Me.chkOMIgnorePediatricRecommendationInd = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.grpOMFluSeason = New System.Windows.Forms.GroupBox
		Me.lblOMEndFluSeason = New System.Windows.Forms.Label
		Me.cboOMFluSeasonEnd = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblOMStartFluSeason = New System.Windows.Forms.Label
		Me.cboOMFluSeasonStart = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblState_9 = New System.Windows.Forms.Label
		Me._lblState_4 = New System.Windows.Forms.Label
		Me.cboAccountRcptBottom = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.grpOMAutoRelease = New System.Windows.Forms.GroupBox
		Me.lblOMDefaultTaskGrp = New System.Windows.Forms.Label
		Me.cboOMDefaultTaskGrp = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblAutoReleaseOption = New System.Windows.Forms.Label
		Me.cboOMAutoReleaseOption = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.lblImizedBillsAcntRcptBottom = New System.Windows.Forms.Label
		Me.ctlHelpItemizedBills = New GalraNo.Epm.Components.UI.TALBETRAHelp
		Me.chkBadDebtEncounter = New System.Windows.Forms.CheckBox
		Me._chkCharges_16 = New System.Windows.Forms.CheckBox
		Me.chkSingleBaseUnitEncInd = New System.Windows.Forms.CheckBox
		Me.chkReqNumOfPmt = New System.Windows.Forms.CheckBox
		Me.chkCOBBilledAmt = New System.Windows.Forms.CheckBox
		Me.chkCOBAllowedAmt = New System.Windows.Forms.CheckBox
		Me.lblNotification = New System.Windows.Forms.Label
		Me._vsePracPref_38 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.grpBoxNotification = New System.Windows.Forms.GroupBox
		Me.chkEnablePatient = New System.Windows.Forms.CheckBox
		Me.ctlHelpNotification = New GalraNo.Epm.Components.UI.TALBETRAHelp
		Me.chkDefaultNotification = New System.Windows.Forms.CheckBox
		Me._imgEmail = New System.Windows.Forms.PictureBox
		Me.lvPatientNotification = New GalraNo.Controls.Grids.NGListView
		Me._cboInput_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cmbo_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cmbo_1 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cmbo_3 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cmbo_2 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cmbo_4 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cboInput_1 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cboInput_2 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cboInput_4 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cboInput_3 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._imgPhone = New System.Windows.Forms.PictureBox
		Me._imgPortal = New System.Windows.Forms.PictureBox
		Me._imgTalk = New System.Windows.Forms.PictureBox
		Me._imgVoice = New System.Windows.Forms.PictureBox
		Me.lblAutoRelaseTimeFrameAfterDays = New System.Windows.Forms.Label
		Me.txtAutoRelaseTimeFrameExpireAfterDays = New System.Windows.Forms.TextBox
		Me.lblAutoRelaseTimeframeExpiresAfter = New System.Windows.Forms.Label
		Me.lblFutRecOrderExpAfterMonths = New System.Windows.Forms.Label
		Me.txtFutureRecurringOrderExpireAfterMonths = New System.Windows.Forms.TextBox
		Me._chkFeeTicket_2 = New System.Windows.Forms.CheckBox
		Me._chkFeeTicket_0 = New System.Windows.Forms.CheckBox
		Me._chkFeeTicket_1 = New System.Windows.Forms.CheckBox
		Me.txtETMerchantID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtFeeTicketUser3Name = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._cboFeeTicketUser_2 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cboFeeTicketUser_1 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cboFeeTicketUser_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_65 = New System.Windows.Forms.Label
		Me._lblLabel_64 = New System.Windows.Forms.Label
		Me._lblLabel_24 = New System.Windows.Forms.Label
		Me._lblLabel_23 = New System.Windows.Forms.Label
		Me._fraFeeTicket_2 = New System.Windows.Forms.GroupBox
		Me.txtAssignment = New System.Windows.Forms.TextBox
		Me._optFeeTicket_2 = New System.Windows.Forms.RadioButton
		Me._optFeeTicket_1 = New System.Windows.Forms.RadioButton
		Me._optFeeTicket_0 = New System.Windows.Forms.RadioButton
		Me._fraFeeTicket_0 = New System.Windows.Forms.GroupBox
		Me._optFeeTicket_5 = New System.Windows.Forms.RadioButton
		Me._optFeeTicket_4 = New System.Windows.Forms.RadioButton
		Me._optFeeTicket_3 = New System.Windows.Forms.RadioButton
		Me._fraFeeTicket_1 = New System.Windows.Forms.GroupBox
		Me._lblInfo_14 = New System.Windows.Forms.Label
		Me._lblLabel_17 = New System.Windows.Forms.Label
		Me._lblLabel_22 = New System.Windows.Forms.Label
		Me._Line1_30 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._Line1_28 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._vsePracPref_13 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkDupePayer = New System.Windows.Forms.CheckBox
		Me.chkDispLst4SSNChrs = New System.Windows.Forms.CheckBox
		Me.chkExcludeSSNAll = New System.Windows.Forms.CheckBox
		Me.chkCaseManAllowPayerEdit = New System.Windows.Forms.CheckBox
		Me.chkEnableCaseMan = New System.Windows.Forms.CheckBox
		Me.chkDispContactPref = New System.Windows.Forms.CheckBox
		Me.chkDefaultExpiredPatients = New System.Windows.Forms.CheckBox
		Me._txtAdvisor_0 = New System.Windows.Forms.TextBox
		Me._txtAdvisor_1 = New System.Windows.Forms.TextBox
		Me.chkOutsource = New System.Windows.Forms.CheckBox
		Me.chkPWDMinSession = New System.Windows.Forms.CheckBox
		Me._spnData_0 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.chkCitySearchInd = New System.Windows.Forms.CheckBox
		Me.chkEligRef = New System.Windows.Forms.CheckBox
		Me.chkSSNAllowAlphaNum = New System.Windows.Forms.CheckBox
		Me.chkAutoClosing = New System.Windows.Forms.CheckBox
		Me.chkPrivatePatList = New System.Windows.Forms.CheckBox
		Me.chkLBSDup = New System.Windows.Forms.CheckBox
		Me.chkSSNDup = New System.Windows.Forms.CheckBox
		Me.txtDefAreaCode = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtPayerU1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtExcludeSSN = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.cboMedNecState = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._spnData_14 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.chkAttachEncounterToReleaseOrder = New GalraNo.Epm.Components.UI.MITAREXCheckBox
		Me.cboSearchBy = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboAgingDates = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboReportFirstQtr = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_83 = New System.Windows.Forms.Label
		Me._lblInfo_26 = New System.Windows.Forms.Label
		Me._lblInfo_23 = New System.Windows.Forms.Label
		Me._lblLabel_29 = New System.Windows.Forms.Label
		Me._lblLabel_15 = New System.Windows.Forms.Label
		Me._lblLabel_63 = New System.Windows.Forms.Label
		Me._lblLabel_62 = New System.Windows.Forms.Label
		Me._lblLabel_61 = New System.Windows.Forms.Label
		Me._lblInfo_19 = New System.Windows.Forms.Label
		Me._lblInfo_18 = New System.Windows.Forms.Label
		Me._lblLabel_7 = New System.Windows.Forms.Label
		Me._lblLabel_35 = New System.Windows.Forms.Label
		Me._lblLabel_58 = New System.Windows.Forms.Label
		Me._fraGeneral_0 = New System.Windows.Forms.GroupBox
		Me.sprRelationReq = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me._vsePracPref_0 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkVisitPayerCopayInd = New System.Windows.Forms.CheckBox
		Me.chkRqPatStatus = New System.Windows.Forms.CheckBox
		Me.chkDisplayPatStatus = New System.Windows.Forms.CheckBox
		Me.chkPractPayerSpecInfo = New System.Windows.Forms.CheckBox
		Me.txtDefEventSIMS = New GalraNo.Epm.Components.UI.MITAREXDateCombo
		Me.chkDefEventSIMs = New System.Windows.Forms.CheckBox
		Me._lblLabel_36 = New System.Windows.Forms.Label
		Me.fraEventSims = New System.Windows.Forms.GroupBox
		Me.chkMrktPlanReqd = New System.Windows.Forms.CheckBox
		Me._chk3dMRNbr_2 = New System.Windows.Forms.CheckBox
		Me._chk3dMRNbr_1 = New System.Windows.Forms.CheckBox
		Me._chk3dMRNbr_0 = New System.Windows.Forms.CheckBox
		Me.fraMedRecNbr = New System.Windows.Forms.GroupBox
		Me.chkDefGuar = New System.Windows.Forms.CheckBox
		Me.chkAutoAsgnResp = New System.Windows.Forms.CheckBox
		Me.chkAssignBenefits = New System.Windows.Forms.CheckBox
		Me._chkUDReqd_5 = New System.Windows.Forms.CheckBox
		Me._chkUDReqd_6 = New System.Windows.Forms.CheckBox
		Me._chkUDReqd_7 = New System.Windows.Forms.CheckBox
		Me._chkUDReqd_8 = New System.Windows.Forms.CheckBox
		Me._chkUDReqd_4 = New System.Windows.Forms.CheckBox
		Me._chkUDReqd_3 = New System.Windows.Forms.CheckBox
		Me._chkUDReqd_2 = New System.Windows.Forms.CheckBox
		Me._chkUDReqd_1 = New System.Windows.Forms.CheckBox
		Me._txtChartsUD_4 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._txtChartsUD_3 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._txtChartsUD_2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._txtChartsUD_1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._txtChartsUD_8 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._txtChartsUD_7 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._txtChartsUD_6 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._txtChartsUD_5 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._lblLabel_75 = New System.Windows.Forms.Label
		Me._lblLabel_74 = New System.Windows.Forms.Label
		Me._lblLabel_73 = New System.Windows.Forms.Label
		Me._lblLabel_31 = New System.Windows.Forms.Label
		Me._lblLabel_2 = New System.Windows.Forms.Label
		Me._lblLabel_3 = New System.Windows.Forms.Label
		Me._lblLabel_0 = New System.Windows.Forms.Label
		Me._lblLabel_1 = New System.Windows.Forms.Label
		Me.fraChart = New System.Windows.Forms.GroupBox
		Me.sprChartRequire = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me.cboReleaseInfo = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_8 = New System.Windows.Forms.Label
		Me._vsePracPref_1 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._chkSchedViewOptions_0 = New System.Windows.Forms.CheckBox
		Me._fraApptSched_5 = New System.Windows.Forms.GroupBox
		Me._chkSchedAppts_12 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_11 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_10 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_9 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_1 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_0 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_3 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_4 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_8 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_2 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_6 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_7 = New System.Windows.Forms.CheckBox
		Me._chkSchedAppts_5 = New System.Windows.Forms.CheckBox
		Me._fraApptSched_4 = New System.Windows.Forms.GroupBox
		Me.chkAllowIntervalOverride = New System.Windows.Forms.CheckBox
		Me._spnData_1 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.cboDefApptReminder = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboInterval = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboDefStartTime = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboDefEndTime = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_40 = New System.Windows.Forms.Label
		Me._lblLabel_41 = New System.Windows.Forms.Label
		Me._lblLabel_42 = New System.Windows.Forms.Label
		Me._lblLabel_87 = New System.Windows.Forms.Label
		Me._lblLabel_39 = New System.Windows.Forms.Label
		Me._fraApptSched_3 = New System.Windows.Forms.GroupBox
		Me._chkASSrchAhead_3 = New System.Windows.Forms.CheckBox
		Me._chkASSrchAhead_2 = New System.Windows.Forms.CheckBox
		Me._chkASSrchAhead_0 = New System.Windows.Forms.CheckBox
		Me._chkASSrchAhead_1 = New System.Windows.Forms.CheckBox
		Me._fraApptSched_2 = New System.Windows.Forms.GroupBox
		Me.sprASRequire = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me._vsePracPref_2 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._chkState_10 = New System.Windows.Forms.CheckBox
		Me._chkState_9 = New System.Windows.Forms.CheckBox
		Me._chkState_4 = New System.Windows.Forms.CheckBox
		Me.txtStmtCountDollar = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
		Me.txtStmtCountPercent = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.fraStatementCounter = New System.Windows.Forms.GroupBox
		Me._chkState_2 = New System.Windows.Forms.CheckBox
		Me._chkState_1 = New System.Windows.Forms.CheckBox
		Me.chkPrefixPrac = New System.Windows.Forms.CheckBox
		Me.chkStmtRemitPhone = New System.Windows.Forms.CheckBox
		Me._spnData_12 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._spnData_13 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._lblInfo_20 = New System.Windows.Forms.Label
		Me._lblInfo_21 = New System.Windows.Forms.Label
		Me.fraStmtDays = New System.Windows.Forms.GroupBox
		Me.chkVoidCharge = New System.Windows.Forms.CheckBox
		Me.chkExcludeZeroEncounter = New System.Windows.Forms.CheckBox
		Me.chkShowPhoneNumber = New System.Windows.Forms.CheckBox
		Me.chkShowLastStatement = New System.Windows.Forms.CheckBox
		Me.chkShowVisitNumber = New System.Windows.Forms.CheckBox
		Me.cmdLateFee = New System.Windows.Forms.Button
		Me._chkState_8 = New System.Windows.Forms.CheckBox
		Me._chkState_7 = New System.Windows.Forms.CheckBox
		Me.chkForceStmtInd = New System.Windows.Forms.CheckBox
		Me._chkState_5 = New System.Windows.Forms.CheckBox
		Me._chkState_6 = New System.Windows.Forms.CheckBox
		Me.txtStateUD2 = New System.Windows.Forms.TextBox
		Me._chkState_0 = New System.Windows.Forms.CheckBox
		Me._chkState_3 = New System.Windows.Forms.CheckBox
		Me._optBal_0 = New System.Windows.Forms.RadioButton
		Me._optBal_1 = New System.Windows.Forms.RadioButton
		Me._optBreak_0 = New System.Windows.Forms.RadioButton
		Me._optBreak_1 = New System.Windows.Forms.RadioButton
		Me._fraStmtBreak_1 = New System.Windows.Forms.GroupBox
		Me.txtStateUD1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.txtMinAmt = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
		Me.txtStateUD3 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me.cboStmtAging = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboSort = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboDngMsgMstr = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboPrintOne = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_59 = New System.Windows.Forms.Label
		Me._lblLabel_16 = New System.Windows.Forms.Label
		Me._lblLabel_14 = New System.Windows.Forms.Label
		Me._lblInfo_7 = New System.Windows.Forms.Label
		Me._lblLabel_30 = New System.Windows.Forms.Label
		Me._lblLabel_43 = New System.Windows.Forms.Label
		Me._lblLabel_44 = New System.Windows.Forms.Label
		Me._lblInfo_0 = New System.Windows.Forms.Label
		Me._lblInfo_2 = New System.Windows.Forms.Label
		Me._Line1_4 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._Line1_5 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._vsePracPref_3 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.cboVoidChargeAdjust = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboAccountAdjust = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboAccountPayment = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboSelfPayment = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboSelfAdjust = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cboBadDebt_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._cboBadDebt_1 = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboVis2Acct_credit = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboVis2Acct_debit = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboAppAcctDeb = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboAppAcctCr = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboAppVisDeb = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboAppVisCr = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_53 = New System.Windows.Forms.Label
		Me._Line1_17 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._lblInfo_13 = New System.Windows.Forms.Label
		Me._Line1_14 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._lblInfo_12 = New System.Windows.Forms.Label
		Me._lblPreList_0 = New System.Windows.Forms.Label
		Me._lblPreList_1 = New System.Windows.Forms.Label
		Me._lblLabel_52 = New System.Windows.Forms.Label
		Me._lblLabel_51 = New System.Windows.Forms.Label
		Me._lblLabel_13 = New System.Windows.Forms.Label
		Me._lblLabel_19 = New System.Windows.Forms.Label
		Me._lblLabel_20 = New System.Windows.Forms.Label
		Me._lblLabel_21 = New System.Windows.Forms.Label
		Me._lblLabel_27 = New System.Windows.Forms.Label
		Me._lblLabel_28 = New System.Windows.Forms.Label
		Me._lblLabel_49 = New System.Windows.Forms.Label
		Me._lblLabel_50 = New System.Windows.Forms.Label
		Me._vsePracPref_8 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.cboBudgetTypeDefault = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.txtMinPay = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
		Me.txtPercentOfSelfPay = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._spnData_17 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._lblLabel_81 = New System.Windows.Forms.Label
		Me._lblLabel_78 = New System.Windows.Forms.Label
		Me._lblLabel_80 = New System.Windows.Forms.Label
		Me._lblLabel_79 = New System.Windows.Forms.Label
		Me._lblLabel_77 = New System.Windows.Forms.Label
		Me._fraBud0 = New System.Windows.Forms.GroupBox
		Me.cboLetterFirst = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboLetterNormal = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboLetterFinal = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboLetterDeliquent = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboLetterDefunct = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboLetterUnderpay = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me.cboLetterMissed = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblLabel_84 = New System.Windows.Forms.Label
		Me._lblLabel_70 = New System.Windows.Forms.Label
		Me._lblLabel_76 = New System.Windows.Forms.Label
		Me._lblBud13 = New System.Windows.Forms.Label
		Me._lblBud0 = New System.Windows.Forms.Label
		Me._lblBud1 = New System.Windows.Forms.Label
		Me._lblBud2 = New System.Windows.Forms.Label
		Me.fraBudgetLetters = New System.Windows.Forms.GroupBox
		Me._spnData_2 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._spnData_3 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._spnData_16 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._spnData_18 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._lblLabel_89 = New System.Windows.Forms.Label
		Me._lblLabel_88 = New System.Windows.Forms.Label
		Me._lblLabel_48 = New System.Windows.Forms.Label
		Me._lblLabel_47 = New System.Windows.Forms.Label
		Me._vsePracPref_6 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._chkBillMod_2 = New System.Windows.Forms.CheckBox
		Me._chkBillMod_1 = New System.Windows.Forms.CheckBox
		Me.chkSupZeroItmBill = New System.Windows.Forms.CheckBox
		Me._chkBillMod_0 = New System.Windows.Forms.CheckBox
		Me._optIBMode_1 = New System.Windows.Forms.RadioButton
		Me._optIBMode_0 = New System.Windows.Forms.RadioButton
		Me.fraIBMode = New System.Windows.Forms.GroupBox
		Me.chkAutoItemBill = New System.Windows.Forms.CheckBox
		Me.txtItemBillUD2 = New System.Windows.Forms.TextBox
		Me.txtItemBillUD1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._lblLabel_46 = New System.Windows.Forms.Label
		Me._lblLabel_45 = New System.Windows.Forms.Label
		Me._vsePracPref_5 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me._chkInvoice_5 = New System.Windows.Forms.CheckBox
		Me._chkInvoice_4 = New System.Windows.Forms.CheckBox
		Me._chkInvoice_1 = New System.Windows.Forms.CheckBox
		Me.txtInvUD2 = New System.Windows.Forms.TextBox
		Me._chkInvoice_3 = New System.Windows.Forms.CheckBox
		Me._chkInvoice_2 = New System.Windows.Forms.CheckBox
		Me._chkInvoice_0 = New System.Windows.Forms.CheckBox
		Me.txtInvUD1 = New System.Windows.Forms.TextBox
		Me.txtMinInvAmt = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
		Me.cboInvoiceSort = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblInfo_15 = New System.Windows.Forms.Label
		Me._lblInfo_6 = New System.Windows.Forms.Label
		Me._lblInfo_4 = New System.Windows.Forms.Label
		Me._lblInfo_5 = New System.Windows.Forms.Label
		Me._lblInfo_3 = New System.Windows.Forms.Label
		Me._lblInfo_1 = New System.Windows.Forms.Label
		Me._vsePracPref_4 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkDefReturnAdd = New System.Windows.Forms.CheckBox
		Me.chkDefAdd = New System.Windows.Forms.CheckBox
		Me.chkShowAmt = New System.Windows.Forms.CheckBox
		Me.chkDemand = New System.Windows.Forms.CheckBox
		Me.chkRemit = New System.Windows.Forms.CheckBox
		Me.chkAddress = New System.Windows.Forms.CheckBox
		Me.chkCheckPayable = New System.Windows.Forms.CheckBox
		Me.fraHeaderOptions = New System.Windows.Forms.GroupBox
		Me._chkCreditCard_0 = New System.Windows.Forms.CheckBox
		Me._chkCreditCard_1 = New System.Windows.Forms.CheckBox
		Me._chkCreditCard_2 = New System.Windows.Forms.CheckBox
		Me._spnData_4 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._spnData_5 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._spnData_6 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._spnData_7 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._spnData_8 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._spnData_9 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me._chkCreditCard_3 = New System.Windows.Forms.CheckBox
		Me._imgCreditCard_3 = New System.Windows.Forms.PictureBox
		Me._Line1_11 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._Line1_10 = New GalraNo.Epm.Components.UI.MITAREXLine
		Me._imgCreditCard_0 = New System.Windows.Forms.PictureBox
		Me._lblCreditCard_0 = New System.Windows.Forms.Label
		Me._imgCreditCard_1 = New System.Windows.Forms.PictureBox
		Me._lblCreditCard_1 = New System.Windows.Forms.Label
		Me._imgCreditCard_2 = New System.Windows.Forms.PictureBox
		Me._lblCreditCard_2 = New System.Windows.Forms.Label
		Me._lblCreditCard_3 = New System.Windows.Forms.Label
		Me._lblStmtOff0 = New System.Windows.Forms.Label
		Me._lblStmtOff1 = New System.Windows.Forms.Label
		Me._lblStmtOff2 = New System.Windows.Forms.Label
		Me._lblStmtOff3 = New System.Windows.Forms.Label
		Me._lblStmtOff4 = New System.Windows.Forms.Label
		Me._lblStmtOff5 = New System.Windows.Forms.Label
		Me._lblLabel_32 = New System.Windows.Forms.Label
		Me.fraStandardHeader = New System.Windows.Forms.GroupBox
		Me._vsePracPref_7 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkApptDetailEncComplaint = New System.Windows.Forms.CheckBox
		Me.chkBulkRebillInd = New System.Windows.Forms.CheckBox
		Me.chkOptical = New System.Windows.Forms.CheckBox
		Me.chkClinical = New System.Windows.Forms.CheckBox
		Me.chkBillable = New System.Windows.Forms.CheckBox
		Me.fraEncTypes = New System.Windows.Forms.GroupBox
		Me.chkEncounterReferring = New System.Windows.Forms.CheckBox
		Me.chkPatTypeReq = New System.Windows.Forms.CheckBox
		Me.chkEncounterReqFacility = New System.Windows.Forms.CheckBox
		Me._optEncounterReqFacility_0 = New System.Windows.Forms.RadioButton
		Me._optEncounterReqFacility_1 = New System.Windows.Forms.RadioButton
		Me.chkPromptVisitReferring = New System.Windows.Forms.CheckBox
		Me.chkDefRefFromRend = New System.Windows.Forms.CheckBox
		Me.sprPreferences = New GalraNo.Epm.Components.UI.MITAREXSpread
		Me.chkPromptVisitRendering = New System.Windows.Forms.CheckBox
		Me.chkDefDiagnosis = New System.Windows.Forms.CheckBox
		Me.chkDefInsurance = New System.Windows.Forms.CheckBox
		Me.chkWaitlistProcessing = New System.Windows.Forms.CheckBox
		Me._spnData_15 = New GalraNo.Epm.Components.UI.MITAREXSpinner
		Me.cboWLInterimApptCancelReason = New GalraNo.Epm.Components.UI.MITAREXComboEx
		Me._lblWaitlist_2 = New System.Windows.Forms.Label
		Me._lblWaitlist_0 = New System.Windows.Forms.Label
		Me._vsePracPref_23 = New GalraNo.Epm.Components.UI.MITAREXTabPage
		Me.chkSimFields = New System.Windows.Forms.CheckBox
		Me.fralSIMMaint = New System.Windows.Forms.GroupBox
		Me.lblFutureRecurringOrderExpiresAfter = New System.Windows.Forms.Label
		CType(Me.cboPatientReasonCodeLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPayerReasonCodeLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboWriteOffBal_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_27, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tabPreferences, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgCheck, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Line1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboBadDebt, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboExport, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboFeeTicketUser, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboWriteOffBal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chk3dMRNbr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkASSrchAhead, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkAlerts, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkBillMod, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkCharges, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkCreditCard, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_10, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPatType, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_9, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_10, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._sprAutoFlow_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._sprAutoFlow_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_11, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_11, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboCachePath, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_21, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_22, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_24, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_25, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_26, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboTranSpreadSource, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboWriteOffBal_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkExternal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkFeeTicket, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkPayEntryDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkSchedAppts, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkSchedViewOptions, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkSlidingFee, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkSpecialtyBilling, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkState, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkUDReqd, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkVisitProvider, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkVisitReqPhys, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdContractEditDemote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdContractEditPromote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraAlerts, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraApptSched, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraBudget, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraERA, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraExternal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraFeeTicket, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraGeneral, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraReports, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraStmtBreak, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgCreditCard, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgNotPref, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblAlerts, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblBudget, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblCreditCard, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblInfo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblPreList, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblStmtOffset, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblWaitlist, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblWaitlistInfo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblPayProcMsg, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optBal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optBreak, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optChargeMidLevel, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optEncounterReqFacility, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optFeeTicket, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optFeeTicketAppt, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optFeeTicketEnc, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optIBMode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optRequireUD1Name, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optRequireUD2Name, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnData, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprAutoFlow, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboInput, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbInput, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtAdvisor, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtChartsUD, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtClaims, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_28, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_29, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_30, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_31, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkElectPayMethod, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboVisaTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMstrCrdTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAmerExpTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDiscoverTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboECheckTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboEDebitTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vsePracPref, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboBudgetDunning, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboRemitProfileLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgETVisa, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgETDiscover, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgETMstrCrd, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgETAmerExp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgETDebit, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgETCheck, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnCheckFutureApptDays, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboBudgetAgency, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprASUserDefined, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboBudgetCycle, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboExport_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboExport_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefCasePatType, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboTitleBarAttribute1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgPPCheck, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgPPAmerExp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgPPMstrCard, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgPPDiscover, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgPPVisa, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPPCheckTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPPDiscTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPPAmerExpTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPPMstrCardTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPPVisaTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.omgPPOther, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPPOtherTranCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprSlidingFeeAlerts, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboSlideRounding, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboImageStorageLocation, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDocumentStorageLocation, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPatientEducationStorageLocation, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAnesModifiersLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboBrileLixPayTran, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboNoteStorageLocation, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboTitleBarAttribute2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPatientReportStorageLocation, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPatientEmailStorageLocation, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboTitleBarAttribute4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboTitleBarAttribute3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_32, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboEligProfileLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboClmStatusProfileLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboApplicationLook, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_19, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnEncLimit, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboSlideType, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboNumOfDXOnClaims, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOptikPayTran, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefaultPharmInterface, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboUnmatchedRefill, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboProcessor, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_33, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboTxExLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboTaxRateLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboServiceItemLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPatSIMExc, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDiagCodeLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboClaimEditsLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboClaimPrintLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_18, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPatPayTransCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_17, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprContractEdits, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_16, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprPeopleProvider, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_15, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprTasks, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_14, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_12, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_19, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboFacilityType, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboBillClassification, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboSourceAdmission, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_20, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboHardDeletePath, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboArchivePath, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboApprovalProfile, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboNDC, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tabOrdersModulePref, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ordersModule_tabPage_All, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ordersModule_tabPage_LabRad, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ordersModule_tabpage_Imm, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboNonCoordinated, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboBHBilling, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprBHRounding, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMinGerPrecaution, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMinPedPrecaution, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMinDrugProblem, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMinDrugAllergy, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMinDrugDUR, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_34, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_35, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_36, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOMLab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOMRadiology, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOMDefaultRegistry, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOMCDCCopyFromPractice, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnEncCount, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spnUnitCount, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOMFavCategory, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdResourcesDiagnosis, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.dsResources, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.dtResourcesDiagnosis, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.dtResourcesProcedure, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdResourcesProcedure, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdResourcesAllergy, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.dtResourcesAllergy, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdResourcesMedication, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.dtResourcesMedication, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdResourcesLab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.dtResourcesLab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOMDefaultPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOMReportSystem, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.nupReportDays, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboConcurAuditLib, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboEValidLocations, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboEValidSpecialities, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefaultVISCategory, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_37, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOMFluSeasonEnd, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOMFluSeasonStart, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAccountRcptBottom, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOMDefaultTaskGrp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboOMAutoReleaseOption, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_38, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._imgEmail, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboInput_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmbo_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmbo_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmbo_3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmbo_2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cmbo_4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboInput_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboInput_2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboInput_4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboInput_3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._imgPhone, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._imgPortal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._imgTalk, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._imgVoice, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboFeeTicketUser_2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboFeeTicketUser_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboFeeTicketUser_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_13, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboMedNecState, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_14, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboSearchBy, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAgingDates, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboReportFirstQtr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprRelationReq, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprChartRequire, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboReleaseInfo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefApptReminder, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboInterval, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefStartTime, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDefEndTime, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprASRequire, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_12, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_13, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboStmtAging, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboSort, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboDngMsgMstr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPrintOne, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboVoidChargeAdjust, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAccountAdjust, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAccountPayment, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboSelfPayment, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboSelfAdjust, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboBadDebt_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._cboBadDebt_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboVis2Acct_credit, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboVis2Acct_debit, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAppAcctDeb, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAppAcctCr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAppVisDeb, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAppVisCr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_8, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboBudgetTypeDefault, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_17, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboLetterFirst, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboLetterNormal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboLetterFinal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboLetterDeliquent, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboLetterDefunct, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboLetterUnderpay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboLetterMissed, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_16, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_18, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboInvoiceSort, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_8, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_9, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._imgCreditCard_3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._imgCreditCard_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._imgCreditCard_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._imgCreditCard_2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprPreferences, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._spnData_15, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboWLInterimApptCancelReason, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._vsePracPref_23, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._vsePracPref_27.SuspendLayout()
		Me.fraDefLastVisitInfo.SuspendLayout()
		Me.fraVisitProviders.SuspendLayout()
		Me._vsePracPref_9.SuspendLayout()
		Me._fraReports_1.SuspendLayout()
		Me._fraReports_0.SuspendLayout()
		Me._vsePracPref_10.SuspendLayout()
		Me._vsePracPref_11.SuspendLayout()
		Me._fraAlerts_4.SuspendLayout()
		Me._fraAlerts_3.SuspendLayout()
		Me._fraAlerts_2.SuspendLayout()
		Me._fraGeneral_3.SuspendLayout()
		Me._vsePracPref_21.SuspendLayout()
		Me._fraExternal_2.SuspendLayout()
		Me._fraExternal_0.SuspendLayout()
		Me._vsePracPref_22.SuspendLayout()
		Me._vsePracPref_24.SuspendLayout()
		Me._vsePracPref_25.SuspendLayout()
		Me._vsePracPref_26.SuspendLayout()
		Me.fraDefTransSpread.SuspendLayout()
		Me._vsePracPref_28.SuspendLayout()
		Me._vsePracPref_29.SuspendLayout()
		Me._vsePracPref_30.SuspendLayout()
		Me._vsePracPref_31.SuspendLayout()
		Me.fraBudgetComm.SuspendLayout()
		Me.fraBudgetStmt.SuspendLayout()
		Me.grpEDILogin.SuspendLayout()
		Me.fraChgSeq.SuspendLayout()
		Me._fraGeneral_2.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.grpICSPreferences.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me._vsePracPref_32.SuspendLayout()
		Me._fraReports_2.SuspendLayout()
		Me._fraReports_3.SuspendLayout()
		Me.fraFormLabeltemplates.SuspendLayout()
		Me.grpICSPatientPortalOptions.SuspendLayout()
		Me._vsePracPref_33.SuspendLayout()
		Me.grpTaxRateCharges.SuspendLayout()
		Me.fraLibDefaults.SuspendLayout()
		Me._vsePracPref_18.SuspendLayout()
		Me._fraERA_1.SuspendLayout()
		Me._vsePracPref_17.SuspendLayout()
		Me._vsePracPref_16.SuspendLayout()
		Me._vsePracPref_15.SuspendLayout()
		Me._vsePracPref_14.SuspendLayout()
		Me._fraFeeTicket_4.SuspendLayout()
		Me._fraFeeTicket_3.SuspendLayout()
		Me._fraAlerts_1.SuspendLayout()
		Me._fraAlerts_0.SuspendLayout()
		Me._vsePracPref_12.SuspendLayout()
		Me._vsePracPref_19.SuspendLayout()
		Me._fraGeneral_4.SuspendLayout()
		Me._fraGeneral_5.SuspendLayout()
		Me._vsePracPref_20.SuspendLayout()
		Me._vsePracPref_34.SuspendLayout()
		Me._vsePracPref_35.SuspendLayout()
		Me._vsePracPref_36.SuspendLayout()
		Me.grpRTS.SuspendLayout()
		Me.grpOMLab.SuspendLayout()
		Me.grpVISPrintMode.SuspendLayout()
		Me.grpOMCDCSchedule.SuspendLayout()
		Me.grpAuthAlert.SuspendLayout()
		Me.grpOMVaccineFavorites.SuspendLayout()
		Me.grpICSFilingOptions.SuspendLayout()
		Me.pnlResources.SuspendLayout()
		Me.grpOMCommon.SuspendLayout()
		Me.grpOMReports.SuspendLayout()
		Me.grpAdvancePatientResp.SuspendLayout()
		Me._vsePracPref_37.SuspendLayout()
		Me.grpOMFluSeason.SuspendLayout()
		Me.grpOMAutoRelease.SuspendLayout()
		Me._vsePracPref_38.SuspendLayout()
		Me.grpBoxNotification.SuspendLayout()
		Me._fraFeeTicket_2.SuspendLayout()
		Me._fraFeeTicket_0.SuspendLayout()
		Me._fraFeeTicket_1.SuspendLayout()
		Me._vsePracPref_13.SuspendLayout()
		Me._fraGeneral_0.SuspendLayout()
		Me._vsePracPref_0.SuspendLayout()
		Me.fraEventSims.SuspendLayout()
		Me.fraMedRecNbr.SuspendLayout()
		Me.fraChart.SuspendLayout()
		Me._vsePracPref_1.SuspendLayout()
		Me._fraApptSched_5.SuspendLayout()
		Me._fraApptSched_4.SuspendLayout()
		Me._fraApptSched_3.SuspendLayout()
		Me._fraApptSched_2.SuspendLayout()
		Me._vsePracPref_2.SuspendLayout()
		Me.fraStatementCounter.SuspendLayout()
		Me.fraStmtDays.SuspendLayout()
		Me._fraStmtBreak_1.SuspendLayout()
		Me._vsePracPref_3.SuspendLayout()
		Me._vsePracPref_8.SuspendLayout()
		Me._fraBud0.SuspendLayout()
		Me.fraBudgetLetters.SuspendLayout()
		Me._vsePracPref_6.SuspendLayout()
		Me.fraIBMode.SuspendLayout()
		Me._vsePracPref_5.SuspendLayout()
		Me._vsePracPref_4.SuspendLayout()
		Me.fraHeaderOptions.SuspendLayout()
		Me.fraStandardHeader.SuspendLayout()
		Me._vsePracPref_7.SuspendLayout()
		Me.fraEncTypes.SuspendLayout()
		Me._vsePracPref_23.SuspendLayout()
		Me.fralSIMMaint.SuspendLayout()
		Me.SuspendLayout()
		InitializeComponentPart2()
		InitializeComponentPart3()
		InitializeComponentPart4()
		InitializeComponentPart5()
		InitializeComponentPart6()
	End Sub

	Private Sub InitializeComponentPart2()
		'
		'_vsePracPref_0
		'
		Me._vsePracPref_0.AutoScroll = True
		Me._vsePracPref_0.Caption = "General"
		Me._vsePracPref_0.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_0.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_0.Name = "_vsePracPref_0"
		Me._vsePracPref_0.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_0.TabIndex = 0
		Me._vsePracPref_0.Text = "General"
		'
		'chkBatchGroups
		'
		Me.chkBatchGroups.Location = New System.Drawing.Point(8, 8)
		Me.chkBatchGroups.Name = "chkBatchGroups"
		Me.chkBatchGroups.Size = New System.Drawing.Size(200, 21)
		Me.chkBatchGroups.TabIndex = 1
		Me._vsePracPref_0.Controls.Add(Me.chkBatchGroups)
		'
		'chkBalAdj
		'
		Me.chkBalAdj.Location = New System.Drawing.Point(214, 8)
		Me.chkBalAdj.Name = "chkBalAdj"
		Me.chkBalAdj.Size = New System.Drawing.Size(200, 21)
		Me.chkBalAdj.TabIndex = 2
		Me._vsePracPref_0.Controls.Add(Me.chkBalAdj)
		'
		'_lblLabel_68
		'
		Me._lblLabel_68.Location = New System.Drawing.Point(420, 8)
		Me._lblLabel_68.Name = "_lblLabel_68"
		Me._lblLabel_68.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_68.TabIndex = 3
		Me._vsePracPref_0.Controls.Add(Me._lblLabel_68)
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(8, 34)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(200, 21)
		Me.Label4.TabIndex = 4
		Me._vsePracPref_0.Controls.Add(Me.Label4)
		'
		'txtCustomStatusBarText
		'
		Me.txtCustomStatusBarText.Location = New System.Drawing.Point(214, 34)
		Me.txtCustomStatusBarText.Name = "txtCustomStatusBarText"
		Me.txtCustomStatusBarText.Size = New System.Drawing.Size(200, 21)
		Me.txtCustomStatusBarText.TabIndex = 5
		Me._vsePracPref_0.Controls.Add(Me.txtCustomStatusBarText)
		'
		'chkForceExistingPayer
		'
		Me.chkForceExistingPayer.Location = New System.Drawing.Point(420, 34)
		Me.chkForceExistingPayer.Name = "chkForceExistingPayer"
		Me.chkForceExistingPayer.Size = New System.Drawing.Size(200, 21)
		Me.chkForceExistingPayer.TabIndex = 6
		Me._vsePracPref_0.Controls.Add(Me.chkForceExistingPayer)
		'
		'chkRequireDobSexForGuar
		'
		Me.chkRequireDobSexForGuar.Location = New System.Drawing.Point(8, 60)
		Me.chkRequireDobSexForGuar.Name = "chkRequireDobSexForGuar"
		Me.chkRequireDobSexForGuar.Size = New System.Drawing.Size(200, 21)
		Me.chkRequireDobSexForGuar.TabIndex = 7
		Me._vsePracPref_0.Controls.Add(Me.chkRequireDobSexForGuar)
		'
		'chkSuffPrefixes
		'
		Me.chkSuffPrefixes.Location = New System.Drawing.Point(214, 60)
		Me.chkSuffPrefixes.Name = "chkSuffPrefixes"
		Me.chkSuffPrefixes.Size = New System.Drawing.Size(200, 21)
		Me.chkSuffPrefixes.TabIndex = 8
		Me._vsePracPref_0.Controls.Add(Me.chkSuffPrefixes)
		'
		'chkEligSecTer
		'
		Me.chkEligSecTer.Location = New System.Drawing.Point(420, 60)
		Me.chkEligSecTer.Name = "chkEligSecTer"
		Me.chkEligSecTer.Size = New System.Drawing.Size(200, 21)
		Me.chkEligSecTer.TabIndex = 9
		Me._vsePracPref_0.Controls.Add(Me.chkEligSecTer)
		'
		'chkDupePayer
		'
		Me.chkDupePayer.Location = New System.Drawing.Point(8, 86)
		Me.chkDupePayer.Name = "chkDupePayer"
		Me.chkDupePayer.Size = New System.Drawing.Size(200, 21)
		Me.chkDupePayer.TabIndex = 10
		Me._vsePracPref_0.Controls.Add(Me.chkDupePayer)
		'
		'chkDispLst4SSNChrs
		'
		Me.chkDispLst4SSNChrs.Location = New System.Drawing.Point(214, 86)
		Me.chkDispLst4SSNChrs.Name = "chkDispLst4SSNChrs"
		Me.chkDispLst4SSNChrs.Size = New System.Drawing.Size(200, 21)
		Me.chkDispLst4SSNChrs.TabIndex = 11
		Me._vsePracPref_0.Controls.Add(Me.chkDispLst4SSNChrs)
		'
		'chkExcludeSSNAll
		'
		Me.chkExcludeSSNAll.Location = New System.Drawing.Point(420, 86)
		Me.chkExcludeSSNAll.Name = "chkExcludeSSNAll"
		Me.chkExcludeSSNAll.Size = New System.Drawing.Size(200, 21)
		Me.chkExcludeSSNAll.TabIndex = 12
		Me._vsePracPref_0.Controls.Add(Me.chkExcludeSSNAll)
		'
		'chkCaseManAllowPayerEdit
		'
		Me.chkCaseManAllowPayerEdit.Location = New System.Drawing.Point(8, 112)
		Me.chkCaseManAllowPayerEdit.Name = "chkCaseManAllowPayerEdit"
		Me.chkCaseManAllowPayerEdit.Size = New System.Drawing.Size(200, 21)
		Me.chkCaseManAllowPayerEdit.TabIndex = 13
		Me._vsePracPref_0.Controls.Add(Me.chkCaseManAllowPayerEdit)
		'
		'chkEnableCaseMan
		'
		Me.chkEnableCaseMan.Location = New System.Drawing.Point(214, 112)
		Me.chkEnableCaseMan.Name = "chkEnableCaseMan"
		Me.chkEnableCaseMan.Size = New System.Drawing.Size(200, 21)
		Me.chkEnableCaseMan.TabIndex = 14
		Me._vsePracPref_0.Controls.Add(Me.chkEnableCaseMan)
		'
		'chkDispContactPref
		'
		Me.chkDispContactPref.Location = New System.Drawing.Point(420, 112)
		Me.chkDispContactPref.Name = "chkDispContactPref"
		Me.chkDispContactPref.Size = New System.Drawing.Size(200, 21)
		Me.chkDispContactPref.TabIndex = 15
		Me._vsePracPref_0.Controls.Add(Me.chkDispContactPref)
		'
		'chkDefaultExpiredPatients
		'
		Me.chkDefaultExpiredPatients.Location = New System.Drawing.Point(8, 138)
		Me.chkDefaultExpiredPatients.Name = "chkDefaultExpiredPatients"
		Me.chkDefaultExpiredPatients.Size = New System.Drawing.Size(200, 21)
		Me.chkDefaultExpiredPatients.TabIndex = 16
		Me._vsePracPref_0.Controls.Add(Me.chkDefaultExpiredPatients)
		'
		'_txtAdvisor_0
		'
		Me._txtAdvisor_0.Location = New System.Drawing.Point(214, 138)
		Me._txtAdvisor_0.Name = "_txtAdvisor_0"
		Me._txtAdvisor_0.Size = New System.Drawing.Size(200, 21)
		Me._txtAdvisor_0.TabIndex = 17
		Me._vsePracPref_0.Controls.Add(Me._txtAdvisor_0)
		'
		'_txtAdvisor_1
		'
		Me._txtAdvisor_1.Location = New System.Drawing.Point(420, 138)
		Me._txtAdvisor_1.Name = "_txtAdvisor_1"
		Me._txtAdvisor_1.Size = New System.Drawing.Size(200, 21)
		Me._txtAdvisor_1.TabIndex = 18
		Me._vsePracPref_0.Controls.Add(Me._txtAdvisor_1)
		'
		'chkOutsource
		'
		Me.chkOutsource.Location = New System.Drawing.Point(8, 164)
		Me.chkOutsource.Name = "chkOutsource"
		Me.chkOutsource.Size = New System.Drawing.Size(200, 21)
		Me.chkOutsource.TabIndex = 19
		Me._vsePracPref_0.Controls.Add(Me.chkOutsource)
		'
		'chkPWDMinSession
		'
		Me.chkPWDMinSession.Location = New System.Drawing.Point(214, 164)
		Me.chkPWDMinSession.Name = "chkPWDMinSession"
		Me.chkPWDMinSession.Size = New System.Drawing.Size(200, 21)
		Me.chkPWDMinSession.TabIndex = 20
		Me._vsePracPref_0.Controls.Add(Me.chkPWDMinSession)
		'
		'_spnData_0
		'
		Me._spnData_0.Location = New System.Drawing.Point(420, 164)
		Me._spnData_0.Name = "_spnData_0"
		Me._spnData_0.Size = New System.Drawing.Size(200, 21)
		Me._spnData_0.TabIndex = 21
		Me._vsePracPref_0.Controls.Add(Me._spnData_0)
		'
		'chkCitySearchInd
		'
		Me.chkCitySearchInd.Location = New System.Drawing.Point(8, 190)
		Me.chkCitySearchInd.Name = "chkCitySearchInd"
		Me.chkCitySearchInd.Size = New System.Drawing.Size(200, 21)
		Me.chkCitySearchInd.TabIndex = 22
		Me._vsePracPref_0.Controls.Add(Me.chkCitySearchInd)
		'
		'chkEligRef
		'
		Me.chkEligRef.Location = New System.Drawing.Point(214, 190)
		Me.chkEligRef.Name = "chkEligRef"
		Me.chkEligRef.Size = New System.Drawing.Size(200, 21)
		Me.chkEligRef.TabIndex = 23
		Me._vsePracPref_0.Controls.Add(Me.chkEligRef)
		'
		'chkSSNAllowAlphaNum
		'
		Me.chkSSNAllowAlphaNum.Location = New System.Drawing.Point(420, 190)
		Me.chkSSNAllowAlphaNum.Name = "chkSSNAllowAlphaNum"
		Me.chkSSNAllowAlphaNum.Size = New System.Drawing.Size(200, 21)
		Me.chkSSNAllowAlphaNum.TabIndex = 24
		Me._vsePracPref_0.Controls.Add(Me.chkSSNAllowAlphaNum)
		'
		'chkAutoClosing
		'
		Me.chkAutoClosing.Location = New System.Drawing.Point(8, 216)
		Me.chkAutoClosing.Name = "chkAutoClosing"
		Me.chkAutoClosing.Size = New System.Drawing.Size(200, 21)
		Me.chkAutoClosing.TabIndex = 25
		Me._vsePracPref_0.Controls.Add(Me.chkAutoClosing)
		'
		'chkPrivatePatList
		'
		Me.chkPrivatePatList.Location = New System.Drawing.Point(214, 216)
		Me.chkPrivatePatList.Name = "chkPrivatePatList"
		Me.chkPrivatePatList.Size = New System.Drawing.Size(200, 21)
		Me.chkPrivatePatList.TabIndex = 26
		Me._vsePracPref_0.Controls.Add(Me.chkPrivatePatList)
		'
		'chkLBSDup
		'
		Me.chkLBSDup.Location = New System.Drawing.Point(420, 216)
		Me.chkLBSDup.Name = "chkLBSDup"
		Me.chkLBSDup.Size = New System.Drawing.Size(200, 21)
		Me.chkLBSDup.TabIndex = 27
		Me._vsePracPref_0.Controls.Add(Me.chkLBSDup)
		'
		'chkSSNDup
		'
		Me.chkSSNDup.Location = New System.Drawing.Point(8, 242)
		Me.chkSSNDup.Name = "chkSSNDup"
		Me.chkSSNDup.Size = New System.Drawing.Size(200, 21)
		Me.chkSSNDup.TabIndex = 28
		Me._vsePracPref_0.Controls.Add(Me.chkSSNDup)
		'
		'txtDefAreaCode
		'
		Me.txtDefAreaCode.Location = New System.Drawing.Point(214, 242)
		Me.txtDefAreaCode.Name = "txtDefAreaCode"
		Me.txtDefAreaCode.Size = New System.Drawing.Size(200, 21)
		Me.txtDefAreaCode.TabIndex = 29
		Me._vsePracPref_0.Controls.Add(Me.txtDefAreaCode)
		'
		'txtPayerU1
		'
		Me.txtPayerU1.Location = New System.Drawing.Point(420, 242)
		Me.txtPayerU1.Name = "txtPayerU1"
		Me.txtPayerU1.Size = New System.Drawing.Size(200, 21)
		Me.txtPayerU1.TabIndex = 30
		Me._vsePracPref_0.Controls.Add(Me.txtPayerU1)
		'
		'txtExcludeSSN
		'
		Me.txtExcludeSSN.Location = New System.Drawing.Point(8, 268)
		Me.txtExcludeSSN.Name = "txtExcludeSSN"
		Me.txtExcludeSSN.Size = New System.Drawing.Size(200, 21)
		Me.txtExcludeSSN.TabIndex = 31
		Me._vsePracPref_0.Controls.Add(Me.txtExcludeSSN)
		'
		'cboMedNecState
		'
		Me.cboMedNecState.Location = New System.Drawing.Point(214, 268)
		Me.cboMedNecState.Name = "cboMedNecState"
		Me.cboMedNecState.Size = New System.Drawing.Size(200, 21)
		Me.cboMedNecState.TabIndex = 32
		Me._vsePracPref_0.Controls.Add(Me.cboMedNecState)
		'
		'_spnData_14
		'
		Me._spnData_14.Location = New System.Drawing.Point(420, 268)
		Me._spnData_14.Name = "_spnData_14"
		Me._spnData_14.Size = New System.Drawing.Size(200, 21)
		Me._spnData_14.TabIndex = 33
		Me._vsePracPref_0.Controls.Add(Me._spnData_14)
		'
		'cboSearchBy
		'
		Me.cboSearchBy.Location = New System.Drawing.Point(8, 294)
		Me.cboSearchBy.Name = "cboSearchBy"
		Me.cboSearchBy.Size = New System.Drawing.Size(200, 21)
		Me.cboSearchBy.TabIndex = 34
		Me._vsePracPref_0.Controls.Add(Me.cboSearchBy)
		'
		'cboAgingDates
		'
		Me.cboAgingDates.Location = New System.Drawing.Point(214, 294)
		Me.cboAgingDates.Name = "cboAgingDates"
		Me.cboAgingDates.Size = New System.Drawing.Size(200, 21)
		Me.cboAgingDates.TabIndex = 35
		Me._vsePracPref_0.Controls.Add(Me.cboAgingDates)
		'
		'cboReportFirstQtr
		'
		Me.cboReportFirstQtr.Location = New System.Drawing.Point(420, 294)
		Me.cboReportFirstQtr.Name = "cboReportFirstQtr"
		Me.cboReportFirstQtr.Size = New System.Drawing.Size(200, 21)
		Me.cboReportFirstQtr.TabIndex = 36
		Me._vsePracPref_0.Controls.Add(Me.cboReportFirstQtr)
		'
		'_lblLabel_83
		'
		Me._lblLabel_83.Location = New System.Drawing.Point(8, 320)
		Me._lblLabel_83.Name = "_lblLabel_83"
		Me._lblLabel_83.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_83.TabIndex = 37
		Me._vsePracPref_0.Controls.Add(Me._lblLabel_83)
		'
		'_lblInfo_26
		'
		Me._lblInfo_26.Location = New System.Drawing.Point(214, 320)
		Me._lblInfo_26.Name = "_lblInfo_26"
		Me._lblInfo_26.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_26.TabIndex = 38
		Me._vsePracPref_0.Controls.Add(Me._lblInfo_26)
		'
		'_lblInfo_23
		'
		Me._lblInfo_23.Location = New System.Drawing.Point(420, 320)
		Me._lblInfo_23.Name = "_lblInfo_23"
		Me._lblInfo_23.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_23.TabIndex = 39
		Me._vsePracPref_0.Controls.Add(Me._lblInfo_23)
		'
		'_lblLabel_29
		'
		Me._lblLabel_29.Location = New System.Drawing.Point(8, 346)
		Me._lblLabel_29.Name = "_lblLabel_29"
		Me._lblLabel_29.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_29.TabIndex = 40
		Me._vsePracPref_0.Controls.Add(Me._lblLabel_29)
		'
		'_lblLabel_15
		'
		Me._lblLabel_15.Location = New System.Drawing.Point(214, 346)
		Me._lblLabel_15.Name = "_lblLabel_15"
		Me._lblLabel_15.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_15.TabIndex = 41
		Me._vsePracPref_0.Controls.Add(Me._lblLabel_15)
		'
		'_lblLabel_63
		'
		Me._lblLabel_63.Location = New System.Drawing.Point(420, 346)
		Me._lblLabel_63.Name = "_lblLabel_63"
		Me._lblLabel_63.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_63.TabIndex = 42
		Me._vsePracPref_0.Controls.Add(Me._lblLabel_63)
		'
		'_lblLabel_62
		'
		Me._lblLabel_62.Location = New System.Drawing.Point(8, 372)
		Me._lblLabel_62.Name = "_lblLabel_62"
		Me._lblLabel_62.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_62.TabIndex = 43
		Me._vsePracPref_0.Controls.Add(Me._lblLabel_62)
		'
		'_lblLabel_61
		'
		Me._lblLabel_61.Location = New System.Drawing.Point(214, 372)
		Me._lblLabel_61.Name = "_lblLabel_61"
		Me._lblLabel_61.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_61.TabIndex = 44
		Me._vsePracPref_0.Controls.Add(Me._lblLabel_61)
		'
		'_lblInfo_19
		'
		Me._lblInfo_19.Location = New System.Drawing.Point(420, 372)
		Me._lblInfo_19.Name = "_lblInfo_19"
		Me._lblInfo_19.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_19.TabIndex = 45
		Me._vsePracPref_0.Controls.Add(Me._lblInfo_19)
		'
		'_lblInfo_18
		'
		Me._lblInfo_18.Location = New System.Drawing.Point(8, 398)
		Me._lblInfo_18.Name = "_lblInfo_18"
		Me._lblInfo_18.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_18.TabIndex = 46
		Me._vsePracPref_0.Controls.Add(Me._lblInfo_18)
		'
		'_lblLabel_7
		'
		Me._lblLabel_7.Location = New System.Drawing.Point(214, 398)
		Me._lblLabel_7.Name = "_lblLabel_7"
		Me._lblLabel_7.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_7.TabIndex = 47
		Me._vsePracPref_0.Controls.Add(Me._lblLabel_7)
		'
		'_lblLabel_35
		'
		Me._lblLabel_35.Location = New System.Drawing.Point(420, 398)
		Me._lblLabel_35.Name = "_lblLabel_35"
		Me._lblLabel_35.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_35.TabIndex = 48
		Me._vsePracPref_0.Controls.Add(Me._lblLabel_35)
		'
		'_lblLabel_58
		'
		Me._lblLabel_58.Location = New System.Drawing.Point(8, 424)
		Me._lblLabel_58.Name = "_lblLabel_58"
		Me._lblLabel_58.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_58.TabIndex = 49
		Me._vsePracPref_0.Controls.Add(Me._lblLabel_58)
		'
		'_fraGeneral_0
		'
		Me._fraGeneral_0.Location = New System.Drawing.Point(214, 424)
		Me._fraGeneral_0.Name = "_fraGeneral_0"
		Me._fraGeneral_0.Size = New System.Drawing.Size(200, 21)
		Me._fraGeneral_0.TabIndex = 50
		Me._vsePracPref_0.Controls.Add(Me._fraGeneral_0)
		'
		'sprRelationReq
		'
		Me.sprRelationReq.Location = New System.Drawing.Point(8, 450)
		Me.sprRelationReq.Name = "sprRelationReq"
		Me.sprRelationReq.Size = New System.Drawing.Size(620, 126)
		Me.sprRelationReq.TabIndex = 51
		Me._vsePracPref_0.Controls.Add(Me.sprRelationReq)
		'
		'lblFutureRecurringOrderExpiresAfter
		'
		Me.lblFutureRecurringOrderExpiresAfter.Location = New System.Drawing.Point(8, 580)
		Me.lblFutureRecurringOrderExpiresAfter.Name = "lblFutureRecurringOrderExpiresAfter"
		Me.lblFutureRecurringOrderExpiresAfter.Size = New System.Drawing.Size(200, 21)
		Me.lblFutureRecurringOrderExpiresAfter.TabIndex = 52
		Me._vsePracPref_0.Controls.Add(Me.lblFutureRecurringOrderExpiresAfter)
		'
		'_vsePracPref_1
		'
		Me._vsePracPref_1.AutoScroll = True
		Me._vsePracPref_1.Caption = "Patient Information"
		Me._vsePracPref_1.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_1.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_1.Name = "_vsePracPref_1"
		Me._vsePracPref_1.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_1.TabIndex = 1
		Me._vsePracPref_1.Text = "Patient Information"
		'
		'chkBirthMothersFullName
		'
		Me.chkBirthMothersFullName.Location = New System.Drawing.Point(8, 8)
		Me.chkBirthMothersFullName.Name = "chkBirthMothersFullName"
		Me.chkBirthMothersFullName.Size = New System.Drawing.Size(200, 21)
		Me.chkBirthMothersFullName.TabIndex = 53
		Me._vsePracPref_1.Controls.Add(Me.chkBirthMothersFullName)
		'
		'chkVisitPayerCopayInd
		'
		Me.chkVisitPayerCopayInd.Location = New System.Drawing.Point(214, 8)
		Me.chkVisitPayerCopayInd.Name = "chkVisitPayerCopayInd"
		Me.chkVisitPayerCopayInd.Size = New System.Drawing.Size(200, 21)
		Me.chkVisitPayerCopayInd.TabIndex = 54
		Me._vsePracPref_1.Controls.Add(Me.chkVisitPayerCopayInd)
		'
		'chkRqPatStatus
		'
		Me.chkRqPatStatus.Location = New System.Drawing.Point(420, 8)
		Me.chkRqPatStatus.Name = "chkRqPatStatus"
		Me.chkRqPatStatus.Size = New System.Drawing.Size(200, 21)
		Me.chkRqPatStatus.TabIndex = 55
		Me._vsePracPref_1.Controls.Add(Me.chkRqPatStatus)
		'
		'chkDisplayPatStatus
		'
		Me.chkDisplayPatStatus.Location = New System.Drawing.Point(8, 34)
		Me.chkDisplayPatStatus.Name = "chkDisplayPatStatus"
		Me.chkDisplayPatStatus.Size = New System.Drawing.Size(200, 21)
		Me.chkDisplayPatStatus.TabIndex = 56
		Me._vsePracPref_1.Controls.Add(Me.chkDisplayPatStatus)
		'
		'chkPractPayerSpecInfo
		'
		Me.chkPractPayerSpecInfo.Location = New System.Drawing.Point(214, 34)
		Me.chkPractPayerSpecInfo.Name = "chkPractPayerSpecInfo"
		Me.chkPractPayerSpecInfo.Size = New System.Drawing.Size(200, 21)
		Me.chkPractPayerSpecInfo.TabIndex = 57
		Me._vsePracPref_1.Controls.Add(Me.chkPractPayerSpecInfo)
		'
		'txtDefEventSIMS
		'
		Me.txtDefEventSIMS.Location = New System.Drawing.Point(420, 34)
		Me.txtDefEventSIMS.Name = "txtDefEventSIMS"
		Me.txtDefEventSIMS.Size = New System.Drawing.Size(200, 21)
		Me.txtDefEventSIMS.TabIndex = 58
		Me._vsePracPref_1.Controls.Add(Me.txtDefEventSIMS)
		'
		'chkDefEventSIMs
		'
		Me.chkDefEventSIMs.Location = New System.Drawing.Point(8, 60)
		Me.chkDefEventSIMs.Name = "chkDefEventSIMs"
		Me.chkDefEventSIMs.Size = New System.Drawing.Size(200, 21)
		Me.chkDefEventSIMs.TabIndex = 59
		Me._vsePracPref_1.Controls.Add(Me.chkDefEventSIMs)
		'
		'_lblLabel_36
		'
		Me._lblLabel_36.Location = New System.Drawing.Point(214, 60)
		Me._lblLabel_36.Name = "_lblLabel_36"
		Me._lblLabel_36.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_36.TabIndex = 60
		Me._vsePracPref_1.Controls.Add(Me._lblLabel_36)
		'
		'fraEventSims
		'
		Me.fraEventSims.Location = New System.Drawing.Point(420, 60)
		Me.fraEventSims.Name = "fraEventSims"
		Me.fraEventSims.Size = New System.Drawing.Size(200, 21)
		Me.fraEventSims.TabIndex = 61
		Me._vsePracPref_1.Controls.Add(Me.fraEventSims)
		'
		'chkMrktPlanReqd
		'
		Me.chkMrktPlanReqd.Location = New System.Drawing.Point(8, 86)
		Me.chkMrktPlanReqd.Name = "chkMrktPlanReqd"
		Me.chkMrktPlanReqd.Size = New System.Drawing.Size(200, 21)
		Me.chkMrktPlanReqd.TabIndex = 62
		Me._vsePracPref_1.Controls.Add(Me.chkMrktPlanReqd)
		'
		'_chk3dMRNbr_2
		'
		Me._chk3dMRNbr_2.Location = New System.Drawing.Point(214, 86)
		Me._chk3dMRNbr_2.Name = "_chk3dMRNbr_2"
		Me._chk3dMRNbr_2.Size = New System.Drawing.Size(200, 21)
		Me._chk3dMRNbr_2.TabIndex = 63
		Me._vsePracPref_1.Controls.Add(Me._chk3dMRNbr_2)
		'
		'_chk3dMRNbr_1
		'
		Me._chk3dMRNbr_1.Location = New System.Drawing.Point(420, 86)
		Me._chk3dMRNbr_1.Name = "_chk3dMRNbr_1"
		Me._chk3dMRNbr_1.Size = New System.Drawing.Size(200, 21)
		Me._chk3dMRNbr_1.TabIndex = 64
		Me._vsePracPref_1.Controls.Add(Me._chk3dMRNbr_1)
		'
		'_chk3dMRNbr_0
		'
		Me._chk3dMRNbr_0.Location = New System.Drawing.Point(8, 112)
		Me._chk3dMRNbr_0.Name = "_chk3dMRNbr_0"
		Me._chk3dMRNbr_0.Size = New System.Drawing.Size(200, 21)
		Me._chk3dMRNbr_0.TabIndex = 65
		Me._vsePracPref_1.Controls.Add(Me._chk3dMRNbr_0)
		'
		'fraMedRecNbr
		'
		Me.fraMedRecNbr.Location = New System.Drawing.Point(214, 112)
		Me.fraMedRecNbr.Name = "fraMedRecNbr"
		Me.fraMedRecNbr.Size = New System.Drawing.Size(200, 21)
		Me.fraMedRecNbr.TabIndex = 66
		Me._vsePracPref_1.Controls.Add(Me.fraMedRecNbr)
		'
		'chkDefGuar
		'
		Me.chkDefGuar.Location = New System.Drawing.Point(420, 112)
		Me.chkDefGuar.Name = "chkDefGuar"
		Me.chkDefGuar.Size = New System.Drawing.Size(200, 21)
		Me.chkDefGuar.TabIndex = 67
		Me._vsePracPref_1.Controls.Add(Me.chkDefGuar)
		'
		'chkAutoAsgnResp
		'
		Me.chkAutoAsgnResp.Location = New System.Drawing.Point(8, 138)
		Me.chkAutoAsgnResp.Name = "chkAutoAsgnResp"
		Me.chkAutoAsgnResp.Size = New System.Drawing.Size(200, 21)
		Me.chkAutoAsgnResp.TabIndex = 68
		Me._vsePracPref_1.Controls.Add(Me.chkAutoAsgnResp)
		'
		'chkAssignBenefits
		'
		Me.chkAssignBenefits.Location = New System.Drawing.Point(214, 138)
		Me.chkAssignBenefits.Name = "chkAssignBenefits"
		Me.chkAssignBenefits.Size = New System.Drawing.Size(200, 21)
		Me.chkAssignBenefits.TabIndex = 69
		Me._vsePracPref_1.Controls.Add(Me.chkAssignBenefits)
		'
		'_chkUDReqd_5
		'
		Me._chkUDReqd_5.Location = New System.Drawing.Point(420, 138)
		Me._chkUDReqd_5.Name = "_chkUDReqd_5"
		Me._chkUDReqd_5.Size = New System.Drawing.Size(200, 21)
		Me._chkUDReqd_5.TabIndex = 70
		Me._vsePracPref_1.Controls.Add(Me._chkUDReqd_5)
		'
		'_chkUDReqd_6
		'
		Me._chkUDReqd_6.Location = New System.Drawing.Point(8, 164)
		Me._chkUDReqd_6.Name = "_chkUDReqd_6"
		Me._chkUDReqd_6.Size = New System.Drawing.Size(200, 21)
		Me._chkUDReqd_6.TabIndex = 71
		Me._vsePracPref_1.Controls.Add(Me._chkUDReqd_6)
		'
		'_chkUDReqd_7
		'
		Me._chkUDReqd_7.Location = New System.Drawing.Point(214, 164)
		Me._chkUDReqd_7.Name = "_chkUDReqd_7"
		Me._chkUDReqd_7.Size = New System.Drawing.Size(200, 21)
		Me._chkUDReqd_7.TabIndex = 72
		Me._vsePracPref_1.Controls.Add(Me._chkUDReqd_7)
		'
		'_chkUDReqd_8
		'
		Me._chkUDReqd_8.Location = New System.Drawing.Point(420, 164)
		Me._chkUDReqd_8.Name = "_chkUDReqd_8"
		Me._chkUDReqd_8.Size = New System.Drawing.Size(200, 21)
		Me._chkUDReqd_8.TabIndex = 73
		Me._vsePracPref_1.Controls.Add(Me._chkUDReqd_8)
		'
		'_chkUDReqd_4
		'
		Me._chkUDReqd_4.Location = New System.Drawing.Point(8, 190)
		Me._chkUDReqd_4.Name = "_chkUDReqd_4"
		Me._chkUDReqd_4.Size = New System.Drawing.Size(200, 21)
		Me._chkUDReqd_4.TabIndex = 74
		Me._vsePracPref_1.Controls.Add(Me._chkUDReqd_4)
		'
		'_chkUDReqd_3
		'
		Me._chkUDReqd_3.Location = New System.Drawing.Point(214, 190)
		Me._chkUDReqd_3.Name = "_chkUDReqd_3"
		Me._chkUDReqd_3.Size = New System.Drawing.Size(200, 21)
		Me._chkUDReqd_3.TabIndex = 75
		Me._vsePracPref_1.Controls.Add(Me._chkUDReqd_3)
		'
		'_chkUDReqd_2
		'
		Me._chkUDReqd_2.Location = New System.Drawing.Point(420, 190)
		Me._chkUDReqd_2.Name = "_chkUDReqd_2"
		Me._chkUDReqd_2.Size = New System.Drawing.Size(200, 21)
		Me._chkUDReqd_2.TabIndex = 76
		Me._vsePracPref_1.Controls.Add(Me._chkUDReqd_2)
		'
		'_chkUDReqd_1
		'
		Me._chkUDReqd_1.Location = New System.Drawing.Point(8, 216)
		Me._chkUDReqd_1.Name = "_chkUDReqd_1"
		Me._chkUDReqd_1.Size = New System.Drawing.Size(200, 21)
		Me._chkUDReqd_1.TabIndex = 77
		Me._vsePracPref_1.Controls.Add(Me._chkUDReqd_1)
		'
		'_txtChartsUD_4
		'
		Me._txtChartsUD_4.Location = New System.Drawing.Point(214, 216)
		Me._txtChartsUD_4.Name = "_txtChartsUD_4"
		Me._txtChartsUD_4.Size = New System.Drawing.Size(200, 21)
		Me._txtChartsUD_4.TabIndex = 78
		Me._vsePracPref_1.Controls.Add(Me._txtChartsUD_4)
		'
		'_txtChartsUD_3
		'
		Me._txtChartsUD_3.Location = New System.Drawing.Point(420, 216)
		Me._txtChartsUD_3.Name = "_txtChartsUD_3"
		Me._txtChartsUD_3.Size = New System.Drawing.Size(200, 21)
		Me._txtChartsUD_3.TabIndex = 79
		Me._vsePracPref_1.Controls.Add(Me._txtChartsUD_3)
		'
		'_txtChartsUD_2
		'
		Me._txtChartsUD_2.Location = New System.Drawing.Point(8, 242)
		Me._txtChartsUD_2.Name = "_txtChartsUD_2"
		Me._txtChartsUD_2.Size = New System.Drawing.Size(200, 21)
		Me._txtChartsUD_2.TabIndex = 80
		Me._vsePracPref_1.Controls.Add(Me._txtChartsUD_2)
		'
		'_txtChartsUD_1
		'
		Me._txtChartsUD_1.Location = New System.Drawing.Point(214, 242)
		Me._txtChartsUD_1.Name = "_txtChartsUD_1"
		Me._txtChartsUD_1.Size = New System.Drawing.Size(200, 21)
		Me._txtChartsUD_1.TabIndex = 81
		Me._vsePracPref_1.Controls.Add(Me._txtChartsUD_1)
		'
		'_txtChartsUD_8
		'
		Me._txtChartsUD_8.Location = New System.Drawing.Point(420, 242)
		Me._txtChartsUD_8.Name = "_txtChartsUD_8"
		Me._txtChartsUD_8.Size = New System.Drawing.Size(200, 21)
		Me._txtChartsUD_8.TabIndex = 82
		Me._vsePracPref_1.Controls.Add(Me._txtChartsUD_8)
		'
		'_txtChartsUD_7
		'
		Me._txtChartsUD_7.Location = New System.Drawing.Point(8, 268)
		Me._txtChartsUD_7.Name = "_txtChartsUD_7"
		Me._txtChartsUD_7.Size = New System.Drawing.Size(200, 21)
		Me._txtChartsUD_7.TabIndex = 83
		Me._vsePracPref_1.Controls.Add(Me._txtChartsUD_7)
		'
		'_txtChartsUD_6
		'
		Me._txtChartsUD_6.Location = New System.Drawing.Point(214, 268)
		Me._txtChartsUD_6.Name = "_txtChartsUD_6"
		Me._txtChartsUD_6.Size = New System.Drawing.Size(200, 21)
		Me._txtChartsUD_6.TabIndex = 84
		Me._vsePracPref_1.Controls.Add(Me._txtChartsUD_6)
		'
		'_txtChartsUD_5
		'
		Me._txtChartsUD_5.Location = New System.Drawing.Point(420, 268)
		Me._txtChartsUD_5.Name = "_txtChartsUD_5"
		Me._txtChartsUD_5.Size = New System.Drawing.Size(200, 21)
		Me._txtChartsUD_5.TabIndex = 85
		Me._vsePracPref_1.Controls.Add(Me._txtChartsUD_5)
		'
		'_lblLabel_75
		'
		Me._lblLabel_75.Location = New System.Drawing.Point(8, 294)
		Me._lblLabel_75.Name = "_lblLabel_75"
		Me._lblLabel_75.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_75.TabIndex = 86
		Me._vsePracPref_1.Controls.Add(Me._lblLabel_75)
		'
		'_lblLabel_74
		'
		Me._lblLabel_74.Location = New System.Drawing.Point(214, 294)
		Me._lblLabel_74.Name = "_lblLabel_74"
		Me._lblLabel_74.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_74.TabIndex = 87
		Me._vsePracPref_1.Controls.Add(Me._lblLabel_74)
		'
		'_lblLabel_73
		'
		Me._lblLabel_73.Location = New System.Drawing.Point(420, 294)
		Me._lblLabel_73.Name = "_lblLabel_73"
		Me._lblLabel_73.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_73.TabIndex = 88
		Me._vsePracPref_1.Controls.Add(Me._lblLabel_73)
		'
		'_lblLabel_31
		'
		Me._lblLabel_31.Location = New System.Drawing.Point(8, 320)
		Me._lblLabel_31.Name = "_lblLabel_31"
		Me._lblLabel_31.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_31.TabIndex = 89
		Me._vsePracPref_1.Controls.Add(Me._lblLabel_31)
		'
		'_lblLabel_2
		'
		Me._lblLabel_2.Location = New System.Drawing.Point(214, 320)
		Me._lblLabel_2.Name = "_lblLabel_2"
		Me._lblLabel_2.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_2.TabIndex = 90
		Me._vsePracPref_1.Controls.Add(Me._lblLabel_2)
		'
		'_lblLabel_3
		'
		Me._lblLabel_3.Location = New System.Drawing.Point(420, 320)
		Me._lblLabel_3.Name = "_lblLabel_3"
		Me._lblLabel_3.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_3.TabIndex = 91
		Me._vsePracPref_1.Controls.Add(Me._lblLabel_3)
		'
		'_lblLabel_0
		'
		Me._lblLabel_0.Location = New System.Drawing.Point(8, 346)
		Me._lblLabel_0.Name = "_lblLabel_0"
		Me._lblLabel_0.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_0.TabIndex = 92
		Me._vsePracPref_1.Controls.Add(Me._lblLabel_0)
		'
		'_lblLabel_1
		'
		Me._lblLabel_1.Location = New System.Drawing.Point(214, 346)
		Me._lblLabel_1.Name = "_lblLabel_1"
		Me._lblLabel_1.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_1.TabIndex = 93
		Me._vsePracPref_1.Controls.Add(Me._lblLabel_1)
		'
		'fraChart
		'
		Me.fraChart.Location = New System.Drawing.Point(420, 346)
		Me.fraChart.Name = "fraChart"
		Me.fraChart.Size = New System.Drawing.Size(200, 21)
		Me.fraChart.TabIndex = 94
		Me._vsePracPref_1.Controls.Add(Me.fraChart)
		'
		'sprChartRequire
		'
		Me.sprChartRequire.Location = New System.Drawing.Point(8, 372)
		Me.sprChartRequire.Name = "sprChartRequire"
		Me.sprChartRequire.Size = New System.Drawing.Size(620, 126)
		Me.sprChartRequire.TabIndex = 95
		Me._vsePracPref_1.Controls.Add(Me.sprChartRequire)
		'
		'cboReleaseInfo
		'
		Me.cboReleaseInfo.Location = New System.Drawing.Point(8, 502)
		Me.cboReleaseInfo.Name = "cboReleaseInfo"
		Me.cboReleaseInfo.Size = New System.Drawing.Size(200, 21)
		Me.cboReleaseInfo.TabIndex = 96
		Me._vsePracPref_1.Controls.Add(Me.cboReleaseInfo)
		'
		'_lblLabel_8
		'
		Me._lblLabel_8.Location = New System.Drawing.Point(214, 502)
		Me._lblLabel_8.Name = "_lblLabel_8"
		Me._lblLabel_8.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_8.TabIndex = 97
		Me._vsePracPref_1.Controls.Add(Me._lblLabel_8)
		'
		'_vsePracPref_2
		'
		Me._vsePracPref_2.AutoScroll = True
		Me._vsePracPref_2.Caption = "Scheduling"
		Me._vsePracPref_2.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_2.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_2.Name = "_vsePracPref_2"
		Me._vsePracPref_2.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_2.TabIndex = 2
		Me._vsePracPref_2.Text = "Scheduling"
		'
		'spnCheckFutureApptDays
		'
		Me.spnCheckFutureApptDays.Location = New System.Drawing.Point(8, 8)
		Me.spnCheckFutureApptDays.Name = "spnCheckFutureApptDays"
		Me.spnCheckFutureApptDays.Size = New System.Drawing.Size(200, 21)
		Me.spnCheckFutureApptDays.TabIndex = 98
		Me._vsePracPref_2.Controls.Add(Me.spnCheckFutureApptDays)
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(214, 8)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(200, 21)
		Me.Label6.TabIndex = 99
		Me._vsePracPref_2.Controls.Add(Me.Label6)
		'
		'chkAllowCheckinCancelAppts
		'
		Me.chkAllowCheckinCancelAppts.Location = New System.Drawing.Point(420, 8)
		Me.chkAllowCheckinCancelAppts.Name = "chkAllowCheckinCancelAppts"
		Me.chkAllowCheckinCancelAppts.Size = New System.Drawing.Size(200, 21)
		Me.chkAllowCheckinCancelAppts.TabIndex = 100
		Me._vsePracPref_2.Controls.Add(Me.chkAllowCheckinCancelAppts)
		'
		'chkDefRendFromPCPInd
		'
		Me.chkDefRendFromPCPInd.Location = New System.Drawing.Point(8, 34)
		Me.chkDefRendFromPCPInd.Name = "chkDefRendFromPCPInd"
		Me.chkDefRendFromPCPInd.Size = New System.Drawing.Size(200, 21)
		Me.chkDefRendFromPCPInd.TabIndex = 101
		Me._vsePracPref_2.Controls.Add(Me.chkDefRendFromPCPInd)
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(214, 34)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(200, 21)
		Me.Label7.TabIndex = 102
		Me._vsePracPref_2.Controls.Add(Me.Label7)
		'
		'chkEnableConflictCheckOverride
		'
		Me.chkEnableConflictCheckOverride.Location = New System.Drawing.Point(420, 34)
		Me.chkEnableConflictCheckOverride.Name = "chkEnableConflictCheckOverride"
		Me.chkEnableConflictCheckOverride.Size = New System.Drawing.Size(200, 21)
		Me.chkEnableConflictCheckOverride.TabIndex = 103
		Me._vsePracPref_2.Controls.Add(Me.chkEnableConflictCheckOverride)
		'
		'sprASUserDefined
		'
		Me.sprASUserDefined.Location = New System.Drawing.Point(8, 60)
		Me.sprASUserDefined.Name = "sprASUserDefined"
		Me.sprASUserDefined.Size = New System.Drawing.Size(620, 126)
		Me.sprASUserDefined.TabIndex = 104
		Me._vsePracPref_2.Controls.Add(Me.sprASUserDefined)
		'
		'_chkSchedViewOptions_0
		'
		Me._chkSchedViewOptions_0.Location = New System.Drawing.Point(8, 190)
		Me._chkSchedViewOptions_0.Name = "_chkSchedViewOptions_0"
		Me._chkSchedViewOptions_0.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedViewOptions_0.TabIndex = 105
		Me._vsePracPref_2.Controls.Add(Me._chkSchedViewOptions_0)
		'
		'_fraApptSched_5
		'
		Me._fraApptSched_5.Location = New System.Drawing.Point(214, 190)
		Me._fraApptSched_5.Name = "_fraApptSched_5"
		Me._fraApptSched_5.Size = New System.Drawing.Size(200, 21)
		Me._fraApptSched_5.TabIndex = 106
		Me._vsePracPref_2.Controls.Add(Me._fraApptSched_5)
		'
		'_chkSchedAppts_12
		'
		Me._chkSchedAppts_12.Location = New System.Drawing.Point(420, 190)
		Me._chkSchedAppts_12.Name = "_chkSchedAppts_12"
		Me._chkSchedAppts_12.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_12.TabIndex = 107
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_12)
		'
		'_chkSchedAppts_11
		'
		Me._chkSchedAppts_11.Location = New System.Drawing.Point(8, 216)
		Me._chkSchedAppts_11.Name = "_chkSchedAppts_11"
		Me._chkSchedAppts_11.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_11.TabIndex = 108
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_11)
		'
		'_chkSchedAppts_10
		'
		Me._chkSchedAppts_10.Location = New System.Drawing.Point(214, 216)
		Me._chkSchedAppts_10.Name = "_chkSchedAppts_10"
		Me._chkSchedAppts_10.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_10.TabIndex = 109
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_10)
		'
		'_chkSchedAppts_9
		'
		Me._chkSchedAppts_9.Location = New System.Drawing.Point(420, 216)
		Me._chkSchedAppts_9.Name = "_chkSchedAppts_9"
		Me._chkSchedAppts_9.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_9.TabIndex = 110
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_9)
		'
		'_chkSchedAppts_1
		'
		Me._chkSchedAppts_1.Location = New System.Drawing.Point(8, 242)
		Me._chkSchedAppts_1.Name = "_chkSchedAppts_1"
		Me._chkSchedAppts_1.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_1.TabIndex = 111
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_1)
		'
		'_chkSchedAppts_0
		'
		Me._chkSchedAppts_0.Location = New System.Drawing.Point(214, 242)
		Me._chkSchedAppts_0.Name = "_chkSchedAppts_0"
		Me._chkSchedAppts_0.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_0.TabIndex = 112
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_0)
		'
		'_chkSchedAppts_3
		'
		Me._chkSchedAppts_3.Location = New System.Drawing.Point(420, 242)
		Me._chkSchedAppts_3.Name = "_chkSchedAppts_3"
		Me._chkSchedAppts_3.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_3.TabIndex = 113
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_3)
		'
		'_chkSchedAppts_4
		'
		Me._chkSchedAppts_4.Location = New System.Drawing.Point(8, 268)
		Me._chkSchedAppts_4.Name = "_chkSchedAppts_4"
		Me._chkSchedAppts_4.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_4.TabIndex = 114
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_4)
		'
		'_chkSchedAppts_8
		'
		Me._chkSchedAppts_8.Location = New System.Drawing.Point(214, 268)
		Me._chkSchedAppts_8.Name = "_chkSchedAppts_8"
		Me._chkSchedAppts_8.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_8.TabIndex = 115
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_8)
		'
		'_chkSchedAppts_2
		'
		Me._chkSchedAppts_2.Location = New System.Drawing.Point(420, 268)
		Me._chkSchedAppts_2.Name = "_chkSchedAppts_2"
		Me._chkSchedAppts_2.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_2.TabIndex = 116
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_2)
		'
		'_chkSchedAppts_6
		'
		Me._chkSchedAppts_6.Location = New System.Drawing.Point(8, 294)
		Me._chkSchedAppts_6.Name = "_chkSchedAppts_6"
		Me._chkSchedAppts_6.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_6.TabIndex = 117
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_6)
		'
		'_chkSchedAppts_7
		'
		Me._chkSchedAppts_7.Location = New System.Drawing.Point(214, 294)
		Me._chkSchedAppts_7.Name = "_chkSchedAppts_7"
		Me._chkSchedAppts_7.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_7.TabIndex = 118
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_7)
		'
		'_chkSchedAppts_5
		'
		Me._chkSchedAppts_5.Location = New System.Drawing.Point(420, 294)
		Me._chkSchedAppts_5.Name = "_chkSchedAppts_5"
		Me._chkSchedAppts_5.Size = New System.Drawing.Size(200, 21)
		Me._chkSchedAppts_5.TabIndex = 119
		Me._vsePracPref_2.Controls.Add(Me._chkSchedAppts_5)
		'
		'_fraApptSched_4
		'
		Me._fraApptSched_4.Location = New System.Drawing.Point(8, 320)
		Me._fraApptSched_4.Name = "_fraApptSched_4"
		Me._fraApptSched_4.Size = New System.Drawing.Size(200, 21)
		Me._fraApptSched_4.TabIndex = 120
		Me._vsePracPref_2.Controls.Add(Me._fraApptSched_4)
		'
		'chkAllowIntervalOverride
		'
		Me.chkAllowIntervalOverride.Location = New System.Drawing.Point(214, 320)
		Me.chkAllowIntervalOverride.Name = "chkAllowIntervalOverride"
		Me.chkAllowIntervalOverride.Size = New System.Drawing.Size(200, 21)
		Me.chkAllowIntervalOverride.TabIndex = 121
		Me._vsePracPref_2.Controls.Add(Me.chkAllowIntervalOverride)
		'
		'_spnData_1
		'
		Me._spnData_1.Location = New System.Drawing.Point(420, 320)
		Me._spnData_1.Name = "_spnData_1"
		Me._spnData_1.Size = New System.Drawing.Size(200, 21)
		Me._spnData_1.TabIndex = 122
		Me._vsePracPref_2.Controls.Add(Me._spnData_1)
		'
		'cboDefApptReminder
		'
		Me.cboDefApptReminder.Location = New System.Drawing.Point(8, 346)
		Me.cboDefApptReminder.Name = "cboDefApptReminder"
		Me.cboDefApptReminder.Size = New System.Drawing.Size(200, 21)
		Me.cboDefApptReminder.TabIndex = 123
		Me._vsePracPref_2.Controls.Add(Me.cboDefApptReminder)
		'
		'cboInterval
		'
		Me.cboInterval.Location = New System.Drawing.Point(214, 346)
		Me.cboInterval.Name = "cboInterval"
		Me.cboInterval.Size = New System.Drawing.Size(200, 21)
		Me.cboInterval.TabIndex = 124
		Me._vsePracPref_2.Controls.Add(Me.cboInterval)
		'
		'cboDefStartTime
		'
		Me.cboDefStartTime.Location = New System.Drawing.Point(420, 346)
		Me.cboDefStartTime.Name = "cboDefStartTime"
		Me.cboDefStartTime.Size = New System.Drawing.Size(200, 21)
		Me.cboDefStartTime.TabIndex = 125
		Me._vsePracPref_2.Controls.Add(Me.cboDefStartTime)
		'
		'cboDefEndTime
		'
		Me.cboDefEndTime.Location = New System.Drawing.Point(8, 372)
		Me.cboDefEndTime.Name = "cboDefEndTime"
		Me.cboDefEndTime.Size = New System.Drawing.Size(200, 21)
		Me.cboDefEndTime.TabIndex = 126
		Me._vsePracPref_2.Controls.Add(Me.cboDefEndTime)
		'
		'_lblLabel_40
		'
		Me._lblLabel_40.Location = New System.Drawing.Point(214, 372)
		Me._lblLabel_40.Name = "_lblLabel_40"
		Me._lblLabel_40.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_40.TabIndex = 127
		Me._vsePracPref_2.Controls.Add(Me._lblLabel_40)
		'
		'_lblLabel_41
		'
		Me._lblLabel_41.Location = New System.Drawing.Point(420, 372)
		Me._lblLabel_41.Name = "_lblLabel_41"
		Me._lblLabel_41.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_41.TabIndex = 128
		Me._vsePracPref_2.Controls.Add(Me._lblLabel_41)
		'
		'_lblLabel_42
		'
		Me._lblLabel_42.Location = New System.Drawing.Point(8, 398)
		Me._lblLabel_42.Name = "_lblLabel_42"
		Me._lblLabel_42.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_42.TabIndex = 129
		Me._vsePracPref_2.Controls.Add(Me._lblLabel_42)
		'
		'_lblLabel_87
		'
		Me._lblLabel_87.Location = New System.Drawing.Point(214, 398)
		Me._lblLabel_87.Name = "_lblLabel_87"
		Me._lblLabel_87.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_87.TabIndex = 130
		Me._vsePracPref_2.Controls.Add(Me._lblLabel_87)
		'
		'_lblLabel_39
		'
		Me._lblLabel_39.Location = New System.Drawing.Point(420, 398)
		Me._lblLabel_39.Name = "_lblLabel_39"
		Me._lblLabel_39.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_39.TabIndex = 131
		Me._vsePracPref_2.Controls.Add(Me._lblLabel_39)
		'
		'_fraApptSched_3
		'
		Me._fraApptSched_3.Location = New System.Drawing.Point(8, 424)
		Me._fraApptSched_3.Name = "_fraApptSched_3"
		Me._fraApptSched_3.Size = New System.Drawing.Size(200, 21)
		Me._fraApptSched_3.TabIndex = 132
		Me._vsePracPref_2.Controls.Add(Me._fraApptSched_3)
		'
		'_chkASSrchAhead_3
		'
		Me._chkASSrchAhead_3.Location = New System.Drawing.Point(214, 424)
		Me._chkASSrchAhead_3.Name = "_chkASSrchAhead_3"
		Me._chkASSrchAhead_3.Size = New System.Drawing.Size(200, 21)
		Me._chkASSrchAhead_3.TabIndex = 133
		Me._vsePracPref_2.Controls.Add(Me._chkASSrchAhead_3)
		'
		'_chkASSrchAhead_2
		'
		Me._chkASSrchAhead_2.Location = New System.Drawing.Point(420, 424)
		Me._chkASSrchAhead_2.Name = "_chkASSrchAhead_2"
		Me._chkASSrchAhead_2.Size = New System.Drawing.Size(200, 21)
		Me._chkASSrchAhead_2.TabIndex = 134
		Me._vsePracPref_2.Controls.Add(Me._chkASSrchAhead_2)
		'
		'_chkASSrchAhead_0
		'
		Me._chkASSrchAhead_0.Location = New System.Drawing.Point(8, 450)
		Me._chkASSrchAhead_0.Name = "_chkASSrchAhead_0"
		Me._chkASSrchAhead_0.Size = New System.Drawing.Size(200, 21)
		Me._chkASSrchAhead_0.TabIndex = 135
		Me._vsePracPref_2.Controls.Add(Me._chkASSrchAhead_0)
		'
		'_chkASSrchAhead_1
		'
		Me._chkASSrchAhead_1.Location = New System.Drawing.Point(214, 450)
		Me._chkASSrchAhead_1.Name = "_chkASSrchAhead_1"
		Me._chkASSrchAhead_1.Size = New System.Drawing.Size(200, 21)
		Me._chkASSrchAhead_1.TabIndex = 136
		Me._vsePracPref_2.Controls.Add(Me._chkASSrchAhead_1)
		'
		'_fraApptSched_2
		'
		Me._fraApptSched_2.Location = New System.Drawing.Point(420, 450)
		Me._fraApptSched_2.Name = "_fraApptSched_2"
		Me._fraApptSched_2.Size = New System.Drawing.Size(200, 21)
		Me._fraApptSched_2.TabIndex = 137
		Me._vsePracPref_2.Controls.Add(Me._fraApptSched_2)
		'
		'sprASRequire
		'
		Me.sprASRequire.Location = New System.Drawing.Point(8, 476)
		Me.sprASRequire.Name = "sprASRequire"
		Me.sprASRequire.Size = New System.Drawing.Size(620, 126)
		Me.sprASRequire.TabIndex = 138
		Me._vsePracPref_2.Controls.Add(Me.sprASRequire)
		'
		'_vsePracPref_3
		'
		Me._vsePracPref_3.AutoScroll = True
		Me._vsePracPref_3.Caption = "Statements"
		Me._vsePracPref_3.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_3.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_3.Name = "_vsePracPref_3"
		Me._vsePracPref_3.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_3.TabIndex = 3
		Me._vsePracPref_3.Text = "Statements"
		'
		'_chkState_11
		'
		Me._chkState_11.Location = New System.Drawing.Point(8, 8)
		Me._chkState_11.Name = "_chkState_11"
		Me._chkState_11.Size = New System.Drawing.Size(200, 21)
		Me._chkState_11.TabIndex = 139
		Me._vsePracPref_3.Controls.Add(Me._chkState_11)
		'
		'_chkState_12
		'
		Me._chkState_12.Location = New System.Drawing.Point(214, 8)
		Me._chkState_12.Name = "_chkState_12"
		Me._chkState_12.Size = New System.Drawing.Size(200, 21)
		Me._chkState_12.TabIndex = 140
		Me._vsePracPref_3.Controls.Add(Me._chkState_12)
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(420, 8)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(200, 21)
		Me.Label8.TabIndex = 141
		Me._vsePracPref_3.Controls.Add(Me.Label8)
		'
		'Label10
		'
		Me.Label10.Location = New System.Drawing.Point(8, 34)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(200, 21)
		Me.Label10.TabIndex = 142
		Me._vsePracPref_3.Controls.Add(Me.Label10)
		'
		'imgPPCheck
		'
		Me.imgPPCheck.Location = New System.Drawing.Point(214, 34)
		Me.imgPPCheck.Name = "imgPPCheck"
		Me.imgPPCheck.Size = New System.Drawing.Size(200, 21)
		Me.imgPPCheck.TabIndex = 143
		Me._vsePracPref_3.Controls.Add(Me.imgPPCheck)
		'
		'imgPPAmerExp
		'
		Me.imgPPAmerExp.Location = New System.Drawing.Point(420, 34)
		Me.imgPPAmerExp.Name = "imgPPAmerExp"
		Me.imgPPAmerExp.Size = New System.Drawing.Size(200, 21)
		Me.imgPPAmerExp.TabIndex = 144
		Me._vsePracPref_3.Controls.Add(Me.imgPPAmerExp)
		'
		'Label11
		'
		Me.Label11.Location = New System.Drawing.Point(8, 60)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(200, 21)
		Me.Label11.TabIndex = 145
		Me._vsePracPref_3.Controls.Add(Me.Label11)
		'
		'imgPPMstrCard
		'
		Me.imgPPMstrCard.Location = New System.Drawing.Point(214, 60)
		Me.imgPPMstrCard.Name = "imgPPMstrCard"
		Me.imgPPMstrCard.Size = New System.Drawing.Size(200, 21)
		Me.imgPPMstrCard.TabIndex = 146
		Me._vsePracPref_3.Controls.Add(Me.imgPPMstrCard)
		'
		'Label12
		'
		Me.Label12.Location = New System.Drawing.Point(420, 60)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(200, 21)
		Me.Label12.TabIndex = 147
		Me._vsePracPref_3.Controls.Add(Me.Label12)
		'
		'imgPPDiscover
		'
		Me.imgPPDiscover.Location = New System.Drawing.Point(8, 86)
		Me.imgPPDiscover.Name = "imgPPDiscover"
		Me.imgPPDiscover.Size = New System.Drawing.Size(200, 21)
		Me.imgPPDiscover.TabIndex = 148
		Me._vsePracPref_3.Controls.Add(Me.imgPPDiscover)
		'
		'Label13
		'
		Me.Label13.Location = New System.Drawing.Point(214, 86)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(200, 21)
		Me.Label13.TabIndex = 149
		Me._vsePracPref_3.Controls.Add(Me.Label13)
		'
		'Label22
		'
		Me.Label22.Location = New System.Drawing.Point(420, 86)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(200, 21)
		Me.Label22.TabIndex = 150
		Me._vsePracPref_3.Controls.Add(Me.Label22)
		'
		'chkETPartialCredit
		'
		Me.chkETPartialCredit.Location = New System.Drawing.Point(8, 112)
		Me.chkETPartialCredit.Name = "chkETPartialCredit"
		Me.chkETPartialCredit.Size = New System.Drawing.Size(200, 21)
		Me.chkETPartialCredit.TabIndex = 151
		Me._vsePracPref_3.Controls.Add(Me.chkETPartialCredit)
		'
		'txtMaxAmt
		'
		Me.txtMaxAmt.Location = New System.Drawing.Point(214, 112)
		Me.txtMaxAmt.Name = "txtMaxAmt"
		Me.txtMaxAmt.Size = New System.Drawing.Size(200, 21)
		Me.txtMaxAmt.TabIndex = 152
		Me._vsePracPref_3.Controls.Add(Me.txtMaxAmt)
		'
		'lblOptikPayTran
		'
		Me.lblOptikPayTran.Location = New System.Drawing.Point(420, 112)
		Me.lblOptikPayTran.Name = "lblOptikPayTran"
		Me.lblOptikPayTran.Size = New System.Drawing.Size(200, 21)
		Me.lblOptikPayTran.TabIndex = 153
		Me._vsePracPref_3.Controls.Add(Me.lblOptikPayTran)
		'
		'chkSuppressSSN
		'
		Me.chkSuppressSSN.Location = New System.Drawing.Point(8, 138)
		Me.chkSuppressSSN.Name = "chkSuppressSSN"
		Me.chkSuppressSSN.Size = New System.Drawing.Size(200, 21)
		Me.chkSuppressSSN.TabIndex = 154
		Me._vsePracPref_3.Controls.Add(Me.chkSuppressSSN)
		'
		'chkOmitInProgresEncStmnt
		'
		Me.chkOmitInProgresEncStmnt.Location = New System.Drawing.Point(214, 138)
		Me.chkOmitInProgresEncStmnt.Name = "chkOmitInProgresEncStmnt"
		Me.chkOmitInProgresEncStmnt.Size = New System.Drawing.Size(200, 21)
		Me.chkOmitInProgresEncStmnt.TabIndex = 155
		Me._vsePracPref_3.Controls.Add(Me.chkOmitInProgresEncStmnt)
		'
		'_chkState_10
		'
		Me._chkState_10.Location = New System.Drawing.Point(420, 138)
		Me._chkState_10.Name = "_chkState_10"
		Me._chkState_10.Size = New System.Drawing.Size(200, 21)
		Me._chkState_10.TabIndex = 156
		Me._vsePracPref_3.Controls.Add(Me._chkState_10)
		'
		'_chkState_9
		'
		Me._chkState_9.Location = New System.Drawing.Point(8, 164)
		Me._chkState_9.Name = "_chkState_9"
		Me._chkState_9.Size = New System.Drawing.Size(200, 21)
		Me._chkState_9.TabIndex = 157
		Me._vsePracPref_3.Controls.Add(Me._chkState_9)
		'
		'_chkState_4
		'
		Me._chkState_4.Location = New System.Drawing.Point(214, 164)
		Me._chkState_4.Name = "_chkState_4"
		Me._chkState_4.Size = New System.Drawing.Size(200, 21)
		Me._chkState_4.TabIndex = 158
		Me._vsePracPref_3.Controls.Add(Me._chkState_4)
		'
		'txtStmtCountDollar
		'
		Me.txtStmtCountDollar.Location = New System.Drawing.Point(420, 164)
		Me.txtStmtCountDollar.Name = "txtStmtCountDollar"
		Me.txtStmtCountDollar.Size = New System.Drawing.Size(200, 21)
		Me.txtStmtCountDollar.TabIndex = 159
		Me._vsePracPref_3.Controls.Add(Me.txtStmtCountDollar)
		'
		'txtStmtCountPercent
		'
		Me.txtStmtCountPercent.Location = New System.Drawing.Point(8, 190)
		Me.txtStmtCountPercent.Name = "txtStmtCountPercent"
		Me.txtStmtCountPercent.Size = New System.Drawing.Size(200, 21)
		Me.txtStmtCountPercent.TabIndex = 160
		Me._vsePracPref_3.Controls.Add(Me.txtStmtCountPercent)
		'
		'fraStatementCounter
		'
		Me.fraStatementCounter.Location = New System.Drawing.Point(214, 190)
		Me.fraStatementCounter.Name = "fraStatementCounter"
		Me.fraStatementCounter.Size = New System.Drawing.Size(200, 21)
		Me.fraStatementCounter.TabIndex = 161
		Me._vsePracPref_3.Controls.Add(Me.fraStatementCounter)
		'
		'_chkState_2
		'
		Me._chkState_2.Location = New System.Drawing.Point(420, 190)
		Me._chkState_2.Name = "_chkState_2"
		Me._chkState_2.Size = New System.Drawing.Size(200, 21)
		Me._chkState_2.TabIndex = 162
		Me._vsePracPref_3.Controls.Add(Me._chkState_2)
		'
		'_chkState_1
		'
		Me._chkState_1.Location = New System.Drawing.Point(8, 216)
		Me._chkState_1.Name = "_chkState_1"
		Me._chkState_1.Size = New System.Drawing.Size(200, 21)
		Me._chkState_1.TabIndex = 163
		Me._vsePracPref_3.Controls.Add(Me._chkState_1)
		'
		'chkPrefixPrac
		'
		Me.chkPrefixPrac.Location = New System.Drawing.Point(214, 216)
		Me.chkPrefixPrac.Name = "chkPrefixPrac"
		Me.chkPrefixPrac.Size = New System.Drawing.Size(200, 21)
		Me.chkPrefixPrac.TabIndex = 164
		Me._vsePracPref_3.Controls.Add(Me.chkPrefixPrac)
		'
		'chkStmtRemitPhone
		'
		Me.chkStmtRemitPhone.Location = New System.Drawing.Point(420, 216)
		Me.chkStmtRemitPhone.Name = "chkStmtRemitPhone"
		Me.chkStmtRemitPhone.Size = New System.Drawing.Size(200, 21)
		Me.chkStmtRemitPhone.TabIndex = 165
		Me._vsePracPref_3.Controls.Add(Me.chkStmtRemitPhone)
		'
		'_spnData_12
		'
		Me._spnData_12.Location = New System.Drawing.Point(8, 242)
		Me._spnData_12.Name = "_spnData_12"
		Me._spnData_12.Size = New System.Drawing.Size(200, 21)
		Me._spnData_12.TabIndex = 166
		Me._vsePracPref_3.Controls.Add(Me._spnData_12)
		'
		'_spnData_13
		'
		Me._spnData_13.Location = New System.Drawing.Point(214, 242)
		Me._spnData_13.Name = "_spnData_13"
		Me._spnData_13.Size = New System.Drawing.Size(200, 21)
		Me._spnData_13.TabIndex = 167
		Me._vsePracPref_3.Controls.Add(Me._spnData_13)
		'
		'_lblInfo_20
		'
		Me._lblInfo_20.Location = New System.Drawing.Point(420, 242)
		Me._lblInfo_20.Name = "_lblInfo_20"
		Me._lblInfo_20.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_20.TabIndex = 168
		Me._vsePracPref_3.Controls.Add(Me._lblInfo_20)
		'
		'_lblInfo_21
		'
		Me._lblInfo_21.Location = New System.Drawing.Point(8, 268)
		Me._lblInfo_21.Name = "_lblInfo_21"
		Me._lblInfo_21.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_21.TabIndex = 169
		Me._vsePracPref_3.Controls.Add(Me._lblInfo_21)
		'
		'fraStmtDays
		'
		Me.fraStmtDays.Location = New System.Drawing.Point(214, 268)
		Me.fraStmtDays.Name = "fraStmtDays"
		Me.fraStmtDays.Size = New System.Drawing.Size(200, 21)
		Me.fraStmtDays.TabIndex = 170
		Me._vsePracPref_3.Controls.Add(Me.fraStmtDays)
		'
		'chkVoidCharge
		'
		Me.chkVoidCharge.Location = New System.Drawing.Point(420, 268)
		Me.chkVoidCharge.Name = "chkVoidCharge"
		Me.chkVoidCharge.Size = New System.Drawing.Size(200, 21)
		Me.chkVoidCharge.TabIndex = 171
		Me._vsePracPref_3.Controls.Add(Me.chkVoidCharge)
		'
		'chkExcludeZeroEncounter
		'
		Me.chkExcludeZeroEncounter.Location = New System.Drawing.Point(8, 294)
		Me.chkExcludeZeroEncounter.Name = "chkExcludeZeroEncounter"
		Me.chkExcludeZeroEncounter.Size = New System.Drawing.Size(200, 21)
		Me.chkExcludeZeroEncounter.TabIndex = 172
		Me._vsePracPref_3.Controls.Add(Me.chkExcludeZeroEncounter)
		'
		'chkShowPhoneNumber
		'
		Me.chkShowPhoneNumber.Location = New System.Drawing.Point(214, 294)
		Me.chkShowPhoneNumber.Name = "chkShowPhoneNumber"
		Me.chkShowPhoneNumber.Size = New System.Drawing.Size(200, 21)
		Me.chkShowPhoneNumber.TabIndex = 173
		Me._vsePracPref_3.Controls.Add(Me.chkShowPhoneNumber)
		'
		'chkShowLastStatement
		'
		Me.chkShowLastStatement.Location = New System.Drawing.Point(420, 294)
		Me.chkShowLastStatement.Name = "chkShowLastStatement"
		Me.chkShowLastStatement.Size = New System.Drawing.Size(200, 21)
		Me.chkShowLastStatement.TabIndex = 174
		Me._vsePracPref_3.Controls.Add(Me.chkShowLastStatement)
		'
		'chkShowVisitNumber
		'
		Me.chkShowVisitNumber.Location = New System.Drawing.Point(8, 320)
		Me.chkShowVisitNumber.Name = "chkShowVisitNumber"
		Me.chkShowVisitNumber.Size = New System.Drawing.Size(200, 21)
		Me.chkShowVisitNumber.TabIndex = 175
		Me._vsePracPref_3.Controls.Add(Me.chkShowVisitNumber)
		'
		'cmdLateFee
		'
		Me.cmdLateFee.Location = New System.Drawing.Point(214, 320)
		Me.cmdLateFee.Name = "cmdLateFee"
		Me.cmdLateFee.Size = New System.Drawing.Size(200, 21)
		Me.cmdLateFee.TabIndex = 176
		Me._vsePracPref_3.Controls.Add(Me.cmdLateFee)
		'
		'_chkState_8
		'
		Me._chkState_8.Location = New System.Drawing.Point(420, 320)
		Me._chkState_8.Name = "_chkState_8"
		Me._chkState_8.Size = New System.Drawing.Size(200, 21)
		Me._chkState_8.TabIndex = 177
		Me._vsePracPref_3.Controls.Add(Me._chkState_8)
		'
		'_chkState_7
		'
		Me._chkState_7.Location = New System.Drawing.Point(8, 346)
		Me._chkState_7.Name = "_chkState_7"
		Me._chkState_7.Size = New System.Drawing.Size(200, 21)
		Me._chkState_7.TabIndex = 178
		Me._vsePracPref_3.Controls.Add(Me._chkState_7)
		'
		'chkForceStmtInd
		'
		Me.chkForceStmtInd.Location = New System.Drawing.Point(214, 346)
		Me.chkForceStmtInd.Name = "chkForceStmtInd"
		Me.chkForceStmtInd.Size = New System.Drawing.Size(200, 21)
		Me.chkForceStmtInd.TabIndex = 179
		Me._vsePracPref_3.Controls.Add(Me.chkForceStmtInd)
		'
		'_chkState_5
		'
		Me._chkState_5.Location = New System.Drawing.Point(420, 346)
		Me._chkState_5.Name = "_chkState_5"
		Me._chkState_5.Size = New System.Drawing.Size(200, 21)
		Me._chkState_5.TabIndex = 180
		Me._vsePracPref_3.Controls.Add(Me._chkState_5)
		'
		'_chkState_6
		'
		Me._chkState_6.Location = New System.Drawing.Point(8, 372)
		Me._chkState_6.Name = "_chkState_6"
		Me._chkState_6.Size = New System.Drawing.Size(200, 21)
		Me._chkState_6.TabIndex = 181
		Me._vsePracPref_3.Controls.Add(Me._chkState_6)
		'
		'txtStateUD2
		'
		Me.txtStateUD2.Location = New System.Drawing.Point(214, 372)
		Me.txtStateUD2.Name = "txtStateUD2"
		Me.txtStateUD2.Size = New System.Drawing.Size(200, 21)
		Me.txtStateUD2.TabIndex = 182
		Me._vsePracPref_3.Controls.Add(Me.txtStateUD2)
		'
		'_chkState_0
		'
		Me._chkState_0.Location = New System.Drawing.Point(420, 372)
		Me._chkState_0.Name = "_chkState_0"
		Me._chkState_0.Size = New System.Drawing.Size(200, 21)
		Me._chkState_0.TabIndex = 183
		Me._vsePracPref_3.Controls.Add(Me._chkState_0)
		'
		'_chkState_3
		'
		Me._chkState_3.Location = New System.Drawing.Point(8, 398)
		Me._chkState_3.Name = "_chkState_3"
		Me._chkState_3.Size = New System.Drawing.Size(200, 21)
		Me._chkState_3.TabIndex = 184
		Me._vsePracPref_3.Controls.Add(Me._chkState_3)
		'
		'_optBal_0
		'
		Me._optBal_0.Location = New System.Drawing.Point(214, 398)
		Me._optBal_0.Name = "_optBal_0"
		Me._optBal_0.Size = New System.Drawing.Size(200, 21)
		Me._optBal_0.TabIndex = 185
		Me._vsePracPref_3.Controls.Add(Me._optBal_0)
		'
		'_optBal_1
		'
		Me._optBal_1.Location = New System.Drawing.Point(420, 398)
		Me._optBal_1.Name = "_optBal_1"
		Me._optBal_1.Size = New System.Drawing.Size(200, 21)
		Me._optBal_1.TabIndex = 186
		Me._vsePracPref_3.Controls.Add(Me._optBal_1)
		'
		'_optBreak_0
		'
		Me._optBreak_0.Location = New System.Drawing.Point(8, 424)
		Me._optBreak_0.Name = "_optBreak_0"
		Me._optBreak_0.Size = New System.Drawing.Size(200, 21)
		Me._optBreak_0.TabIndex = 187
		Me._vsePracPref_3.Controls.Add(Me._optBreak_0)
		'
		'_optBreak_1
		'
		Me._optBreak_1.Location = New System.Drawing.Point(214, 424)
		Me._optBreak_1.Name = "_optBreak_1"
		Me._optBreak_1.Size = New System.Drawing.Size(200, 21)
		Me._optBreak_1.TabIndex = 188
		Me._vsePracPref_3.Controls.Add(Me._optBreak_1)
		'
		'_fraStmtBreak_1
		'
		Me._fraStmtBreak_1.Location = New System.Drawing.Point(420, 424)
		Me._fraStmtBreak_1.Name = "_fraStmtBreak_1"
		Me._fraStmtBreak_1.Size = New System.Drawing.Size(200, 21)
		Me._fraStmtBreak_1.TabIndex = 189
		Me._vsePracPref_3.Controls.Add(Me._fraStmtBreak_1)
		'
		'txtStateUD1
		'
		Me.txtStateUD1.Location = New System.Drawing.Point(8, 450)
		Me.txtStateUD1.Name = "txtStateUD1"
		Me.txtStateUD1.Size = New System.Drawing.Size(200, 21)
		Me.txtStateUD1.TabIndex = 190
		Me._vsePracPref_3.Controls.Add(Me.txtStateUD1)
		'
		'txtMinAmt
		'
		Me.txtMinAmt.Location = New System.Drawing.Point(214, 450)
		Me.txtMinAmt.Name = "txtMinAmt"
		Me.txtMinAmt.Size = New System.Drawing.Size(200, 21)
		Me.txtMinAmt.TabIndex = 191
		Me._vsePracPref_3.Controls.Add(Me.txtMinAmt)
		'
		'txtStateUD3
		'
		Me.txtStateUD3.Location = New System.Drawing.Point(420, 450)
		Me.txtStateUD3.Name = "txtStateUD3"
		Me.txtStateUD3.Size = New System.Drawing.Size(200, 21)
		Me.txtStateUD3.TabIndex = 192
		Me._vsePracPref_3.Controls.Add(Me.txtStateUD3)
		'
		'cboStmtAging
		'
		Me.cboStmtAging.Location = New System.Drawing.Point(8, 476)
		Me.cboStmtAging.Name = "cboStmtAging"
		Me.cboStmtAging.Size = New System.Drawing.Size(200, 21)
		Me.cboStmtAging.TabIndex = 193
		Me._vsePracPref_3.Controls.Add(Me.cboStmtAging)
		'
		'cboSort
		'
		Me.cboSort.Location = New System.Drawing.Point(214, 476)
		Me.cboSort.Name = "cboSort"
		Me.cboSort.Size = New System.Drawing.Size(200, 21)
		Me.cboSort.TabIndex = 194
		Me._vsePracPref_3.Controls.Add(Me.cboSort)
		'
		'cboDngMsgMstr
		'
		Me.cboDngMsgMstr.Location = New System.Drawing.Point(420, 476)
		Me.cboDngMsgMstr.Name = "cboDngMsgMstr"
		Me.cboDngMsgMstr.Size = New System.Drawing.Size(200, 21)
		Me.cboDngMsgMstr.TabIndex = 195
		Me._vsePracPref_3.Controls.Add(Me.cboDngMsgMstr)
		'
		'cboPrintOne
		'
		Me.cboPrintOne.Location = New System.Drawing.Point(8, 502)
		Me.cboPrintOne.Name = "cboPrintOne"
		Me.cboPrintOne.Size = New System.Drawing.Size(200, 21)
		Me.cboPrintOne.TabIndex = 196
		Me._vsePracPref_3.Controls.Add(Me.cboPrintOne)
		'
		'_lblLabel_59
		'
		Me._lblLabel_59.Location = New System.Drawing.Point(214, 502)
		Me._lblLabel_59.Name = "_lblLabel_59"
		Me._lblLabel_59.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_59.TabIndex = 197
		Me._vsePracPref_3.Controls.Add(Me._lblLabel_59)
		'
		'_lblLabel_16
		'
		Me._lblLabel_16.Location = New System.Drawing.Point(420, 502)
		Me._lblLabel_16.Name = "_lblLabel_16"
		Me._lblLabel_16.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_16.TabIndex = 198
		Me._vsePracPref_3.Controls.Add(Me._lblLabel_16)
		'
		'_lblLabel_14
		'
		Me._lblLabel_14.Location = New System.Drawing.Point(8, 528)
		Me._lblLabel_14.Name = "_lblLabel_14"
		Me._lblLabel_14.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_14.TabIndex = 199
		Me._vsePracPref_3.Controls.Add(Me._lblLabel_14)
		'
		'_lblInfo_7
		'
		Me._lblInfo_7.Location = New System.Drawing.Point(214, 528)
		Me._lblInfo_7.Name = "_lblInfo_7"
		Me._lblInfo_7.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_7.TabIndex = 200
		Me._vsePracPref_3.Controls.Add(Me._lblInfo_7)
		'
		'_lblLabel_30
		'
		Me._lblLabel_30.Location = New System.Drawing.Point(420, 528)
		Me._lblLabel_30.Name = "_lblLabel_30"
		Me._lblLabel_30.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_30.TabIndex = 201
		Me._vsePracPref_3.Controls.Add(Me._lblLabel_30)
		'
		'_lblLabel_43
		'
		Me._lblLabel_43.Location = New System.Drawing.Point(8, 554)
		Me._lblLabel_43.Name = "_lblLabel_43"
		Me._lblLabel_43.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_43.TabIndex = 202
		Me._vsePracPref_3.Controls.Add(Me._lblLabel_43)
		'
		'_lblLabel_44
		'
		Me._lblLabel_44.Location = New System.Drawing.Point(214, 554)
		Me._lblLabel_44.Name = "_lblLabel_44"
		Me._lblLabel_44.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_44.TabIndex = 203
		Me._vsePracPref_3.Controls.Add(Me._lblLabel_44)
		'
		'_lblInfo_0
		'
		Me._lblInfo_0.Location = New System.Drawing.Point(420, 554)
		Me._lblInfo_0.Name = "_lblInfo_0"
		Me._lblInfo_0.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_0.TabIndex = 204
		Me._vsePracPref_3.Controls.Add(Me._lblInfo_0)
		'
		'_lblInfo_2
		'
		Me._lblInfo_2.Location = New System.Drawing.Point(8, 580)
		Me._lblInfo_2.Name = "_lblInfo_2"
		Me._lblInfo_2.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_2.TabIndex = 205
		Me._vsePracPref_3.Controls.Add(Me._lblInfo_2)
		'
		'_Line1_4
		'
		Me._Line1_4.Location = New System.Drawing.Point(214, 580)
		Me._Line1_4.Name = "_Line1_4"
		Me._Line1_4.Size = New System.Drawing.Size(200, 21)
		Me._Line1_4.TabIndex = 206
		Me._vsePracPref_3.Controls.Add(Me._Line1_4)
		'
		'_Line1_5
		'
		Me._Line1_5.Location = New System.Drawing.Point(420, 580)
		Me._Line1_5.Name = "_Line1_5"
		Me._Line1_5.Size = New System.Drawing.Size(200, 21)
		Me._Line1_5.TabIndex = 207
		Me._vsePracPref_3.Controls.Add(Me._Line1_5)
		'
		'_vsePracPref_4
		'
		Me._vsePracPref_4.AutoScroll = True
		Me._vsePracPref_4.Caption = "Invoices"
		Me._vsePracPref_4.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_4.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_4.Name = "_vsePracPref_4"
		Me._vsePracPref_4.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_4.TabIndex = 4
		Me._vsePracPref_4.Text = "Invoices"
		'
		'_chkInvoice_5
		'
		Me._chkInvoice_5.Location = New System.Drawing.Point(8, 8)
		Me._chkInvoice_5.Name = "_chkInvoice_5"
		Me._chkInvoice_5.Size = New System.Drawing.Size(200, 21)
		Me._chkInvoice_5.TabIndex = 208
		Me._vsePracPref_4.Controls.Add(Me._chkInvoice_5)
		'
		'_chkInvoice_4
		'
		Me._chkInvoice_4.Location = New System.Drawing.Point(214, 8)
		Me._chkInvoice_4.Name = "_chkInvoice_4"
		Me._chkInvoice_4.Size = New System.Drawing.Size(200, 21)
		Me._chkInvoice_4.TabIndex = 209
		Me._vsePracPref_4.Controls.Add(Me._chkInvoice_4)
		'
		'_chkInvoice_1
		'
		Me._chkInvoice_1.Location = New System.Drawing.Point(420, 8)
		Me._chkInvoice_1.Name = "_chkInvoice_1"
		Me._chkInvoice_1.Size = New System.Drawing.Size(200, 21)
		Me._chkInvoice_1.TabIndex = 210
		Me._vsePracPref_4.Controls.Add(Me._chkInvoice_1)
		'
		'txtInvUD2
		'
		Me.txtInvUD2.Location = New System.Drawing.Point(8, 34)
		Me.txtInvUD2.Name = "txtInvUD2"
		Me.txtInvUD2.Size = New System.Drawing.Size(200, 21)
		Me.txtInvUD2.TabIndex = 211
		Me._vsePracPref_4.Controls.Add(Me.txtInvUD2)
		'
		'_chkInvoice_3
		'
		Me._chkInvoice_3.Location = New System.Drawing.Point(214, 34)
		Me._chkInvoice_3.Name = "_chkInvoice_3"
		Me._chkInvoice_3.Size = New System.Drawing.Size(200, 21)
		Me._chkInvoice_3.TabIndex = 212
		Me._vsePracPref_4.Controls.Add(Me._chkInvoice_3)
		'
		'_chkInvoice_2
		'
		Me._chkInvoice_2.Location = New System.Drawing.Point(420, 34)
		Me._chkInvoice_2.Name = "_chkInvoice_2"
		Me._chkInvoice_2.Size = New System.Drawing.Size(200, 21)
		Me._chkInvoice_2.TabIndex = 213
		Me._vsePracPref_4.Controls.Add(Me._chkInvoice_2)
		'
		'_chkInvoice_0
		'
		Me._chkInvoice_0.Location = New System.Drawing.Point(8, 60)
		Me._chkInvoice_0.Name = "_chkInvoice_0"
		Me._chkInvoice_0.Size = New System.Drawing.Size(200, 21)
		Me._chkInvoice_0.TabIndex = 214
		Me._vsePracPref_4.Controls.Add(Me._chkInvoice_0)
		'
		'txtInvUD1
		'
		Me.txtInvUD1.Location = New System.Drawing.Point(214, 60)
		Me.txtInvUD1.Name = "txtInvUD1"
		Me.txtInvUD1.Size = New System.Drawing.Size(200, 21)
		Me.txtInvUD1.TabIndex = 215
		Me._vsePracPref_4.Controls.Add(Me.txtInvUD1)
		'
		'txtMinInvAmt
		'
		Me.txtMinInvAmt.Location = New System.Drawing.Point(420, 60)
		Me.txtMinInvAmt.Name = "txtMinInvAmt"
		Me.txtMinInvAmt.Size = New System.Drawing.Size(200, 21)
		Me.txtMinInvAmt.TabIndex = 216
		Me._vsePracPref_4.Controls.Add(Me.txtMinInvAmt)
		'
		'cboInvoiceSort
		'
		Me.cboInvoiceSort.Location = New System.Drawing.Point(8, 86)
		Me.cboInvoiceSort.Name = "cboInvoiceSort"
		Me.cboInvoiceSort.Size = New System.Drawing.Size(200, 21)
		Me.cboInvoiceSort.TabIndex = 217
		Me._vsePracPref_4.Controls.Add(Me.cboInvoiceSort)
		'
		'_lblInfo_15
		'
		Me._lblInfo_15.Location = New System.Drawing.Point(214, 86)
		Me._lblInfo_15.Name = "_lblInfo_15"
		Me._lblInfo_15.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_15.TabIndex = 218
		Me._vsePracPref_4.Controls.Add(Me._lblInfo_15)
		'
		'_lblInfo_6
		'
		Me._lblInfo_6.Location = New System.Drawing.Point(420, 86)
		Me._lblInfo_6.Name = "_lblInfo_6"
		Me._lblInfo_6.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_6.TabIndex = 219
		Me._vsePracPref_4.Controls.Add(Me._lblInfo_6)
		'
		'_lblInfo_4
		'
		Me._lblInfo_4.Location = New System.Drawing.Point(8, 112)
		Me._lblInfo_4.Name = "_lblInfo_4"
		Me._lblInfo_4.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_4.TabIndex = 220
		Me._vsePracPref_4.Controls.Add(Me._lblInfo_4)
		'
		'_lblInfo_5
		'
		Me._lblInfo_5.Location = New System.Drawing.Point(214, 112)
		Me._lblInfo_5.Name = "_lblInfo_5"
		Me._lblInfo_5.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_5.TabIndex = 221
		Me._vsePracPref_4.Controls.Add(Me._lblInfo_5)
		'
		'_lblInfo_3
		'
		Me._lblInfo_3.Location = New System.Drawing.Point(420, 112)
		Me._lblInfo_3.Name = "_lblInfo_3"
		Me._lblInfo_3.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_3.TabIndex = 222
		Me._vsePracPref_4.Controls.Add(Me._lblInfo_3)
		'
		'_lblInfo_1
		'
		Me._lblInfo_1.Location = New System.Drawing.Point(8, 138)
		Me._lblInfo_1.Name = "_lblInfo_1"
		Me._lblInfo_1.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_1.TabIndex = 223
		Me._vsePracPref_4.Controls.Add(Me._lblInfo_1)
		'
		'_vsePracPref_5
		'
		Me._vsePracPref_5.AutoScroll = True
		Me._vsePracPref_5.Caption = "Item Billing"
		Me._vsePracPref_5.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_5.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_5.Name = "_vsePracPref_5"
		Me._vsePracPref_5.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_5.TabIndex = 5
		Me._vsePracPref_5.Text = "Item Billing"
		'
		'grpOMFluSeason
		'
		Me.grpOMFluSeason.Location = New System.Drawing.Point(8, 8)
		Me.grpOMFluSeason.Name = "grpOMFluSeason"
		Me.grpOMFluSeason.Size = New System.Drawing.Size(200, 21)
		Me.grpOMFluSeason.TabIndex = 224
		Me._vsePracPref_5.Controls.Add(Me.grpOMFluSeason)
		'
		'lblOMEndFluSeason
		'
		Me.lblOMEndFluSeason.Location = New System.Drawing.Point(214, 8)
		Me.lblOMEndFluSeason.Name = "lblOMEndFluSeason"
		Me.lblOMEndFluSeason.Size = New System.Drawing.Size(200, 21)
		Me.lblOMEndFluSeason.TabIndex = 225
		Me._vsePracPref_5.Controls.Add(Me.lblOMEndFluSeason)
		'
		'cboOMFluSeasonEnd
		'
		Me.cboOMFluSeasonEnd.Location = New System.Drawing.Point(420, 8)
		Me.cboOMFluSeasonEnd.Name = "cboOMFluSeasonEnd"
		Me.cboOMFluSeasonEnd.Size = New System.Drawing.Size(200, 21)
		Me.cboOMFluSeasonEnd.TabIndex = 226
		Me._vsePracPref_5.Controls.Add(Me.cboOMFluSeasonEnd)
		'
		'lblOMStartFluSeason
		'
		Me.lblOMStartFluSeason.Location = New System.Drawing.Point(8, 34)
		Me.lblOMStartFluSeason.Name = "lblOMStartFluSeason"
		Me.lblOMStartFluSeason.Size = New System.Drawing.Size(200, 21)
		Me.lblOMStartFluSeason.TabIndex = 227
		Me._vsePracPref_5.Controls.Add(Me.lblOMStartFluSeason)
		'
		'cboOMFluSeasonStart
		'
		Me.cboOMFluSeasonStart.Location = New System.Drawing.Point(214, 34)
		Me.cboOMFluSeasonStart.Name = "cboOMFluSeasonStart"
		Me.cboOMFluSeasonStart.Size = New System.Drawing.Size(200, 21)
		Me.cboOMFluSeasonStart.TabIndex = 228
		Me._vsePracPref_5.Controls.Add(Me.cboOMFluSeasonStart)
		'
		'_lblState_9
		'
		Me._lblState_9.Location = New System.Drawing.Point(420, 34)
		Me._lblState_9.Name = "_lblState_9"
		Me._lblState_9.Size = New System.Drawing.Size(200, 21)
		Me._lblState_9.TabIndex = 229
		Me._vsePracPref_5.Controls.Add(Me._lblState_9)
		'
		'_lblState_4
		'
		Me._lblState_4.Location = New System.Drawing.Point(8, 60)
		Me._lblState_4.Name = "_lblState_4"
		Me._lblState_4.Size = New System.Drawing.Size(200, 21)
		Me._lblState_4.TabIndex = 230
		Me._vsePracPref_5.Controls.Add(Me._lblState_4)
		'
		'cboAccountRcptBottom
		'
		Me.cboAccountRcptBottom.Location = New System.Drawing.Point(214, 60)
		Me.cboAccountRcptBottom.Name = "cboAccountRcptBottom"
		Me.cboAccountRcptBottom.Size = New System.Drawing.Size(200, 21)
		Me.cboAccountRcptBottom.TabIndex = 231
		Me._vsePracPref_5.Controls.Add(Me.cboAccountRcptBottom)
		'
		'_chkBillMod_2
		'
		Me._chkBillMod_2.Location = New System.Drawing.Point(420, 60)
		Me._chkBillMod_2.Name = "_chkBillMod_2"
		Me._chkBillMod_2.Size = New System.Drawing.Size(200, 21)
		Me._chkBillMod_2.TabIndex = 232
		Me._vsePracPref_5.Controls.Add(Me._chkBillMod_2)
		'
		'_chkBillMod_1
		'
		Me._chkBillMod_1.Location = New System.Drawing.Point(8, 86)
		Me._chkBillMod_1.Name = "_chkBillMod_1"
		Me._chkBillMod_1.Size = New System.Drawing.Size(200, 21)
		Me._chkBillMod_1.TabIndex = 233
		Me._vsePracPref_5.Controls.Add(Me._chkBillMod_1)
		'
		'chkSupZeroItmBill
		'
		Me.chkSupZeroItmBill.Location = New System.Drawing.Point(214, 86)
		Me.chkSupZeroItmBill.Name = "chkSupZeroItmBill"
		Me.chkSupZeroItmBill.Size = New System.Drawing.Size(200, 21)
		Me.chkSupZeroItmBill.TabIndex = 234
		Me._vsePracPref_5.Controls.Add(Me.chkSupZeroItmBill)
		'
		'_chkBillMod_0
		'
		Me._chkBillMod_0.Location = New System.Drawing.Point(420, 86)
		Me._chkBillMod_0.Name = "_chkBillMod_0"
		Me._chkBillMod_0.Size = New System.Drawing.Size(200, 21)
		Me._chkBillMod_0.TabIndex = 235
		Me._vsePracPref_5.Controls.Add(Me._chkBillMod_0)
		'
		'_optIBMode_1
		'
		Me._optIBMode_1.Location = New System.Drawing.Point(8, 112)
		Me._optIBMode_1.Name = "_optIBMode_1"
		Me._optIBMode_1.Size = New System.Drawing.Size(200, 21)
		Me._optIBMode_1.TabIndex = 236
		Me._vsePracPref_5.Controls.Add(Me._optIBMode_1)
		'
		'_optIBMode_0
		'
		Me._optIBMode_0.Location = New System.Drawing.Point(214, 112)
		Me._optIBMode_0.Name = "_optIBMode_0"
		Me._optIBMode_0.Size = New System.Drawing.Size(200, 21)
		Me._optIBMode_0.TabIndex = 237
		Me._vsePracPref_5.Controls.Add(Me._optIBMode_0)
		'
		'fraIBMode
		'
		Me.fraIBMode.Location = New System.Drawing.Point(420, 112)
		Me.fraIBMode.Name = "fraIBMode"
		Me.fraIBMode.Size = New System.Drawing.Size(200, 21)
		Me.fraIBMode.TabIndex = 238
		Me._vsePracPref_5.Controls.Add(Me.fraIBMode)
		'
		'chkAutoItemBill
		'
		Me.chkAutoItemBill.Location = New System.Drawing.Point(8, 138)
		Me.chkAutoItemBill.Name = "chkAutoItemBill"
		Me.chkAutoItemBill.Size = New System.Drawing.Size(200, 21)
		Me.chkAutoItemBill.TabIndex = 239
		Me._vsePracPref_5.Controls.Add(Me.chkAutoItemBill)
		'
		'txtItemBillUD2
		'
		Me.txtItemBillUD2.Location = New System.Drawing.Point(214, 138)
		Me.txtItemBillUD2.Name = "txtItemBillUD2"
		Me.txtItemBillUD2.Size = New System.Drawing.Size(200, 21)
		Me.txtItemBillUD2.TabIndex = 240
		Me._vsePracPref_5.Controls.Add(Me.txtItemBillUD2)
		'
		'txtItemBillUD1
		'
		Me.txtItemBillUD1.Location = New System.Drawing.Point(420, 138)
		Me.txtItemBillUD1.Name = "txtItemBillUD1"
		Me.txtItemBillUD1.Size = New System.Drawing.Size(200, 21)
		Me.txtItemBillUD1.TabIndex = 241
		Me._vsePracPref_5.Controls.Add(Me.txtItemBillUD1)
		'
		'_lblLabel_46
		'
		Me._lblLabel_46.Location = New System.Drawing.Point(8, 164)
		Me._lblLabel_46.Name = "_lblLabel_46"
		Me._lblLabel_46.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_46.TabIndex = 242
		Me._vsePracPref_5.Controls.Add(Me._lblLabel_46)
		'
		'_lblLabel_45
		'
		Me._lblLabel_45.Location = New System.Drawing.Point(214, 164)
		Me._lblLabel_45.Name = "_lblLabel_45"
		Me._lblLabel_45.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_45.TabIndex = 243
		Me._vsePracPref_5.Controls.Add(Me._lblLabel_45)
		'
		'_vsePracPref_6
		'
		Me._vsePracPref_6.AutoScroll = True
		Me._vsePracPref_6.Caption = "Budget Plans"
		Me._vsePracPref_6.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_6.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_6.Name = "_vsePracPref_6"
		Me._vsePracPref_6.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_6.TabIndex = 6
		Me._vsePracPref_6.Text = "Budget Plans"
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(200, 21)
		Me.Label1.TabIndex = 244
		Me._vsePracPref_6.Controls.Add(Me.Label1)
		'
		'MitarexLine1
		'
		Me.MitarexLine1.Location = New System.Drawing.Point(214, 8)
		Me.MitarexLine1.Name = "MitarexLine1"
		Me.MitarexLine1.Size = New System.Drawing.Size(200, 21)
		Me.MitarexLine1.TabIndex = 245
		Me._vsePracPref_6.Controls.Add(Me.MitarexLine1)
		'
		'MitarexLine5
		'
		Me.MitarexLine5.Location = New System.Drawing.Point(420, 8)
		Me.MitarexLine5.Name = "MitarexLine5"
		Me.MitarexLine5.Size = New System.Drawing.Size(200, 21)
		Me.MitarexLine5.TabIndex = 246
		Me._vsePracPref_6.Controls.Add(Me.MitarexLine5)
		'
		'MitarexLine4
		'
		Me.MitarexLine4.Location = New System.Drawing.Point(8, 34)
		Me.MitarexLine4.Name = "MitarexLine4"
		Me.MitarexLine4.Size = New System.Drawing.Size(200, 21)
		Me.MitarexLine4.TabIndex = 247
		Me._vsePracPref_6.Controls.Add(Me.MitarexLine4)
		'
		'MitarexLine3
		'
		Me.MitarexLine3.Location = New System.Drawing.Point(214, 34)
		Me.MitarexLine3.Name = "MitarexLine3"
		Me.MitarexLine3.Size = New System.Drawing.Size(200, 21)
		Me.MitarexLine3.TabIndex = 248
		Me._vsePracPref_6.Controls.Add(Me.MitarexLine3)
		'
		'fraBudgetComm
		'
		Me.fraBudgetComm.Location = New System.Drawing.Point(420, 34)
		Me.fraBudgetComm.Name = "fraBudgetComm"
		Me.fraBudgetComm.Size = New System.Drawing.Size(200, 21)
		Me.fraBudgetComm.TabIndex = 249
		Me._vsePracPref_6.Controls.Add(Me.fraBudgetComm)
		'
		'optBudget2
		'
		Me.optBudget2.Location = New System.Drawing.Point(8, 60)
		Me.optBudget2.Name = "optBudget2"
		Me.optBudget2.Size = New System.Drawing.Size(200, 21)
		Me.optBudget2.TabIndex = 250
		Me._vsePracPref_6.Controls.Add(Me.optBudget2)
		'
		'optBudget1
		'
		Me.optBudget1.Location = New System.Drawing.Point(214, 60)
		Me.optBudget1.Name = "optBudget1"
		Me.optBudget1.Size = New System.Drawing.Size(200, 21)
		Me.optBudget1.TabIndex = 251
		Me._vsePracPref_6.Controls.Add(Me.optBudget1)
		'
		'fraBudgetStmt
		'
		Me.fraBudgetStmt.Location = New System.Drawing.Point(420, 60)
		Me.fraBudgetStmt.Name = "fraBudgetStmt"
		Me.fraBudgetStmt.Size = New System.Drawing.Size(200, 21)
		Me.fraBudgetStmt.TabIndex = 252
		Me._vsePracPref_6.Controls.Add(Me.fraBudgetStmt)
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(8, 86)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(200, 21)
		Me.Label3.TabIndex = 253
		Me._vsePracPref_6.Controls.Add(Me.Label3)
		'
		'cboBudgetDunning
		'
		Me.cboBudgetDunning.Location = New System.Drawing.Point(214, 86)
		Me.cboBudgetDunning.Name = "cboBudgetDunning"
		Me.cboBudgetDunning.Size = New System.Drawing.Size(200, 21)
		Me.cboBudgetDunning.TabIndex = 254
		Me._vsePracPref_6.Controls.Add(Me.cboBudgetDunning)
		'
		'cboBudgetAgency
		'
		Me.cboBudgetAgency.Location = New System.Drawing.Point(420, 86)
		Me.cboBudgetAgency.Name = "cboBudgetAgency"
		Me.cboBudgetAgency.Size = New System.Drawing.Size(200, 21)
		Me.cboBudgetAgency.TabIndex = 255
		Me._vsePracPref_6.Controls.Add(Me.cboBudgetAgency)
		'
		'lblAsUserDefined
		'
		Me.lblAsUserDefined.Location = New System.Drawing.Point(8, 112)
		Me.lblAsUserDefined.Name = "lblAsUserDefined"
		Me.lblAsUserDefined.Size = New System.Drawing.Size(200, 21)
		Me.lblAsUserDefined.TabIndex = 256
		Me._vsePracPref_6.Controls.Add(Me.lblAsUserDefined)
		'
		'fraChgSeq
		'
		Me.fraChgSeq.Location = New System.Drawing.Point(214, 112)
		Me.fraChgSeq.Name = "fraChgSeq"
		Me.fraChgSeq.Size = New System.Drawing.Size(200, 21)
		Me.fraChgSeq.TabIndex = 257
		Me._vsePracPref_6.Controls.Add(Me.fraChgSeq)
		'
		'cmdDrillChgSeq
		'
		Me.cmdDrillChgSeq.Location = New System.Drawing.Point(420, 112)
		Me.cmdDrillChgSeq.Name = "cmdDrillChgSeq"
		Me.cmdDrillChgSeq.Size = New System.Drawing.Size(200, 21)
		Me.cmdDrillChgSeq.TabIndex = 258
		Me._vsePracPref_6.Controls.Add(Me.cmdDrillChgSeq)
		'
		'lstChgSeq
		'
		Me.lstChgSeq.Location = New System.Drawing.Point(8, 138)
		Me.lstChgSeq.Name = "lstChgSeq"
		Me.lstChgSeq.Size = New System.Drawing.Size(620, 126)
		Me.lstChgSeq.TabIndex = 259
		Me._vsePracPref_6.Controls.Add(Me.lstChgSeq)
		'
		'cmdChgSeqPromoteOne
		'
		Me.cmdChgSeqPromoteOne.Location = New System.Drawing.Point(8, 268)
		Me.cmdChgSeqPromoteOne.Name = "cmdChgSeqPromoteOne"
		Me.cmdChgSeqPromoteOne.Size = New System.Drawing.Size(200, 21)
		Me.cmdChgSeqPromoteOne.TabIndex = 260
		Me._vsePracPref_6.Controls.Add(Me.cmdChgSeqPromoteOne)
		'
		'cmdChgSeqDemoteOne
		'
		Me.cmdChgSeqDemoteOne.Location = New System.Drawing.Point(214, 268)
		Me.cmdChgSeqDemoteOne.Name = "cmdChgSeqDemoteOne"
		Me.cmdChgSeqDemoteOne.Size = New System.Drawing.Size(200, 21)
		Me.cmdChgSeqDemoteOne.TabIndex = 261
		Me._vsePracPref_6.Controls.Add(Me.cmdChgSeqDemoteOne)
		'
		'cmdChgSeqPromoteTop
		'
		Me.cmdChgSeqPromoteTop.Location = New System.Drawing.Point(420, 268)
		Me.cmdChgSeqPromoteTop.Name = "cmdChgSeqPromoteTop"
		Me.cmdChgSeqPromoteTop.Size = New System.Drawing.Size(200, 21)
		Me.cmdChgSeqPromoteTop.TabIndex = 262
		Me._vsePracPref_6.Controls.Add(Me.cmdChgSeqPromoteTop)
		'
		'cmdChgSeqDemoteBottom
		'
		Me.cmdChgSeqDemoteBottom.Location = New System.Drawing.Point(8, 294)
		Me.cmdChgSeqDemoteBottom.Name = "cmdChgSeqDemoteBottom"
		Me.cmdChgSeqDemoteBottom.Size = New System.Drawing.Size(200, 21)
		Me.cmdChgSeqDemoteBottom.TabIndex = 263
		Me._vsePracPref_6.Controls.Add(Me.cmdChgSeqDemoteBottom)
		'
		'cboBudgetCycle
		'
		Me.cboBudgetCycle.Location = New System.Drawing.Point(214, 294)
		Me.cboBudgetCycle.Name = "cboBudgetCycle"
		Me.cboBudgetCycle.Size = New System.Drawing.Size(200, 21)
		Me.cboBudgetCycle.TabIndex = 264
		Me._vsePracPref_6.Controls.Add(Me.cboBudgetCycle)
		'
		'chkOmitInProgressEncBudPlans
		'
		Me.chkOmitInProgressEncBudPlans.Location = New System.Drawing.Point(420, 294)
		Me.chkOmitInProgressEncBudPlans.Name = "chkOmitInProgressEncBudPlans"
		Me.chkOmitInProgressEncBudPlans.Size = New System.Drawing.Size(200, 21)
		Me.chkOmitInProgressEncBudPlans.TabIndex = 265
		Me._vsePracPref_6.Controls.Add(Me.chkOmitInProgressEncBudPlans)
		'
		'cboBudgetTypeDefault
		'
		Me.cboBudgetTypeDefault.Location = New System.Drawing.Point(8, 320)
		Me.cboBudgetTypeDefault.Name = "cboBudgetTypeDefault"
		Me.cboBudgetTypeDefault.Size = New System.Drawing.Size(200, 21)
		Me.cboBudgetTypeDefault.TabIndex = 266
		Me._vsePracPref_6.Controls.Add(Me.cboBudgetTypeDefault)
		'
		'txtMinPay
		'
		Me.txtMinPay.Location = New System.Drawing.Point(214, 320)
		Me.txtMinPay.Name = "txtMinPay"
		Me.txtMinPay.Size = New System.Drawing.Size(200, 21)
		Me.txtMinPay.TabIndex = 267
		Me._vsePracPref_6.Controls.Add(Me.txtMinPay)
		'
		'txtPercentOfSelfPay
		'
		Me.txtPercentOfSelfPay.Location = New System.Drawing.Point(420, 320)
		Me.txtPercentOfSelfPay.Name = "txtPercentOfSelfPay"
		Me.txtPercentOfSelfPay.Size = New System.Drawing.Size(200, 21)
		Me.txtPercentOfSelfPay.TabIndex = 268
		Me._vsePracPref_6.Controls.Add(Me.txtPercentOfSelfPay)
		'
		'_spnData_17
		'
		Me._spnData_17.Location = New System.Drawing.Point(8, 346)
		Me._spnData_17.Name = "_spnData_17"
		Me._spnData_17.Size = New System.Drawing.Size(200, 21)
		Me._spnData_17.TabIndex = 269
		Me._vsePracPref_6.Controls.Add(Me._spnData_17)
		'
		'_lblLabel_81
		'
		Me._lblLabel_81.Location = New System.Drawing.Point(214, 346)
		Me._lblLabel_81.Name = "_lblLabel_81"
		Me._lblLabel_81.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_81.TabIndex = 270
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_81)
		'
		'_lblLabel_78
		'
		Me._lblLabel_78.Location = New System.Drawing.Point(420, 346)
		Me._lblLabel_78.Name = "_lblLabel_78"
		Me._lblLabel_78.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_78.TabIndex = 271
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_78)
		'
		'_lblLabel_80
		'
		Me._lblLabel_80.Location = New System.Drawing.Point(8, 372)
		Me._lblLabel_80.Name = "_lblLabel_80"
		Me._lblLabel_80.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_80.TabIndex = 272
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_80)
		'
		'_lblLabel_79
		'
		Me._lblLabel_79.Location = New System.Drawing.Point(214, 372)
		Me._lblLabel_79.Name = "_lblLabel_79"
		Me._lblLabel_79.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_79.TabIndex = 273
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_79)
		'
		'_lblLabel_77
		'
		Me._lblLabel_77.Location = New System.Drawing.Point(420, 372)
		Me._lblLabel_77.Name = "_lblLabel_77"
		Me._lblLabel_77.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_77.TabIndex = 274
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_77)
		'
		'_fraBud0
		'
		Me._fraBud0.Location = New System.Drawing.Point(8, 398)
		Me._fraBud0.Name = "_fraBud0"
		Me._fraBud0.Size = New System.Drawing.Size(200, 21)
		Me._fraBud0.TabIndex = 275
		Me._vsePracPref_6.Controls.Add(Me._fraBud0)
		'
		'cboLetterFirst
		'
		Me.cboLetterFirst.Location = New System.Drawing.Point(214, 398)
		Me.cboLetterFirst.Name = "cboLetterFirst"
		Me.cboLetterFirst.Size = New System.Drawing.Size(200, 21)
		Me.cboLetterFirst.TabIndex = 276
		Me._vsePracPref_6.Controls.Add(Me.cboLetterFirst)
		'
		'cboLetterNormal
		'
		Me.cboLetterNormal.Location = New System.Drawing.Point(420, 398)
		Me.cboLetterNormal.Name = "cboLetterNormal"
		Me.cboLetterNormal.Size = New System.Drawing.Size(200, 21)
		Me.cboLetterNormal.TabIndex = 277
		Me._vsePracPref_6.Controls.Add(Me.cboLetterNormal)
		'
		'cboLetterFinal
		'
		Me.cboLetterFinal.Location = New System.Drawing.Point(8, 424)
		Me.cboLetterFinal.Name = "cboLetterFinal"
		Me.cboLetterFinal.Size = New System.Drawing.Size(200, 21)
		Me.cboLetterFinal.TabIndex = 278
		Me._vsePracPref_6.Controls.Add(Me.cboLetterFinal)
		'
		'cboLetterDeliquent
		'
		Me.cboLetterDeliquent.Location = New System.Drawing.Point(214, 424)
		Me.cboLetterDeliquent.Name = "cboLetterDeliquent"
		Me.cboLetterDeliquent.Size = New System.Drawing.Size(200, 21)
		Me.cboLetterDeliquent.TabIndex = 279
		Me._vsePracPref_6.Controls.Add(Me.cboLetterDeliquent)
		'
		'cboLetterDefunct
		'
		Me.cboLetterDefunct.Location = New System.Drawing.Point(420, 424)
		Me.cboLetterDefunct.Name = "cboLetterDefunct"
		Me.cboLetterDefunct.Size = New System.Drawing.Size(200, 21)
		Me.cboLetterDefunct.TabIndex = 280
		Me._vsePracPref_6.Controls.Add(Me.cboLetterDefunct)
		'
		'cboLetterUnderpay
		'
		Me.cboLetterUnderpay.Location = New System.Drawing.Point(8, 450)
		Me.cboLetterUnderpay.Name = "cboLetterUnderpay"
		Me.cboLetterUnderpay.Size = New System.Drawing.Size(200, 21)
		Me.cboLetterUnderpay.TabIndex = 281
		Me._vsePracPref_6.Controls.Add(Me.cboLetterUnderpay)
		'
		'cboLetterMissed
		'
		Me.cboLetterMissed.Location = New System.Drawing.Point(214, 450)
		Me.cboLetterMissed.Name = "cboLetterMissed"
		Me.cboLetterMissed.Size = New System.Drawing.Size(200, 21)
		Me.cboLetterMissed.TabIndex = 282
		Me._vsePracPref_6.Controls.Add(Me.cboLetterMissed)
		'
		'_lblLabel_84
		'
		Me._lblLabel_84.Location = New System.Drawing.Point(420, 450)
		Me._lblLabel_84.Name = "_lblLabel_84"
		Me._lblLabel_84.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_84.TabIndex = 283
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_84)
		'
		'_lblLabel_70
		'
		Me._lblLabel_70.Location = New System.Drawing.Point(8, 476)
		Me._lblLabel_70.Name = "_lblLabel_70"
		Me._lblLabel_70.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_70.TabIndex = 284
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_70)
		'
		'_lblLabel_76
		'
		Me._lblLabel_76.Location = New System.Drawing.Point(214, 476)
		Me._lblLabel_76.Name = "_lblLabel_76"
		Me._lblLabel_76.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_76.TabIndex = 285
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_76)
		'
		'_lblBud13
		'
		Me._lblBud13.Location = New System.Drawing.Point(420, 476)
		Me._lblBud13.Name = "_lblBud13"
		Me._lblBud13.Size = New System.Drawing.Size(200, 21)
		Me._lblBud13.TabIndex = 286
		Me._vsePracPref_6.Controls.Add(Me._lblBud13)
		'
		'_lblBud0
		'
		Me._lblBud0.Location = New System.Drawing.Point(8, 502)
		Me._lblBud0.Name = "_lblBud0"
		Me._lblBud0.Size = New System.Drawing.Size(200, 21)
		Me._lblBud0.TabIndex = 287
		Me._vsePracPref_6.Controls.Add(Me._lblBud0)
		'
		'_lblBud1
		'
		Me._lblBud1.Location = New System.Drawing.Point(214, 502)
		Me._lblBud1.Name = "_lblBud1"
		Me._lblBud1.Size = New System.Drawing.Size(200, 21)
		Me._lblBud1.TabIndex = 288
		Me._vsePracPref_6.Controls.Add(Me._lblBud1)
		'
		'_lblBud2
		'
		Me._lblBud2.Location = New System.Drawing.Point(420, 502)
		Me._lblBud2.Name = "_lblBud2"
		Me._lblBud2.Size = New System.Drawing.Size(200, 21)
		Me._lblBud2.TabIndex = 289
		Me._vsePracPref_6.Controls.Add(Me._lblBud2)
		'
		'fraBudgetLetters
		'
		Me.fraBudgetLetters.Location = New System.Drawing.Point(8, 528)
		Me.fraBudgetLetters.Name = "fraBudgetLetters"
		Me.fraBudgetLetters.Size = New System.Drawing.Size(200, 21)
		Me.fraBudgetLetters.TabIndex = 290
		Me._vsePracPref_6.Controls.Add(Me.fraBudgetLetters)
		'
		'_spnData_2
		'
		Me._spnData_2.Location = New System.Drawing.Point(214, 528)
		Me._spnData_2.Name = "_spnData_2"
		Me._spnData_2.Size = New System.Drawing.Size(200, 21)
		Me._spnData_2.TabIndex = 291
		Me._vsePracPref_6.Controls.Add(Me._spnData_2)
		'
		'_spnData_3
		'
		Me._spnData_3.Location = New System.Drawing.Point(420, 528)
		Me._spnData_3.Name = "_spnData_3"
		Me._spnData_3.Size = New System.Drawing.Size(200, 21)
		Me._spnData_3.TabIndex = 292
		Me._vsePracPref_6.Controls.Add(Me._spnData_3)
		'
		'_spnData_16
		'
		Me._spnData_16.Location = New System.Drawing.Point(8, 554)
		Me._spnData_16.Name = "_spnData_16"
		Me._spnData_16.Size = New System.Drawing.Size(200, 21)
		Me._spnData_16.TabIndex = 293
		Me._vsePracPref_6.Controls.Add(Me._spnData_16)
		'
		'_spnData_18
		'
		Me._spnData_18.Location = New System.Drawing.Point(214, 554)
		Me._spnData_18.Name = "_spnData_18"
		Me._spnData_18.Size = New System.Drawing.Size(200, 21)
		Me._spnData_18.TabIndex = 294
		Me._vsePracPref_6.Controls.Add(Me._spnData_18)
		'
		'_lblLabel_89
		'
		Me._lblLabel_89.Location = New System.Drawing.Point(420, 554)
		Me._lblLabel_89.Name = "_lblLabel_89"
		Me._lblLabel_89.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_89.TabIndex = 295
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_89)
		'
		'_lblLabel_88
		'
		Me._lblLabel_88.Location = New System.Drawing.Point(8, 580)
		Me._lblLabel_88.Name = "_lblLabel_88"
		Me._lblLabel_88.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_88.TabIndex = 296
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_88)
		'
		'_lblLabel_48
		'
		Me._lblLabel_48.Location = New System.Drawing.Point(214, 580)
		Me._lblLabel_48.Name = "_lblLabel_48"
		Me._lblLabel_48.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_48.TabIndex = 297
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_48)
		'
		'_lblLabel_47
		'
		Me._lblLabel_47.Location = New System.Drawing.Point(420, 580)
		Me._lblLabel_47.Name = "_lblLabel_47"
		Me._lblLabel_47.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_47.TabIndex = 298
		Me._vsePracPref_6.Controls.Add(Me._lblLabel_47)
		'
		'_vsePracPref_7
		'
		Me._vsePracPref_7.AutoScroll = True
		Me._vsePracPref_7.Caption = "Inkjet Stock"
		Me._vsePracPref_7.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_7.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_7.Name = "_vsePracPref_7"
		Me._vsePracPref_7.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_7.TabIndex = 7
		Me._vsePracPref_7.Text = "Inkjet Stock"
		'
		'_fraGeneral_2
		'
		Me._fraGeneral_2.Location = New System.Drawing.Point(8, 8)
		Me._fraGeneral_2.Name = "_fraGeneral_2"
		Me._fraGeneral_2.Size = New System.Drawing.Size(200, 21)
		Me._fraGeneral_2.TabIndex = 299
		Me._vsePracPref_7.Controls.Add(Me._fraGeneral_2)
		'
		'txtStockId
		'
		Me.txtStockId.Location = New System.Drawing.Point(214, 8)
		Me.txtStockId.Name = "txtStockId"
		Me.txtStockId.Size = New System.Drawing.Size(200, 21)
		Me.txtStockId.TabIndex = 300
		Me._vsePracPref_7.Controls.Add(Me.txtStockId)
		'
		'_lblInfo_28
		'
		Me._lblInfo_28.Location = New System.Drawing.Point(420, 8)
		Me._lblInfo_28.Name = "_lblInfo_28"
		Me._lblInfo_28.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_28.TabIndex = 301
		Me._vsePracPref_7.Controls.Add(Me._lblInfo_28)
		'
		'_cboExport_0
		'
		Me._cboExport_0.Location = New System.Drawing.Point(8, 34)
		Me._cboExport_0.Name = "_cboExport_0"
		Me._cboExport_0.Size = New System.Drawing.Size(200, 21)
		Me._cboExport_0.TabIndex = 302
		Me._vsePracPref_7.Controls.Add(Me._cboExport_0)
		'
		'_cboExport_1
		'
		Me._cboExport_1.Location = New System.Drawing.Point(214, 34)
		Me._cboExport_1.Name = "_cboExport_1"
		Me._cboExport_1.Size = New System.Drawing.Size(200, 21)
		Me._cboExport_1.TabIndex = 303
		Me._vsePracPref_7.Controls.Add(Me._cboExport_1)
		'
		'chkDefReturnAdd
		'
		Me.chkDefReturnAdd.Location = New System.Drawing.Point(420, 34)
		Me.chkDefReturnAdd.Name = "chkDefReturnAdd"
		Me.chkDefReturnAdd.Size = New System.Drawing.Size(200, 21)
		Me.chkDefReturnAdd.TabIndex = 304
		Me._vsePracPref_7.Controls.Add(Me.chkDefReturnAdd)
		'
		'chkDefAdd
		'
		Me.chkDefAdd.Location = New System.Drawing.Point(8, 60)
		Me.chkDefAdd.Name = "chkDefAdd"
		Me.chkDefAdd.Size = New System.Drawing.Size(200, 21)
		Me.chkDefAdd.TabIndex = 305
		Me._vsePracPref_7.Controls.Add(Me.chkDefAdd)
		'
		'chkShowAmt
		'
		Me.chkShowAmt.Location = New System.Drawing.Point(214, 60)
		Me.chkShowAmt.Name = "chkShowAmt"
		Me.chkShowAmt.Size = New System.Drawing.Size(200, 21)
		Me.chkShowAmt.TabIndex = 306
		Me._vsePracPref_7.Controls.Add(Me.chkShowAmt)
		'
		'chkDemand
		'
		Me.chkDemand.Location = New System.Drawing.Point(420, 60)
		Me.chkDemand.Name = "chkDemand"
		Me.chkDemand.Size = New System.Drawing.Size(200, 21)
		Me.chkDemand.TabIndex = 307
		Me._vsePracPref_7.Controls.Add(Me.chkDemand)
		'
		'chkRemit
		'
		Me.chkRemit.Location = New System.Drawing.Point(8, 86)
		Me.chkRemit.Name = "chkRemit"
		Me.chkRemit.Size = New System.Drawing.Size(200, 21)
		Me.chkRemit.TabIndex = 308
		Me._vsePracPref_7.Controls.Add(Me.chkRemit)
		'
		'chkAddress
		'
		Me.chkAddress.Location = New System.Drawing.Point(214, 86)
		Me.chkAddress.Name = "chkAddress"
		Me.chkAddress.Size = New System.Drawing.Size(200, 21)
		Me.chkAddress.TabIndex = 309
		Me._vsePracPref_7.Controls.Add(Me.chkAddress)
		'
		'chkCheckPayable
		'
		Me.chkCheckPayable.Location = New System.Drawing.Point(420, 86)
		Me.chkCheckPayable.Name = "chkCheckPayable"
		Me.chkCheckPayable.Size = New System.Drawing.Size(200, 21)
		Me.chkCheckPayable.TabIndex = 310
		Me._vsePracPref_7.Controls.Add(Me.chkCheckPayable)
		'
		'fraHeaderOptions
		'
		Me.fraHeaderOptions.Location = New System.Drawing.Point(8, 112)
		Me.fraHeaderOptions.Name = "fraHeaderOptions"
		Me.fraHeaderOptions.Size = New System.Drawing.Size(200, 21)
		Me.fraHeaderOptions.TabIndex = 311
		Me._vsePracPref_7.Controls.Add(Me.fraHeaderOptions)
		'
		'_chkCreditCard_0
		'
		Me._chkCreditCard_0.Location = New System.Drawing.Point(214, 112)
		Me._chkCreditCard_0.Name = "_chkCreditCard_0"
		Me._chkCreditCard_0.Size = New System.Drawing.Size(200, 21)
		Me._chkCreditCard_0.TabIndex = 312
		Me._vsePracPref_7.Controls.Add(Me._chkCreditCard_0)
		'
		'_chkCreditCard_1
		'
		Me._chkCreditCard_1.Location = New System.Drawing.Point(420, 112)
		Me._chkCreditCard_1.Name = "_chkCreditCard_1"
		Me._chkCreditCard_1.Size = New System.Drawing.Size(200, 21)
		Me._chkCreditCard_1.TabIndex = 313
		Me._vsePracPref_7.Controls.Add(Me._chkCreditCard_1)
		'
		'_chkCreditCard_2
		'
		Me._chkCreditCard_2.Location = New System.Drawing.Point(8, 138)
		Me._chkCreditCard_2.Name = "_chkCreditCard_2"
		Me._chkCreditCard_2.Size = New System.Drawing.Size(200, 21)
		Me._chkCreditCard_2.TabIndex = 314
		Me._vsePracPref_7.Controls.Add(Me._chkCreditCard_2)
		'
		'_spnData_4
		'
		Me._spnData_4.Location = New System.Drawing.Point(214, 138)
		Me._spnData_4.Name = "_spnData_4"
		Me._spnData_4.Size = New System.Drawing.Size(200, 21)
		Me._spnData_4.TabIndex = 315
		Me._vsePracPref_7.Controls.Add(Me._spnData_4)
		'
		'_spnData_5
		'
		Me._spnData_5.Location = New System.Drawing.Point(420, 138)
		Me._spnData_5.Name = "_spnData_5"
		Me._spnData_5.Size = New System.Drawing.Size(200, 21)
		Me._spnData_5.TabIndex = 316
		Me._vsePracPref_7.Controls.Add(Me._spnData_5)
		'
		'_spnData_6
		'
		Me._spnData_6.Location = New System.Drawing.Point(8, 164)
		Me._spnData_6.Name = "_spnData_6"
		Me._spnData_6.Size = New System.Drawing.Size(200, 21)
		Me._spnData_6.TabIndex = 317
		Me._vsePracPref_7.Controls.Add(Me._spnData_6)
		'
		'_spnData_7
		'
		Me._spnData_7.Location = New System.Drawing.Point(214, 164)
		Me._spnData_7.Name = "_spnData_7"
		Me._spnData_7.Size = New System.Drawing.Size(200, 21)
		Me._spnData_7.TabIndex = 318
		Me._vsePracPref_7.Controls.Add(Me._spnData_7)
		'
		'_spnData_8
		'
		Me._spnData_8.Location = New System.Drawing.Point(420, 164)
		Me._spnData_8.Name = "_spnData_8"
		Me._spnData_8.Size = New System.Drawing.Size(200, 21)
		Me._spnData_8.TabIndex = 319
		Me._vsePracPref_7.Controls.Add(Me._spnData_8)
		'
		'_spnData_9
		'
		Me._spnData_9.Location = New System.Drawing.Point(8, 190)
		Me._spnData_9.Name = "_spnData_9"
		Me._spnData_9.Size = New System.Drawing.Size(200, 21)
		Me._spnData_9.TabIndex = 320
		Me._vsePracPref_7.Controls.Add(Me._spnData_9)
		'
		'_chkCreditCard_3
		'
		Me._chkCreditCard_3.Location = New System.Drawing.Point(214, 190)
		Me._chkCreditCard_3.Name = "_chkCreditCard_3"
		Me._chkCreditCard_3.Size = New System.Drawing.Size(200, 21)
		Me._chkCreditCard_3.TabIndex = 321
		Me._vsePracPref_7.Controls.Add(Me._chkCreditCard_3)
		'
		'_imgCreditCard_3
		'
		Me._imgCreditCard_3.Location = New System.Drawing.Point(420, 190)
		Me._imgCreditCard_3.Name = "_imgCreditCard_3"
		Me._imgCreditCard_3.Size = New System.Drawing.Size(200, 21)
		Me._imgCreditCard_3.TabIndex = 322
		Me._vsePracPref_7.Controls.Add(Me._imgCreditCard_3)
		'
		'_Line1_11
		'
		Me._Line1_11.Location = New System.Drawing.Point(8, 216)
		Me._Line1_11.Name = "_Line1_11"
		Me._Line1_11.Size = New System.Drawing.Size(200, 21)
		Me._Line1_11.TabIndex = 323
		Me._vsePracPref_7.Controls.Add(Me._Line1_11)
		'
		'_Line1_10
		'
		Me._Line1_10.Location = New System.Drawing.Point(214, 216)
		Me._Line1_10.Name = "_Line1_10"
		Me._Line1_10.Size = New System.Drawing.Size(200, 21)
		Me._Line1_10.TabIndex = 324
		Me._vsePracPref_7.Controls.Add(Me._Line1_10)
		'
		'_imgCreditCard_0
		'
		Me._imgCreditCard_0.Location = New System.Drawing.Point(420, 216)
		Me._imgCreditCard_0.Name = "_imgCreditCard_0"
		Me._imgCreditCard_0.Size = New System.Drawing.Size(200, 21)
		Me._imgCreditCard_0.TabIndex = 325
		Me._vsePracPref_7.Controls.Add(Me._imgCreditCard_0)
		'
		'_lblCreditCard_0
		'
		Me._lblCreditCard_0.Location = New System.Drawing.Point(8, 242)
		Me._lblCreditCard_0.Name = "_lblCreditCard_0"
		Me._lblCreditCard_0.Size = New System.Drawing.Size(200, 21)
		Me._lblCreditCard_0.TabIndex = 326
		Me._vsePracPref_7.Controls.Add(Me._lblCreditCard_0)
		'
		'_imgCreditCard_1
		'
		Me._imgCreditCard_1.Location = New System.Drawing.Point(214, 242)
		Me._imgCreditCard_1.Name = "_imgCreditCard_1"
		Me._imgCreditCard_1.Size = New System.Drawing.Size(200, 21)
		Me._imgCreditCard_1.TabIndex = 327
		Me._vsePracPref_7.Controls.Add(Me._imgCreditCard_1)
		'
		'_lblCreditCard_1
		'
		Me._lblCreditCard_1.Location = New System.Drawing.Point(420, 242)
		Me._lblCreditCard_1.Name = "_lblCreditCard_1"
		Me._lblCreditCard_1.Size = New System.Drawing.Size(200, 21)
		Me._lblCreditCard_1.TabIndex = 328
		Me._vsePracPref_7.Controls.Add(Me._lblCreditCard_1)
		'
		'_imgCreditCard_2
		'
		Me._imgCreditCard_2.Location = New System.Drawing.Point(8, 268)
		Me._imgCreditCard_2.Name = "_imgCreditCard_2"
		Me._imgCreditCard_2.Size = New System.Drawing.Size(200, 21)
		Me._imgCreditCard_2.TabIndex = 329
		Me._vsePracPref_7.Controls.Add(Me._imgCreditCard_2)
		'
		'_lblCreditCard_2
		'
		Me._lblCreditCard_2.Location = New System.Drawing.Point(214, 268)
		Me._lblCreditCard_2.Name = "_lblCreditCard_2"
		Me._lblCreditCard_2.Size = New System.Drawing.Size(200, 21)
		Me._lblCreditCard_2.TabIndex = 330
		Me._vsePracPref_7.Controls.Add(Me._lblCreditCard_2)
		'
		'_lblCreditCard_3
		'
		Me._lblCreditCard_3.Location = New System.Drawing.Point(420, 268)
		Me._lblCreditCard_3.Name = "_lblCreditCard_3"
		Me._lblCreditCard_3.Size = New System.Drawing.Size(200, 21)
		Me._lblCreditCard_3.TabIndex = 331
		Me._vsePracPref_7.Controls.Add(Me._lblCreditCard_3)
		'
		'_lblStmtOff0
		'
		Me._lblStmtOff0.Location = New System.Drawing.Point(8, 294)
		Me._lblStmtOff0.Name = "_lblStmtOff0"
		Me._lblStmtOff0.Size = New System.Drawing.Size(200, 21)
		Me._lblStmtOff0.TabIndex = 332
		Me._vsePracPref_7.Controls.Add(Me._lblStmtOff0)
		'
		'_lblStmtOff1
		'
		Me._lblStmtOff1.Location = New System.Drawing.Point(214, 294)
		Me._lblStmtOff1.Name = "_lblStmtOff1"
		Me._lblStmtOff1.Size = New System.Drawing.Size(200, 21)
		Me._lblStmtOff1.TabIndex = 333
		Me._vsePracPref_7.Controls.Add(Me._lblStmtOff1)
		'
		'_lblStmtOff2
		'
		Me._lblStmtOff2.Location = New System.Drawing.Point(420, 294)
		Me._lblStmtOff2.Name = "_lblStmtOff2"
		Me._lblStmtOff2.Size = New System.Drawing.Size(200, 21)
		Me._lblStmtOff2.TabIndex = 334
		Me._vsePracPref_7.Controls.Add(Me._lblStmtOff2)
		'
		'_lblStmtOff3
		'
		Me._lblStmtOff3.Location = New System.Drawing.Point(8, 320)
		Me._lblStmtOff3.Name = "_lblStmtOff3"
		Me._lblStmtOff3.Size = New System.Drawing.Size(200, 21)
		Me._lblStmtOff3.TabIndex = 335
		Me._vsePracPref_7.Controls.Add(Me._lblStmtOff3)
		'
		'_lblStmtOff4
		'
		Me._lblStmtOff4.Location = New System.Drawing.Point(214, 320)
		Me._lblStmtOff4.Name = "_lblStmtOff4"
		Me._lblStmtOff4.Size = New System.Drawing.Size(200, 21)
		Me._lblStmtOff4.TabIndex = 336
		Me._vsePracPref_7.Controls.Add(Me._lblStmtOff4)
		'
		'_lblStmtOff5
		'
		Me._lblStmtOff5.Location = New System.Drawing.Point(420, 320)
		Me._lblStmtOff5.Name = "_lblStmtOff5"
		Me._lblStmtOff5.Size = New System.Drawing.Size(200, 21)
		Me._lblStmtOff5.TabIndex = 337
		Me._vsePracPref_7.Controls.Add(Me._lblStmtOff5)
		'
		'_lblLabel_32
		'
		Me._lblLabel_32.Location = New System.Drawing.Point(8, 346)
		Me._lblLabel_32.Name = "_lblLabel_32"
		Me._lblLabel_32.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_32.TabIndex = 338
		Me._vsePracPref_7.Controls.Add(Me._lblLabel_32)
		'
		'fraStandardHeader
		'
		Me.fraStandardHeader.Location = New System.Drawing.Point(214, 346)
		Me.fraStandardHeader.Name = "fraStandardHeader"
		Me.fraStandardHeader.Size = New System.Drawing.Size(200, 21)
		Me.fraStandardHeader.TabIndex = 339
		Me._vsePracPref_7.Controls.Add(Me.fraStandardHeader)
		'
		'_vsePracPref_8
		'
		Me._vsePracPref_8.AutoScroll = True
		Me._vsePracPref_8.Caption = "Accounting"
		Me._vsePracPref_8.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_8.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_8.Name = "_vsePracPref_8"
		Me._vsePracPref_8.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_8.TabIndex = 8
		Me._vsePracPref_8.Text = "Accounting"
		'
		'cboBrileLixPayTran
		'
		Me.cboBrileLixPayTran.Location = New System.Drawing.Point(8, 8)
		Me.cboBrileLixPayTran.Name = "cboBrileLixPayTran"
		Me.cboBrileLixPayTran.Size = New System.Drawing.Size(200, 21)
		Me.cboBrileLixPayTran.TabIndex = 340
		Me._vsePracPref_8.Controls.Add(Me.cboBrileLixPayTran)
		'
		'_lblLabel_95
		'
		Me._lblLabel_95.Location = New System.Drawing.Point(214, 8)
		Me._lblLabel_95.Name = "_lblLabel_95"
		Me._lblLabel_95.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_95.TabIndex = 341
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_95)
		'
		'cboOptikPayTran
		'
		Me.cboOptikPayTran.Location = New System.Drawing.Point(420, 8)
		Me.cboOptikPayTran.Name = "cboOptikPayTran"
		Me.cboOptikPayTran.Size = New System.Drawing.Size(200, 21)
		Me.cboOptikPayTran.TabIndex = 342
		Me._vsePracPref_8.Controls.Add(Me.cboOptikPayTran)
		'
		'cboVoidChargeAdjust
		'
		Me.cboVoidChargeAdjust.Location = New System.Drawing.Point(8, 34)
		Me.cboVoidChargeAdjust.Name = "cboVoidChargeAdjust"
		Me.cboVoidChargeAdjust.Size = New System.Drawing.Size(200, 21)
		Me.cboVoidChargeAdjust.TabIndex = 343
		Me._vsePracPref_8.Controls.Add(Me.cboVoidChargeAdjust)
		'
		'cboAccountAdjust
		'
		Me.cboAccountAdjust.Location = New System.Drawing.Point(214, 34)
		Me.cboAccountAdjust.Name = "cboAccountAdjust"
		Me.cboAccountAdjust.Size = New System.Drawing.Size(200, 21)
		Me.cboAccountAdjust.TabIndex = 344
		Me._vsePracPref_8.Controls.Add(Me.cboAccountAdjust)
		'
		'cboAccountPayment
		'
		Me.cboAccountPayment.Location = New System.Drawing.Point(420, 34)
		Me.cboAccountPayment.Name = "cboAccountPayment"
		Me.cboAccountPayment.Size = New System.Drawing.Size(200, 21)
		Me.cboAccountPayment.TabIndex = 345
		Me._vsePracPref_8.Controls.Add(Me.cboAccountPayment)
		'
		'cboSelfPayment
		'
		Me.cboSelfPayment.Location = New System.Drawing.Point(8, 60)
		Me.cboSelfPayment.Name = "cboSelfPayment"
		Me.cboSelfPayment.Size = New System.Drawing.Size(200, 21)
		Me.cboSelfPayment.TabIndex = 346
		Me._vsePracPref_8.Controls.Add(Me.cboSelfPayment)
		'
		'cboSelfAdjust
		'
		Me.cboSelfAdjust.Location = New System.Drawing.Point(214, 60)
		Me.cboSelfAdjust.Name = "cboSelfAdjust"
		Me.cboSelfAdjust.Size = New System.Drawing.Size(200, 21)
		Me.cboSelfAdjust.TabIndex = 347
		Me._vsePracPref_8.Controls.Add(Me.cboSelfAdjust)
		'
		'_cboBadDebt_0
		'
		Me._cboBadDebt_0.Location = New System.Drawing.Point(420, 60)
		Me._cboBadDebt_0.Name = "_cboBadDebt_0"
		Me._cboBadDebt_0.Size = New System.Drawing.Size(200, 21)
		Me._cboBadDebt_0.TabIndex = 348
		Me._vsePracPref_8.Controls.Add(Me._cboBadDebt_0)
		'
		'_cboBadDebt_1
		'
		Me._cboBadDebt_1.Location = New System.Drawing.Point(8, 86)
		Me._cboBadDebt_1.Name = "_cboBadDebt_1"
		Me._cboBadDebt_1.Size = New System.Drawing.Size(200, 21)
		Me._cboBadDebt_1.TabIndex = 349
		Me._vsePracPref_8.Controls.Add(Me._cboBadDebt_1)
		'
		'cboVis2Acct_credit
		'
		Me.cboVis2Acct_credit.Location = New System.Drawing.Point(214, 86)
		Me.cboVis2Acct_credit.Name = "cboVis2Acct_credit"
		Me.cboVis2Acct_credit.Size = New System.Drawing.Size(200, 21)
		Me.cboVis2Acct_credit.TabIndex = 350
		Me._vsePracPref_8.Controls.Add(Me.cboVis2Acct_credit)
		'
		'cboVis2Acct_debit
		'
		Me.cboVis2Acct_debit.Location = New System.Drawing.Point(420, 86)
		Me.cboVis2Acct_debit.Name = "cboVis2Acct_debit"
		Me.cboVis2Acct_debit.Size = New System.Drawing.Size(200, 21)
		Me.cboVis2Acct_debit.TabIndex = 351
		Me._vsePracPref_8.Controls.Add(Me.cboVis2Acct_debit)
		'
		'cboAppAcctDeb
		'
		Me.cboAppAcctDeb.Location = New System.Drawing.Point(8, 112)
		Me.cboAppAcctDeb.Name = "cboAppAcctDeb"
		Me.cboAppAcctDeb.Size = New System.Drawing.Size(200, 21)
		Me.cboAppAcctDeb.TabIndex = 352
		Me._vsePracPref_8.Controls.Add(Me.cboAppAcctDeb)
		'
		'cboAppAcctCr
		'
		Me.cboAppAcctCr.Location = New System.Drawing.Point(214, 112)
		Me.cboAppAcctCr.Name = "cboAppAcctCr"
		Me.cboAppAcctCr.Size = New System.Drawing.Size(200, 21)
		Me.cboAppAcctCr.TabIndex = 353
		Me._vsePracPref_8.Controls.Add(Me.cboAppAcctCr)
		'
		'cboAppVisDeb
		'
		Me.cboAppVisDeb.Location = New System.Drawing.Point(420, 112)
		Me.cboAppVisDeb.Name = "cboAppVisDeb"
		Me.cboAppVisDeb.Size = New System.Drawing.Size(200, 21)
		Me.cboAppVisDeb.TabIndex = 354
		Me._vsePracPref_8.Controls.Add(Me.cboAppVisDeb)
		'
		'cboAppVisCr
		'
		Me.cboAppVisCr.Location = New System.Drawing.Point(8, 138)
		Me.cboAppVisCr.Name = "cboAppVisCr"
		Me.cboAppVisCr.Size = New System.Drawing.Size(200, 21)
		Me.cboAppVisCr.TabIndex = 355
		Me._vsePracPref_8.Controls.Add(Me.cboAppVisCr)
		'
		'_lblLabel_53
		'
		Me._lblLabel_53.Location = New System.Drawing.Point(214, 138)
		Me._lblLabel_53.Name = "_lblLabel_53"
		Me._lblLabel_53.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_53.TabIndex = 356
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_53)
		'
		'_Line1_17
		'
		Me._Line1_17.Location = New System.Drawing.Point(420, 138)
		Me._Line1_17.Name = "_Line1_17"
		Me._Line1_17.Size = New System.Drawing.Size(200, 21)
		Me._Line1_17.TabIndex = 357
		Me._vsePracPref_8.Controls.Add(Me._Line1_17)
		'
		'_lblInfo_13
		'
		Me._lblInfo_13.Location = New System.Drawing.Point(8, 164)
		Me._lblInfo_13.Name = "_lblInfo_13"
		Me._lblInfo_13.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_13.TabIndex = 358
		Me._vsePracPref_8.Controls.Add(Me._lblInfo_13)
		'
		'_Line1_14
		'
		Me._Line1_14.Location = New System.Drawing.Point(214, 164)
		Me._Line1_14.Name = "_Line1_14"
		Me._Line1_14.Size = New System.Drawing.Size(200, 21)
		Me._Line1_14.TabIndex = 359
		Me._vsePracPref_8.Controls.Add(Me._Line1_14)
		'
		'_lblInfo_12
		'
		Me._lblInfo_12.Location = New System.Drawing.Point(420, 164)
		Me._lblInfo_12.Name = "_lblInfo_12"
		Me._lblInfo_12.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_12.TabIndex = 360
		Me._vsePracPref_8.Controls.Add(Me._lblInfo_12)
		'
		'_lblPreList_0
		'
		Me._lblPreList_0.Location = New System.Drawing.Point(8, 190)
		Me._lblPreList_0.Name = "_lblPreList_0"
		Me._lblPreList_0.Size = New System.Drawing.Size(200, 21)
		Me._lblPreList_0.TabIndex = 361
		Me._vsePracPref_8.Controls.Add(Me._lblPreList_0)
		'
		'_lblPreList_1
		'
		Me._lblPreList_1.Location = New System.Drawing.Point(214, 190)
		Me._lblPreList_1.Name = "_lblPreList_1"
		Me._lblPreList_1.Size = New System.Drawing.Size(200, 21)
		Me._lblPreList_1.TabIndex = 362
		Me._vsePracPref_8.Controls.Add(Me._lblPreList_1)
		'
		'_lblLabel_52
		'
		Me._lblLabel_52.Location = New System.Drawing.Point(420, 190)
		Me._lblLabel_52.Name = "_lblLabel_52"
		Me._lblLabel_52.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_52.TabIndex = 363
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_52)
		'
		'_lblLabel_51
		'
		Me._lblLabel_51.Location = New System.Drawing.Point(8, 216)
		Me._lblLabel_51.Name = "_lblLabel_51"
		Me._lblLabel_51.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_51.TabIndex = 364
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_51)
		'
		'_lblLabel_13
		'
		Me._lblLabel_13.Location = New System.Drawing.Point(214, 216)
		Me._lblLabel_13.Name = "_lblLabel_13"
		Me._lblLabel_13.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_13.TabIndex = 365
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_13)
		'
		'_lblLabel_19
		'
		Me._lblLabel_19.Location = New System.Drawing.Point(420, 216)
		Me._lblLabel_19.Name = "_lblLabel_19"
		Me._lblLabel_19.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_19.TabIndex = 366
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_19)
		'
		'_lblLabel_20
		'
		Me._lblLabel_20.Location = New System.Drawing.Point(8, 242)
		Me._lblLabel_20.Name = "_lblLabel_20"
		Me._lblLabel_20.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_20.TabIndex = 367
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_20)
		'
		'_lblLabel_21
		'
		Me._lblLabel_21.Location = New System.Drawing.Point(214, 242)
		Me._lblLabel_21.Name = "_lblLabel_21"
		Me._lblLabel_21.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_21.TabIndex = 368
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_21)
		'
		'_lblLabel_27
		'
		Me._lblLabel_27.Location = New System.Drawing.Point(420, 242)
		Me._lblLabel_27.Name = "_lblLabel_27"
		Me._lblLabel_27.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_27.TabIndex = 369
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_27)
		'
		'_lblLabel_28
		'
		Me._lblLabel_28.Location = New System.Drawing.Point(8, 268)
		Me._lblLabel_28.Name = "_lblLabel_28"
		Me._lblLabel_28.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_28.TabIndex = 370
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_28)
		'
		'_lblLabel_49
		'
		Me._lblLabel_49.Location = New System.Drawing.Point(214, 268)
		Me._lblLabel_49.Name = "_lblLabel_49"
		Me._lblLabel_49.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_49.TabIndex = 371
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_49)
		'
		'_lblLabel_50
		'
		Me._lblLabel_50.Location = New System.Drawing.Point(420, 268)
		Me._lblLabel_50.Name = "_lblLabel_50"
		Me._lblLabel_50.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_50.TabIndex = 372
		Me._vsePracPref_8.Controls.Add(Me._lblLabel_50)
		'
		'_vsePracPref_9
		'
		Me._vsePracPref_9.AutoScroll = True
		Me._vsePracPref_9.Caption = "Reports"
		Me._vsePracPref_9.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_9.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_9.Name = "_vsePracPref_9"
		Me._vsePracPref_9.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_9.TabIndex = 9
		Me._vsePracPref_9.Text = "Reports"
		'
		'_lblInfo_8
		'
		Me._lblInfo_8.Location = New System.Drawing.Point(8, 8)
		Me._lblInfo_8.Name = "_lblInfo_8"
		Me._lblInfo_8.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_8.TabIndex = 373
		Me._vsePracPref_9.Controls.Add(Me._lblInfo_8)
		'
		'_lblLabel_26
		'
		Me._lblLabel_26.Location = New System.Drawing.Point(214, 8)
		Me._lblLabel_26.Name = "_lblLabel_26"
		Me._lblLabel_26.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_26.TabIndex = 374
		Me._vsePracPref_9.Controls.Add(Me._lblLabel_26)
		'
		'_lblLabel_25
		'
		Me._lblLabel_25.Location = New System.Drawing.Point(420, 8)
		Me._lblLabel_25.Name = "_lblLabel_25"
		Me._lblLabel_25.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_25.TabIndex = 375
		Me._vsePracPref_9.Controls.Add(Me._lblLabel_25)
		'
		'txtDocuScanAgent
		'
		Me.txtDocuScanAgent.Location = New System.Drawing.Point(8, 34)
		Me.txtDocuScanAgent.Name = "txtDocuScanAgent"
		Me.txtDocuScanAgent.Size = New System.Drawing.Size(200, 21)
		Me.txtDocuScanAgent.TabIndex = 376
		Me._vsePracPref_9.Controls.Add(Me.txtDocuScanAgent)
		'
		'_lblLabel_82
		'
		Me._lblLabel_82.Location = New System.Drawing.Point(214, 34)
		Me._lblLabel_82.Name = "_lblLabel_82"
		Me._lblLabel_82.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_82.TabIndex = 377
		Me._vsePracPref_9.Controls.Add(Me._lblLabel_82)
		'
		'_fraReports_1
		'
		Me._fraReports_1.Location = New System.Drawing.Point(420, 34)
		Me._fraReports_1.Name = "_fraReports_1"
		Me._fraReports_1.Size = New System.Drawing.Size(200, 21)
		Me._fraReports_1.TabIndex = 378
		Me._vsePracPref_9.Controls.Add(Me._fraReports_1)
		'
		'lstRptSvrRpts
		'
		Me.lstRptSvrRpts.Location = New System.Drawing.Point(8, 60)
		Me.lstRptSvrRpts.Name = "lstRptSvrRpts"
		Me.lstRptSvrRpts.Size = New System.Drawing.Size(620, 126)
		Me.lstRptSvrRpts.TabIndex = 379
		Me._vsePracPref_9.Controls.Add(Me.lstRptSvrRpts)
		'
		'_lblLabel_57
		'
		Me._lblLabel_57.Location = New System.Drawing.Point(8, 190)
		Me._lblLabel_57.Name = "_lblLabel_57"
		Me._lblLabel_57.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_57.TabIndex = 380
		Me._vsePracPref_9.Controls.Add(Me._lblLabel_57)
		'
		'_fraReports_0
		'
		Me._fraReports_0.Location = New System.Drawing.Point(214, 190)
		Me._fraReports_0.Name = "_fraReports_0"
		Me._fraReports_0.Size = New System.Drawing.Size(200, 21)
		Me._fraReports_0.TabIndex = 381
		Me._vsePracPref_9.Controls.Add(Me._fraReports_0)
		'
		'chkRepLineWrap
		'
		Me.chkRepLineWrap.Location = New System.Drawing.Point(420, 190)
		Me.chkRepLineWrap.Name = "chkRepLineWrap"
		Me.chkRepLineWrap.Size = New System.Drawing.Size(200, 21)
		Me.chkRepLineWrap.TabIndex = 382
		Me._vsePracPref_9.Controls.Add(Me.chkRepLineWrap)
		'
		'chkRepPracTitleDefault
		'
		Me.chkRepPracTitleDefault.Location = New System.Drawing.Point(8, 216)
		Me.chkRepPracTitleDefault.Name = "chkRepPracTitleDefault"
		Me.chkRepPracTitleDefault.Size = New System.Drawing.Size(200, 21)
		Me.chkRepPracTitleDefault.TabIndex = 383
		Me._vsePracPref_9.Controls.Add(Me.chkRepPracTitleDefault)
		'
		'_fraReports_3
		'
		Me._fraReports_3.Location = New System.Drawing.Point(214, 216)
		Me._fraReports_3.Name = "_fraReports_3"
		Me._fraReports_3.Size = New System.Drawing.Size(200, 21)
		Me._fraReports_3.TabIndex = 384
		Me._vsePracPref_9.Controls.Add(Me._fraReports_3)
		'
		'txtLgRptBypassFloor
		'
		Me.txtLgRptBypassFloor.Location = New System.Drawing.Point(420, 216)
		Me.txtLgRptBypassFloor.Name = "txtLgRptBypassFloor"
		Me.txtLgRptBypassFloor.Size = New System.Drawing.Size(200, 21)
		Me.txtLgRptBypassFloor.TabIndex = 385
		Me._vsePracPref_9.Controls.Add(Me.txtLgRptBypassFloor)
		'
		'lblLgRptBypassFloor
		'
		Me.lblLgRptBypassFloor.Location = New System.Drawing.Point(8, 242)
		Me.lblLgRptBypassFloor.Name = "lblLgRptBypassFloor"
		Me.lblLgRptBypassFloor.Size = New System.Drawing.Size(200, 21)
		Me.lblLgRptBypassFloor.TabIndex = 386
		Me._vsePracPref_9.Controls.Add(Me.lblLgRptBypassFloor)
		'
		'chkLgRptBypass
		'
		Me.chkLgRptBypass.Location = New System.Drawing.Point(214, 242)
		Me.chkLgRptBypass.Name = "chkLgRptBypass"
		Me.chkLgRptBypass.Size = New System.Drawing.Size(200, 21)
		Me.chkLgRptBypass.TabIndex = 387
		Me._vsePracPref_9.Controls.Add(Me.chkLgRptBypass)
		'
		'chkCCProcessing
		'
		Me.chkCCProcessing.Location = New System.Drawing.Point(420, 242)
		Me.chkCCProcessing.Name = "chkCCProcessing"
		Me.chkCCProcessing.Size = New System.Drawing.Size(200, 21)
		Me.chkCCProcessing.TabIndex = 388
		Me._vsePracPref_9.Controls.Add(Me.chkCCProcessing)
		'
		'cboProcessor
		'
		Me.cboProcessor.Location = New System.Drawing.Point(8, 268)
		Me.cboProcessor.Name = "cboProcessor"
		Me.cboProcessor.Size = New System.Drawing.Size(200, 21)
		Me.cboProcessor.TabIndex = 389
		Me._vsePracPref_9.Controls.Add(Me.cboProcessor)
		'
		'lblCCProcessor
		'
		Me.lblCCProcessor.Location = New System.Drawing.Point(214, 268)
		Me.lblCCProcessor.Name = "lblCCProcessor"
		Me.lblCCProcessor.Size = New System.Drawing.Size(200, 21)
		Me.lblCCProcessor.TabIndex = 390
		Me._vsePracPref_9.Controls.Add(Me.lblCCProcessor)
		'
		'txtETNoSwipeMID
		'
		Me.txtETNoSwipeMID.Location = New System.Drawing.Point(420, 268)
		Me.txtETNoSwipeMID.Name = "txtETNoSwipeMID"
		Me.txtETNoSwipeMID.Size = New System.Drawing.Size(200, 21)
		Me.txtETNoSwipeMID.TabIndex = 391
		Me._vsePracPref_9.Controls.Add(Me.txtETNoSwipeMID)
		'
		'txtETSwipeMID
		'
		Me.txtETSwipeMID.Location = New System.Drawing.Point(8, 294)
		Me.txtETSwipeMID.Name = "txtETSwipeMID"
		Me.txtETSwipeMID.Size = New System.Drawing.Size(200, 21)
		Me.txtETSwipeMID.TabIndex = 392
		Me._vsePracPref_9.Controls.Add(Me.txtETSwipeMID)
		'
		'lblNoSwipeMID
		'
		Me.lblNoSwipeMID.Location = New System.Drawing.Point(214, 294)
		Me.lblNoSwipeMID.Name = "lblNoSwipeMID"
		Me.lblNoSwipeMID.Size = New System.Drawing.Size(200, 21)
		Me.lblNoSwipeMID.TabIndex = 393
		Me._vsePracPref_9.Controls.Add(Me.lblNoSwipeMID)
		'
		'lblSwipeMID
		'
		Me.lblSwipeMID.Location = New System.Drawing.Point(420, 294)
		Me.lblSwipeMID.Name = "lblSwipeMID"
		Me.lblSwipeMID.Size = New System.Drawing.Size(200, 21)
		Me.lblSwipeMID.TabIndex = 394
		Me._vsePracPref_9.Controls.Add(Me.lblSwipeMID)
		'
		'txtETStoreID
		'
		Me.txtETStoreID.Location = New System.Drawing.Point(8, 320)
		Me.txtETStoreID.Name = "txtETStoreID"
		Me.txtETStoreID.Size = New System.Drawing.Size(200, 21)
		Me.txtETStoreID.TabIndex = 395
		Me._vsePracPref_9.Controls.Add(Me.txtETStoreID)
		'
		'txtETTerminalID
		'
		Me.txtETTerminalID.Location = New System.Drawing.Point(214, 320)
		Me.txtETTerminalID.Name = "txtETTerminalID"
		Me.txtETTerminalID.Size = New System.Drawing.Size(200, 21)
		Me.txtETTerminalID.TabIndex = 396
		Me._vsePracPref_9.Controls.Add(Me.txtETTerminalID)
		'
		'lblStoreID
		'
		Me.lblStoreID.Location = New System.Drawing.Point(420, 320)
		Me.lblStoreID.Name = "lblStoreID"
		Me.lblStoreID.Size = New System.Drawing.Size(200, 21)
		Me.lblStoreID.TabIndex = 397
		Me._vsePracPref_9.Controls.Add(Me.lblStoreID)
		'
		'lblTerminalID
		'
		Me.lblTerminalID.Location = New System.Drawing.Point(8, 346)
		Me.lblTerminalID.Name = "lblTerminalID"
		Me.lblTerminalID.Size = New System.Drawing.Size(200, 21)
		Me.lblTerminalID.TabIndex = 398
		Me._vsePracPref_9.Controls.Add(Me.lblTerminalID)
		'
		'chkRptTypeSec
		'
		Me.chkRptTypeSec.Location = New System.Drawing.Point(214, 346)
		Me.chkRptTypeSec.Name = "chkRptTypeSec"
		Me.chkRptTypeSec.Size = New System.Drawing.Size(200, 21)
		Me.chkRptTypeSec.TabIndex = 399
		Me._vsePracPref_9.Controls.Add(Me.chkRptTypeSec)
		'
		'lblBHBilling
		'
		Me.lblBHBilling.Location = New System.Drawing.Point(420, 346)
		Me.lblBHBilling.Name = "lblBHBilling"
		Me.lblBHBilling.Size = New System.Drawing.Size(200, 21)
		Me.lblBHBilling.TabIndex = 400
		Me._vsePracPref_9.Controls.Add(Me.lblBHBilling)
		'
		'sprBHRounding
		'
		Me.sprBHRounding.Location = New System.Drawing.Point(8, 372)
		Me.sprBHRounding.Name = "sprBHRounding"
		Me.sprBHRounding.Size = New System.Drawing.Size(620, 126)
		Me.sprBHRounding.TabIndex = 401
		Me._vsePracPref_9.Controls.Add(Me.sprBHRounding)
		'
		'lblBehavioralHealth
		'
		Me.lblBehavioralHealth.Location = New System.Drawing.Point(8, 502)
		Me.lblBehavioralHealth.Name = "lblBehavioralHealth"
		Me.lblBehavioralHealth.Size = New System.Drawing.Size(200, 21)
		Me.lblBehavioralHealth.TabIndex = 402
		Me._vsePracPref_9.Controls.Add(Me.lblBehavioralHealth)
		'
		'chkRptPrefLimitPrompt
		'
		Me.chkRptPrefLimitPrompt.Location = New System.Drawing.Point(214, 502)
		Me.chkRptPrefLimitPrompt.Name = "chkRptPrefLimitPrompt"
		Me.chkRptPrefLimitPrompt.Size = New System.Drawing.Size(200, 21)
		Me.chkRptPrefLimitPrompt.TabIndex = 403
		Me._vsePracPref_9.Controls.Add(Me.chkRptPrefLimitPrompt)
	End Sub

	Private Sub InitializeComponentPart3()
		'
		'_vsePracPref_10
		'
		Me._vsePracPref_10.AutoScroll = True
		Me._vsePracPref_10.Caption = "Encounter Information"
		Me._vsePracPref_10.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_10.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_10.Name = "_vsePracPref_10"
		Me._vsePracPref_10.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_10.TabIndex = 10
		Me._vsePracPref_10.Text = "Encounter Information"
		'
		'chkDefDetails
		'
		Me.chkDefDetails.Location = New System.Drawing.Point(8, 8)
		Me.chkDefDetails.Name = "chkDefDetails"
		Me.chkDefDetails.Size = New System.Drawing.Size(200, 21)
		Me.chkDefDetails.TabIndex = 404
		Me._vsePracPref_10.Controls.Add(Me.chkDefDetails)
		'
		'_lblLabel_9
		'
		Me._lblLabel_9.Location = New System.Drawing.Point(214, 8)
		Me._lblLabel_9.Name = "_lblLabel_9"
		Me._lblLabel_9.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_9.TabIndex = 405
		Me._vsePracPref_10.Controls.Add(Me._lblLabel_9)
		'
		'fraDefLastVisitInfo
		'
		Me.fraDefLastVisitInfo.Location = New System.Drawing.Point(420, 8)
		Me.fraDefLastVisitInfo.Name = "fraDefLastVisitInfo"
		Me.fraDefLastVisitInfo.Size = New System.Drawing.Size(200, 21)
		Me.fraDefLastVisitInfo.TabIndex = 406
		Me._vsePracPref_10.Controls.Add(Me.fraDefLastVisitInfo)
		'
		'_chkVisitReqPhys_0
		'
		Me._chkVisitReqPhys_0.Location = New System.Drawing.Point(8, 34)
		Me._chkVisitReqPhys_0.Name = "_chkVisitReqPhys_0"
		Me._chkVisitReqPhys_0.Size = New System.Drawing.Size(200, 21)
		Me._chkVisitReqPhys_0.TabIndex = 407
		Me._vsePracPref_10.Controls.Add(Me._chkVisitReqPhys_0)
		'
		'_chkVisitReqPhys_1
		'
		Me._chkVisitReqPhys_1.Location = New System.Drawing.Point(214, 34)
		Me._chkVisitReqPhys_1.Name = "_chkVisitReqPhys_1"
		Me._chkVisitReqPhys_1.Size = New System.Drawing.Size(200, 21)
		Me._chkVisitReqPhys_1.TabIndex = 408
		Me._vsePracPref_10.Controls.Add(Me._chkVisitReqPhys_1)
		'
		'chkBillHold
		'
		Me.chkBillHold.Location = New System.Drawing.Point(420, 34)
		Me.chkBillHold.Name = "chkBillHold"
		Me.chkBillHold.Size = New System.Drawing.Size(200, 21)
		Me.chkBillHold.TabIndex = 409
		Me._vsePracPref_10.Controls.Add(Me.chkBillHold)
		'
		'_chkVisitReqPhys_2
		'
		Me._chkVisitReqPhys_2.Location = New System.Drawing.Point(8, 60)
		Me._chkVisitReqPhys_2.Name = "_chkVisitReqPhys_2"
		Me._chkVisitReqPhys_2.Size = New System.Drawing.Size(200, 21)
		Me._chkVisitReqPhys_2.TabIndex = 410
		Me._vsePracPref_10.Controls.Add(Me._chkVisitReqPhys_2)
		'
		'_chkVisitProvider_3
		'
		Me._chkVisitProvider_3.Location = New System.Drawing.Point(214, 60)
		Me._chkVisitProvider_3.Name = "_chkVisitProvider_3"
		Me._chkVisitProvider_3.Size = New System.Drawing.Size(200, 21)
		Me._chkVisitProvider_3.TabIndex = 411
		Me._vsePracPref_10.Controls.Add(Me._chkVisitProvider_3)
		'
		'_chkVisitProvider_2
		'
		Me._chkVisitProvider_2.Location = New System.Drawing.Point(420, 60)
		Me._chkVisitProvider_2.Name = "_chkVisitProvider_2"
		Me._chkVisitProvider_2.Size = New System.Drawing.Size(200, 21)
		Me._chkVisitProvider_2.TabIndex = 412
		Me._vsePracPref_10.Controls.Add(Me._chkVisitProvider_2)
		'
		'_chkVisitProvider_0
		'
		Me._chkVisitProvider_0.Location = New System.Drawing.Point(8, 86)
		Me._chkVisitProvider_0.Name = "_chkVisitProvider_0"
		Me._chkVisitProvider_0.Size = New System.Drawing.Size(200, 21)
		Me._chkVisitProvider_0.TabIndex = 413
		Me._vsePracPref_10.Controls.Add(Me._chkVisitProvider_0)
		'
		'_chkVisitProvider_1
		'
		Me._chkVisitProvider_1.Location = New System.Drawing.Point(214, 86)
		Me._chkVisitProvider_1.Name = "_chkVisitProvider_1"
		Me._chkVisitProvider_1.Size = New System.Drawing.Size(200, 21)
		Me._chkVisitProvider_1.TabIndex = 414
		Me._vsePracPref_10.Controls.Add(Me._chkVisitProvider_1)
		'
		'fraVisitProviders
		'
		Me.fraVisitProviders.Location = New System.Drawing.Point(420, 86)
		Me.fraVisitProviders.Name = "fraVisitProviders"
		Me.fraVisitProviders.Size = New System.Drawing.Size(200, 21)
		Me.fraVisitProviders.TabIndex = 415
		Me._vsePracPref_10.Controls.Add(Me.fraVisitProviders)
		'
		'_spnData_10
		'
		Me._spnData_10.Location = New System.Drawing.Point(8, 112)
		Me._spnData_10.Name = "_spnData_10"
		Me._spnData_10.Size = New System.Drawing.Size(200, 21)
		Me._spnData_10.TabIndex = 416
		Me._vsePracPref_10.Controls.Add(Me._spnData_10)
		'
		'cboPatType
		'
		Me.cboPatType.Location = New System.Drawing.Point(214, 112)
		Me.cboPatType.Name = "cboPatType"
		Me.cboPatType.Size = New System.Drawing.Size(200, 21)
		Me.cboPatType.TabIndex = 417
		Me._vsePracPref_10.Controls.Add(Me.cboPatType)
		'
		'_lblInfo_11
		'
		Me._lblInfo_11.Location = New System.Drawing.Point(420, 112)
		Me._lblInfo_11.Name = "_lblInfo_11"
		Me._lblInfo_11.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_11.TabIndex = 418
		Me._vsePracPref_10.Controls.Add(Me._lblInfo_11)
		'
		'_lblInfo_9
		'
		Me._lblInfo_9.Location = New System.Drawing.Point(8, 138)
		Me._lblInfo_9.Name = "_lblInfo_9"
		Me._lblInfo_9.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_9.TabIndex = 419
		Me._vsePracPref_10.Controls.Add(Me._lblInfo_9)
		'
		'GroupBox1
		'
		Me.GroupBox1.Location = New System.Drawing.Point(214, 138)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(200, 21)
		Me.GroupBox1.TabIndex = 420
		Me._vsePracPref_10.Controls.Add(Me.GroupBox1)
		'
		'cboDefCasePatType
		'
		Me.cboDefCasePatType.Location = New System.Drawing.Point(420, 138)
		Me.cboDefCasePatType.Name = "cboDefCasePatType"
		Me.cboDefCasePatType.Size = New System.Drawing.Size(200, 21)
		Me.cboDefCasePatType.TabIndex = 421
		Me._vsePracPref_10.Controls.Add(Me.cboDefCasePatType)
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 164)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(200, 21)
		Me.Label2.TabIndex = 422
		Me._vsePracPref_10.Controls.Add(Me.Label2)
		'
		'chkDefRefFrmAppt
		'
		Me.chkDefRefFrmAppt.Location = New System.Drawing.Point(214, 164)
		Me.chkDefRefFrmAppt.Name = "chkDefRefFrmAppt"
		Me.chkDefRefFrmAppt.Size = New System.Drawing.Size(200, 21)
		Me.chkDefRefFrmAppt.TabIndex = 423
		Me._vsePracPref_10.Controls.Add(Me.chkDefRefFrmAppt)
		'
		'Label15
		'
		Me.Label15.Location = New System.Drawing.Point(420, 164)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(200, 21)
		Me.Label15.TabIndex = 424
		Me._vsePracPref_10.Controls.Add(Me.Label15)
		'
		'chkExistingEncs
		'
		Me.chkExistingEncs.Location = New System.Drawing.Point(8, 190)
		Me.chkExistingEncs.Name = "chkExistingEncs"
		Me.chkExistingEncs.Size = New System.Drawing.Size(200, 21)
		Me.chkExistingEncs.TabIndex = 425
		Me._vsePracPref_10.Controls.Add(Me.chkExistingEncs)
		'
		'Label30
		'
		Me.Label30.Location = New System.Drawing.Point(214, 190)
		Me.Label30.Name = "Label30"
		Me.Label30.Size = New System.Drawing.Size(200, 21)
		Me.Label30.TabIndex = 426
		Me._vsePracPref_10.Controls.Add(Me.Label30)
		'
		'chkRequireUDSHomelessStatus
		'
		Me.chkRequireUDSHomelessStatus.Location = New System.Drawing.Point(420, 190)
		Me.chkRequireUDSHomelessStatus.Name = "chkRequireUDSHomelessStatus"
		Me.chkRequireUDSHomelessStatus.Size = New System.Drawing.Size(200, 21)
		Me.chkRequireUDSHomelessStatus.TabIndex = 427
		Me._vsePracPref_10.Controls.Add(Me.chkRequireUDSHomelessStatus)
		'
		'chkInProgress
		'
		Me.chkInProgress.Location = New System.Drawing.Point(8, 216)
		Me.chkInProgress.Name = "chkInProgress"
		Me.chkInProgress.Size = New System.Drawing.Size(200, 21)
		Me.chkInProgress.TabIndex = 428
		Me._vsePracPref_10.Controls.Add(Me.chkInProgress)
		'
		'chkDefEncToInProgress
		'
		Me.chkDefEncToInProgress.Location = New System.Drawing.Point(214, 216)
		Me.chkDefEncToInProgress.Name = "chkDefEncToInProgress"
		Me.chkDefEncToInProgress.Size = New System.Drawing.Size(200, 21)
		Me.chkDefEncToInProgress.TabIndex = 429
		Me._vsePracPref_10.Controls.Add(Me.chkDefEncToInProgress)
		'
		'chkCnvtInProgressInd
		'
		Me.chkCnvtInProgressInd.Location = New System.Drawing.Point(420, 216)
		Me.chkCnvtInProgressInd.Name = "chkCnvtInProgressInd"
		Me.chkCnvtInProgressInd.Size = New System.Drawing.Size(200, 21)
		Me.chkCnvtInProgressInd.TabIndex = 430
		Me._vsePracPref_10.Controls.Add(Me.chkCnvtInProgressInd)
		'
		'cboApprovalProfile
		'
		Me.cboApprovalProfile.Location = New System.Drawing.Point(8, 242)
		Me.cboApprovalProfile.Name = "cboApprovalProfile"
		Me.cboApprovalProfile.Size = New System.Drawing.Size(200, 21)
		Me.cboApprovalProfile.TabIndex = 431
		Me._vsePracPref_10.Controls.Add(Me.cboApprovalProfile)
		'
		'Label33
		'
		Me.Label33.Location = New System.Drawing.Point(214, 242)
		Me.Label33.Name = "Label33"
		Me.Label33.Size = New System.Drawing.Size(200, 21)
		Me.Label33.TabIndex = 432
		Me._vsePracPref_10.Controls.Add(Me.Label33)
		'
		'chkRecurringRentalBilling
		'
		Me.chkRecurringRentalBilling.Location = New System.Drawing.Point(420, 242)
		Me.chkRecurringRentalBilling.Name = "chkRecurringRentalBilling"
		Me.chkRecurringRentalBilling.Size = New System.Drawing.Size(200, 21)
		Me.chkRecurringRentalBilling.TabIndex = 433
		Me._vsePracPref_10.Controls.Add(Me.chkRecurringRentalBilling)
		'
		'chkAllowExecution
		'
		Me.chkAllowExecution.Location = New System.Drawing.Point(8, 268)
		Me.chkAllowExecution.Name = "chkAllowExecution"
		Me.chkAllowExecution.Size = New System.Drawing.Size(200, 21)
		Me.chkAllowExecution.TabIndex = 434
		Me._vsePracPref_10.Controls.Add(Me.chkAllowExecution)
		'
		'chkIncludePendAppr
		'
		Me.chkIncludePendAppr.Location = New System.Drawing.Point(214, 268)
		Me.chkIncludePendAppr.Name = "chkIncludePendAppr"
		Me.chkIncludePendAppr.Size = New System.Drawing.Size(200, 21)
		Me.chkIncludePendAppr.TabIndex = 435
		Me._vsePracPref_10.Controls.Add(Me.chkIncludePendAppr)
		'
		'chkApptDetailEncComplaint
		'
		Me.chkApptDetailEncComplaint.Location = New System.Drawing.Point(420, 268)
		Me.chkApptDetailEncComplaint.Name = "chkApptDetailEncComplaint"
		Me.chkApptDetailEncComplaint.Size = New System.Drawing.Size(200, 21)
		Me.chkApptDetailEncComplaint.TabIndex = 436
		Me._vsePracPref_10.Controls.Add(Me.chkApptDetailEncComplaint)
		'
		'chkBulkRebillInd
		'
		Me.chkBulkRebillInd.Location = New System.Drawing.Point(8, 294)
		Me.chkBulkRebillInd.Name = "chkBulkRebillInd"
		Me.chkBulkRebillInd.Size = New System.Drawing.Size(200, 21)
		Me.chkBulkRebillInd.TabIndex = 437
		Me._vsePracPref_10.Controls.Add(Me.chkBulkRebillInd)
		'
		'chkOptical
		'
		Me.chkOptical.Location = New System.Drawing.Point(214, 294)
		Me.chkOptical.Name = "chkOptical"
		Me.chkOptical.Size = New System.Drawing.Size(200, 21)
		Me.chkOptical.TabIndex = 438
		Me._vsePracPref_10.Controls.Add(Me.chkOptical)
		'
		'chkClinical
		'
		Me.chkClinical.Location = New System.Drawing.Point(420, 294)
		Me.chkClinical.Name = "chkClinical"
		Me.chkClinical.Size = New System.Drawing.Size(200, 21)
		Me.chkClinical.TabIndex = 439
		Me._vsePracPref_10.Controls.Add(Me.chkClinical)
		'
		'chkBillable
		'
		Me.chkBillable.Location = New System.Drawing.Point(8, 320)
		Me.chkBillable.Name = "chkBillable"
		Me.chkBillable.Size = New System.Drawing.Size(200, 21)
		Me.chkBillable.TabIndex = 440
		Me._vsePracPref_10.Controls.Add(Me.chkBillable)
		'
		'fraEncTypes
		'
		Me.fraEncTypes.Location = New System.Drawing.Point(214, 320)
		Me.fraEncTypes.Name = "fraEncTypes"
		Me.fraEncTypes.Size = New System.Drawing.Size(200, 21)
		Me.fraEncTypes.TabIndex = 441
		Me._vsePracPref_10.Controls.Add(Me.fraEncTypes)
		'
		'chkEncounterReferring
		'
		Me.chkEncounterReferring.Location = New System.Drawing.Point(420, 320)
		Me.chkEncounterReferring.Name = "chkEncounterReferring"
		Me.chkEncounterReferring.Size = New System.Drawing.Size(200, 21)
		Me.chkEncounterReferring.TabIndex = 442
		Me._vsePracPref_10.Controls.Add(Me.chkEncounterReferring)
		'
		'chkPatTypeReq
		'
		Me.chkPatTypeReq.Location = New System.Drawing.Point(8, 346)
		Me.chkPatTypeReq.Name = "chkPatTypeReq"
		Me.chkPatTypeReq.Size = New System.Drawing.Size(200, 21)
		Me.chkPatTypeReq.TabIndex = 443
		Me._vsePracPref_10.Controls.Add(Me.chkPatTypeReq)
		'
		'chkEncounterReqFacility
		'
		Me.chkEncounterReqFacility.Location = New System.Drawing.Point(214, 346)
		Me.chkEncounterReqFacility.Name = "chkEncounterReqFacility"
		Me.chkEncounterReqFacility.Size = New System.Drawing.Size(200, 21)
		Me.chkEncounterReqFacility.TabIndex = 444
		Me._vsePracPref_10.Controls.Add(Me.chkEncounterReqFacility)
		'
		'_optEncounterReqFacility_0
		'
		Me._optEncounterReqFacility_0.Location = New System.Drawing.Point(420, 346)
		Me._optEncounterReqFacility_0.Name = "_optEncounterReqFacility_0"
		Me._optEncounterReqFacility_0.Size = New System.Drawing.Size(200, 21)
		Me._optEncounterReqFacility_0.TabIndex = 445
		Me._vsePracPref_10.Controls.Add(Me._optEncounterReqFacility_0)
		'
		'_optEncounterReqFacility_1
		'
		Me._optEncounterReqFacility_1.Location = New System.Drawing.Point(8, 372)
		Me._optEncounterReqFacility_1.Name = "_optEncounterReqFacility_1"
		Me._optEncounterReqFacility_1.Size = New System.Drawing.Size(200, 21)
		Me._optEncounterReqFacility_1.TabIndex = 446
		Me._vsePracPref_10.Controls.Add(Me._optEncounterReqFacility_1)
		'
		'chkPromptVisitReferring
		'
		Me.chkPromptVisitReferring.Location = New System.Drawing.Point(214, 372)
		Me.chkPromptVisitReferring.Name = "chkPromptVisitReferring"
		Me.chkPromptVisitReferring.Size = New System.Drawing.Size(200, 21)
		Me.chkPromptVisitReferring.TabIndex = 447
		Me._vsePracPref_10.Controls.Add(Me.chkPromptVisitReferring)
		'
		'chkDefRefFromRend
		'
		Me.chkDefRefFromRend.Location = New System.Drawing.Point(420, 372)
		Me.chkDefRefFromRend.Name = "chkDefRefFromRend"
		Me.chkDefRefFromRend.Size = New System.Drawing.Size(200, 21)
		Me.chkDefRefFromRend.TabIndex = 448
		Me._vsePracPref_10.Controls.Add(Me.chkDefRefFromRend)
		'
		'sprPreferences
		'
		Me.sprPreferences.Location = New System.Drawing.Point(8, 398)
		Me.sprPreferences.Name = "sprPreferences"
		Me.sprPreferences.Size = New System.Drawing.Size(620, 126)
		Me.sprPreferences.TabIndex = 449
		Me._vsePracPref_10.Controls.Add(Me.sprPreferences)
		'
		'chkPromptVisitRendering
		'
		Me.chkPromptVisitRendering.Location = New System.Drawing.Point(8, 528)
		Me.chkPromptVisitRendering.Name = "chkPromptVisitRendering"
		Me.chkPromptVisitRendering.Size = New System.Drawing.Size(200, 21)
		Me.chkPromptVisitRendering.TabIndex = 450
		Me._vsePracPref_10.Controls.Add(Me.chkPromptVisitRendering)
		'
		'chkDefDiagnosis
		'
		Me.chkDefDiagnosis.Location = New System.Drawing.Point(214, 528)
		Me.chkDefDiagnosis.Name = "chkDefDiagnosis"
		Me.chkDefDiagnosis.Size = New System.Drawing.Size(200, 21)
		Me.chkDefDiagnosis.TabIndex = 451
		Me._vsePracPref_10.Controls.Add(Me.chkDefDiagnosis)
		'
		'chkDefInsurance
		'
		Me.chkDefInsurance.Location = New System.Drawing.Point(420, 528)
		Me.chkDefInsurance.Name = "chkDefInsurance"
		Me.chkDefInsurance.Size = New System.Drawing.Size(200, 21)
		Me.chkDefInsurance.TabIndex = 452
		Me._vsePracPref_10.Controls.Add(Me.chkDefInsurance)
		'
		'_vsePracPref_11
		'
		Me._vsePracPref_11.AutoScroll = True
		Me._vsePracPref_11.Caption = "Workable Tasks"
		Me._vsePracPref_11.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_11.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_11.Name = "_vsePracPref_11"
		Me._vsePracPref_11.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_11.TabIndex = 11
		Me._vsePracPref_11.Text = "Workable Tasks"
		'
		'_sprAutoFlow_0
		'
		Me._sprAutoFlow_0.Location = New System.Drawing.Point(8, 8)
		Me._sprAutoFlow_0.Name = "_sprAutoFlow_0"
		Me._sprAutoFlow_0.Size = New System.Drawing.Size(620, 126)
		Me._sprAutoFlow_0.TabIndex = 453
		Me._vsePracPref_11.Controls.Add(Me._sprAutoFlow_0)
		'
		'_sprAutoFlow_1
		'
		Me._sprAutoFlow_1.Location = New System.Drawing.Point(8, 138)
		Me._sprAutoFlow_1.Name = "_sprAutoFlow_1"
		Me._sprAutoFlow_1.Size = New System.Drawing.Size(620, 126)
		Me._sprAutoFlow_1.TabIndex = 454
		Me._vsePracPref_11.Controls.Add(Me._sprAutoFlow_1)
		'
		'_lblLabel_72
		'
		Me._lblLabel_72.Location = New System.Drawing.Point(8, 268)
		Me._lblLabel_72.Name = "_lblLabel_72"
		Me._lblLabel_72.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_72.TabIndex = 455
		Me._vsePracPref_11.Controls.Add(Me._lblLabel_72)
		'
		'_lblLabel_71
		'
		Me._lblLabel_71.Location = New System.Drawing.Point(214, 268)
		Me._lblLabel_71.Name = "_lblLabel_71"
		Me._lblLabel_71.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_71.TabIndex = 456
		Me._vsePracPref_11.Controls.Add(Me._lblLabel_71)
		'
		'chkWorkableTasks
		'
		Me.chkWorkableTasks.Location = New System.Drawing.Point(420, 268)
		Me.chkWorkableTasks.Name = "chkWorkableTasks"
		Me.chkWorkableTasks.Size = New System.Drawing.Size(200, 21)
		Me.chkWorkableTasks.TabIndex = 457
		Me._vsePracPref_11.Controls.Add(Me.chkWorkableTasks)
		'
		'_vsePracPref_12
		'
		Me._vsePracPref_12.AutoScroll = True
		Me._vsePracPref_12.Caption = "Alerts"
		Me._vsePracPref_12.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_12.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_12.Name = "_vsePracPref_12"
		Me._vsePracPref_12.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_12.TabIndex = 12
		Me._vsePracPref_12.Text = "Alerts"
		'
		'_chkAlerts_21
		'
		Me._chkAlerts_21.Location = New System.Drawing.Point(8, 8)
		Me._chkAlerts_21.Name = "_chkAlerts_21"
		Me._chkAlerts_21.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_21.TabIndex = 458
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_21)
		'
		'_chkAlerts_20
		'
		Me._chkAlerts_20.Location = New System.Drawing.Point(214, 8)
		Me._chkAlerts_20.Name = "_chkAlerts_20"
		Me._chkAlerts_20.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_20.TabIndex = 459
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_20)
		'
		'_lblAlerts_7
		'
		Me._lblAlerts_7.Location = New System.Drawing.Point(420, 8)
		Me._lblAlerts_7.Name = "_lblAlerts_7"
		Me._lblAlerts_7.Size = New System.Drawing.Size(200, 21)
		Me._lblAlerts_7.TabIndex = 460
		Me._vsePracPref_12.Controls.Add(Me._lblAlerts_7)
		'
		'_Line1_0
		'
		Me._Line1_0.Location = New System.Drawing.Point(8, 34)
		Me._Line1_0.Name = "_Line1_0"
		Me._Line1_0.Size = New System.Drawing.Size(200, 21)
		Me._Line1_0.TabIndex = 461
		Me._vsePracPref_12.Controls.Add(Me._Line1_0)
		'
		'_fraAlerts_4
		'
		Me._fraAlerts_4.Location = New System.Drawing.Point(214, 34)
		Me._fraAlerts_4.Name = "_fraAlerts_4"
		Me._fraAlerts_4.Size = New System.Drawing.Size(200, 21)
		Me._fraAlerts_4.TabIndex = 462
		Me._vsePracPref_12.Controls.Add(Me._fraAlerts_4)
		'
		'_chkAlerts_18
		'
		Me._chkAlerts_18.Location = New System.Drawing.Point(420, 34)
		Me._chkAlerts_18.Name = "_chkAlerts_18"
		Me._chkAlerts_18.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_18.TabIndex = 463
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_18)
		'
		'chkWaitList
		'
		Me.chkWaitList.Location = New System.Drawing.Point(8, 60)
		Me.chkWaitList.Name = "chkWaitList"
		Me.chkWaitList.Size = New System.Drawing.Size(200, 21)
		Me.chkWaitList.TabIndex = 464
		Me._vsePracPref_12.Controls.Add(Me.chkWaitList)
		'
		'chkRecallPlan
		'
		Me.chkRecallPlan.Location = New System.Drawing.Point(214, 60)
		Me.chkRecallPlan.Name = "chkRecallPlan"
		Me.chkRecallPlan.Size = New System.Drawing.Size(200, 21)
		Me.chkRecallPlan.TabIndex = 465
		Me._vsePracPref_12.Controls.Add(Me.chkRecallPlan)
		'
		'chkCancelAppts
		'
		Me.chkCancelAppts.Location = New System.Drawing.Point(420, 60)
		Me.chkCancelAppts.Name = "chkCancelAppts"
		Me.chkCancelAppts.Size = New System.Drawing.Size(200, 21)
		Me.chkCancelAppts.TabIndex = 466
		Me._vsePracPref_12.Controls.Add(Me.chkCancelAppts)
		'
		'chkFutureAppts
		'
		Me.chkFutureAppts.Location = New System.Drawing.Point(8, 86)
		Me.chkFutureAppts.Name = "chkFutureAppts"
		Me.chkFutureAppts.Size = New System.Drawing.Size(200, 21)
		Me.chkFutureAppts.TabIndex = 467
		Me._vsePracPref_12.Controls.Add(Me.chkFutureAppts)
		'
		'_spnData_11
		'
		Me._spnData_11.Location = New System.Drawing.Point(214, 86)
		Me._spnData_11.Name = "_spnData_11"
		Me._spnData_11.Size = New System.Drawing.Size(200, 21)
		Me._spnData_11.TabIndex = 468
		Me._vsePracPref_12.Controls.Add(Me._spnData_11)
		'
		'_lblAlerts_5
		'
		Me._lblAlerts_5.Location = New System.Drawing.Point(420, 86)
		Me._lblAlerts_5.Name = "_lblAlerts_5"
		Me._lblAlerts_5.Size = New System.Drawing.Size(200, 21)
		Me._lblAlerts_5.TabIndex = 469
		Me._vsePracPref_12.Controls.Add(Me._lblAlerts_5)
		'
		'_Line1_27
		'
		Me._Line1_27.Location = New System.Drawing.Point(8, 112)
		Me._Line1_27.Name = "_Line1_27"
		Me._Line1_27.Size = New System.Drawing.Size(200, 21)
		Me._Line1_27.TabIndex = 470
		Me._vsePracPref_12.Controls.Add(Me._Line1_27)
		'
		'_Line1_26
		'
		Me._Line1_26.Location = New System.Drawing.Point(214, 112)
		Me._Line1_26.Name = "_Line1_26"
		Me._Line1_26.Size = New System.Drawing.Size(200, 21)
		Me._Line1_26.TabIndex = 471
		Me._vsePracPref_12.Controls.Add(Me._Line1_26)
		'
		'_lblAlerts_6
		'
		Me._lblAlerts_6.Location = New System.Drawing.Point(420, 112)
		Me._lblAlerts_6.Name = "_lblAlerts_6"
		Me._lblAlerts_6.Size = New System.Drawing.Size(200, 21)
		Me._lblAlerts_6.TabIndex = 472
		Me._vsePracPref_12.Controls.Add(Me._lblAlerts_6)
		'
		'_fraAlerts_3
		'
		Me._fraAlerts_3.Location = New System.Drawing.Point(8, 138)
		Me._fraAlerts_3.Name = "_fraAlerts_3"
		Me._fraAlerts_3.Size = New System.Drawing.Size(200, 21)
		Me._fraAlerts_3.TabIndex = 473
		Me._vsePracPref_12.Controls.Add(Me._fraAlerts_3)
		'
		'_chkAlerts_16
		'
		Me._chkAlerts_16.Location = New System.Drawing.Point(214, 138)
		Me._chkAlerts_16.Name = "_chkAlerts_16"
		Me._chkAlerts_16.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_16.TabIndex = 474
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_16)
		'
		'_chkAlerts_17
		'
		Me._chkAlerts_17.Location = New System.Drawing.Point(420, 138)
		Me._chkAlerts_17.Name = "_chkAlerts_17"
		Me._chkAlerts_17.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_17.TabIndex = 475
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_17)
		'
		'_lblAlerts_4
		'
		Me._lblAlerts_4.Location = New System.Drawing.Point(8, 164)
		Me._lblAlerts_4.Name = "_lblAlerts_4"
		Me._lblAlerts_4.Size = New System.Drawing.Size(200, 21)
		Me._lblAlerts_4.TabIndex = 476
		Me._vsePracPref_12.Controls.Add(Me._lblAlerts_4)
		'
		'_Line1_25
		'
		Me._Line1_25.Location = New System.Drawing.Point(214, 164)
		Me._Line1_25.Name = "_Line1_25"
		Me._Line1_25.Size = New System.Drawing.Size(200, 21)
		Me._Line1_25.TabIndex = 477
		Me._vsePracPref_12.Controls.Add(Me._Line1_25)
		'
		'_Line1_24
		'
		Me._Line1_24.Location = New System.Drawing.Point(420, 164)
		Me._Line1_24.Name = "_Line1_24"
		Me._Line1_24.Size = New System.Drawing.Size(200, 21)
		Me._Line1_24.TabIndex = 478
		Me._vsePracPref_12.Controls.Add(Me._Line1_24)
		'
		'_fraAlerts_2
		'
		Me._fraAlerts_2.Location = New System.Drawing.Point(8, 190)
		Me._fraAlerts_2.Name = "_fraAlerts_2"
		Me._fraAlerts_2.Size = New System.Drawing.Size(200, 21)
		Me._fraAlerts_2.TabIndex = 479
		Me._vsePracPref_12.Controls.Add(Me._fraAlerts_2)
		'
		'_chkAlerts_22
		'
		Me._chkAlerts_22.Location = New System.Drawing.Point(214, 190)
		Me._chkAlerts_22.Name = "_chkAlerts_22"
		Me._chkAlerts_22.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_22.TabIndex = 480
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_22)
		'
		'_chkAlerts_15
		'
		Me._chkAlerts_15.Location = New System.Drawing.Point(420, 190)
		Me._chkAlerts_15.Name = "_chkAlerts_15"
		Me._chkAlerts_15.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_15.TabIndex = 481
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_15)
		'
		'_chkAlerts_13
		'
		Me._chkAlerts_13.Location = New System.Drawing.Point(8, 216)
		Me._chkAlerts_13.Name = "_chkAlerts_13"
		Me._chkAlerts_13.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_13.TabIndex = 482
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_13)
		'
		'_chkAlerts_12
		'
		Me._chkAlerts_12.Location = New System.Drawing.Point(214, 216)
		Me._chkAlerts_12.Name = "_chkAlerts_12"
		Me._chkAlerts_12.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_12.TabIndex = 483
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_12)
		'
		'_chkAlerts_11
		'
		Me._chkAlerts_11.Location = New System.Drawing.Point(420, 216)
		Me._chkAlerts_11.Name = "_chkAlerts_11"
		Me._chkAlerts_11.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_11.TabIndex = 484
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_11)
		'
		'_chkAlerts_10
		'
		Me._chkAlerts_10.Location = New System.Drawing.Point(8, 242)
		Me._chkAlerts_10.Name = "_chkAlerts_10"
		Me._chkAlerts_10.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_10.TabIndex = 485
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_10)
		'
		'_chkAlerts_14
		'
		Me._chkAlerts_14.Location = New System.Drawing.Point(214, 242)
		Me._chkAlerts_14.Name = "_chkAlerts_14"
		Me._chkAlerts_14.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_14.TabIndex = 486
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_14)
		'
		'_lblAlerts_3
		'
		Me._lblAlerts_3.Location = New System.Drawing.Point(420, 242)
		Me._lblAlerts_3.Name = "_lblAlerts_3"
		Me._lblAlerts_3.Size = New System.Drawing.Size(200, 21)
		Me._lblAlerts_3.TabIndex = 487
		Me._vsePracPref_12.Controls.Add(Me._lblAlerts_3)
		'
		'_Line1_23
		'
		Me._Line1_23.Location = New System.Drawing.Point(8, 268)
		Me._Line1_23.Name = "_Line1_23"
		Me._Line1_23.Size = New System.Drawing.Size(200, 21)
		Me._Line1_23.TabIndex = 488
		Me._vsePracPref_12.Controls.Add(Me._Line1_23)
		'
		'_Line1_22
		'
		Me._Line1_22.Location = New System.Drawing.Point(214, 268)
		Me._Line1_22.Name = "_Line1_22"
		Me._Line1_22.Size = New System.Drawing.Size(200, 21)
		Me._Line1_22.TabIndex = 489
		Me._vsePracPref_12.Controls.Add(Me._Line1_22)
		'
		'_lblAlerts_2
		'
		Me._lblAlerts_2.Location = New System.Drawing.Point(420, 268)
		Me._lblAlerts_2.Name = "_lblAlerts_2"
		Me._lblAlerts_2.Size = New System.Drawing.Size(200, 21)
		Me._lblAlerts_2.TabIndex = 490
		Me._vsePracPref_12.Controls.Add(Me._lblAlerts_2)
		'
		'_Line1_21
		'
		Me._Line1_21.Location = New System.Drawing.Point(8, 294)
		Me._Line1_21.Name = "_Line1_21"
		Me._Line1_21.Size = New System.Drawing.Size(200, 21)
		Me._Line1_21.TabIndex = 491
		Me._vsePracPref_12.Controls.Add(Me._Line1_21)
		'
		'_Line1_20
		'
		Me._Line1_20.Location = New System.Drawing.Point(214, 294)
		Me._Line1_20.Name = "_Line1_20"
		Me._Line1_20.Size = New System.Drawing.Size(200, 21)
		Me._Line1_20.TabIndex = 492
		Me._vsePracPref_12.Controls.Add(Me._Line1_20)
		'
		'_fraAlerts_1
		'
		Me._fraAlerts_1.Location = New System.Drawing.Point(420, 294)
		Me._fraAlerts_1.Name = "_fraAlerts_1"
		Me._fraAlerts_1.Size = New System.Drawing.Size(200, 21)
		Me._fraAlerts_1.TabIndex = 493
		Me._vsePracPref_12.Controls.Add(Me._fraAlerts_1)
		'
		'_chkAlerts_25
		'
		Me._chkAlerts_25.Location = New System.Drawing.Point(8, 320)
		Me._chkAlerts_25.Name = "_chkAlerts_25"
		Me._chkAlerts_25.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_25.TabIndex = 494
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_25)
		'
		'_chkAlerts_24
		'
		Me._chkAlerts_24.Location = New System.Drawing.Point(214, 320)
		Me._chkAlerts_24.Name = "_chkAlerts_24"
		Me._chkAlerts_24.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_24.TabIndex = 495
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_24)
		'
		'_chkAlerts_23
		'
		Me._chkAlerts_23.Location = New System.Drawing.Point(420, 320)
		Me._chkAlerts_23.Name = "_chkAlerts_23"
		Me._chkAlerts_23.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_23.TabIndex = 496
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_23)
		'
		'_chkAlerts_19
		'
		Me._chkAlerts_19.Location = New System.Drawing.Point(8, 346)
		Me._chkAlerts_19.Name = "_chkAlerts_19"
		Me._chkAlerts_19.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_19.TabIndex = 497
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_19)
		'
		'_chkAlerts_6
		'
		Me._chkAlerts_6.Location = New System.Drawing.Point(214, 346)
		Me._chkAlerts_6.Name = "_chkAlerts_6"
		Me._chkAlerts_6.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_6.TabIndex = 498
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_6)
		'
		'_chkAlerts_9
		'
		Me._chkAlerts_9.Location = New System.Drawing.Point(420, 346)
		Me._chkAlerts_9.Name = "_chkAlerts_9"
		Me._chkAlerts_9.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_9.TabIndex = 499
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_9)
		'
		'_chkAlerts_7
		'
		Me._chkAlerts_7.Location = New System.Drawing.Point(8, 372)
		Me._chkAlerts_7.Name = "_chkAlerts_7"
		Me._chkAlerts_7.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_7.TabIndex = 500
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_7)
		'
		'_chkAlerts_3
		'
		Me._chkAlerts_3.Location = New System.Drawing.Point(214, 372)
		Me._chkAlerts_3.Name = "_chkAlerts_3"
		Me._chkAlerts_3.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_3.TabIndex = 501
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_3)
		'
		'_chkAlerts_8
		'
		Me._chkAlerts_8.Location = New System.Drawing.Point(420, 372)
		Me._chkAlerts_8.Name = "_chkAlerts_8"
		Me._chkAlerts_8.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_8.TabIndex = 502
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_8)
		'
		'_chkAlerts_5
		'
		Me._chkAlerts_5.Location = New System.Drawing.Point(8, 398)
		Me._chkAlerts_5.Name = "_chkAlerts_5"
		Me._chkAlerts_5.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_5.TabIndex = 503
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_5)
		'
		'_chkAlerts_4
		'
		Me._chkAlerts_4.Location = New System.Drawing.Point(214, 398)
		Me._chkAlerts_4.Name = "_chkAlerts_4"
		Me._chkAlerts_4.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_4.TabIndex = 504
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_4)
		'
		'_chkAlerts_0
		'
		Me._chkAlerts_0.Location = New System.Drawing.Point(420, 398)
		Me._chkAlerts_0.Name = "_chkAlerts_0"
		Me._chkAlerts_0.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_0.TabIndex = 505
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_0)
		'
		'_chkAlerts_1
		'
		Me._chkAlerts_1.Location = New System.Drawing.Point(8, 424)
		Me._chkAlerts_1.Name = "_chkAlerts_1"
		Me._chkAlerts_1.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_1.TabIndex = 506
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_1)
		'
		'_chkAlerts_2
		'
		Me._chkAlerts_2.Location = New System.Drawing.Point(214, 424)
		Me._chkAlerts_2.Name = "_chkAlerts_2"
		Me._chkAlerts_2.Size = New System.Drawing.Size(200, 21)
		Me._chkAlerts_2.TabIndex = 507
		Me._vsePracPref_12.Controls.Add(Me._chkAlerts_2)
		'
		'_Line1_13
		'
		Me._Line1_13.Location = New System.Drawing.Point(420, 424)
		Me._Line1_13.Name = "_Line1_13"
		Me._Line1_13.Size = New System.Drawing.Size(200, 21)
		Me._Line1_13.TabIndex = 508
		Me._vsePracPref_12.Controls.Add(Me._Line1_13)
		'
		'_Line1_12
		'
		Me._Line1_12.Location = New System.Drawing.Point(8, 450)
		Me._Line1_12.Name = "_Line1_12"
		Me._Line1_12.Size = New System.Drawing.Size(200, 21)
		Me._Line1_12.TabIndex = 509
		Me._vsePracPref_12.Controls.Add(Me._Line1_12)
		'
		'_lblAlerts_1
		'
		Me._lblAlerts_1.Location = New System.Drawing.Point(214, 450)
		Me._lblAlerts_1.Name = "_lblAlerts_1"
		Me._lblAlerts_1.Size = New System.Drawing.Size(200, 21)
		Me._lblAlerts_1.TabIndex = 510
		Me._vsePracPref_12.Controls.Add(Me._lblAlerts_1)
		'
		'_Line1_9
		'
		Me._Line1_9.Location = New System.Drawing.Point(420, 450)
		Me._Line1_9.Name = "_Line1_9"
		Me._Line1_9.Size = New System.Drawing.Size(200, 21)
		Me._Line1_9.TabIndex = 511
		Me._vsePracPref_12.Controls.Add(Me._Line1_9)
		'
		'_Line1_8
		'
		Me._Line1_8.Location = New System.Drawing.Point(8, 476)
		Me._Line1_8.Name = "_Line1_8"
		Me._Line1_8.Size = New System.Drawing.Size(200, 21)
		Me._Line1_8.TabIndex = 512
		Me._vsePracPref_12.Controls.Add(Me._Line1_8)
		'
		'_lblAlerts_0
		'
		Me._lblAlerts_0.Location = New System.Drawing.Point(214, 476)
		Me._lblAlerts_0.Name = "_lblAlerts_0"
		Me._lblAlerts_0.Size = New System.Drawing.Size(200, 21)
		Me._lblAlerts_0.TabIndex = 513
		Me._vsePracPref_12.Controls.Add(Me._lblAlerts_0)
		'
		'_fraAlerts_0
		'
		Me._fraAlerts_0.Location = New System.Drawing.Point(420, 476)
		Me._fraAlerts_0.Name = "_fraAlerts_0"
		Me._fraAlerts_0.Size = New System.Drawing.Size(200, 21)
		Me._fraAlerts_0.TabIndex = 514
		Me._vsePracPref_12.Controls.Add(Me._fraAlerts_0)
		'
		'lblNoteOMCopyFromPrac
		'
		Me.lblNoteOMCopyFromPrac.Location = New System.Drawing.Point(8, 502)
		Me.lblNoteOMCopyFromPrac.Name = "lblNoteOMCopyFromPrac"
		Me.lblNoteOMCopyFromPrac.Size = New System.Drawing.Size(200, 21)
		Me.lblNoteOMCopyFromPrac.TabIndex = 515
		Me._vsePracPref_12.Controls.Add(Me.lblNoteOMCopyFromPrac)
		'
		'lblOMCDCApplyToAll
		'
		Me.lblOMCDCApplyToAll.Location = New System.Drawing.Point(214, 502)
		Me.lblOMCDCApplyToAll.Name = "lblOMCDCApplyToAll"
		Me.lblOMCDCApplyToAll.Size = New System.Drawing.Size(200, 21)
		Me.lblOMCDCApplyToAll.TabIndex = 516
		Me._vsePracPref_12.Controls.Add(Me.lblOMCDCApplyToAll)
		'
		'chkOMCDCAppyToAll
		'
		Me.chkOMCDCAppyToAll.Location = New System.Drawing.Point(420, 502)
		Me.chkOMCDCAppyToAll.Name = "chkOMCDCAppyToAll"
		Me.chkOMCDCAppyToAll.Size = New System.Drawing.Size(200, 21)
		Me.chkOMCDCAppyToAll.TabIndex = 517
		Me._vsePracPref_12.Controls.Add(Me.chkOMCDCAppyToAll)
		'
		'grpAuthAlert
		'
		Me.grpAuthAlert.Location = New System.Drawing.Point(8, 528)
		Me.grpAuthAlert.Name = "grpAuthAlert"
		Me.grpAuthAlert.Size = New System.Drawing.Size(200, 21)
		Me.grpAuthAlert.TabIndex = 518
		Me._vsePracPref_12.Controls.Add(Me.grpAuthAlert)
		'
		'spnEncCount
		'
		Me.spnEncCount.Location = New System.Drawing.Point(214, 528)
		Me.spnEncCount.Name = "spnEncCount"
		Me.spnEncCount.Size = New System.Drawing.Size(200, 21)
		Me.spnEncCount.TabIndex = 519
		Me._vsePracPref_12.Controls.Add(Me.spnEncCount)
		'
		'lblUnitLimit
		'
		Me.lblUnitLimit.Location = New System.Drawing.Point(420, 528)
		Me.lblUnitLimit.Name = "lblUnitLimit"
		Me.lblUnitLimit.Size = New System.Drawing.Size(200, 21)
		Me.lblUnitLimit.TabIndex = 520
		Me._vsePracPref_12.Controls.Add(Me.lblUnitLimit)
		'
		'ChkEncAuthind
		'
		Me.ChkEncAuthind.Location = New System.Drawing.Point(8, 554)
		Me.ChkEncAuthind.Name = "ChkEncAuthind"
		Me.ChkEncAuthind.Size = New System.Drawing.Size(200, 21)
		Me.ChkEncAuthind.TabIndex = 521
		Me._vsePracPref_12.Controls.Add(Me.ChkEncAuthind)
		'
		'_vsePracPref_13
		'
		Me._vsePracPref_13.AutoScroll = True
		Me._vsePracPref_13.Caption = "Fee Ticket"
		Me._vsePracPref_13.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_13.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_13.Name = "_vsePracPref_13"
		Me._vsePracPref_13.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_13.TabIndex = 13
		Me._vsePracPref_13.Text = "Fee Ticket"
		'
		'chkLastEncDiags
		'
		Me.chkLastEncDiags.Location = New System.Drawing.Point(8, 8)
		Me.chkLastEncDiags.Name = "chkLastEncDiags"
		Me.chkLastEncDiags.Size = New System.Drawing.Size(200, 21)
		Me.chkLastEncDiags.TabIndex = 522
		Me._vsePracPref_13.Controls.Add(Me.chkLastEncDiags)
		'
		'_chkFeeTicket_3
		'
		Me._chkFeeTicket_3.Location = New System.Drawing.Point(214, 8)
		Me._chkFeeTicket_3.Name = "_chkFeeTicket_3"
		Me._chkFeeTicket_3.Size = New System.Drawing.Size(200, 21)
		Me._chkFeeTicket_3.TabIndex = 523
		Me._vsePracPref_13.Controls.Add(Me._chkFeeTicket_3)
		'
		'_optFeeTicketEnc_1
		'
		Me._optFeeTicketEnc_1.Location = New System.Drawing.Point(420, 8)
		Me._optFeeTicketEnc_1.Name = "_optFeeTicketEnc_1"
		Me._optFeeTicketEnc_1.Size = New System.Drawing.Size(200, 21)
		Me._optFeeTicketEnc_1.TabIndex = 524
		Me._vsePracPref_13.Controls.Add(Me._optFeeTicketEnc_1)
		'
		'_optFeeTicketEnc_0
		'
		Me._optFeeTicketEnc_0.Location = New System.Drawing.Point(8, 34)
		Me._optFeeTicketEnc_0.Name = "_optFeeTicketEnc_0"
		Me._optFeeTicketEnc_0.Size = New System.Drawing.Size(200, 21)
		Me._optFeeTicketEnc_0.TabIndex = 525
		Me._vsePracPref_13.Controls.Add(Me._optFeeTicketEnc_0)
		'
		'_fraFeeTicket_4
		'
		Me._fraFeeTicket_4.Location = New System.Drawing.Point(214, 34)
		Me._fraFeeTicket_4.Name = "_fraFeeTicket_4"
		Me._fraFeeTicket_4.Size = New System.Drawing.Size(200, 21)
		Me._fraFeeTicket_4.TabIndex = 526
		Me._vsePracPref_13.Controls.Add(Me._fraFeeTicket_4)
		'
		'_optFeeTicketAppt_0
		'
		Me._optFeeTicketAppt_0.Location = New System.Drawing.Point(420, 34)
		Me._optFeeTicketAppt_0.Name = "_optFeeTicketAppt_0"
		Me._optFeeTicketAppt_0.Size = New System.Drawing.Size(200, 21)
		Me._optFeeTicketAppt_0.TabIndex = 527
		Me._vsePracPref_13.Controls.Add(Me._optFeeTicketAppt_0)
		'
		'_optFeeTicketAppt_1
		'
		Me._optFeeTicketAppt_1.Location = New System.Drawing.Point(8, 60)
		Me._optFeeTicketAppt_1.Name = "_optFeeTicketAppt_1"
		Me._optFeeTicketAppt_1.Size = New System.Drawing.Size(200, 21)
		Me._optFeeTicketAppt_1.TabIndex = 528
		Me._vsePracPref_13.Controls.Add(Me._optFeeTicketAppt_1)
		'
		'_fraFeeTicket_3
		'
		Me._fraFeeTicket_3.Location = New System.Drawing.Point(214, 60)
		Me._fraFeeTicket_3.Name = "_fraFeeTicket_3"
		Me._fraFeeTicket_3.Size = New System.Drawing.Size(200, 21)
		Me._fraFeeTicket_3.TabIndex = 529
		Me._vsePracPref_13.Controls.Add(Me._fraFeeTicket_3)
		'
		'_chkFeeTicket_4
		'
		Me._chkFeeTicket_4.Location = New System.Drawing.Point(420, 60)
		Me._chkFeeTicket_4.Name = "_chkFeeTicket_4"
		Me._chkFeeTicket_4.Size = New System.Drawing.Size(200, 21)
		Me._chkFeeTicket_4.TabIndex = 530
		Me._vsePracPref_13.Controls.Add(Me._chkFeeTicket_4)
		'
		'_chkFeeTicket_2
		'
		Me._chkFeeTicket_2.Location = New System.Drawing.Point(8, 86)
		Me._chkFeeTicket_2.Name = "_chkFeeTicket_2"
		Me._chkFeeTicket_2.Size = New System.Drawing.Size(200, 21)
		Me._chkFeeTicket_2.TabIndex = 531
		Me._vsePracPref_13.Controls.Add(Me._chkFeeTicket_2)
		'
		'_chkFeeTicket_0
		'
		Me._chkFeeTicket_0.Location = New System.Drawing.Point(214, 86)
		Me._chkFeeTicket_0.Name = "_chkFeeTicket_0"
		Me._chkFeeTicket_0.Size = New System.Drawing.Size(200, 21)
		Me._chkFeeTicket_0.TabIndex = 532
		Me._vsePracPref_13.Controls.Add(Me._chkFeeTicket_0)
		'
		'_chkFeeTicket_1
		'
		Me._chkFeeTicket_1.Location = New System.Drawing.Point(420, 86)
		Me._chkFeeTicket_1.Name = "_chkFeeTicket_1"
		Me._chkFeeTicket_1.Size = New System.Drawing.Size(200, 21)
		Me._chkFeeTicket_1.TabIndex = 533
		Me._vsePracPref_13.Controls.Add(Me._chkFeeTicket_1)
		'
		'txtFeeTicketUser3Name
		'
		Me.txtFeeTicketUser3Name.Location = New System.Drawing.Point(8, 112)
		Me.txtFeeTicketUser3Name.Name = "txtFeeTicketUser3Name"
		Me.txtFeeTicketUser3Name.Size = New System.Drawing.Size(200, 21)
		Me.txtFeeTicketUser3Name.TabIndex = 534
		Me._vsePracPref_13.Controls.Add(Me.txtFeeTicketUser3Name)
		'
		'_cboFeeTicketUser_2
		'
		Me._cboFeeTicketUser_2.Location = New System.Drawing.Point(214, 112)
		Me._cboFeeTicketUser_2.Name = "_cboFeeTicketUser_2"
		Me._cboFeeTicketUser_2.Size = New System.Drawing.Size(200, 21)
		Me._cboFeeTicketUser_2.TabIndex = 535
		Me._vsePracPref_13.Controls.Add(Me._cboFeeTicketUser_2)
		'
		'_cboFeeTicketUser_1
		'
		Me._cboFeeTicketUser_1.Location = New System.Drawing.Point(420, 112)
		Me._cboFeeTicketUser_1.Name = "_cboFeeTicketUser_1"
		Me._cboFeeTicketUser_1.Size = New System.Drawing.Size(200, 21)
		Me._cboFeeTicketUser_1.TabIndex = 536
		Me._vsePracPref_13.Controls.Add(Me._cboFeeTicketUser_1)
		'
		'_cboFeeTicketUser_0
		'
		Me._cboFeeTicketUser_0.Location = New System.Drawing.Point(8, 138)
		Me._cboFeeTicketUser_0.Name = "_cboFeeTicketUser_0"
		Me._cboFeeTicketUser_0.Size = New System.Drawing.Size(200, 21)
		Me._cboFeeTicketUser_0.TabIndex = 537
		Me._vsePracPref_13.Controls.Add(Me._cboFeeTicketUser_0)
		'
		'_lblLabel_65
		'
		Me._lblLabel_65.Location = New System.Drawing.Point(214, 138)
		Me._lblLabel_65.Name = "_lblLabel_65"
		Me._lblLabel_65.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_65.TabIndex = 538
		Me._vsePracPref_13.Controls.Add(Me._lblLabel_65)
		'
		'_lblLabel_64
		'
		Me._lblLabel_64.Location = New System.Drawing.Point(420, 138)
		Me._lblLabel_64.Name = "_lblLabel_64"
		Me._lblLabel_64.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_64.TabIndex = 539
		Me._vsePracPref_13.Controls.Add(Me._lblLabel_64)
		'
		'_lblLabel_24
		'
		Me._lblLabel_24.Location = New System.Drawing.Point(8, 164)
		Me._lblLabel_24.Name = "_lblLabel_24"
		Me._lblLabel_24.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_24.TabIndex = 540
		Me._vsePracPref_13.Controls.Add(Me._lblLabel_24)
		'
		'_lblLabel_23
		'
		Me._lblLabel_23.Location = New System.Drawing.Point(214, 164)
		Me._lblLabel_23.Name = "_lblLabel_23"
		Me._lblLabel_23.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_23.TabIndex = 541
		Me._vsePracPref_13.Controls.Add(Me._lblLabel_23)
		'
		'_fraFeeTicket_2
		'
		Me._fraFeeTicket_2.Location = New System.Drawing.Point(420, 164)
		Me._fraFeeTicket_2.Name = "_fraFeeTicket_2"
		Me._fraFeeTicket_2.Size = New System.Drawing.Size(200, 21)
		Me._fraFeeTicket_2.TabIndex = 542
		Me._vsePracPref_13.Controls.Add(Me._fraFeeTicket_2)
		'
		'txtAssignment
		'
		Me.txtAssignment.Location = New System.Drawing.Point(8, 190)
		Me.txtAssignment.Name = "txtAssignment"
		Me.txtAssignment.Size = New System.Drawing.Size(200, 21)
		Me.txtAssignment.TabIndex = 543
		Me._vsePracPref_13.Controls.Add(Me.txtAssignment)
		'
		'_optFeeTicket_2
		'
		Me._optFeeTicket_2.Location = New System.Drawing.Point(214, 190)
		Me._optFeeTicket_2.Name = "_optFeeTicket_2"
		Me._optFeeTicket_2.Size = New System.Drawing.Size(200, 21)
		Me._optFeeTicket_2.TabIndex = 544
		Me._vsePracPref_13.Controls.Add(Me._optFeeTicket_2)
		'
		'_optFeeTicket_1
		'
		Me._optFeeTicket_1.Location = New System.Drawing.Point(420, 190)
		Me._optFeeTicket_1.Name = "_optFeeTicket_1"
		Me._optFeeTicket_1.Size = New System.Drawing.Size(200, 21)
		Me._optFeeTicket_1.TabIndex = 545
		Me._vsePracPref_13.Controls.Add(Me._optFeeTicket_1)
		'
		'_optFeeTicket_0
		'
		Me._optFeeTicket_0.Location = New System.Drawing.Point(8, 216)
		Me._optFeeTicket_0.Name = "_optFeeTicket_0"
		Me._optFeeTicket_0.Size = New System.Drawing.Size(200, 21)
		Me._optFeeTicket_0.TabIndex = 546
		Me._vsePracPref_13.Controls.Add(Me._optFeeTicket_0)
		'
		'_fraFeeTicket_0
		'
		Me._fraFeeTicket_0.Location = New System.Drawing.Point(214, 216)
		Me._fraFeeTicket_0.Name = "_fraFeeTicket_0"
		Me._fraFeeTicket_0.Size = New System.Drawing.Size(200, 21)
		Me._fraFeeTicket_0.TabIndex = 547
		Me._vsePracPref_13.Controls.Add(Me._fraFeeTicket_0)
		'
		'_optFeeTicket_5
		'
		Me._optFeeTicket_5.Location = New System.Drawing.Point(420, 216)
		Me._optFeeTicket_5.Name = "_optFeeTicket_5"
		Me._optFeeTicket_5.Size = New System.Drawing.Size(200, 21)
		Me._optFeeTicket_5.TabIndex = 548
		Me._vsePracPref_13.Controls.Add(Me._optFeeTicket_5)
		'
		'_optFeeTicket_4
		'
		Me._optFeeTicket_4.Location = New System.Drawing.Point(8, 242)
		Me._optFeeTicket_4.Name = "_optFeeTicket_4"
		Me._optFeeTicket_4.Size = New System.Drawing.Size(200, 21)
		Me._optFeeTicket_4.TabIndex = 549
		Me._vsePracPref_13.Controls.Add(Me._optFeeTicket_4)
		'
		'_optFeeTicket_3
		'
		Me._optFeeTicket_3.Location = New System.Drawing.Point(214, 242)
		Me._optFeeTicket_3.Name = "_optFeeTicket_3"
		Me._optFeeTicket_3.Size = New System.Drawing.Size(200, 21)
		Me._optFeeTicket_3.TabIndex = 550
		Me._vsePracPref_13.Controls.Add(Me._optFeeTicket_3)
		'
		'_fraFeeTicket_1
		'
		Me._fraFeeTicket_1.Location = New System.Drawing.Point(420, 242)
		Me._fraFeeTicket_1.Name = "_fraFeeTicket_1"
		Me._fraFeeTicket_1.Size = New System.Drawing.Size(200, 21)
		Me._fraFeeTicket_1.TabIndex = 551
		Me._vsePracPref_13.Controls.Add(Me._fraFeeTicket_1)
		'
		'_lblInfo_14
		'
		Me._lblInfo_14.Location = New System.Drawing.Point(8, 268)
		Me._lblInfo_14.Name = "_lblInfo_14"
		Me._lblInfo_14.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_14.TabIndex = 552
		Me._vsePracPref_13.Controls.Add(Me._lblInfo_14)
		'
		'_lblLabel_17
		'
		Me._lblLabel_17.Location = New System.Drawing.Point(214, 268)
		Me._lblLabel_17.Name = "_lblLabel_17"
		Me._lblLabel_17.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_17.TabIndex = 553
		Me._vsePracPref_13.Controls.Add(Me._lblLabel_17)
		'
		'_lblLabel_22
		'
		Me._lblLabel_22.Location = New System.Drawing.Point(420, 268)
		Me._lblLabel_22.Name = "_lblLabel_22"
		Me._lblLabel_22.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_22.TabIndex = 554
		Me._vsePracPref_13.Controls.Add(Me._lblLabel_22)
		'
		'_Line1_30
		'
		Me._Line1_30.Location = New System.Drawing.Point(8, 294)
		Me._Line1_30.Name = "_Line1_30"
		Me._Line1_30.Size = New System.Drawing.Size(200, 21)
		Me._Line1_30.TabIndex = 555
		Me._vsePracPref_13.Controls.Add(Me._Line1_30)
		'
		'_Line1_28
		'
		Me._Line1_28.Location = New System.Drawing.Point(214, 294)
		Me._Line1_28.Name = "_Line1_28"
		Me._Line1_28.Size = New System.Drawing.Size(200, 21)
		Me._Line1_28.TabIndex = 556
		Me._vsePracPref_13.Controls.Add(Me._Line1_28)
		'
		'_vsePracPref_14
		'
		Me._vsePracPref_14.AutoScroll = True
		Me._vsePracPref_14.Caption = "Insurance"
		Me._vsePracPref_14.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_14.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_14.Name = "_vsePracPref_14"
		Me._vsePracPref_14.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_14.TabIndex = 14
		Me._vsePracPref_14.Text = "Insurance"
		'
		'sprTasks
		'
		Me.sprTasks.Location = New System.Drawing.Point(8, 8)
		Me.sprTasks.Name = "sprTasks"
		Me.sprTasks.Size = New System.Drawing.Size(620, 126)
		Me.sprTasks.TabIndex = 557
		Me._vsePracPref_14.Controls.Add(Me.sprTasks)
		'
		'_lblLabel_69
		'
		Me._lblLabel_69.Location = New System.Drawing.Point(8, 138)
		Me._lblLabel_69.Name = "_lblLabel_69"
		Me._lblLabel_69.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_69.TabIndex = 558
		Me._vsePracPref_14.Controls.Add(Me._lblLabel_69)
		'
		'_vsePracPref_15
		'
		Me._vsePracPref_15.AutoScroll = True
		Me._vsePracPref_15.Caption = "People Providers"
		Me._vsePracPref_15.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_15.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_15.Name = "_vsePracPref_15"
		Me._vsePracPref_15.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_15.TabIndex = 15
		Me._vsePracPref_15.Text = "People Providers"
		'
		'sprPeopleProvider
		'
		Me.sprPeopleProvider.Location = New System.Drawing.Point(8, 8)
		Me.sprPeopleProvider.Name = "sprPeopleProvider"
		Me.sprPeopleProvider.Size = New System.Drawing.Size(620, 126)
		Me.sprPeopleProvider.TabIndex = 559
		Me._vsePracPref_15.Controls.Add(Me.sprPeopleProvider)
		'
		'_lblInfo_16
		'
		Me._lblInfo_16.Location = New System.Drawing.Point(8, 138)
		Me._lblInfo_16.Name = "_lblInfo_16"
		Me._lblInfo_16.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_16.TabIndex = 560
		Me._vsePracPref_15.Controls.Add(Me._lblInfo_16)
		'
		'_vsePracPref_16
		'
		Me._vsePracPref_16.AutoScroll = True
		Me._vsePracPref_16.Caption = "Contract Edits"
		Me._vsePracPref_16.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_16.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_16.Name = "_vsePracPref_16"
		Me._vsePracPref_16.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_16.TabIndex = 16
		Me._vsePracPref_16.Text = "Contract Edits"
		'
		'sprContractEdits
		'
		Me.sprContractEdits.Location = New System.Drawing.Point(8, 8)
		Me.sprContractEdits.Name = "sprContractEdits"
		Me.sprContractEdits.Size = New System.Drawing.Size(620, 126)
		Me.sprContractEdits.TabIndex = 561
		Me._vsePracPref_16.Controls.Add(Me.sprContractEdits)
		'
		'_cmdContractEditPromote_0
		'
		Me._cmdContractEditPromote_0.Location = New System.Drawing.Point(8, 138)
		Me._cmdContractEditPromote_0.Name = "_cmdContractEditPromote_0"
		Me._cmdContractEditPromote_0.Size = New System.Drawing.Size(200, 21)
		Me._cmdContractEditPromote_0.TabIndex = 562
		Me._vsePracPref_16.Controls.Add(Me._cmdContractEditPromote_0)
		'
		'_cmdContractEditDemote_0
		'
		Me._cmdContractEditDemote_0.Location = New System.Drawing.Point(214, 138)
		Me._cmdContractEditDemote_0.Name = "_cmdContractEditDemote_0"
		Me._cmdContractEditDemote_0.Size = New System.Drawing.Size(200, 21)
		Me._cmdContractEditDemote_0.TabIndex = 563
		Me._vsePracPref_16.Controls.Add(Me._cmdContractEditDemote_0)
		'
		'_cmdContractEditPromote_1
		'
		Me._cmdContractEditPromote_1.Location = New System.Drawing.Point(420, 138)
		Me._cmdContractEditPromote_1.Name = "_cmdContractEditPromote_1"
		Me._cmdContractEditPromote_1.Size = New System.Drawing.Size(200, 21)
		Me._cmdContractEditPromote_1.TabIndex = 564
		Me._vsePracPref_16.Controls.Add(Me._cmdContractEditPromote_1)
		'
		'_cmdContractEditDemote_1
		'
		Me._cmdContractEditDemote_1.Location = New System.Drawing.Point(8, 164)
		Me._cmdContractEditDemote_1.Name = "_cmdContractEditDemote_1"
		Me._cmdContractEditDemote_1.Size = New System.Drawing.Size(200, 21)
		Me._cmdContractEditDemote_1.TabIndex = 565
		Me._vsePracPref_16.Controls.Add(Me._cmdContractEditDemote_1)
		'
		'_vsePracPref_17
		'
		Me._vsePracPref_17.AutoScroll = True
		Me._vsePracPref_17.Caption = "EFTs"
		Me._vsePracPref_17.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_17.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_17.Name = "_vsePracPref_17"
		Me._vsePracPref_17.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_17.TabIndex = 17
		Me._vsePracPref_17.Text = "EFTs"
		'
		'imgPPVisa
		'
		Me.imgPPVisa.Location = New System.Drawing.Point(8, 8)
		Me.imgPPVisa.Name = "imgPPVisa"
		Me.imgPPVisa.Size = New System.Drawing.Size(200, 21)
		Me.imgPPVisa.TabIndex = 566
		Me._vsePracPref_17.Controls.Add(Me.imgPPVisa)
		'
		'cboPPCheckTranCode
		'
		Me.cboPPCheckTranCode.Location = New System.Drawing.Point(214, 8)
		Me.cboPPCheckTranCode.Name = "cboPPCheckTranCode"
		Me.cboPPCheckTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboPPCheckTranCode.TabIndex = 567
		Me._vsePracPref_17.Controls.Add(Me.cboPPCheckTranCode)
		'
		'cboPPDiscTranCode
		'
		Me.cboPPDiscTranCode.Location = New System.Drawing.Point(420, 8)
		Me.cboPPDiscTranCode.Name = "cboPPDiscTranCode"
		Me.cboPPDiscTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboPPDiscTranCode.TabIndex = 568
		Me._vsePracPref_17.Controls.Add(Me.cboPPDiscTranCode)
		'
		'cboPPAmerExpTranCode
		'
		Me.cboPPAmerExpTranCode.Location = New System.Drawing.Point(8, 34)
		Me.cboPPAmerExpTranCode.Name = "cboPPAmerExpTranCode"
		Me.cboPPAmerExpTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboPPAmerExpTranCode.TabIndex = 569
		Me._vsePracPref_17.Controls.Add(Me.cboPPAmerExpTranCode)
		'
		'cboPPMstrCardTranCode
		'
		Me.cboPPMstrCardTranCode.Location = New System.Drawing.Point(214, 34)
		Me.cboPPMstrCardTranCode.Name = "cboPPMstrCardTranCode"
		Me.cboPPMstrCardTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboPPMstrCardTranCode.TabIndex = 570
		Me._vsePracPref_17.Controls.Add(Me.cboPPMstrCardTranCode)
		'
		'cboPPVisaTranCode
		'
		Me.cboPPVisaTranCode.Location = New System.Drawing.Point(420, 34)
		Me.cboPPVisaTranCode.Name = "cboPPVisaTranCode"
		Me.cboPPVisaTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboPPVisaTranCode.TabIndex = 571
		Me._vsePracPref_17.Controls.Add(Me.cboPPVisaTranCode)
		'
		'Label14
		'
		Me.Label14.Location = New System.Drawing.Point(8, 60)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(200, 21)
		Me.Label14.TabIndex = 572
		Me._vsePracPref_17.Controls.Add(Me.Label14)
		'
		'omgPPOther
		'
		Me.omgPPOther.Location = New System.Drawing.Point(214, 60)
		Me.omgPPOther.Name = "omgPPOther"
		Me.omgPPOther.Size = New System.Drawing.Size(200, 21)
		Me.omgPPOther.TabIndex = 573
		Me._vsePracPref_17.Controls.Add(Me.omgPPOther)
		'
		'cboPPOtherTranCode
		'
		Me.cboPPOtherTranCode.Location = New System.Drawing.Point(420, 60)
		Me.cboPPOtherTranCode.Name = "cboPPOtherTranCode"
		Me.cboPPOtherTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboPPOtherTranCode.TabIndex = 574
		Me._vsePracPref_17.Controls.Add(Me.cboPPOtherTranCode)
		'
		'chkPatPayBudget
		'
		Me.chkPatPayBudget.Location = New System.Drawing.Point(8, 86)
		Me.chkPatPayBudget.Name = "chkPatPayBudget"
		Me.chkPatPayBudget.Size = New System.Drawing.Size(200, 21)
		Me.chkPatPayBudget.TabIndex = 575
		Me._vsePracPref_17.Controls.Add(Me.chkPatPayBudget)
		'
		'chkPatPayDesc
		'
		Me.chkPatPayDesc.Location = New System.Drawing.Point(214, 86)
		Me.chkPatPayDesc.Name = "chkPatPayDesc"
		Me.chkPatPayDesc.Size = New System.Drawing.Size(200, 21)
		Me.chkPatPayDesc.TabIndex = 576
		Me._vsePracPref_17.Controls.Add(Me.chkPatPayDesc)
		'
		'chkPatPayBadDebt
		'
		Me.chkPatPayBadDebt.Location = New System.Drawing.Point(420, 86)
		Me.chkPatPayBadDebt.Name = "chkPatPayBadDebt"
		Me.chkPatPayBadDebt.Size = New System.Drawing.Size(200, 21)
		Me.chkPatPayBadDebt.TabIndex = 577
		Me._vsePracPref_17.Controls.Add(Me.chkPatPayBadDebt)
		'
		'cboPatPayTransCode
		'
		Me.cboPatPayTransCode.Location = New System.Drawing.Point(8, 112)
		Me.cboPatPayTransCode.Name = "cboPatPayTransCode"
		Me.cboPatPayTransCode.Size = New System.Drawing.Size(200, 21)
		Me.cboPatPayTransCode.TabIndex = 578
		Me._vsePracPref_17.Controls.Add(Me.cboPatPayTransCode)
		'
		'_lblLabel_10
		'
		Me._lblLabel_10.Location = New System.Drawing.Point(214, 112)
		Me._lblLabel_10.Name = "_lblLabel_10"
		Me._lblLabel_10.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_10.TabIndex = 579
		Me._vsePracPref_17.Controls.Add(Me._lblLabel_10)
		'
		'_fraERA_1
		'
		Me._fraERA_1.Location = New System.Drawing.Point(420, 112)
		Me._fraERA_1.Name = "_fraERA_1"
		Me._fraERA_1.Size = New System.Drawing.Size(200, 21)
		Me._fraERA_1.TabIndex = 580
		Me._vsePracPref_17.Controls.Add(Me._fraERA_1)
		'
		'_vsePracPref_18
		'
		Me._vsePracPref_18.AutoScroll = True
		Me._vsePracPref_18.Caption = "Billing"
		Me._vsePracPref_18.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_18.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_18.Name = "_vsePracPref_18"
		Me._vsePracPref_18.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_18.TabIndex = 18
		Me._vsePracPref_18.Text = "Billing"
		'
		'cboRemitProfileLib
		'
		Me.cboRemitProfileLib.Location = New System.Drawing.Point(8, 8)
		Me.cboRemitProfileLib.Name = "cboRemitProfileLib"
		Me.cboRemitProfileLib.Size = New System.Drawing.Size(200, 21)
		Me.cboRemitProfileLib.TabIndex = 581
		Me._vsePracPref_18.Controls.Add(Me.cboRemitProfileLib)
		'
		'cboAnesModifiersLib
		'
		Me.cboAnesModifiersLib.Location = New System.Drawing.Point(214, 8)
		Me.cboAnesModifiersLib.Name = "cboAnesModifiersLib"
		Me.cboAnesModifiersLib.Size = New System.Drawing.Size(200, 21)
		Me.cboAnesModifiersLib.TabIndex = 582
		Me._vsePracPref_18.Controls.Add(Me.cboAnesModifiersLib)
		'
		'Label18
		'
		Me.Label18.Location = New System.Drawing.Point(420, 8)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(200, 21)
		Me.Label18.TabIndex = 583
		Me._vsePracPref_18.Controls.Add(Me.Label18)
		'
		'cboEligProfileLib
		'
		Me.cboEligProfileLib.Location = New System.Drawing.Point(8, 34)
		Me.cboEligProfileLib.Name = "cboEligProfileLib"
		Me.cboEligProfileLib.Size = New System.Drawing.Size(200, 21)
		Me.cboEligProfileLib.TabIndex = 584
		Me._vsePracPref_18.Controls.Add(Me.cboEligProfileLib)
		'
		'Label26
		'
		Me.Label26.Location = New System.Drawing.Point(214, 34)
		Me.Label26.Name = "Label26"
		Me.Label26.Size = New System.Drawing.Size(200, 21)
		Me.Label26.TabIndex = 585
		Me._vsePracPref_18.Controls.Add(Me.Label26)
		'
		'Label25
		'
		Me.Label25.Location = New System.Drawing.Point(420, 34)
		Me.Label25.Name = "Label25"
		Me.Label25.Size = New System.Drawing.Size(200, 21)
		Me.Label25.TabIndex = 586
		Me._vsePracPref_18.Controls.Add(Me.Label25)
		'
		'cboClmStatusProfileLib
		'
		Me.cboClmStatusProfileLib.Location = New System.Drawing.Point(8, 60)
		Me.cboClmStatusProfileLib.Name = "cboClmStatusProfileLib"
		Me.cboClmStatusProfileLib.Size = New System.Drawing.Size(200, 21)
		Me.cboClmStatusProfileLib.TabIndex = 587
		Me._vsePracPref_18.Controls.Add(Me.cboClmStatusProfileLib)
		'
		'cboServiceItemLib
		'
		Me.cboServiceItemLib.Location = New System.Drawing.Point(214, 60)
		Me.cboServiceItemLib.Name = "cboServiceItemLib"
		Me.cboServiceItemLib.Size = New System.Drawing.Size(200, 21)
		Me.cboServiceItemLib.TabIndex = 588
		Me._vsePracPref_18.Controls.Add(Me.cboServiceItemLib)
		'
		'cboPatSIMExc
		'
		Me.cboPatSIMExc.Location = New System.Drawing.Point(420, 60)
		Me.cboPatSIMExc.Name = "cboPatSIMExc"
		Me.cboPatSIMExc.Size = New System.Drawing.Size(200, 21)
		Me.cboPatSIMExc.TabIndex = 589
		Me._vsePracPref_18.Controls.Add(Me.cboPatSIMExc)
		'
		'cboDiagCodeLib
		'
		Me.cboDiagCodeLib.Location = New System.Drawing.Point(8, 86)
		Me.cboDiagCodeLib.Name = "cboDiagCodeLib"
		Me.cboDiagCodeLib.Size = New System.Drawing.Size(200, 21)
		Me.cboDiagCodeLib.TabIndex = 590
		Me._vsePracPref_18.Controls.Add(Me.cboDiagCodeLib)
		'
		'cboClaimEditsLib
		'
		Me.cboClaimEditsLib.Location = New System.Drawing.Point(214, 86)
		Me.cboClaimEditsLib.Name = "cboClaimEditsLib"
		Me.cboClaimEditsLib.Size = New System.Drawing.Size(200, 21)
		Me.cboClaimEditsLib.TabIndex = 591
		Me._vsePracPref_18.Controls.Add(Me.cboClaimEditsLib)
		'
		'cboClaimPrintLib
		'
		Me.cboClaimPrintLib.Location = New System.Drawing.Point(420, 86)
		Me.cboClaimPrintLib.Name = "cboClaimPrintLib"
		Me.cboClaimPrintLib.Size = New System.Drawing.Size(200, 21)
		Me.cboClaimPrintLib.TabIndex = 592
		Me._vsePracPref_18.Controls.Add(Me.cboClaimPrintLib)
		'
		'_lblLabel_60
		'
		Me._lblLabel_60.Location = New System.Drawing.Point(8, 112)
		Me._lblLabel_60.Name = "_lblLabel_60"
		Me._lblLabel_60.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_60.TabIndex = 593
		Me._vsePracPref_18.Controls.Add(Me._lblLabel_60)
		'
		'_lblLabel_33
		'
		Me._lblLabel_33.Location = New System.Drawing.Point(214, 112)
		Me._lblLabel_33.Name = "_lblLabel_33"
		Me._lblLabel_33.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_33.TabIndex = 594
		Me._vsePracPref_18.Controls.Add(Me._lblLabel_33)
		'
		'_lblLabel_18
		'
		Me._lblLabel_18.Location = New System.Drawing.Point(420, 112)
		Me._lblLabel_18.Name = "_lblLabel_18"
		Me._lblLabel_18.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_18.TabIndex = 595
		Me._vsePracPref_18.Controls.Add(Me._lblLabel_18)
		'
		'_lblLabel_38
		'
		Me._lblLabel_38.Location = New System.Drawing.Point(8, 138)
		Me._lblLabel_38.Name = "_lblLabel_38"
		Me._lblLabel_38.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_38.TabIndex = 596
		Me._vsePracPref_18.Controls.Add(Me._lblLabel_38)
		'
		'_lblLabel_37
		'
		Me._lblLabel_37.Location = New System.Drawing.Point(214, 138)
		Me._lblLabel_37.Name = "_lblLabel_37"
		Me._lblLabel_37.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_37.TabIndex = 597
		Me._vsePracPref_18.Controls.Add(Me._lblLabel_37)
		'
		'fraLibDefaults
		'
		Me.fraLibDefaults.Location = New System.Drawing.Point(420, 138)
		Me.fraLibDefaults.Name = "fraLibDefaults"
		Me.fraLibDefaults.Size = New System.Drawing.Size(200, 21)
		Me.fraLibDefaults.TabIndex = 598
		Me._vsePracPref_18.Controls.Add(Me.fraLibDefaults)
		'
		'txtNYHCRASurSIM
		'
		Me.txtNYHCRASurSIM.Location = New System.Drawing.Point(8, 164)
		Me.txtNYHCRASurSIM.Name = "txtNYHCRASurSIM"
		Me.txtNYHCRASurSIM.Size = New System.Drawing.Size(200, 21)
		Me.txtNYHCRASurSIM.TabIndex = 599
		Me._vsePracPref_18.Controls.Add(Me.txtNYHCRASurSIM)
		'
		'txtNYHCRASurSIMDesc
		'
		Me.txtNYHCRASurSIMDesc.Location = New System.Drawing.Point(214, 164)
		Me.txtNYHCRASurSIMDesc.Name = "txtNYHCRASurSIMDesc"
		Me.txtNYHCRASurSIMDesc.Size = New System.Drawing.Size(200, 21)
		Me.txtNYHCRASurSIMDesc.TabIndex = 600
		Me._vsePracPref_18.Controls.Add(Me.txtNYHCRASurSIMDesc)
		'
		'_lblLabel_66
		'
		Me._lblLabel_66.Location = New System.Drawing.Point(420, 164)
		Me._lblLabel_66.Name = "_lblLabel_66"
		Me._lblLabel_66.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_66.TabIndex = 601
		Me._vsePracPref_18.Controls.Add(Me._lblLabel_66)
		'
		'_lblLabel_67
		'
		Me._lblLabel_67.Location = New System.Drawing.Point(8, 190)
		Me._lblLabel_67.Name = "_lblLabel_67"
		Me._lblLabel_67.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_67.TabIndex = 602
		Me._vsePracPref_18.Controls.Add(Me._lblLabel_67)
		'
		'cboNDC
		'
		Me.cboNDC.Location = New System.Drawing.Point(214, 190)
		Me.cboNDC.Name = "cboNDC"
		Me.cboNDC.Size = New System.Drawing.Size(200, 21)
		Me.cboNDC.TabIndex = 603
		Me._vsePracPref_18.Controls.Add(Me.cboNDC)
		'
		'cboNonCoordinated
		'
		Me.cboNonCoordinated.Location = New System.Drawing.Point(420, 190)
		Me.cboNonCoordinated.Name = "cboNonCoordinated"
		Me.cboNonCoordinated.Size = New System.Drawing.Size(200, 21)
		Me.cboNonCoordinated.TabIndex = 604
		Me._vsePracPref_18.Controls.Add(Me.cboNonCoordinated)
		'
		'lblNonCoordinated
		'
		Me.lblNonCoordinated.Location = New System.Drawing.Point(8, 216)
		Me.lblNonCoordinated.Name = "lblNonCoordinated"
		Me.lblNonCoordinated.Size = New System.Drawing.Size(200, 21)
		Me.lblNonCoordinated.TabIndex = 605
		Me._vsePracPref_18.Controls.Add(Me.lblNonCoordinated)
		'
		'cboBHBilling
		'
		Me.cboBHBilling.Location = New System.Drawing.Point(214, 216)
		Me.cboBHBilling.Name = "cboBHBilling"
		Me.cboBHBilling.Size = New System.Drawing.Size(200, 21)
		Me.cboBHBilling.TabIndex = 606
		Me._vsePracPref_18.Controls.Add(Me.cboBHBilling)
		'
		'chkSimFields
		'
		Me.chkSimFields.Location = New System.Drawing.Point(420, 216)
		Me.chkSimFields.Name = "chkSimFields"
		Me.chkSimFields.Size = New System.Drawing.Size(200, 21)
		Me.chkSimFields.TabIndex = 607
		Me._vsePracPref_18.Controls.Add(Me.chkSimFields)
		'
		'fralSIMMaint
		'
		Me.fralSIMMaint.Location = New System.Drawing.Point(8, 242)
		Me.fralSIMMaint.Name = "fralSIMMaint"
		Me.fralSIMMaint.Size = New System.Drawing.Size(200, 21)
		Me.fralSIMMaint.TabIndex = 608
		Me._vsePracPref_18.Controls.Add(Me.fralSIMMaint)
		'
		'_vsePracPref_19
		'
		Me._vsePracPref_19.AutoScroll = True
		Me._vsePracPref_19.Caption = "Printing"
		Me._vsePracPref_19.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_19.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_19.Name = "_vsePracPref_19"
		Me._vsePracPref_19.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_19.TabIndex = 19
		Me._vsePracPref_19.Text = "Printing"
		'
		'lstPrinting
		'
		Me.lstPrinting.Location = New System.Drawing.Point(8, 8)
		Me.lstPrinting.Name = "lstPrinting"
		Me.lstPrinting.Size = New System.Drawing.Size(620, 126)
		Me.lstPrinting.TabIndex = 609
		Me._vsePracPref_19.Controls.Add(Me.lstPrinting)
	End Sub

	Private Sub InitializeComponentPart4()
		'
		'_vsePracPref_20
		'
		Me._vsePracPref_20.AutoScroll = True
		Me._vsePracPref_20.Caption = "Electronic Billing"
		Me._vsePracPref_20.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_20.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_20.Name = "_vsePracPref_20"
		Me._vsePracPref_20.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_20.TabIndex = 20
		Me._vsePracPref_20.Text = "Electronic Billing"
		'
		'Label23
		'
		Me.Label23.Location = New System.Drawing.Point(8, 8)
		Me.Label23.Name = "Label23"
		Me.Label23.Size = New System.Drawing.Size(200, 21)
		Me.Label23.TabIndex = 610
		Me._vsePracPref_20.Controls.Add(Me.Label23)
		'
		'Label24
		'
		Me.Label24.Location = New System.Drawing.Point(214, 8)
		Me.Label24.Name = "Label24"
		Me.Label24.Size = New System.Drawing.Size(200, 21)
		Me.Label24.TabIndex = 611
		Me._vsePracPref_20.Controls.Add(Me.Label24)
		'
		'chkBillEncDiags
		'
		Me.chkBillEncDiags.Location = New System.Drawing.Point(420, 8)
		Me.chkBillEncDiags.Name = "chkBillEncDiags"
		Me.chkBillEncDiags.Size = New System.Drawing.Size(200, 21)
		Me.chkBillEncDiags.TabIndex = 612
		Me._vsePracPref_20.Controls.Add(Me.chkBillEncDiags)
		'
		'cboNumOfDXOnClaims
		'
		Me.cboNumOfDXOnClaims.Location = New System.Drawing.Point(8, 34)
		Me.cboNumOfDXOnClaims.Name = "cboNumOfDXOnClaims"
		Me.cboNumOfDXOnClaims.Size = New System.Drawing.Size(200, 21)
		Me.cboNumOfDXOnClaims.TabIndex = 613
		Me._vsePracPref_20.Controls.Add(Me.cboNumOfDXOnClaims)
		'
		'_txtClaims_0
		'
		Me._txtClaims_0.Location = New System.Drawing.Point(214, 34)
		Me._txtClaims_0.Name = "_txtClaims_0"
		Me._txtClaims_0.Size = New System.Drawing.Size(200, 21)
		Me._txtClaims_0.TabIndex = 614
		Me._vsePracPref_20.Controls.Add(Me._txtClaims_0)
		'
		'_chkSpecialtyBilling_10
		'
		Me._chkSpecialtyBilling_10.Location = New System.Drawing.Point(420, 34)
		Me._chkSpecialtyBilling_10.Name = "_chkSpecialtyBilling_10"
		Me._chkSpecialtyBilling_10.Size = New System.Drawing.Size(200, 21)
		Me._chkSpecialtyBilling_10.TabIndex = 615
		Me._vsePracPref_20.Controls.Add(Me._chkSpecialtyBilling_10)
		'
		'_chkSpecialtyBilling_7
		'
		Me._chkSpecialtyBilling_7.Location = New System.Drawing.Point(8, 60)
		Me._chkSpecialtyBilling_7.Name = "_chkSpecialtyBilling_7"
		Me._chkSpecialtyBilling_7.Size = New System.Drawing.Size(200, 21)
		Me._chkSpecialtyBilling_7.TabIndex = 616
		Me._vsePracPref_20.Controls.Add(Me._chkSpecialtyBilling_7)
		'
		'_chkSpecialtyBilling_1
		'
		Me._chkSpecialtyBilling_1.Location = New System.Drawing.Point(214, 60)
		Me._chkSpecialtyBilling_1.Name = "_chkSpecialtyBilling_1"
		Me._chkSpecialtyBilling_1.Size = New System.Drawing.Size(200, 21)
		Me._chkSpecialtyBilling_1.TabIndex = 617
		Me._vsePracPref_20.Controls.Add(Me._chkSpecialtyBilling_1)
		'
		'_chkSpecialtyBilling_2
		'
		Me._chkSpecialtyBilling_2.Location = New System.Drawing.Point(420, 60)
		Me._chkSpecialtyBilling_2.Name = "_chkSpecialtyBilling_2"
		Me._chkSpecialtyBilling_2.Size = New System.Drawing.Size(200, 21)
		Me._chkSpecialtyBilling_2.TabIndex = 618
		Me._vsePracPref_20.Controls.Add(Me._chkSpecialtyBilling_2)
		'
		'_chkSpecialtyBilling_3
		'
		Me._chkSpecialtyBilling_3.Location = New System.Drawing.Point(8, 86)
		Me._chkSpecialtyBilling_3.Name = "_chkSpecialtyBilling_3"
		Me._chkSpecialtyBilling_3.Size = New System.Drawing.Size(200, 21)
		Me._chkSpecialtyBilling_3.TabIndex = 619
		Me._vsePracPref_20.Controls.Add(Me._chkSpecialtyBilling_3)
		'
		'_chkSpecialtyBilling_4
		'
		Me._chkSpecialtyBilling_4.Location = New System.Drawing.Point(214, 86)
		Me._chkSpecialtyBilling_4.Name = "_chkSpecialtyBilling_4"
		Me._chkSpecialtyBilling_4.Size = New System.Drawing.Size(200, 21)
		Me._chkSpecialtyBilling_4.TabIndex = 620
		Me._vsePracPref_20.Controls.Add(Me._chkSpecialtyBilling_4)
		'
		'_chkSpecialtyBilling_5
		'
		Me._chkSpecialtyBilling_5.Location = New System.Drawing.Point(420, 86)
		Me._chkSpecialtyBilling_5.Name = "_chkSpecialtyBilling_5"
		Me._chkSpecialtyBilling_5.Size = New System.Drawing.Size(200, 21)
		Me._chkSpecialtyBilling_5.TabIndex = 621
		Me._vsePracPref_20.Controls.Add(Me._chkSpecialtyBilling_5)
		'
		'_chkSpecialtyBilling_6
		'
		Me._chkSpecialtyBilling_6.Location = New System.Drawing.Point(8, 112)
		Me._chkSpecialtyBilling_6.Name = "_chkSpecialtyBilling_6"
		Me._chkSpecialtyBilling_6.Size = New System.Drawing.Size(200, 21)
		Me._chkSpecialtyBilling_6.TabIndex = 622
		Me._vsePracPref_20.Controls.Add(Me._chkSpecialtyBilling_6)
		'
		'_fraGeneral_4
		'
		Me._fraGeneral_4.Location = New System.Drawing.Point(214, 112)
		Me._fraGeneral_4.Name = "_fraGeneral_4"
		Me._fraGeneral_4.Size = New System.Drawing.Size(200, 21)
		Me._fraGeneral_4.TabIndex = 623
		Me._vsePracPref_20.Controls.Add(Me._fraGeneral_4)
		'
		'txtBillFrequency
		'
		Me.txtBillFrequency.Location = New System.Drawing.Point(420, 112)
		Me.txtBillFrequency.Name = "txtBillFrequency"
		Me.txtBillFrequency.Size = New System.Drawing.Size(200, 21)
		Me.txtBillFrequency.TabIndex = 624
		Me._vsePracPref_20.Controls.Add(Me.txtBillFrequency)
		'
		'cboFacilityType
		'
		Me.cboFacilityType.Location = New System.Drawing.Point(8, 138)
		Me.cboFacilityType.Name = "cboFacilityType"
		Me.cboFacilityType.Size = New System.Drawing.Size(200, 21)
		Me.cboFacilityType.TabIndex = 625
		Me._vsePracPref_20.Controls.Add(Me.cboFacilityType)
		'
		'cboBillClassification
		'
		Me.cboBillClassification.Location = New System.Drawing.Point(214, 138)
		Me.cboBillClassification.Name = "cboBillClassification"
		Me.cboBillClassification.Size = New System.Drawing.Size(200, 21)
		Me.cboBillClassification.TabIndex = 626
		Me._vsePracPref_20.Controls.Add(Me.cboBillClassification)
		'
		'cboSourceAdmission
		'
		Me.cboSourceAdmission.Location = New System.Drawing.Point(420, 138)
		Me.cboSourceAdmission.Name = "cboSourceAdmission"
		Me.cboSourceAdmission.Size = New System.Drawing.Size(200, 21)
		Me.cboSourceAdmission.TabIndex = 627
		Me._vsePracPref_20.Controls.Add(Me.cboSourceAdmission)
		'
		'_lblLabel_6
		'
		Me._lblLabel_6.Location = New System.Drawing.Point(8, 164)
		Me._lblLabel_6.Name = "_lblLabel_6"
		Me._lblLabel_6.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_6.TabIndex = 628
		Me._vsePracPref_20.Controls.Add(Me._lblLabel_6)
		'
		'_lblLabel_4
		'
		Me._lblLabel_4.Location = New System.Drawing.Point(214, 164)
		Me._lblLabel_4.Name = "_lblLabel_4"
		Me._lblLabel_4.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_4.TabIndex = 629
		Me._vsePracPref_20.Controls.Add(Me._lblLabel_4)
		'
		'_lblLabel_5
		'
		Me._lblLabel_5.Location = New System.Drawing.Point(420, 164)
		Me._lblLabel_5.Name = "_lblLabel_5"
		Me._lblLabel_5.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_5.TabIndex = 630
		Me._vsePracPref_20.Controls.Add(Me._lblLabel_5)
		'
		'_lblLabel_11
		'
		Me._lblLabel_11.Location = New System.Drawing.Point(8, 190)
		Me._lblLabel_11.Name = "_lblLabel_11"
		Me._lblLabel_11.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_11.TabIndex = 631
		Me._vsePracPref_20.Controls.Add(Me._lblLabel_11)
		'
		'_fraGeneral_5
		'
		Me._fraGeneral_5.Location = New System.Drawing.Point(214, 190)
		Me._fraGeneral_5.Name = "_fraGeneral_5"
		Me._fraGeneral_5.Size = New System.Drawing.Size(200, 21)
		Me._fraGeneral_5.TabIndex = 632
		Me._vsePracPref_20.Controls.Add(Me._fraGeneral_5)
		'
		'_lblLabel_90
		'
		Me._lblLabel_90.Location = New System.Drawing.Point(420, 190)
		Me._lblLabel_90.Name = "_lblLabel_90"
		Me._lblLabel_90.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_90.TabIndex = 633
		Me._vsePracPref_20.Controls.Add(Me._lblLabel_90)
		'
		'_vsePracPref_21
		'
		Me._vsePracPref_21.AutoScroll = True
		Me._vsePracPref_21.Caption = "Document Management"
		Me._vsePracPref_21.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_21.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_21.Name = "_vsePracPref_21"
		Me._vsePracPref_21.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_21.TabIndex = 21
		Me._vsePracPref_21.Text = "Document Management"
		'
		'cboCachePath
		'
		Me.cboCachePath.Location = New System.Drawing.Point(8, 8)
		Me.cboCachePath.Name = "cboCachePath"
		Me.cboCachePath.Size = New System.Drawing.Size(200, 21)
		Me.cboCachePath.TabIndex = 634
		Me._vsePracPref_21.Controls.Add(Me.cboCachePath)
		'
		'_lblInfo_25
		'
		Me._lblInfo_25.Location = New System.Drawing.Point(214, 8)
		Me._lblInfo_25.Name = "_lblInfo_25"
		Me._lblInfo_25.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_25.TabIndex = 635
		Me._vsePracPref_21.Controls.Add(Me._lblInfo_25)
		'
		'_lblInfo_24
		'
		Me._lblInfo_24.Location = New System.Drawing.Point(420, 8)
		Me._lblInfo_24.Name = "_lblInfo_24"
		Me._lblInfo_24.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_24.TabIndex = 636
		Me._vsePracPref_21.Controls.Add(Me._lblInfo_24)
		'
		'_lblInfo_22
		'
		Me._lblInfo_22.Location = New System.Drawing.Point(8, 34)
		Me._lblInfo_22.Name = "_lblInfo_22"
		Me._lblInfo_22.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_22.TabIndex = 637
		Me._vsePracPref_21.Controls.Add(Me._lblInfo_22)
		'
		'_fraGeneral_3
		'
		Me._fraGeneral_3.Location = New System.Drawing.Point(214, 34)
		Me._fraGeneral_3.Name = "_fraGeneral_3"
		Me._fraGeneral_3.Size = New System.Drawing.Size(200, 21)
		Me._fraGeneral_3.TabIndex = 638
		Me._vsePracPref_21.Controls.Add(Me._fraGeneral_3)
		'
		'grpICSPreferences
		'
		Me.grpICSPreferences.Location = New System.Drawing.Point(420, 34)
		Me.grpICSPreferences.Name = "grpICSPreferences"
		Me.grpICSPreferences.Size = New System.Drawing.Size(200, 21)
		Me.grpICSPreferences.TabIndex = 639
		Me._vsePracPref_21.Controls.Add(Me.grpICSPreferences)
		'
		'chkDeleteRefiledPAQEntry
		'
		Me.chkDeleteRefiledPAQEntry.Location = New System.Drawing.Point(8, 60)
		Me.chkDeleteRefiledPAQEntry.Name = "chkDeleteRefiledPAQEntry"
		Me.chkDeleteRefiledPAQEntry.Size = New System.Drawing.Size(200, 21)
		Me.chkDeleteRefiledPAQEntry.TabIndex = 640
		Me._vsePracPref_21.Controls.Add(Me.chkDeleteRefiledPAQEntry)
		'
		'grpICSPatientPortalOptions
		'
		Me.grpICSPatientPortalOptions.Location = New System.Drawing.Point(214, 60)
		Me.grpICSPatientPortalOptions.Name = "grpICSPatientPortalOptions"
		Me.grpICSPatientPortalOptions.Size = New System.Drawing.Size(200, 21)
		Me.grpICSPatientPortalOptions.TabIndex = 641
		Me._vsePracPref_21.Controls.Add(Me.grpICSPatientPortalOptions)
		'
		'chkSendAnnotationsWithImage
		'
		Me.chkSendAnnotationsWithImage.Location = New System.Drawing.Point(420, 60)
		Me.chkSendAnnotationsWithImage.Name = "chkSendAnnotationsWithImage"
		Me.chkSendAnnotationsWithImage.Size = New System.Drawing.Size(200, 21)
		Me.chkSendAnnotationsWithImage.TabIndex = 642
		Me._vsePracPref_21.Controls.Add(Me.chkSendAnnotationsWithImage)
		'
		'cboHardDeletePath
		'
		Me.cboHardDeletePath.Location = New System.Drawing.Point(8, 86)
		Me.cboHardDeletePath.Name = "cboHardDeletePath"
		Me.cboHardDeletePath.Size = New System.Drawing.Size(200, 21)
		Me.cboHardDeletePath.TabIndex = 643
		Me._vsePracPref_21.Controls.Add(Me.cboHardDeletePath)
		'
		'cboArchivePath
		'
		Me.cboArchivePath.Location = New System.Drawing.Point(214, 86)
		Me.cboArchivePath.Name = "cboArchivePath"
		Me.cboArchivePath.Size = New System.Drawing.Size(200, 21)
		Me.cboArchivePath.TabIndex = 644
		Me._vsePracPref_21.Controls.Add(Me.cboArchivePath)
		'
		'chkDupCheck
		'
		Me.chkDupCheck.Location = New System.Drawing.Point(420, 86)
		Me.chkDupCheck.Name = "chkDupCheck"
		Me.chkDupCheck.Size = New System.Drawing.Size(200, 21)
		Me.chkDupCheck.TabIndex = 645
		Me._vsePracPref_21.Controls.Add(Me.chkDupCheck)
		'
		'_vsePracPref_22
		'
		Me._vsePracPref_22.AutoScroll = True
		Me._vsePracPref_22.Caption = "External Interface"
		Me._vsePracPref_22.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_22.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_22.Name = "_vsePracPref_22"
		Me._vsePracPref_22.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_22.TabIndex = 22
		Me._vsePracPref_22.Text = "External Interface"
		'
		'_chkExternal_2
		'
		Me._chkExternal_2.Location = New System.Drawing.Point(8, 8)
		Me._chkExternal_2.Name = "_chkExternal_2"
		Me._chkExternal_2.Size = New System.Drawing.Size(200, 21)
		Me._chkExternal_2.TabIndex = 646
		Me._vsePracPref_22.Controls.Add(Me._chkExternal_2)
		'
		'_fraExternal_2
		'
		Me._fraExternal_2.Location = New System.Drawing.Point(214, 8)
		Me._fraExternal_2.Name = "_fraExternal_2"
		Me._fraExternal_2.Size = New System.Drawing.Size(200, 21)
		Me._fraExternal_2.TabIndex = 647
		Me._vsePracPref_22.Controls.Add(Me._fraExternal_2)
		'
		'_chkExternal_0
		'
		Me._chkExternal_0.Location = New System.Drawing.Point(420, 8)
		Me._chkExternal_0.Name = "_chkExternal_0"
		Me._chkExternal_0.Size = New System.Drawing.Size(200, 21)
		Me._chkExternal_0.TabIndex = 648
		Me._vsePracPref_22.Controls.Add(Me._chkExternal_0)
		'
		'_chkExternal_4
		'
		Me._chkExternal_4.Location = New System.Drawing.Point(8, 34)
		Me._chkExternal_4.Name = "_chkExternal_4"
		Me._chkExternal_4.Size = New System.Drawing.Size(200, 21)
		Me._chkExternal_4.TabIndex = 649
		Me._vsePracPref_22.Controls.Add(Me._chkExternal_4)
		'
		'_fraExternal_0
		'
		Me._fraExternal_0.Location = New System.Drawing.Point(214, 34)
		Me._fraExternal_0.Name = "_fraExternal_0"
		Me._fraExternal_0.Size = New System.Drawing.Size(200, 21)
		Me._fraExternal_0.TabIndex = 650
		Me._vsePracPref_22.Controls.Add(Me._fraExternal_0)
		'
		'_vsePracPref_23
		'
		Me._vsePracPref_23.AutoScroll = True
		Me._vsePracPref_23.Caption = "Waitlist"
		Me._vsePracPref_23.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_23.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_23.Name = "_vsePracPref_23"
		Me._vsePracPref_23.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_23.TabIndex = 23
		Me._vsePracPref_23.Text = "Waitlist"
		'
		'chkWaitlistProcessing
		'
		Me.chkWaitlistProcessing.Location = New System.Drawing.Point(8, 8)
		Me.chkWaitlistProcessing.Name = "chkWaitlistProcessing"
		Me.chkWaitlistProcessing.Size = New System.Drawing.Size(200, 21)
		Me.chkWaitlistProcessing.TabIndex = 651
		Me._vsePracPref_23.Controls.Add(Me.chkWaitlistProcessing)
		'
		'_spnData_15
		'
		Me._spnData_15.Location = New System.Drawing.Point(214, 8)
		Me._spnData_15.Name = "_spnData_15"
		Me._spnData_15.Size = New System.Drawing.Size(200, 21)
		Me._spnData_15.TabIndex = 652
		Me._vsePracPref_23.Controls.Add(Me._spnData_15)
		'
		'cboWLInterimApptCancelReason
		'
		Me.cboWLInterimApptCancelReason.Location = New System.Drawing.Point(420, 8)
		Me.cboWLInterimApptCancelReason.Name = "cboWLInterimApptCancelReason"
		Me.cboWLInterimApptCancelReason.Size = New System.Drawing.Size(200, 21)
		Me.cboWLInterimApptCancelReason.TabIndex = 653
		Me._vsePracPref_23.Controls.Add(Me.cboWLInterimApptCancelReason)
		'
		'_lblWaitlist_2
		'
		Me._lblWaitlist_2.Location = New System.Drawing.Point(8, 34)
		Me._lblWaitlist_2.Name = "_lblWaitlist_2"
		Me._lblWaitlist_2.Size = New System.Drawing.Size(200, 21)
		Me._lblWaitlist_2.TabIndex = 654
		Me._vsePracPref_23.Controls.Add(Me._lblWaitlist_2)
		'
		'_lblWaitlist_0
		'
		Me._lblWaitlist_0.Location = New System.Drawing.Point(214, 34)
		Me._lblWaitlist_0.Name = "_lblWaitlist_0"
		Me._lblWaitlist_0.Size = New System.Drawing.Size(200, 21)
		Me._lblWaitlist_0.TabIndex = 655
		Me._vsePracPref_23.Controls.Add(Me._lblWaitlist_0)
		'
		'_vsePracPref_24
		'
		Me._vsePracPref_24.AutoScroll = True
		Me._vsePracPref_24.Caption = "Holidays"
		Me._vsePracPref_24.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_24.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_24.Name = "_vsePracPref_24"
		Me._vsePracPref_24.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_24.TabIndex = 24
		Me._vsePracPref_24.Text = "Holidays"
		'
		'lstHolidays
		'
		Me.lstHolidays.Location = New System.Drawing.Point(8, 8)
		Me.lstHolidays.Name = "lstHolidays"
		Me.lstHolidays.Size = New System.Drawing.Size(620, 126)
		Me.lstHolidays.TabIndex = 656
		Me._vsePracPref_24.Controls.Add(Me.lstHolidays)
		'
		'cmdAdmin
		'
		Me.cmdAdmin.Location = New System.Drawing.Point(8, 138)
		Me.cmdAdmin.Name = "cmdAdmin"
		Me.cmdAdmin.Size = New System.Drawing.Size(200, 21)
		Me.cmdAdmin.TabIndex = 657
		Me._vsePracPref_24.Controls.Add(Me.cmdAdmin)
		'
		'_vsePracPref_25
		'
		Me._vsePracPref_25.AutoScroll = True
		Me._vsePracPref_25.Caption = "Sliding Fee"
		Me._vsePracPref_25.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_25.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_25.Name = "_vsePracPref_25"
		Me._vsePracPref_25.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_25.TabIndex = 25
		Me._vsePracPref_25.Text = "Sliding Fee"
		'
		'_chkSlidingFee_2
		'
		Me._chkSlidingFee_2.Location = New System.Drawing.Point(8, 8)
		Me._chkSlidingFee_2.Name = "_chkSlidingFee_2"
		Me._chkSlidingFee_2.Size = New System.Drawing.Size(200, 21)
		Me._chkSlidingFee_2.TabIndex = 658
		Me._vsePracPref_25.Controls.Add(Me._chkSlidingFee_2)
		'
		'_chkSlidingFee_1
		'
		Me._chkSlidingFee_1.Location = New System.Drawing.Point(214, 8)
		Me._chkSlidingFee_1.Name = "_chkSlidingFee_1"
		Me._chkSlidingFee_1.Size = New System.Drawing.Size(200, 21)
		Me._chkSlidingFee_1.TabIndex = 659
		Me._vsePracPref_25.Controls.Add(Me._chkSlidingFee_1)
		'
		'_chkSlidingFee_0
		'
		Me._chkSlidingFee_0.Location = New System.Drawing.Point(420, 8)
		Me._chkSlidingFee_0.Name = "_chkSlidingFee_0"
		Me._chkSlidingFee_0.Size = New System.Drawing.Size(200, 21)
		Me._chkSlidingFee_0.TabIndex = 660
		Me._vsePracPref_25.Controls.Add(Me._chkSlidingFee_0)
		'
		'sprSlidingFeeAlerts
		'
		Me.sprSlidingFeeAlerts.Location = New System.Drawing.Point(8, 34)
		Me.sprSlidingFeeAlerts.Name = "sprSlidingFeeAlerts"
		Me.sprSlidingFeeAlerts.Size = New System.Drawing.Size(620, 126)
		Me.sprSlidingFeeAlerts.TabIndex = 661
		Me._vsePracPref_25.Controls.Add(Me.sprSlidingFeeAlerts)
		'
		'cboSlideRounding
		'
		Me.cboSlideRounding.Location = New System.Drawing.Point(8, 164)
		Me.cboSlideRounding.Name = "cboSlideRounding"
		Me.cboSlideRounding.Size = New System.Drawing.Size(200, 21)
		Me.cboSlideRounding.TabIndex = 662
		Me._vsePracPref_25.Controls.Add(Me.cboSlideRounding)
		'
		'lblBrileLixPayTran
		'
		Me.lblBrileLixPayTran.Location = New System.Drawing.Point(214, 164)
		Me.lblBrileLixPayTran.Name = "lblBrileLixPayTran"
		Me.lblBrileLixPayTran.Size = New System.Drawing.Size(200, 21)
		Me.lblBrileLixPayTran.TabIndex = 663
		Me._vsePracPref_25.Controls.Add(Me.lblBrileLixPayTran)
		'
		'chkDispPOP
		'
		Me.chkDispPOP.Location = New System.Drawing.Point(420, 164)
		Me.chkDispPOP.Name = "chkDispPOP"
		Me.chkDispPOP.Size = New System.Drawing.Size(200, 21)
		Me.chkDispPOP.TabIndex = 664
		Me._vsePracPref_25.Controls.Add(Me.chkDispPOP)
		'
		'lblEncLimit
		'
		Me.lblEncLimit.Location = New System.Drawing.Point(8, 190)
		Me.lblEncLimit.Name = "lblEncLimit"
		Me.lblEncLimit.Size = New System.Drawing.Size(200, 21)
		Me.lblEncLimit.TabIndex = 665
		Me._vsePracPref_25.Controls.Add(Me.lblEncLimit)
		'
		'cboSlideType
		'
		Me.cboSlideType.Location = New System.Drawing.Point(214, 190)
		Me.cboSlideType.Name = "cboSlideType"
		Me.cboSlideType.Size = New System.Drawing.Size(200, 21)
		Me.cboSlideType.TabIndex = 666
		Me._vsePracPref_25.Controls.Add(Me.cboSlideType)
		'
		'chkEnableApptRemindersFromNextMD
		'
		Me.chkEnableApptRemindersFromNextMD.Location = New System.Drawing.Point(420, 190)
		Me.chkEnableApptRemindersFromNextMD.Name = "chkEnableApptRemindersFromNextMD"
		Me.chkEnableApptRemindersFromNextMD.Size = New System.Drawing.Size(200, 21)
		Me.chkEnableApptRemindersFromNextMD.TabIndex = 667
		Me._vsePracPref_25.Controls.Add(Me.chkEnableApptRemindersFromNextMD)
		'
		'chkNoSlideMinVal
		'
		Me.chkNoSlideMinVal.Location = New System.Drawing.Point(8, 216)
		Me.chkNoSlideMinVal.Name = "chkNoSlideMinVal"
		Me.chkNoSlideMinVal.Size = New System.Drawing.Size(200, 21)
		Me.chkNoSlideMinVal.TabIndex = 668
		Me._vsePracPref_25.Controls.Add(Me.chkNoSlideMinVal)
		'
		'_vsePracPref_26
		'
		Me._vsePracPref_26.AutoScroll = True
		Me._vsePracPref_26.Caption = "Charge Entry"
		Me._vsePracPref_26.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_26.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_26.Name = "_vsePracPref_26"
		Me._vsePracPref_26.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_26.TabIndex = 26
		Me._vsePracPref_26.Text = "Charge Entry"
		'
		'_chkCharges_15
		'
		Me._chkCharges_15.Location = New System.Drawing.Point(8, 8)
		Me._chkCharges_15.Name = "_chkCharges_15"
		Me._chkCharges_15.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_15.TabIndex = 669
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_15)
		'
		'_chkCharges_14
		'
		Me._chkCharges_14.Location = New System.Drawing.Point(214, 8)
		Me._chkCharges_14.Name = "_chkCharges_14"
		Me._chkCharges_14.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_14.TabIndex = 670
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_14)
		'
		'_chkCharges_13
		'
		Me._chkCharges_13.Location = New System.Drawing.Point(420, 8)
		Me._chkCharges_13.Name = "_chkCharges_13"
		Me._chkCharges_13.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_13.TabIndex = 671
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_13)
		'
		'_chkCharges_12
		'
		Me._chkCharges_12.Location = New System.Drawing.Point(8, 34)
		Me._chkCharges_12.Name = "_chkCharges_12"
		Me._chkCharges_12.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_12.TabIndex = 672
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_12)
		'
		'_optChargeMidLevel_0
		'
		Me._optChargeMidLevel_0.Location = New System.Drawing.Point(214, 34)
		Me._optChargeMidLevel_0.Name = "_optChargeMidLevel_0"
		Me._optChargeMidLevel_0.Size = New System.Drawing.Size(200, 21)
		Me._optChargeMidLevel_0.TabIndex = 673
		Me._vsePracPref_26.Controls.Add(Me._optChargeMidLevel_0)
		'
		'_optChargeMidLevel_1
		'
		Me._optChargeMidLevel_1.Location = New System.Drawing.Point(420, 34)
		Me._optChargeMidLevel_1.Name = "_optChargeMidLevel_1"
		Me._optChargeMidLevel_1.Size = New System.Drawing.Size(200, 21)
		Me._optChargeMidLevel_1.TabIndex = 674
		Me._vsePracPref_26.Controls.Add(Me._optChargeMidLevel_1)
		'
		'_chkCharges_0
		'
		Me._chkCharges_0.Location = New System.Drawing.Point(8, 60)
		Me._chkCharges_0.Name = "_chkCharges_0"
		Me._chkCharges_0.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_0.TabIndex = 675
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_0)
		'
		'_chkCharges_1
		'
		Me._chkCharges_1.Location = New System.Drawing.Point(214, 60)
		Me._chkCharges_1.Name = "_chkCharges_1"
		Me._chkCharges_1.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_1.TabIndex = 676
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_1)
		'
		'_chkCharges_2
		'
		Me._chkCharges_2.Location = New System.Drawing.Point(420, 60)
		Me._chkCharges_2.Name = "_chkCharges_2"
		Me._chkCharges_2.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_2.TabIndex = 677
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_2)
		'
		'_chkCharges_3
		'
		Me._chkCharges_3.Location = New System.Drawing.Point(8, 86)
		Me._chkCharges_3.Name = "_chkCharges_3"
		Me._chkCharges_3.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_3.TabIndex = 678
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_3)
		'
		'_chkCharges_4
		'
		Me._chkCharges_4.Location = New System.Drawing.Point(214, 86)
		Me._chkCharges_4.Name = "_chkCharges_4"
		Me._chkCharges_4.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_4.TabIndex = 679
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_4)
		'
		'_chkCharges_6
		'
		Me._chkCharges_6.Location = New System.Drawing.Point(420, 86)
		Me._chkCharges_6.Name = "_chkCharges_6"
		Me._chkCharges_6.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_6.TabIndex = 680
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_6)
		'
		'_chkCharges_7
		'
		Me._chkCharges_7.Location = New System.Drawing.Point(8, 112)
		Me._chkCharges_7.Name = "_chkCharges_7"
		Me._chkCharges_7.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_7.TabIndex = 681
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_7)
		'
		'_chkCharges_8
		'
		Me._chkCharges_8.Location = New System.Drawing.Point(214, 112)
		Me._chkCharges_8.Name = "_chkCharges_8"
		Me._chkCharges_8.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_8.TabIndex = 682
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_8)
		'
		'_chkCharges_9
		'
		Me._chkCharges_9.Location = New System.Drawing.Point(420, 112)
		Me._chkCharges_9.Name = "_chkCharges_9"
		Me._chkCharges_9.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_9.TabIndex = 683
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_9)
		'
		'_chkCharges_10
		'
		Me._chkCharges_10.Location = New System.Drawing.Point(8, 138)
		Me._chkCharges_10.Name = "_chkCharges_10"
		Me._chkCharges_10.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_10.TabIndex = 684
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_10)
		'
		'_chkCharges_11
		'
		Me._chkCharges_11.Location = New System.Drawing.Point(214, 138)
		Me._chkCharges_11.Name = "_chkCharges_11"
		Me._chkCharges_11.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_11.TabIndex = 685
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_11)
		'
		'_chkCharges_5
		'
		Me._chkCharges_5.Location = New System.Drawing.Point(420, 138)
		Me._chkCharges_5.Name = "_chkCharges_5"
		Me._chkCharges_5.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_5.TabIndex = 686
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_5)
		'
		'txtCEFieldCaption
		'
		Me.txtCEFieldCaption.Location = New System.Drawing.Point(8, 164)
		Me.txtCEFieldCaption.Name = "txtCEFieldCaption"
		Me.txtCEFieldCaption.Size = New System.Drawing.Size(200, 21)
		Me.txtCEFieldCaption.TabIndex = 687
		Me._vsePracPref_26.Controls.Add(Me.txtCEFieldCaption)
		'
		'txtMaxExtChgAmt
		'
		Me.txtMaxExtChgAmt.Location = New System.Drawing.Point(214, 164)
		Me.txtMaxExtChgAmt.Name = "txtMaxExtChgAmt"
		Me.txtMaxExtChgAmt.Size = New System.Drawing.Size(200, 21)
		Me.txtMaxExtChgAmt.TabIndex = 688
		Me._vsePracPref_26.Controls.Add(Me.txtMaxExtChgAmt)
		'
		'_lblLabel_93
		'
		Me._lblLabel_93.Location = New System.Drawing.Point(420, 164)
		Me._lblLabel_93.Name = "_lblLabel_93"
		Me._lblLabel_93.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_93.TabIndex = 689
		Me._vsePracPref_26.Controls.Add(Me._lblLabel_93)
		'
		'_lblLabel_94
		'
		Me._lblLabel_94.Location = New System.Drawing.Point(8, 190)
		Me._lblLabel_94.Name = "_lblLabel_94"
		Me._lblLabel_94.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_94.TabIndex = 690
		Me._vsePracPref_26.Controls.Add(Me._lblLabel_94)
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(214, 190)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(200, 21)
		Me.Label5.TabIndex = 691
		Me._vsePracPref_26.Controls.Add(Me.Label5)
		'
		'MitarexLine6
		'
		Me.MitarexLine6.Location = New System.Drawing.Point(420, 190)
		Me.MitarexLine6.Name = "MitarexLine6"
		Me.MitarexLine6.Size = New System.Drawing.Size(200, 21)
		Me.MitarexLine6.TabIndex = 692
		Me._vsePracPref_26.Controls.Add(Me.MitarexLine6)
		'
		'MitarexLine7
		'
		Me.MitarexLine7.Location = New System.Drawing.Point(8, 216)
		Me.MitarexLine7.Name = "MitarexLine7"
		Me.MitarexLine7.Size = New System.Drawing.Size(200, 21)
		Me.MitarexLine7.TabIndex = 693
		Me._vsePracPref_26.Controls.Add(Me.MitarexLine7)
		'
		'imgETVisa
		'
		Me.imgETVisa.Location = New System.Drawing.Point(214, 216)
		Me.imgETVisa.Name = "imgETVisa"
		Me.imgETVisa.Size = New System.Drawing.Size(200, 21)
		Me.imgETVisa.TabIndex = 694
		Me._vsePracPref_26.Controls.Add(Me.imgETVisa)
		'
		'lblETVisa
		'
		Me.lblETVisa.Location = New System.Drawing.Point(420, 216)
		Me.lblETVisa.Name = "lblETVisa"
		Me.lblETVisa.Size = New System.Drawing.Size(200, 21)
		Me.lblETVisa.TabIndex = 695
		Me._vsePracPref_26.Controls.Add(Me.lblETVisa)
		'
		'imgETDiscover
		'
		Me.imgETDiscover.Location = New System.Drawing.Point(8, 242)
		Me.imgETDiscover.Name = "imgETDiscover"
		Me.imgETDiscover.Size = New System.Drawing.Size(200, 21)
		Me.imgETDiscover.TabIndex = 696
		Me._vsePracPref_26.Controls.Add(Me.imgETDiscover)
		'
		'lblETDiscover
		'
		Me.lblETDiscover.Location = New System.Drawing.Point(214, 242)
		Me.lblETDiscover.Name = "lblETDiscover"
		Me.lblETDiscover.Size = New System.Drawing.Size(200, 21)
		Me.lblETDiscover.TabIndex = 697
		Me._vsePracPref_26.Controls.Add(Me.lblETDiscover)
		'
		'lbETlMstrCrd
		'
		Me.lbETlMstrCrd.Location = New System.Drawing.Point(420, 242)
		Me.lbETlMstrCrd.Name = "lbETlMstrCrd"
		Me.lbETlMstrCrd.Size = New System.Drawing.Size(200, 21)
		Me.lbETlMstrCrd.TabIndex = 698
		Me._vsePracPref_26.Controls.Add(Me.lbETlMstrCrd)
		'
		'imgETMstrCrd
		'
		Me.imgETMstrCrd.Location = New System.Drawing.Point(8, 268)
		Me.imgETMstrCrd.Name = "imgETMstrCrd"
		Me.imgETMstrCrd.Size = New System.Drawing.Size(200, 21)
		Me.imgETMstrCrd.TabIndex = 699
		Me._vsePracPref_26.Controls.Add(Me.imgETMstrCrd)
		'
		'lblETDebit
		'
		Me.lblETDebit.Location = New System.Drawing.Point(214, 268)
		Me.lblETDebit.Name = "lblETDebit"
		Me.lblETDebit.Size = New System.Drawing.Size(200, 21)
		Me.lblETDebit.TabIndex = 700
		Me._vsePracPref_26.Controls.Add(Me.lblETDebit)
		'
		'imgETAmerExp
		'
		Me.imgETAmerExp.Location = New System.Drawing.Point(420, 268)
		Me.imgETAmerExp.Name = "imgETAmerExp"
		Me.imgETAmerExp.Size = New System.Drawing.Size(200, 21)
		Me.imgETAmerExp.TabIndex = 701
		Me._vsePracPref_26.Controls.Add(Me.imgETAmerExp)
		'
		'imgETDebit
		'
		Me.imgETDebit.Location = New System.Drawing.Point(8, 294)
		Me.imgETDebit.Name = "imgETDebit"
		Me.imgETDebit.Size = New System.Drawing.Size(200, 21)
		Me.imgETDebit.TabIndex = 702
		Me._vsePracPref_26.Controls.Add(Me.imgETDebit)
		'
		'lblETCheck
		'
		Me.lblETCheck.Location = New System.Drawing.Point(214, 294)
		Me.lblETCheck.Name = "lblETCheck"
		Me.lblETCheck.Size = New System.Drawing.Size(200, 21)
		Me.lblETCheck.TabIndex = 703
		Me._vsePracPref_26.Controls.Add(Me.lblETCheck)
		'
		'lblETAmerExp
		'
		Me.lblETAmerExp.Location = New System.Drawing.Point(420, 294)
		Me.lblETAmerExp.Name = "lblETAmerExp"
		Me.lblETAmerExp.Size = New System.Drawing.Size(200, 21)
		Me.lblETAmerExp.TabIndex = 704
		Me._vsePracPref_26.Controls.Add(Me.lblETAmerExp)
		'
		'imgETCheck
		'
		Me.imgETCheck.Location = New System.Drawing.Point(8, 320)
		Me.imgETCheck.Name = "imgETCheck"
		Me.imgETCheck.Size = New System.Drawing.Size(200, 21)
		Me.imgETCheck.TabIndex = 705
		Me._vsePracPref_26.Controls.Add(Me.imgETCheck)
		'
		'chkDerivePOS
		'
		Me.chkDerivePOS.Location = New System.Drawing.Point(214, 320)
		Me.chkDerivePOS.Name = "chkDerivePOS"
		Me.chkDerivePOS.Size = New System.Drawing.Size(200, 21)
		Me.chkDerivePOS.TabIndex = 706
		Me._vsePracPref_26.Controls.Add(Me.chkDerivePOS)
		'
		'chkRemoveChargeDiagInd
		'
		Me.chkRemoveChargeDiagInd.Location = New System.Drawing.Point(420, 320)
		Me.chkRemoveChargeDiagInd.Name = "chkRemoveChargeDiagInd"
		Me.chkRemoveChargeDiagInd.Size = New System.Drawing.Size(200, 21)
		Me.chkRemoveChargeDiagInd.TabIndex = 707
		Me._vsePracPref_26.Controls.Add(Me.chkRemoveChargeDiagInd)
		'
		'chkAutoAdjChargeOvr
		'
		Me.chkAutoAdjChargeOvr.Location = New System.Drawing.Point(8, 346)
		Me.chkAutoAdjChargeOvr.Name = "chkAutoAdjChargeOvr"
		Me.chkAutoAdjChargeOvr.Size = New System.Drawing.Size(200, 21)
		Me.chkAutoAdjChargeOvr.TabIndex = 708
		Me._vsePracPref_26.Controls.Add(Me.chkAutoAdjChargeOvr)
		'
		'Label28
		'
		Me.Label28.Location = New System.Drawing.Point(214, 346)
		Me.Label28.Name = "Label28"
		Me.Label28.Size = New System.Drawing.Size(200, 21)
		Me.Label28.TabIndex = 709
		Me._vsePracPref_26.Controls.Add(Me.Label28)
		'
		'Label29
		'
		Me.Label29.Location = New System.Drawing.Point(420, 346)
		Me.Label29.Name = "Label29"
		Me.Label29.Size = New System.Drawing.Size(200, 21)
		Me.Label29.TabIndex = 710
		Me._vsePracPref_26.Controls.Add(Me.Label29)
		'
		'chkEHRChargeHoldingTank
		'
		Me.chkEHRChargeHoldingTank.Location = New System.Drawing.Point(8, 372)
		Me.chkEHRChargeHoldingTank.Name = "chkEHRChargeHoldingTank"
		Me.chkEHRChargeHoldingTank.Size = New System.Drawing.Size(200, 21)
		Me.chkEHRChargeHoldingTank.TabIndex = 711
		Me._vsePracPref_26.Controls.Add(Me.chkEHRChargeHoldingTank)
		'
		'chkExtChargeHoldingTank
		'
		Me.chkExtChargeHoldingTank.Location = New System.Drawing.Point(214, 372)
		Me.chkExtChargeHoldingTank.Name = "chkExtChargeHoldingTank"
		Me.chkExtChargeHoldingTank.Size = New System.Drawing.Size(200, 21)
		Me.chkExtChargeHoldingTank.TabIndex = 712
		Me._vsePracPref_26.Controls.Add(Me.chkExtChargeHoldingTank)
		'
		'spnEncLimit
		'
		Me.spnEncLimit.Location = New System.Drawing.Point(420, 372)
		Me.spnEncLimit.Name = "spnEncLimit"
		Me.spnEncLimit.Size = New System.Drawing.Size(200, 21)
		Me.spnEncLimit.TabIndex = 713
		Me._vsePracPref_26.Controls.Add(Me.spnEncLimit)
		'
		'chkAllowDiscounts
		'
		Me.chkAllowDiscounts.Location = New System.Drawing.Point(8, 398)
		Me.chkAllowDiscounts.Name = "chkAllowDiscounts"
		Me.chkAllowDiscounts.Size = New System.Drawing.Size(200, 21)
		Me.chkAllowDiscounts.TabIndex = 714
		Me._vsePracPref_26.Controls.Add(Me.chkAllowDiscounts)
		'
		'lblAutoReleaseOption
		'
		Me.lblAutoReleaseOption.Location = New System.Drawing.Point(214, 398)
		Me.lblAutoReleaseOption.Name = "lblAutoReleaseOption"
		Me.lblAutoReleaseOption.Size = New System.Drawing.Size(200, 21)
		Me.lblAutoReleaseOption.TabIndex = 715
		Me._vsePracPref_26.Controls.Add(Me.lblAutoReleaseOption)
		'
		'cboOMAutoReleaseOption
		'
		Me.cboOMAutoReleaseOption.Location = New System.Drawing.Point(420, 398)
		Me.cboOMAutoReleaseOption.Name = "cboOMAutoReleaseOption"
		Me.cboOMAutoReleaseOption.Size = New System.Drawing.Size(200, 21)
		Me.cboOMAutoReleaseOption.TabIndex = 716
		Me._vsePracPref_26.Controls.Add(Me.cboOMAutoReleaseOption)
		'
		'lblImizedBillsAcntRcptBottom
		'
		Me.lblImizedBillsAcntRcptBottom.Location = New System.Drawing.Point(8, 424)
		Me.lblImizedBillsAcntRcptBottom.Name = "lblImizedBillsAcntRcptBottom"
		Me.lblImizedBillsAcntRcptBottom.Size = New System.Drawing.Size(200, 21)
		Me.lblImizedBillsAcntRcptBottom.TabIndex = 717
		Me._vsePracPref_26.Controls.Add(Me.lblImizedBillsAcntRcptBottom)
		'
		'ctlHelpItemizedBills
		'
		Me.ctlHelpItemizedBills.Location = New System.Drawing.Point(214, 424)
		Me.ctlHelpItemizedBills.Name = "ctlHelpItemizedBills"
		Me.ctlHelpItemizedBills.Size = New System.Drawing.Size(200, 21)
		Me.ctlHelpItemizedBills.TabIndex = 718
		Me._vsePracPref_26.Controls.Add(Me.ctlHelpItemizedBills)
		'
		'chkBadDebtEncounter
		'
		Me.chkBadDebtEncounter.Location = New System.Drawing.Point(420, 424)
		Me.chkBadDebtEncounter.Name = "chkBadDebtEncounter"
		Me.chkBadDebtEncounter.Size = New System.Drawing.Size(200, 21)
		Me.chkBadDebtEncounter.TabIndex = 719
		Me._vsePracPref_26.Controls.Add(Me.chkBadDebtEncounter)
		'
		'_chkCharges_16
		'
		Me._chkCharges_16.Location = New System.Drawing.Point(8, 450)
		Me._chkCharges_16.Name = "_chkCharges_16"
		Me._chkCharges_16.Size = New System.Drawing.Size(200, 21)
		Me._chkCharges_16.TabIndex = 720
		Me._vsePracPref_26.Controls.Add(Me._chkCharges_16)
		'
		'chkSingleBaseUnitEncInd
		'
		Me.chkSingleBaseUnitEncInd.Location = New System.Drawing.Point(214, 450)
		Me.chkSingleBaseUnitEncInd.Name = "chkSingleBaseUnitEncInd"
		Me.chkSingleBaseUnitEncInd.Size = New System.Drawing.Size(200, 21)
		Me.chkSingleBaseUnitEncInd.TabIndex = 721
		Me._vsePracPref_26.Controls.Add(Me.chkSingleBaseUnitEncInd)
		'
		'_vsePracPref_27
		'
		Me._vsePracPref_27.AutoScroll = True
		Me._vsePracPref_27.Caption = "Transaction Entry"
		Me._vsePracPref_27.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_27.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_27.Name = "_vsePracPref_27"
		Me._vsePracPref_27.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_27.TabIndex = 27
		Me._vsePracPref_27.Text = "Transaction Entry"
		'
		'cboPatientReasonCodeLib
		'
		Me.cboPatientReasonCodeLib.Location = New System.Drawing.Point(8, 8)
		Me.cboPatientReasonCodeLib.Name = "cboPatientReasonCodeLib"
		Me.cboPatientReasonCodeLib.Size = New System.Drawing.Size(200, 21)
		Me.cboPatientReasonCodeLib.TabIndex = 722
		Me._vsePracPref_27.Controls.Add(Me.cboPatientReasonCodeLib)
		'
		'cboPayerReasonCodeLib
		'
		Me.cboPayerReasonCodeLib.Location = New System.Drawing.Point(214, 8)
		Me.cboPayerReasonCodeLib.Name = "cboPayerReasonCodeLib"
		Me.cboPayerReasonCodeLib.Size = New System.Drawing.Size(200, 21)
		Me.cboPayerReasonCodeLib.TabIndex = 723
		Me._vsePracPref_27.Controls.Add(Me.cboPayerReasonCodeLib)
		'
		'_cboWriteOffBal_1
		'
		Me._cboWriteOffBal_1.Location = New System.Drawing.Point(420, 8)
		Me._cboWriteOffBal_1.Name = "_cboWriteOffBal_1"
		Me._cboWriteOffBal_1.Size = New System.Drawing.Size(200, 21)
		Me._cboWriteOffBal_1.TabIndex = 724
		Me._vsePracPref_27.Controls.Add(Me._cboWriteOffBal_1)
		'
		'_Line1_2
		'
		Me._Line1_2.Location = New System.Drawing.Point(8, 34)
		Me._Line1_2.Name = "_Line1_2"
		Me._Line1_2.Size = New System.Drawing.Size(200, 21)
		Me._Line1_2.TabIndex = 725
		Me._vsePracPref_27.Controls.Add(Me._Line1_2)
		'
		'_lblInfo_27
		'
		Me._lblInfo_27.Location = New System.Drawing.Point(214, 34)
		Me._lblInfo_27.Name = "_lblInfo_27"
		Me._lblInfo_27.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_27.TabIndex = 726
		Me._vsePracPref_27.Controls.Add(Me._lblInfo_27)
		'
		'_Line1_38
		'
		Me._Line1_38.Location = New System.Drawing.Point(420, 34)
		Me._Line1_38.Name = "_Line1_38"
		Me._Line1_38.Size = New System.Drawing.Size(200, 21)
		Me._Line1_38.TabIndex = 727
		Me._vsePracPref_27.Controls.Add(Me._Line1_38)
		'
		'_lblInfo_17
		'
		Me._lblInfo_17.Location = New System.Drawing.Point(8, 60)
		Me._lblInfo_17.Name = "_lblInfo_17"
		Me._lblInfo_17.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_17.TabIndex = 728
		Me._vsePracPref_27.Controls.Add(Me._lblInfo_17)
		'
		'_lblLabel_56
		'
		Me._lblLabel_56.Location = New System.Drawing.Point(214, 60)
		Me._lblLabel_56.Name = "_lblLabel_56"
		Me._lblLabel_56.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_56.TabIndex = 729
		Me._vsePracPref_27.Controls.Add(Me._lblLabel_56)
		'
		'_lblLabel_55
		'
		Me._lblLabel_55.Location = New System.Drawing.Point(420, 60)
		Me._lblLabel_55.Name = "_lblLabel_55"
		Me._lblLabel_55.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_55.TabIndex = 730
		Me._vsePracPref_27.Controls.Add(Me._lblLabel_55)
		'
		'_lblLabel_54
		'
		Me._lblLabel_54.Location = New System.Drawing.Point(8, 86)
		Me._lblLabel_54.Name = "_lblLabel_54"
		Me._lblLabel_54.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_54.TabIndex = 731
		Me._vsePracPref_27.Controls.Add(Me._lblLabel_54)
		'
		'_lblLabel_12
		'
		Me._lblLabel_12.Location = New System.Drawing.Point(214, 86)
		Me._lblLabel_12.Name = "_lblLabel_12"
		Me._lblLabel_12.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_12.TabIndex = 732
		Me._vsePracPref_27.Controls.Add(Me._lblLabel_12)
		'
		'_lblInfo_10
		'
		Me._lblInfo_10.Location = New System.Drawing.Point(420, 86)
		Me._lblInfo_10.Name = "_lblInfo_10"
		Me._lblInfo_10.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_10.TabIndex = 733
		Me._vsePracPref_27.Controls.Add(Me._lblInfo_10)
		'
		'_Line1_1
		'
		Me._Line1_1.Location = New System.Drawing.Point(8, 112)
		Me._Line1_1.Name = "_Line1_1"
		Me._Line1_1.Size = New System.Drawing.Size(200, 21)
		Me._Line1_1.TabIndex = 734
		Me._vsePracPref_27.Controls.Add(Me._Line1_1)
		'
		'chkAllowOnTheFlyReasonCode
		'
		Me.chkAllowOnTheFlyReasonCode.Location = New System.Drawing.Point(214, 112)
		Me.chkAllowOnTheFlyReasonCode.Name = "chkAllowOnTheFlyReasonCode"
		Me.chkAllowOnTheFlyReasonCode.Size = New System.Drawing.Size(200, 21)
		Me.chkAllowOnTheFlyReasonCode.TabIndex = 735
		Me._vsePracPref_27.Controls.Add(Me.chkAllowOnTheFlyReasonCode)
		'
		'_chkPayEntryDefaults_0
		'
		Me._chkPayEntryDefaults_0.Location = New System.Drawing.Point(420, 112)
		Me._chkPayEntryDefaults_0.Name = "_chkPayEntryDefaults_0"
		Me._chkPayEntryDefaults_0.Size = New System.Drawing.Size(200, 21)
		Me._chkPayEntryDefaults_0.TabIndex = 736
		Me._vsePracPref_27.Controls.Add(Me._chkPayEntryDefaults_0)
		'
		'_chkPayEntryDefaults_1
		'
		Me._chkPayEntryDefaults_1.Location = New System.Drawing.Point(8, 138)
		Me._chkPayEntryDefaults_1.Name = "_chkPayEntryDefaults_1"
		Me._chkPayEntryDefaults_1.Size = New System.Drawing.Size(200, 21)
		Me._chkPayEntryDefaults_1.TabIndex = 737
		Me._vsePracPref_27.Controls.Add(Me._chkPayEntryDefaults_1)
		'
		'_chkPayEntryDefaults_2
		'
		Me._chkPayEntryDefaults_2.Location = New System.Drawing.Point(214, 138)
		Me._chkPayEntryDefaults_2.Name = "_chkPayEntryDefaults_2"
		Me._chkPayEntryDefaults_2.Size = New System.Drawing.Size(200, 21)
		Me._chkPayEntryDefaults_2.TabIndex = 738
		Me._vsePracPref_27.Controls.Add(Me._chkPayEntryDefaults_2)
		'
		'_chkPayEntryDefaults_3
		'
		Me._chkPayEntryDefaults_3.Location = New System.Drawing.Point(420, 138)
		Me._chkPayEntryDefaults_3.Name = "_chkPayEntryDefaults_3"
		Me._chkPayEntryDefaults_3.Size = New System.Drawing.Size(200, 21)
		Me._chkPayEntryDefaults_3.TabIndex = 739
		Me._vsePracPref_27.Controls.Add(Me._chkPayEntryDefaults_3)
		'
		'_chkPayEntryDefaults_5
		'
		Me._chkPayEntryDefaults_5.Location = New System.Drawing.Point(8, 164)
		Me._chkPayEntryDefaults_5.Name = "_chkPayEntryDefaults_5"
		Me._chkPayEntryDefaults_5.Size = New System.Drawing.Size(200, 21)
		Me._chkPayEntryDefaults_5.TabIndex = 740
		Me._vsePracPref_27.Controls.Add(Me._chkPayEntryDefaults_5)
		'
		'optFIFO
		'
		Me.optFIFO.Location = New System.Drawing.Point(214, 164)
		Me.optFIFO.Name = "optFIFO"
		Me.optFIFO.Size = New System.Drawing.Size(200, 21)
		Me.optFIFO.TabIndex = 741
		Me._vsePracPref_27.Controls.Add(Me.optFIFO)
		'
		'optWgtDist
		'
		Me.optWgtDist.Location = New System.Drawing.Point(420, 164)
		Me.optWgtDist.Name = "optWgtDist"
		Me.optWgtDist.Size = New System.Drawing.Size(200, 21)
		Me.optWgtDist.TabIndex = 742
		Me._vsePracPref_27.Controls.Add(Me.optWgtDist)
		'
		'OptFIFOPRD
		'
		Me.OptFIFOPRD.Location = New System.Drawing.Point(8, 190)
		Me.OptFIFOPRD.Name = "OptFIFOPRD"
		Me.OptFIFOPRD.Size = New System.Drawing.Size(200, 21)
		Me.OptFIFOPRD.TabIndex = 743
		Me._vsePracPref_27.Controls.Add(Me.OptFIFOPRD)
		'
		'cboTranSpreadSource
		'
		Me.cboTranSpreadSource.Location = New System.Drawing.Point(214, 190)
		Me.cboTranSpreadSource.Name = "cboTranSpreadSource"
		Me.cboTranSpreadSource.Size = New System.Drawing.Size(200, 21)
		Me.cboTranSpreadSource.TabIndex = 744
		Me._vsePracPref_27.Controls.Add(Me.cboTranSpreadSource)
		'
		'_lblLabel_34
		'
		Me._lblLabel_34.Location = New System.Drawing.Point(420, 190)
		Me._lblLabel_34.Name = "_lblLabel_34"
		Me._lblLabel_34.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_34.TabIndex = 745
		Me._vsePracPref_27.Controls.Add(Me._lblLabel_34)
		'
		'fraDefTransSpread
		'
		Me.fraDefTransSpread.Location = New System.Drawing.Point(8, 216)
		Me.fraDefTransSpread.Name = "fraDefTransSpread"
		Me.fraDefTransSpread.Size = New System.Drawing.Size(200, 21)
		Me.fraDefTransSpread.TabIndex = 746
		Me._vsePracPref_27.Controls.Add(Me.fraDefTransSpread)
		'
		'_cboWriteOffBal_0
		'
		Me._cboWriteOffBal_0.Location = New System.Drawing.Point(214, 216)
		Me._cboWriteOffBal_0.Name = "_cboWriteOffBal_0"
		Me._cboWriteOffBal_0.Size = New System.Drawing.Size(200, 21)
		Me._cboWriteOffBal_0.TabIndex = 747
		Me._vsePracPref_27.Controls.Add(Me._cboWriteOffBal_0)
		'
		'lblTitleBarAttributes
		'
		Me.lblTitleBarAttributes.Location = New System.Drawing.Point(420, 216)
		Me.lblTitleBarAttributes.Name = "lblTitleBarAttributes"
		Me.lblTitleBarAttributes.Size = New System.Drawing.Size(200, 21)
		Me.lblTitleBarAttributes.TabIndex = 748
		Me._vsePracPref_27.Controls.Add(Me.lblTitleBarAttributes)
		'
		'MitarexLine9
		'
		Me.MitarexLine9.Location = New System.Drawing.Point(8, 242)
		Me.MitarexLine9.Name = "MitarexLine9"
		Me.MitarexLine9.Size = New System.Drawing.Size(200, 21)
		Me.MitarexLine9.TabIndex = 749
		Me._vsePracPref_27.Controls.Add(Me.MitarexLine9)
		'
		'_line1_31
		'
		Me._line1_31.Location = New System.Drawing.Point(214, 242)
		Me._line1_31.Name = "_line1_31"
		Me._line1_31.Size = New System.Drawing.Size(200, 21)
		Me._line1_31.TabIndex = 750
		Me._vsePracPref_27.Controls.Add(Me._line1_31)
		'
		'_lblInfo_29
		'
		Me._lblInfo_29.Location = New System.Drawing.Point(420, 242)
		Me._lblInfo_29.Name = "_lblInfo_29"
		Me._lblInfo_29.Size = New System.Drawing.Size(200, 21)
		Me._lblInfo_29.TabIndex = 751
		Me._vsePracPref_27.Controls.Add(Me._lblInfo_29)
		'
		'chkBatchGroupings
		'
		Me.chkBatchGroupings.Location = New System.Drawing.Point(8, 268)
		Me.chkBatchGroupings.Name = "chkBatchGroupings"
		Me.chkBatchGroupings.Size = New System.Drawing.Size(200, 21)
		Me.chkBatchGroupings.TabIndex = 752
		Me._vsePracPref_27.Controls.Add(Me.chkBatchGroupings)
		'
		'chkCOBBalanceWarning
		'
		Me.chkCOBBalanceWarning.Location = New System.Drawing.Point(214, 268)
		Me.chkCOBBalanceWarning.Name = "chkCOBBalanceWarning"
		Me.chkCOBBalanceWarning.Size = New System.Drawing.Size(200, 21)
		Me.chkCOBBalanceWarning.TabIndex = 753
		Me._vsePracPref_27.Controls.Add(Me.chkCOBBalanceWarning)
		'
		'cmdDrillWebServiceExportPath
		'
		Me.cmdDrillWebServiceExportPath.Location = New System.Drawing.Point(420, 268)
		Me.cmdDrillWebServiceExportPath.Name = "cmdDrillWebServiceExportPath"
		Me.cmdDrillWebServiceExportPath.Size = New System.Drawing.Size(200, 21)
		Me.cmdDrillWebServiceExportPath.TabIndex = 754
		Me._vsePracPref_27.Controls.Add(Me.cmdDrillWebServiceExportPath)
		'
		'lblWebServiceExportPath
		'
		Me.lblWebServiceExportPath.Location = New System.Drawing.Point(8, 294)
		Me.lblWebServiceExportPath.Name = "lblWebServiceExportPath"
		Me.lblWebServiceExportPath.Size = New System.Drawing.Size(200, 21)
		Me.lblWebServiceExportPath.TabIndex = 755
		Me._vsePracPref_27.Controls.Add(Me.lblWebServiceExportPath)
		'
		'chkDefaultBadDebt
		'
		Me.chkDefaultBadDebt.Location = New System.Drawing.Point(214, 294)
		Me.chkDefaultBadDebt.Name = "chkDefaultBadDebt"
		Me.chkDefaultBadDebt.Size = New System.Drawing.Size(200, 21)
		Me.chkDefaultBadDebt.TabIndex = 756
		Me._vsePracPref_27.Controls.Add(Me.chkDefaultBadDebt)
		'
		'chkUseSettleUpERA
		'
		Me.chkUseSettleUpERA.Location = New System.Drawing.Point(420, 294)
		Me.chkUseSettleUpERA.Name = "chkUseSettleUpERA"
		Me.chkUseSettleUpERA.Size = New System.Drawing.Size(200, 21)
		Me.chkUseSettleUpERA.TabIndex = 757
		Me._vsePracPref_27.Controls.Add(Me.chkUseSettleUpERA)
		'
		'chkPhoneticSearch
		'
		Me.chkPhoneticSearch.Location = New System.Drawing.Point(8, 320)
		Me.chkPhoneticSearch.Name = "chkPhoneticSearch"
		Me.chkPhoneticSearch.Size = New System.Drawing.Size(200, 21)
		Me.chkPhoneticSearch.TabIndex = 758
		Me._vsePracPref_27.Controls.Add(Me.chkPhoneticSearch)
		'
		'chkDefaultContractAmount
		'
		Me.chkDefaultContractAmount.Location = New System.Drawing.Point(214, 320)
		Me.chkDefaultContractAmount.Name = "chkDefaultContractAmount"
		Me.chkDefaultContractAmount.Size = New System.Drawing.Size(200, 21)
		Me.chkDefaultContractAmount.TabIndex = 759
		Me._vsePracPref_27.Controls.Add(Me.chkDefaultContractAmount)
		'
		'chkTransactionNotes
		'
		Me.chkTransactionNotes.Location = New System.Drawing.Point(420, 320)
		Me.chkTransactionNotes.Name = "chkTransactionNotes"
		Me.chkTransactionNotes.Size = New System.Drawing.Size(200, 21)
		Me.chkTransactionNotes.TabIndex = 760
		Me._vsePracPref_27.Controls.Add(Me.chkTransactionNotes)
		'
		'_vsePracPref_28
		'
		Me._vsePracPref_28.AutoScroll = True
		Me._vsePracPref_28.Caption = "Electronic Transactions"
		Me._vsePracPref_28.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_28.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_28.Name = "_vsePracPref_28"
		Me._vsePracPref_28.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_28.TabIndex = 28
		Me._vsePracPref_28.Text = "Electronic Transactions"
		'
		'_lblLabel_91
		'
		Me._lblLabel_91.Location = New System.Drawing.Point(8, 8)
		Me._lblLabel_91.Name = "_lblLabel_91"
		Me._lblLabel_91.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_91.TabIndex = 761
		Me._vsePracPref_28.Controls.Add(Me._lblLabel_91)
		'
		'_chkElectPayMethod_0
		'
		Me._chkElectPayMethod_0.Location = New System.Drawing.Point(214, 8)
		Me._chkElectPayMethod_0.Name = "_chkElectPayMethod_0"
		Me._chkElectPayMethod_0.Size = New System.Drawing.Size(200, 21)
		Me._chkElectPayMethod_0.TabIndex = 762
		Me._vsePracPref_28.Controls.Add(Me._chkElectPayMethod_0)
		'
		'cboVisaTranCode
		'
		Me.cboVisaTranCode.Location = New System.Drawing.Point(420, 8)
		Me.cboVisaTranCode.Name = "cboVisaTranCode"
		Me.cboVisaTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboVisaTranCode.TabIndex = 763
		Me._vsePracPref_28.Controls.Add(Me.cboVisaTranCode)
		'
		'cboMstrCrdTranCode
		'
		Me.cboMstrCrdTranCode.Location = New System.Drawing.Point(8, 34)
		Me.cboMstrCrdTranCode.Name = "cboMstrCrdTranCode"
		Me.cboMstrCrdTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboMstrCrdTranCode.TabIndex = 764
		Me._vsePracPref_28.Controls.Add(Me.cboMstrCrdTranCode)
		'
		'cboAmerExpTranCode
		'
		Me.cboAmerExpTranCode.Location = New System.Drawing.Point(214, 34)
		Me.cboAmerExpTranCode.Name = "cboAmerExpTranCode"
		Me.cboAmerExpTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboAmerExpTranCode.TabIndex = 765
		Me._vsePracPref_28.Controls.Add(Me.cboAmerExpTranCode)
		'
		'cboDiscoverTranCode
		'
		Me.cboDiscoverTranCode.Location = New System.Drawing.Point(420, 34)
		Me.cboDiscoverTranCode.Name = "cboDiscoverTranCode"
		Me.cboDiscoverTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboDiscoverTranCode.TabIndex = 766
		Me._vsePracPref_28.Controls.Add(Me.cboDiscoverTranCode)
		'
		'cboECheckTranCode
		'
		Me.cboECheckTranCode.Location = New System.Drawing.Point(8, 60)
		Me.cboECheckTranCode.Name = "cboECheckTranCode"
		Me.cboECheckTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboECheckTranCode.TabIndex = 767
		Me._vsePracPref_28.Controls.Add(Me.cboECheckTranCode)
		'
		'cboEDebitTranCode
		'
		Me.cboEDebitTranCode.Location = New System.Drawing.Point(214, 60)
		Me.cboEDebitTranCode.Name = "cboEDebitTranCode"
		Me.cboEDebitTranCode.Size = New System.Drawing.Size(200, 21)
		Me.cboEDebitTranCode.TabIndex = 768
		Me._vsePracPref_28.Controls.Add(Me.cboEDebitTranCode)
		'
		'txtETRegKeyID
		'
		Me.txtETRegKeyID.Location = New System.Drawing.Point(420, 60)
		Me.txtETRegKeyID.Name = "txtETRegKeyID"
		Me.txtETRegKeyID.Size = New System.Drawing.Size(200, 21)
		Me.txtETRegKeyID.TabIndex = 769
		Me._vsePracPref_28.Controls.Add(Me.txtETRegKeyID)
		'
		'_lblLabel_92
		'
		Me._lblLabel_92.Location = New System.Drawing.Point(8, 86)
		Me._lblLabel_92.Name = "_lblLabel_92"
		Me._lblLabel_92.Size = New System.Drawing.Size(200, 21)
		Me._lblLabel_92.TabIndex = 770
		Me._vsePracPref_28.Controls.Add(Me._lblLabel_92)
		'
		'_chkElectPayMethod_5
		'
		Me._chkElectPayMethod_5.Location = New System.Drawing.Point(214, 86)
		Me._chkElectPayMethod_5.Name = "_chkElectPayMethod_5"
		Me._chkElectPayMethod_5.Size = New System.Drawing.Size(200, 21)
		Me._chkElectPayMethod_5.TabIndex = 771
		Me._vsePracPref_28.Controls.Add(Me._chkElectPayMethod_5)
		'
		'_chkElectPayMethod_4
		'
		Me._chkElectPayMethod_4.Location = New System.Drawing.Point(420, 86)
		Me._chkElectPayMethod_4.Name = "_chkElectPayMethod_4"
		Me._chkElectPayMethod_4.Size = New System.Drawing.Size(200, 21)
		Me._chkElectPayMethod_4.TabIndex = 772
		Me._vsePracPref_28.Controls.Add(Me._chkElectPayMethod_4)
		'
		'_chkElectPayMethod_3
		'
		Me._chkElectPayMethod_3.Location = New System.Drawing.Point(8, 112)
		Me._chkElectPayMethod_3.Name = "_chkElectPayMethod_3"
		Me._chkElectPayMethod_3.Size = New System.Drawing.Size(200, 21)
		Me._chkElectPayMethod_3.TabIndex = 773
		Me._vsePracPref_28.Controls.Add(Me._chkElectPayMethod_3)
		'
		'_chkElectPayMethod_2
		'
		Me._chkElectPayMethod_2.Location = New System.Drawing.Point(214, 112)
		Me._chkElectPayMethod_2.Name = "_chkElectPayMethod_2"
		Me._chkElectPayMethod_2.Size = New System.Drawing.Size(200, 21)
		Me._chkElectPayMethod_2.TabIndex = 774
		Me._vsePracPref_28.Controls.Add(Me._chkElectPayMethod_2)
		'
		'_chkElectPayMethod_1
		'
		Me._chkElectPayMethod_1.Location = New System.Drawing.Point(420, 112)
		Me._chkElectPayMethod_1.Name = "_chkElectPayMethod_1"
		Me._chkElectPayMethod_1.Size = New System.Drawing.Size(200, 21)
		Me._chkElectPayMethod_1.TabIndex = 775
		Me._vsePracPref_28.Controls.Add(Me._chkElectPayMethod_1)
		'
		'chkSaveETranHist
		'
		Me.chkSaveETranHist.Location = New System.Drawing.Point(8, 138)
		Me.chkSaveETranHist.Name = "chkSaveETranHist"
		Me.chkSaveETranHist.Size = New System.Drawing.Size(200, 21)
		Me.chkSaveETranHist.TabIndex = 776
		Me._vsePracPref_28.Controls.Add(Me.chkSaveETranHist)
		'
		'txtETMerchantID
		'
		Me.txtETMerchantID.Location = New System.Drawing.Point(214, 138)
		Me.txtETMerchantID.Name = "txtETMerchantID"
		Me.txtETMerchantID.Size = New System.Drawing.Size(200, 21)
		Me.txtETMerchantID.TabIndex = 777
		Me._vsePracPref_28.Controls.Add(Me.txtETMerchantID)
		'
		'_vsePracPref_29
		'
		Me._vsePracPref_29.AutoScroll = True
		Me._vsePracPref_29.Caption = "e-Rx"
		Me._vsePracPref_29.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_29.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_29.Name = "_vsePracPref_29"
		Me._vsePracPref_29.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_29.TabIndex = 29
		Me._vsePracPref_29.Text = "e-Rx"
		'
		'ctlHelpHolidays
		'
		Me.ctlHelpHolidays.Location = New System.Drawing.Point(8, 8)
		Me.ctlHelpHolidays.Name = "ctlHelpHolidays"
		Me.ctlHelpHolidays.Size = New System.Drawing.Size(200, 21)
		Me.ctlHelpHolidays.TabIndex = 778
		Me._vsePracPref_29.Controls.Add(Me.ctlHelpHolidays)
		'
		'ctlHelpPaymentProcess
		'
		Me.ctlHelpPaymentProcess.Location = New System.Drawing.Point(214, 8)
		Me.ctlHelpPaymentProcess.Name = "ctlHelpPaymentProcess"
		Me.ctlHelpPaymentProcess.Size = New System.Drawing.Size(200, 21)
		Me.ctlHelpPaymentProcess.TabIndex = 779
		Me._vsePracPref_29.Controls.Add(Me.ctlHelpPaymentProcess)
		'
		'grpEDILogin
		'
		Me.grpEDILogin.Location = New System.Drawing.Point(420, 8)
		Me.grpEDILogin.Name = "grpEDILogin"
		Me.grpEDILogin.Size = New System.Drawing.Size(200, 21)
		Me.grpEDILogin.TabIndex = 780
		Me._vsePracPref_29.Controls.Add(Me.grpEDILogin)
		'
		'Label9
		'
		Me.Label9.Location = New System.Drawing.Point(8, 34)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(200, 21)
		Me.Label9.TabIndex = 781
		Me._vsePracPref_29.Controls.Add(Me.Label9)
		'
		'lblEDIPractice
		'
		Me.lblEDIPractice.Location = New System.Drawing.Point(214, 34)
		Me.lblEDIPractice.Name = "lblEDIPractice"
		Me.lblEDIPractice.Size = New System.Drawing.Size(200, 21)
		Me.lblEDIPractice.TabIndex = 782
		Me._vsePracPref_29.Controls.Add(Me.lblEDIPractice)
		'
		'lblEDIUsername
		'
		Me.lblEDIUsername.Location = New System.Drawing.Point(420, 34)
		Me.lblEDIUsername.Name = "lblEDIUsername"
		Me.lblEDIUsername.Size = New System.Drawing.Size(200, 21)
		Me.lblEDIUsername.TabIndex = 783
		Me._vsePracPref_29.Controls.Add(Me.lblEDIUsername)
		'
		'txtEDIAccount
		'
		Me.txtEDIAccount.Location = New System.Drawing.Point(8, 60)
		Me.txtEDIAccount.Name = "txtEDIAccount"
		Me.txtEDIAccount.Size = New System.Drawing.Size(200, 21)
		Me.txtEDIAccount.TabIndex = 784
		Me._vsePracPref_29.Controls.Add(Me.txtEDIAccount)
		'
		'lblEDIAccount
		'
		Me.lblEDIAccount.Location = New System.Drawing.Point(214, 60)
		Me.lblEDIAccount.Name = "lblEDIAccount"
		Me.lblEDIAccount.Size = New System.Drawing.Size(200, 21)
		Me.lblEDIAccount.TabIndex = 785
		Me._vsePracPref_29.Controls.Add(Me.lblEDIAccount)
		'
		'txtEDIPassword
		'
		Me.txtEDIPassword.Location = New System.Drawing.Point(420, 60)
		Me.txtEDIPassword.Name = "txtEDIPassword"
		Me.txtEDIPassword.Size = New System.Drawing.Size(200, 21)
		Me.txtEDIPassword.TabIndex = 786
		Me._vsePracPref_29.Controls.Add(Me.txtEDIPassword)
		'
		'txtEDIPracticeID
		'
		Me.txtEDIPracticeID.Location = New System.Drawing.Point(8, 86)
		Me.txtEDIPracticeID.Name = "txtEDIPracticeID"
		Me.txtEDIPracticeID.Size = New System.Drawing.Size(200, 21)
		Me.txtEDIPracticeID.TabIndex = 787
		Me._vsePracPref_29.Controls.Add(Me.txtEDIPracticeID)
		'
		'txtEDIUsername
		'
		Me.txtEDIUsername.Location = New System.Drawing.Point(214, 86)
		Me.txtEDIUsername.Name = "txtEDIUsername"
		Me.txtEDIUsername.Size = New System.Drawing.Size(200, 21)
		Me.txtEDIUsername.TabIndex = 788
		Me._vsePracPref_29.Controls.Add(Me.txtEDIUsername)
		'
		'cmdTestLogin
		'
		Me.cmdTestLogin.Location = New System.Drawing.Point(420, 86)
		Me.cmdTestLogin.Name = "cmdTestLogin"
		Me.cmdTestLogin.Size = New System.Drawing.Size(200, 21)
		Me.cmdTestLogin.TabIndex = 789
		Me._vsePracPref_29.Controls.Add(Me.cmdTestLogin)
	End Sub

	Private Sub InitializeComponentPart5()
		'
		'_vsePracPref_30
		'
		Me._vsePracPref_30.AutoScroll = True
		Me._vsePracPref_30.Caption = "Look & Feel"
		Me._vsePracPref_30.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_30.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_30.Name = "_vsePracPref_30"
		Me._vsePracPref_30.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_30.TabIndex = 30
		Me._vsePracPref_30.Text = "Look & Feel"
		'
		'_chkExternal_1
		'
		Me._chkExternal_1.Location = New System.Drawing.Point(8, 8)
		Me._chkExternal_1.Name = "_chkExternal_1"
		Me._chkExternal_1.Size = New System.Drawing.Size(200, 21)
		Me._chkExternal_1.TabIndex = 790
		Me._vsePracPref_30.Controls.Add(Me._chkExternal_1)
		'
		'_chkExternal_3
		'
		Me._chkExternal_3.Location = New System.Drawing.Point(214, 8)
		Me._chkExternal_3.Name = "_chkExternal_3"
		Me._chkExternal_3.Size = New System.Drawing.Size(200, 21)
		Me._chkExternal_3.TabIndex = 791
		Me._vsePracPref_30.Controls.Add(Me._chkExternal_3)
		'
		'cboTitleBarAttribute1
		'
		Me.cboTitleBarAttribute1.Location = New System.Drawing.Point(420, 8)
		Me.cboTitleBarAttribute1.Name = "cboTitleBarAttribute1"
		Me.cboTitleBarAttribute1.Size = New System.Drawing.Size(200, 21)
		Me.cboTitleBarAttribute1.TabIndex = 792
		Me._vsePracPref_30.Controls.Add(Me.cboTitleBarAttribute1)
		'
		'GroupBox2
		'
		Me.GroupBox2.Location = New System.Drawing.Point(8, 34)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(200, 21)
		Me.GroupBox2.TabIndex = 793
		Me._vsePracPref_30.Controls.Add(Me.GroupBox2)
		'
		'cboImageStorageLocation
		'
		Me.cboImageStorageLocation.Location = New System.Drawing.Point(214, 34)
		Me.cboImageStorageLocation.Name = "cboImageStorageLocation"
		Me.cboImageStorageLocation.Size = New System.Drawing.Size(200, 21)
		Me.cboImageStorageLocation.TabIndex = 794
		Me._vsePracPref_30.Controls.Add(Me.cboImageStorageLocation)
		'
		'cboDocumentStorageLocation
		'
		Me.cboDocumentStorageLocation.Location = New System.Drawing.Point(420, 34)
		Me.cboDocumentStorageLocation.Name = "cboDocumentStorageLocation"
		Me.cboDocumentStorageLocation.Size = New System.Drawing.Size(200, 21)
		Me.cboDocumentStorageLocation.TabIndex = 795
		Me._vsePracPref_30.Controls.Add(Me.cboDocumentStorageLocation)
		'
		'cboPatientEducationStorageLocation
		'
		Me.cboPatientEducationStorageLocation.Location = New System.Drawing.Point(8, 60)
		Me.cboPatientEducationStorageLocation.Name = "cboPatientEducationStorageLocation"
		Me.cboPatientEducationStorageLocation.Size = New System.Drawing.Size(200, 21)
		Me.cboPatientEducationStorageLocation.TabIndex = 796
		Me._vsePracPref_30.Controls.Add(Me.cboPatientEducationStorageLocation)
		'
		'Label16
		'
		Me.Label16.Location = New System.Drawing.Point(214, 60)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(200, 21)
		Me.Label16.TabIndex = 797
		Me._vsePracPref_30.Controls.Add(Me.Label16)
		'
		'Label17
		'
		Me.Label17.Location = New System.Drawing.Point(420, 60)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(200, 21)
		Me.Label17.TabIndex = 798
		Me._vsePracPref_30.Controls.Add(Me.Label17)
		'
		'lblPatientEducationStorageLocation
		'
		Me.lblPatientEducationStorageLocation.Location = New System.Drawing.Point(8, 86)
		Me.lblPatientEducationStorageLocation.Name = "lblPatientEducationStorageLocation"
		Me.lblPatientEducationStorageLocation.Size = New System.Drawing.Size(200, 21)
		Me.lblPatientEducationStorageLocation.TabIndex = 799
		Me._vsePracPref_30.Controls.Add(Me.lblPatientEducationStorageLocation)
		'
		'chkSaveImageZoom
		'
		Me.chkSaveImageZoom.Location = New System.Drawing.Point(214, 86)
		Me.chkSaveImageZoom.Name = "chkSaveImageZoom"
		Me.chkSaveImageZoom.Size = New System.Drawing.Size(200, 21)
		Me.chkSaveImageZoom.TabIndex = 800
		Me._vsePracPref_30.Controls.Add(Me.chkSaveImageZoom)
		'
		'cboNoteStorageLocation
		'
		Me.cboNoteStorageLocation.Location = New System.Drawing.Point(420, 86)
		Me.cboNoteStorageLocation.Name = "cboNoteStorageLocation"
		Me.cboNoteStorageLocation.Size = New System.Drawing.Size(200, 21)
		Me.cboNoteStorageLocation.TabIndex = 801
		Me._vsePracPref_30.Controls.Add(Me.cboNoteStorageLocation)
		'
		'Label19
		'
		Me.Label19.Location = New System.Drawing.Point(8, 112)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(200, 21)
		Me.Label19.TabIndex = 802
		Me._vsePracPref_30.Controls.Add(Me.Label19)
		'
		'GroupBox3
		'
		Me.GroupBox3.Location = New System.Drawing.Point(214, 112)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(200, 21)
		Me.GroupBox3.TabIndex = 803
		Me._vsePracPref_30.Controls.Add(Me.GroupBox3)
		'
		'Label20
		'
		Me.Label20.Location = New System.Drawing.Point(420, 112)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(200, 21)
		Me.Label20.TabIndex = 804
		Me._vsePracPref_30.Controls.Add(Me.Label20)
		'
		'cboTitleBarAttribute2
		'
		Me.cboTitleBarAttribute2.Location = New System.Drawing.Point(8, 138)
		Me.cboTitleBarAttribute2.Name = "cboTitleBarAttribute2"
		Me.cboTitleBarAttribute2.Size = New System.Drawing.Size(200, 21)
		Me.cboTitleBarAttribute2.TabIndex = 805
		Me._vsePracPref_30.Controls.Add(Me.cboTitleBarAttribute2)
		'
		'cboPatientReportStorageLocation
		'
		Me.cboPatientReportStorageLocation.Location = New System.Drawing.Point(214, 138)
		Me.cboPatientReportStorageLocation.Name = "cboPatientReportStorageLocation"
		Me.cboPatientReportStorageLocation.Size = New System.Drawing.Size(200, 21)
		Me.cboPatientReportStorageLocation.TabIndex = 806
		Me._vsePracPref_30.Controls.Add(Me.cboPatientReportStorageLocation)
		'
		'Label21
		'
		Me.Label21.Location = New System.Drawing.Point(420, 138)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(200, 21)
		Me.Label21.TabIndex = 807
		Me._vsePracPref_30.Controls.Add(Me.Label21)
		'
		'cboPatientEmailStorageLocation
		'
		Me.cboPatientEmailStorageLocation.Location = New System.Drawing.Point(8, 164)
		Me.cboPatientEmailStorageLocation.Name = "cboPatientEmailStorageLocation"
		Me.cboPatientEmailStorageLocation.Size = New System.Drawing.Size(200, 21)
		Me.cboPatientEmailStorageLocation.TabIndex = 808
		Me._vsePracPref_30.Controls.Add(Me.cboPatientEmailStorageLocation)
		'
		'lblStmtMinAmtTo
		'
		Me.lblStmtMinAmtTo.Location = New System.Drawing.Point(214, 164)
		Me.lblStmtMinAmtTo.Name = "lblStmtMinAmtTo"
		Me.lblStmtMinAmtTo.Size = New System.Drawing.Size(200, 21)
		Me.lblStmtMinAmtTo.TabIndex = 809
		Me._vsePracPref_30.Controls.Add(Me.lblStmtMinAmtTo)
		'
		'lblStmtMinAmtFrom
		'
		Me.lblStmtMinAmtFrom.Location = New System.Drawing.Point(420, 164)
		Me.lblStmtMinAmtFrom.Name = "lblStmtMinAmtFrom"
		Me.lblStmtMinAmtFrom.Size = New System.Drawing.Size(200, 21)
		Me.lblStmtMinAmtFrom.TabIndex = 810
		Me._vsePracPref_30.Controls.Add(Me.lblStmtMinAmtFrom)
		'
		'chkAllowActLckEnc
		'
		Me.chkAllowActLckEnc.Location = New System.Drawing.Point(8, 190)
		Me.chkAllowActLckEnc.Name = "chkAllowActLckEnc"
		Me.chkAllowActLckEnc.Size = New System.Drawing.Size(200, 21)
		Me.chkAllowActLckEnc.TabIndex = 811
		Me._vsePracPref_30.Controls.Add(Me.chkAllowActLckEnc)
		'
		'cboTitleBarAttribute4
		'
		Me.cboTitleBarAttribute4.Location = New System.Drawing.Point(214, 190)
		Me.cboTitleBarAttribute4.Name = "cboTitleBarAttribute4"
		Me.cboTitleBarAttribute4.Size = New System.Drawing.Size(200, 21)
		Me.cboTitleBarAttribute4.TabIndex = 812
		Me._vsePracPref_30.Controls.Add(Me.cboTitleBarAttribute4)
		'
		'cboTitleBarAttribute3
		'
		Me.cboTitleBarAttribute3.Location = New System.Drawing.Point(420, 190)
		Me.cboTitleBarAttribute3.Name = "cboTitleBarAttribute3"
		Me.cboTitleBarAttribute3.Size = New System.Drawing.Size(200, 21)
		Me.cboTitleBarAttribute3.TabIndex = 813
		Me._vsePracPref_30.Controls.Add(Me.cboTitleBarAttribute3)
		'
		'chkSetEncTSBillableDate
		'
		Me.chkSetEncTSBillableDate.Location = New System.Drawing.Point(8, 216)
		Me.chkSetEncTSBillableDate.Name = "chkSetEncTSBillableDate"
		Me.chkSetEncTSBillableDate.Size = New System.Drawing.Size(200, 21)
		Me.chkSetEncTSBillableDate.TabIndex = 814
		Me._vsePracPref_30.Controls.Add(Me.chkSetEncTSBillableDate)
		'
		'cboApplicationLook
		'
		Me.cboApplicationLook.Location = New System.Drawing.Point(214, 216)
		Me.cboApplicationLook.Name = "cboApplicationLook"
		Me.cboApplicationLook.Size = New System.Drawing.Size(200, 21)
		Me.cboApplicationLook.TabIndex = 815
		Me._vsePracPref_30.Controls.Add(Me.cboApplicationLook)
		'
		'Label27
		'
		Me.Label27.Location = New System.Drawing.Point(420, 216)
		Me.Label27.Name = "Label27"
		Me.Label27.Size = New System.Drawing.Size(200, 21)
		Me.Label27.TabIndex = 816
		Me._vsePracPref_30.Controls.Add(Me.Label27)
		'
		'chkEnableMdiTabs
		'
		Me.chkEnableMdiTabs.Location = New System.Drawing.Point(8, 242)
		Me.chkEnableMdiTabs.Name = "chkEnableMdiTabs"
		Me.chkEnableMdiTabs.Size = New System.Drawing.Size(200, 21)
		Me.chkEnableMdiTabs.TabIndex = 817
		Me._vsePracPref_30.Controls.Add(Me.chkEnableMdiTabs)
		'
		'chkConfirmIns
		'
		Me.chkConfirmIns.Location = New System.Drawing.Point(214, 242)
		Me.chkConfirmIns.Name = "chkConfirmIns"
		Me.chkConfirmIns.Size = New System.Drawing.Size(200, 21)
		Me.chkConfirmIns.TabIndex = 818
		Me._vsePracPref_30.Controls.Add(Me.chkConfirmIns)
		'
		'_fraReports_2
		'
		Me._fraReports_2.Location = New System.Drawing.Point(420, 242)
		Me._fraReports_2.Name = "_fraReports_2"
		Me._fraReports_2.Size = New System.Drawing.Size(200, 21)
		Me._fraReports_2.TabIndex = 819
		Me._vsePracPref_30.Controls.Add(Me._fraReports_2)
		'
		'_spnData_19
		'
		Me._spnData_19.Location = New System.Drawing.Point(8, 268)
		Me._spnData_19.Name = "_spnData_19"
		Me._spnData_19.Size = New System.Drawing.Size(200, 21)
		Me._spnData_19.TabIndex = 820
		Me._vsePracPref_30.Controls.Add(Me._spnData_19)
		'
		'chkWarnOnMultiEdit
		'
		Me.chkWarnOnMultiEdit.Location = New System.Drawing.Point(214, 268)
		Me.chkWarnOnMultiEdit.Name = "chkWarnOnMultiEdit"
		Me.chkWarnOnMultiEdit.Size = New System.Drawing.Size(200, 21)
		Me.chkWarnOnMultiEdit.TabIndex = 821
		Me._vsePracPref_30.Controls.Add(Me.chkWarnOnMultiEdit)
		'
		'fraFormLabeltemplates
		'
		Me.fraFormLabeltemplates.Location = New System.Drawing.Point(420, 268)
		Me.fraFormLabeltemplates.Name = "fraFormLabeltemplates"
		Me.fraFormLabeltemplates.Size = New System.Drawing.Size(200, 21)
		Me.fraFormLabeltemplates.TabIndex = 822
		Me._vsePracPref_30.Controls.Add(Me.fraFormLabeltemplates)
		'
		'chkReposHideExpiredInsInd
		'
		Me.chkReposHideExpiredInsInd.Location = New System.Drawing.Point(8, 294)
		Me.chkReposHideExpiredInsInd.Name = "chkReposHideExpiredInsInd"
		Me.chkReposHideExpiredInsInd.Size = New System.Drawing.Size(200, 21)
		Me.chkReposHideExpiredInsInd.TabIndex = 823
		Me._vsePracPref_30.Controls.Add(Me.chkReposHideExpiredInsInd)
		'
		'txtWebServiceExportPath
		'
		Me.txtWebServiceExportPath.Location = New System.Drawing.Point(214, 294)
		Me.txtWebServiceExportPath.Name = "txtWebServiceExportPath"
		Me.txtWebServiceExportPath.Size = New System.Drawing.Size(200, 21)
		Me.txtWebServiceExportPath.TabIndex = 824
		Me._vsePracPref_30.Controls.Add(Me.txtWebServiceExportPath)
		'
		'cboDefaultPharmInterface
		'
		Me.cboDefaultPharmInterface.Location = New System.Drawing.Point(420, 294)
		Me.cboDefaultPharmInterface.Name = "cboDefaultPharmInterface"
		Me.cboDefaultPharmInterface.Size = New System.Drawing.Size(200, 21)
		Me.cboDefaultPharmInterface.TabIndex = 825
		Me._vsePracPref_30.Controls.Add(Me.cboDefaultPharmInterface)
		'
		'lblDefaultPharmacyInterface
		'
		Me.lblDefaultPharmacyInterface.Location = New System.Drawing.Point(8, 320)
		Me.lblDefaultPharmacyInterface.Name = "lblDefaultPharmacyInterface"
		Me.lblDefaultPharmacyInterface.Size = New System.Drawing.Size(200, 21)
		Me.lblDefaultPharmacyInterface.TabIndex = 826
		Me._vsePracPref_30.Controls.Add(Me.lblDefaultPharmacyInterface)
		'
		'cboUnmatchedRefill
		'
		Me.cboUnmatchedRefill.Location = New System.Drawing.Point(214, 320)
		Me.cboUnmatchedRefill.Name = "cboUnmatchedRefill"
		Me.cboUnmatchedRefill.Size = New System.Drawing.Size(200, 21)
		Me.cboUnmatchedRefill.TabIndex = 827
		Me._vsePracPref_30.Controls.Add(Me.cboUnmatchedRefill)
		'
		'lblUnmatchedRefill
		'
		Me.lblUnmatchedRefill.Location = New System.Drawing.Point(420, 320)
		Me.lblUnmatchedRefill.Name = "lblUnmatchedRefill"
		Me.lblUnmatchedRefill.Size = New System.Drawing.Size(200, 21)
		Me.lblUnmatchedRefill.TabIndex = 828
		Me._vsePracPref_30.Controls.Add(Me.lblUnmatchedRefill)
		'
		'chkSkipPaqSignIn
		'
		Me.chkSkipPaqSignIn.Location = New System.Drawing.Point(8, 346)
		Me.chkSkipPaqSignIn.Name = "chkSkipPaqSignIn"
		Me.chkSkipPaqSignIn.Size = New System.Drawing.Size(200, 21)
		Me.chkSkipPaqSignIn.TabIndex = 829
		Me._vsePracPref_30.Controls.Add(Me.chkSkipPaqSignIn)
		'
		'chkPaqDisableDocumentEdit
		'
		Me.chkPaqDisableDocumentEdit.Location = New System.Drawing.Point(214, 346)
		Me.chkPaqDisableDocumentEdit.Name = "chkPaqDisableDocumentEdit"
		Me.chkPaqDisableDocumentEdit.Size = New System.Drawing.Size(200, 21)
		Me.chkPaqDisableDocumentEdit.TabIndex = 830
		Me._vsePracPref_30.Controls.Add(Me.chkPaqDisableDocumentEdit)
		'
		'chkSpecialtyBillingEMR
		'
		Me.chkSpecialtyBillingEMR.Location = New System.Drawing.Point(420, 346)
		Me.chkSpecialtyBillingEMR.Name = "chkSpecialtyBillingEMR"
		Me.chkSpecialtyBillingEMR.Size = New System.Drawing.Size(200, 21)
		Me.chkSpecialtyBillingEMR.TabIndex = 831
		Me._vsePracPref_30.Controls.Add(Me.chkSpecialtyBillingEMR)
		'
		'_vsePracPref_31
		'
		Me._vsePracPref_31.AutoScroll = True
		Me._vsePracPref_31.Caption = "Prescription Module"
		Me._vsePracPref_31.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_31.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_31.Name = "_vsePracPref_31"
		Me._vsePracPref_31.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_31.TabIndex = 31
		Me._vsePracPref_31.Text = "Prescription Module"
		'
		'cboUseSigOverride
		'
		Me.cboUseSigOverride.Location = New System.Drawing.Point(8, 8)
		Me.cboUseSigOverride.Name = "cboUseSigOverride"
		Me.cboUseSigOverride.Size = New System.Drawing.Size(200, 21)
		Me.cboUseSigOverride.TabIndex = 832
		Me._vsePracPref_31.Controls.Add(Me.cboUseSigOverride)
		'
		'cboAllowPrescribingDelegates
		'
		Me.cboAllowPrescribingDelegates.Location = New System.Drawing.Point(214, 8)
		Me.cboAllowPrescribingDelegates.Name = "cboAllowPrescribingDelegates"
		Me.cboAllowPrescribingDelegates.Size = New System.Drawing.Size(200, 21)
		Me.cboAllowPrescribingDelegates.TabIndex = 833
		Me._vsePracPref_31.Controls.Add(Me.cboAllowPrescribingDelegates)
		'
		'cboDisplayPdrBrief
		'
		Me.cboDisplayPdrBrief.Location = New System.Drawing.Point(420, 8)
		Me.cboDisplayPdrBrief.Name = "cboDisplayPdrBrief"
		Me.cboDisplayPdrBrief.Size = New System.Drawing.Size(200, 21)
		Me.cboDisplayPdrBrief.TabIndex = 834
		Me._vsePracPref_31.Controls.Add(Me.cboDisplayPdrBrief)
		'
		'cboEnablePatientSavings
		'
		Me.cboEnablePatientSavings.Location = New System.Drawing.Point(8, 34)
		Me.cboEnablePatientSavings.Name = "cboEnablePatientSavings"
		Me.cboEnablePatientSavings.Size = New System.Drawing.Size(200, 21)
		Me.cboEnablePatientSavings.TabIndex = 835
		Me._vsePracPref_31.Controls.Add(Me.cboEnablePatientSavings)
		'
		'cboAllowMultiDestination
		'
		Me.cboAllowMultiDestination.Location = New System.Drawing.Point(214, 34)
		Me.cboAllowMultiDestination.Name = "cboAllowMultiDestination"
		Me.cboAllowMultiDestination.Size = New System.Drawing.Size(200, 21)
		Me.cboAllowMultiDestination.TabIndex = 836
		Me._vsePracPref_31.Controls.Add(Me.cboAllowMultiDestination)
		'
		'cboUseStandardSigs
		'
		Me.cboUseStandardSigs.Location = New System.Drawing.Point(420, 34)
		Me.cboUseStandardSigs.Name = "cboUseStandardSigs"
		Me.cboUseStandardSigs.Size = New System.Drawing.Size(200, 21)
		Me.cboUseStandardSigs.TabIndex = 837
		Me._vsePracPref_31.Controls.Add(Me.cboUseStandardSigs)
		'
		'cboUseTallManMeds
		'
		Me.cboUseTallManMeds.Location = New System.Drawing.Point(8, 60)
		Me.cboUseTallManMeds.Name = "cboUseTallManMeds"
		Me.cboUseTallManMeds.Size = New System.Drawing.Size(200, 21)
		Me.cboUseTallManMeds.TabIndex = 838
		Me._vsePracPref_31.Controls.Add(Me.cboUseTallManMeds)
		'
		'cboSendGenericName
		'
		Me.cboSendGenericName.Location = New System.Drawing.Point(214, 60)
		Me.cboSendGenericName.Name = "cboSendGenericName"
		Me.cboSendGenericName.Size = New System.Drawing.Size(200, 21)
		Me.cboSendGenericName.TabIndex = 839
		Me._vsePracPref_31.Controls.Add(Me.cboSendGenericName)
		'
		'cboUseNewMedModule
		'
		Me.cboUseNewMedModule.Location = New System.Drawing.Point(420, 60)
		Me.cboUseNewMedModule.Name = "cboUseNewMedModule"
		Me.cboUseNewMedModule.Size = New System.Drawing.Size(200, 21)
		Me.cboUseNewMedModule.TabIndex = 840
		Me._vsePracPref_31.Controls.Add(Me.cboUseNewMedModule)
		'
		'Label38
		'
		Me.Label38.Location = New System.Drawing.Point(8, 86)
		Me.Label38.Name = "Label38"
		Me.Label38.Size = New System.Drawing.Size(200, 21)
		Me.Label38.TabIndex = 841
		Me._vsePracPref_31.Controls.Add(Me.Label38)
		'
		'Label37
		'
		Me.Label37.Location = New System.Drawing.Point(214, 86)
		Me.Label37.Name = "Label37"
		Me.Label37.Size = New System.Drawing.Size(200, 21)
		Me.Label37.TabIndex = 842
		Me._vsePracPref_31.Controls.Add(Me.Label37)
		'
		'Label36
		'
		Me.Label36.Location = New System.Drawing.Point(420, 86)
		Me.Label36.Name = "Label36"
		Me.Label36.Size = New System.Drawing.Size(200, 21)
		Me.Label36.TabIndex = 843
		Me._vsePracPref_31.Controls.Add(Me.Label36)
		'
		'Label35
		'
		Me.Label35.Location = New System.Drawing.Point(8, 112)
		Me.Label35.Name = "Label35"
		Me.Label35.Size = New System.Drawing.Size(200, 21)
		Me.Label35.TabIndex = 844
		Me._vsePracPref_31.Controls.Add(Me.Label35)
		'
		'Label34
		'
		Me.Label34.Location = New System.Drawing.Point(214, 112)
		Me.Label34.Name = "Label34"
		Me.Label34.Size = New System.Drawing.Size(200, 21)
		Me.Label34.TabIndex = 845
		Me._vsePracPref_31.Controls.Add(Me.Label34)
		'
		'cboUsersSuppressDUR
		'
		Me.cboUsersSuppressDUR.Location = New System.Drawing.Point(420, 112)
		Me.cboUsersSuppressDUR.Name = "cboUsersSuppressDUR"
		Me.cboUsersSuppressDUR.Size = New System.Drawing.Size(200, 21)
		Me.cboUsersSuppressDUR.TabIndex = 846
		Me._vsePracPref_31.Controls.Add(Me.cboUsersSuppressDUR)
		'
		'cboPracticeSuppressDUR
		'
		Me.cboPracticeSuppressDUR.Location = New System.Drawing.Point(8, 138)
		Me.cboPracticeSuppressDUR.Name = "cboPracticeSuppressDUR"
		Me.cboPracticeSuppressDUR.Size = New System.Drawing.Size(200, 21)
		Me.cboPracticeSuppressDUR.TabIndex = 847
		Me._vsePracPref_31.Controls.Add(Me.cboPracticeSuppressDUR)
		'
		'cboMinGerPrecaution
		'
		Me.cboMinGerPrecaution.Location = New System.Drawing.Point(214, 138)
		Me.cboMinGerPrecaution.Name = "cboMinGerPrecaution"
		Me.cboMinGerPrecaution.Size = New System.Drawing.Size(200, 21)
		Me.cboMinGerPrecaution.TabIndex = 848
		Me._vsePracPref_31.Controls.Add(Me.cboMinGerPrecaution)
		'
		'cboMinPedPrecaution
		'
		Me.cboMinPedPrecaution.Location = New System.Drawing.Point(420, 138)
		Me.cboMinPedPrecaution.Name = "cboMinPedPrecaution"
		Me.cboMinPedPrecaution.Size = New System.Drawing.Size(200, 21)
		Me.cboMinPedPrecaution.TabIndex = 849
		Me._vsePracPref_31.Controls.Add(Me.cboMinPedPrecaution)
		'
		'cboMinDrugProblem
		'
		Me.cboMinDrugProblem.Location = New System.Drawing.Point(8, 164)
		Me.cboMinDrugProblem.Name = "cboMinDrugProblem"
		Me.cboMinDrugProblem.Size = New System.Drawing.Size(200, 21)
		Me.cboMinDrugProblem.TabIndex = 850
		Me._vsePracPref_31.Controls.Add(Me.cboMinDrugProblem)
		'
		'cboMinDrugAllergy
		'
		Me.cboMinDrugAllergy.Location = New System.Drawing.Point(214, 164)
		Me.cboMinDrugAllergy.Name = "cboMinDrugAllergy"
		Me.cboMinDrugAllergy.Size = New System.Drawing.Size(200, 21)
		Me.cboMinDrugAllergy.TabIndex = 851
		Me._vsePracPref_31.Controls.Add(Me.cboMinDrugAllergy)
		'
		'cboMinDrugDUR
		'
		Me.cboMinDrugDUR.Location = New System.Drawing.Point(420, 164)
		Me.cboMinDrugDUR.Name = "cboMinDrugDUR"
		Me.cboMinDrugDUR.Size = New System.Drawing.Size(200, 21)
		Me.cboMinDrugDUR.TabIndex = 852
		Me._vsePracPref_31.Controls.Add(Me.cboMinDrugDUR)
		'
		'_vsePracPref_32
		'
		Me._vsePracPref_32.AutoScroll = True
		Me._vsePracPref_32.Caption = "Order Management"
		Me._vsePracPref_32.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_32.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_32.Name = "_vsePracPref_32"
		Me._vsePracPref_32.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_32.TabIndex = 32
		Me._vsePracPref_32.Text = "Order Management"
		'
		'lblNDC
		'
		Me.lblNDC.Location = New System.Drawing.Point(8, 8)
		Me.lblNDC.Name = "lblNDC"
		Me.lblNDC.Size = New System.Drawing.Size(200, 21)
		Me.lblNDC.TabIndex = 853
		Me._vsePracPref_32.Controls.Add(Me.lblNDC)
		'
		'chkEHRProvLocInd
		'
		Me.chkEHRProvLocInd.Location = New System.Drawing.Point(214, 8)
		Me.chkEHRProvLocInd.Name = "chkEHRProvLocInd"
		Me.chkEHRProvLocInd.Size = New System.Drawing.Size(200, 21)
		Me.chkEHRProvLocInd.TabIndex = 854
		Me._vsePracPref_32.Controls.Add(Me.chkEHRProvLocInd)
		'
		'Label32
		'
		Me.Label32.Location = New System.Drawing.Point(420, 8)
		Me.Label32.Name = "Label32"
		Me.Label32.Size = New System.Drawing.Size(200, 21)
		Me.Label32.TabIndex = 855
		Me._vsePracPref_32.Controls.Add(Me.Label32)
		'
		'cmdDrillNotifyGrp
		'
		Me.cmdDrillNotifyGrp.Location = New System.Drawing.Point(8, 34)
		Me.cmdDrillNotifyGrp.Name = "cmdDrillNotifyGrp"
		Me.cmdDrillNotifyGrp.Size = New System.Drawing.Size(200, 21)
		Me.cmdDrillNotifyGrp.TabIndex = 856
		Me._vsePracPref_32.Controls.Add(Me.cmdDrillNotifyGrp)
		'
		'txtGroupToNotify
		'
		Me.txtGroupToNotify.Location = New System.Drawing.Point(214, 34)
		Me.txtGroupToNotify.Name = "txtGroupToNotify"
		Me.txtGroupToNotify.Size = New System.Drawing.Size(200, 21)
		Me.txtGroupToNotify.TabIndex = 857
		Me._vsePracPref_32.Controls.Add(Me.txtGroupToNotify)
		'
		'lstListing
		'
		Me.lstListing.Location = New System.Drawing.Point(8, 60)
		Me.lstListing.Name = "lstListing"
		Me.lstListing.Size = New System.Drawing.Size(620, 126)
		Me.lstListing.TabIndex = 858
		Me._vsePracPref_32.Controls.Add(Me.lstListing)
		'
		'grpRTS
		'
		Me.grpRTS.Location = New System.Drawing.Point(8, 190)
		Me.grpRTS.Name = "grpRTS"
		Me.grpRTS.Size = New System.Drawing.Size(200, 21)
		Me.grpRTS.TabIndex = 859
		Me._vsePracPref_32.Controls.Add(Me.grpRTS)
		'
		'grpOMLab
		'
		Me.grpOMLab.Location = New System.Drawing.Point(214, 190)
		Me.grpOMLab.Name = "grpOMLab"
		Me.grpOMLab.Size = New System.Drawing.Size(200, 21)
		Me.grpOMLab.TabIndex = 860
		Me._vsePracPref_32.Controls.Add(Me.grpOMLab)
		'
		'chkOMNewRadiologyOrders
		'
		Me.chkOMNewRadiologyOrders.Location = New System.Drawing.Point(420, 190)
		Me.chkOMNewRadiologyOrders.Name = "chkOMNewRadiologyOrders"
		Me.chkOMNewRadiologyOrders.Size = New System.Drawing.Size(200, 21)
		Me.chkOMNewRadiologyOrders.TabIndex = 861
		Me._vsePracPref_32.Controls.Add(Me.chkOMNewRadiologyOrders)
		'
		'chkOMPrintRadRequisitionInd
		'
		Me.chkOMPrintRadRequisitionInd.Location = New System.Drawing.Point(8, 216)
		Me.chkOMPrintRadRequisitionInd.Name = "chkOMPrintRadRequisitionInd"
		Me.chkOMPrintRadRequisitionInd.Size = New System.Drawing.Size(200, 21)
		Me.chkOMPrintRadRequisitionInd.TabIndex = 862
		Me._vsePracPref_32.Controls.Add(Me.chkOMPrintRadRequisitionInd)
		'
		'chkOMPrintLabRequisitionInd
		'
		Me.chkOMPrintLabRequisitionInd.Location = New System.Drawing.Point(214, 216)
		Me.chkOMPrintLabRequisitionInd.Name = "chkOMPrintLabRequisitionInd"
		Me.chkOMPrintLabRequisitionInd.Size = New System.Drawing.Size(200, 21)
		Me.chkOMPrintLabRequisitionInd.TabIndex = 863
		Me._vsePracPref_32.Controls.Add(Me.chkOMPrintLabRequisitionInd)
		'
		'chkOMNewLabOrders
		'
		Me.chkOMNewLabOrders.Location = New System.Drawing.Point(420, 216)
		Me.chkOMNewLabOrders.Name = "chkOMNewLabOrders"
		Me.chkOMNewLabOrders.Size = New System.Drawing.Size(200, 21)
		Me.chkOMNewLabOrders.TabIndex = 864
		Me._vsePracPref_32.Controls.Add(Me.chkOMNewLabOrders)
		'
		'lblLab
		'
		Me.lblLab.Location = New System.Drawing.Point(8, 242)
		Me.lblLab.Name = "lblLab"
		Me.lblLab.Size = New System.Drawing.Size(200, 21)
		Me.lblLab.TabIndex = 865
		Me._vsePracPref_32.Controls.Add(Me.lblLab)
		'
		'cboOMLab
		'
		Me.cboOMLab.Location = New System.Drawing.Point(214, 242)
		Me.cboOMLab.Name = "cboOMLab"
		Me.cboOMLab.Size = New System.Drawing.Size(200, 21)
		Me.cboOMLab.TabIndex = 866
		Me._vsePracPref_32.Controls.Add(Me.cboOMLab)
		'
		'lblRadiology
		'
		Me.lblRadiology.Location = New System.Drawing.Point(420, 242)
		Me.lblRadiology.Name = "lblRadiology"
		Me.lblRadiology.Size = New System.Drawing.Size(200, 21)
		Me.lblRadiology.TabIndex = 867
		Me._vsePracPref_32.Controls.Add(Me.lblRadiology)
		'
		'cboOMRadiology
		'
		Me.cboOMRadiology.Location = New System.Drawing.Point(8, 268)
		Me.cboOMRadiology.Name = "cboOMRadiology"
		Me.cboOMRadiology.Size = New System.Drawing.Size(200, 21)
		Me.cboOMRadiology.TabIndex = 868
		Me._vsePracPref_32.Controls.Add(Me.cboOMRadiology)
		'
		'chkOMReqAllergyReview
		'
		Me.chkOMReqAllergyReview.Location = New System.Drawing.Point(214, 268)
		Me.chkOMReqAllergyReview.Name = "chkOMReqAllergyReview"
		Me.chkOMReqAllergyReview.Size = New System.Drawing.Size(200, 21)
		Me.chkOMReqAllergyReview.TabIndex = 869
		Me._vsePracPref_32.Controls.Add(Me.chkOMReqAllergyReview)
		'
		'lblOMDefaultRegistry
		'
		Me.lblOMDefaultRegistry.Location = New System.Drawing.Point(420, 268)
		Me.lblOMDefaultRegistry.Name = "lblOMDefaultRegistry"
		Me.lblOMDefaultRegistry.Size = New System.Drawing.Size(200, 21)
		Me.lblOMDefaultRegistry.TabIndex = 870
		Me._vsePracPref_32.Controls.Add(Me.lblOMDefaultRegistry)
		'
		'cboOMDefaultRegistry
		'
		Me.cboOMDefaultRegistry.Location = New System.Drawing.Point(8, 294)
		Me.cboOMDefaultRegistry.Name = "cboOMDefaultRegistry"
		Me.cboOMDefaultRegistry.Size = New System.Drawing.Size(200, 21)
		Me.cboOMDefaultRegistry.TabIndex = 871
		Me._vsePracPref_32.Controls.Add(Me.cboOMDefaultRegistry)
		'
		'cmdDrillOMVacFavorites
		'
		Me.cmdDrillOMVacFavorites.Location = New System.Drawing.Point(214, 294)
		Me.cmdDrillOMVacFavorites.Name = "cmdDrillOMVacFavorites"
		Me.cmdDrillOMVacFavorites.Size = New System.Drawing.Size(200, 21)
		Me.cmdDrillOMVacFavorites.TabIndex = 872
		Me._vsePracPref_32.Controls.Add(Me.cmdDrillOMVacFavorites)
		'
		'lstOMVaccineFavorites
		'
		Me.lstOMVaccineFavorites.Location = New System.Drawing.Point(8, 320)
		Me.lstOMVaccineFavorites.Name = "lstOMVaccineFavorites"
		Me.lstOMVaccineFavorites.Size = New System.Drawing.Size(620, 126)
		Me.lstOMVaccineFavorites.TabIndex = 873
		Me._vsePracPref_32.Controls.Add(Me.lstOMVaccineFavorites)
		'
		'grpVISPrintMode
		'
		Me.grpVISPrintMode.Location = New System.Drawing.Point(8, 450)
		Me.grpVISPrintMode.Name = "grpVISPrintMode"
		Me.grpVISPrintMode.Size = New System.Drawing.Size(200, 21)
		Me.grpVISPrintMode.TabIndex = 874
		Me._vsePracPref_32.Controls.Add(Me.grpVISPrintMode)
		'
		'rbnOMVISNone
		'
		Me.rbnOMVISNone.Location = New System.Drawing.Point(214, 450)
		Me.rbnOMVISNone.Name = "rbnOMVISNone"
		Me.rbnOMVISNone.Size = New System.Drawing.Size(200, 21)
		Me.rbnOMVISNone.TabIndex = 875
		Me._vsePracPref_32.Controls.Add(Me.rbnOMVISNone)
		'
		'rbnOMVISAuto
		'
		Me.rbnOMVISAuto.Location = New System.Drawing.Point(420, 450)
		Me.rbnOMVISAuto.Name = "rbnOMVISAuto"
		Me.rbnOMVISAuto.Size = New System.Drawing.Size(200, 21)
		Me.rbnOMVISAuto.TabIndex = 876
		Me._vsePracPref_32.Controls.Add(Me.rbnOMVISAuto)
		'
		'rbnOMVISPrompt
		'
		Me.rbnOMVISPrompt.Location = New System.Drawing.Point(8, 476)
		Me.rbnOMVISPrompt.Name = "rbnOMVISPrompt"
		Me.rbnOMVISPrompt.Size = New System.Drawing.Size(200, 21)
		Me.rbnOMVISPrompt.TabIndex = 877
		Me._vsePracPref_32.Controls.Add(Me.rbnOMVISPrompt)
		'
		'lstOMLabPerfEnt
		'
		Me.lstOMLabPerfEnt.Location = New System.Drawing.Point(8, 502)
		Me.lstOMLabPerfEnt.Name = "lstOMLabPerfEnt"
		Me.lstOMLabPerfEnt.Size = New System.Drawing.Size(620, 126)
		Me.lstOMLabPerfEnt.TabIndex = 878
		Me._vsePracPref_32.Controls.Add(Me.lstOMLabPerfEnt)
		'
		'lblLabPerfEnt
		'
		Me.lblLabPerfEnt.Location = New System.Drawing.Point(8, 632)
		Me.lblLabPerfEnt.Name = "lblLabPerfEnt"
		Me.lblLabPerfEnt.Size = New System.Drawing.Size(200, 21)
		Me.lblLabPerfEnt.TabIndex = 879
		Me._vsePracPref_32.Controls.Add(Me.lblLabPerfEnt)
		'
		'cmdDrillLabPerfEnt
		'
		Me.cmdDrillLabPerfEnt.Location = New System.Drawing.Point(214, 632)
		Me.cmdDrillLabPerfEnt.Name = "cmdDrillLabPerfEnt"
		Me.cmdDrillLabPerfEnt.Size = New System.Drawing.Size(200, 21)
		Me.cmdDrillLabPerfEnt.TabIndex = 880
		Me._vsePracPref_32.Controls.Add(Me.cmdDrillLabPerfEnt)
		'
		'lstOMRadPerfEnt
		'
		Me.lstOMRadPerfEnt.Location = New System.Drawing.Point(8, 658)
		Me.lstOMRadPerfEnt.Name = "lstOMRadPerfEnt"
		Me.lstOMRadPerfEnt.Size = New System.Drawing.Size(620, 126)
		Me.lstOMRadPerfEnt.TabIndex = 881
		Me._vsePracPref_32.Controls.Add(Me.lstOMRadPerfEnt)
		'
		'lblRadPerfEnt
		'
		Me.lblRadPerfEnt.Location = New System.Drawing.Point(8, 788)
		Me.lblRadPerfEnt.Name = "lblRadPerfEnt"
		Me.lblRadPerfEnt.Size = New System.Drawing.Size(200, 21)
		Me.lblRadPerfEnt.TabIndex = 882
		Me._vsePracPref_32.Controls.Add(Me.lblRadPerfEnt)
		'
		'cmdDrillRadPerfEnt
		'
		Me.cmdDrillRadPerfEnt.Location = New System.Drawing.Point(214, 788)
		Me.cmdDrillRadPerfEnt.Name = "cmdDrillRadPerfEnt"
		Me.cmdDrillRadPerfEnt.Size = New System.Drawing.Size(200, 21)
		Me.cmdDrillRadPerfEnt.TabIndex = 883
		Me._vsePracPref_32.Controls.Add(Me.cmdDrillRadPerfEnt)
		'
		'lstOMCDCSchedule
		'
		Me.lstOMCDCSchedule.Location = New System.Drawing.Point(8, 814)
		Me.lstOMCDCSchedule.Name = "lstOMCDCSchedule"
		Me.lstOMCDCSchedule.Size = New System.Drawing.Size(620, 126)
		Me.lstOMCDCSchedule.TabIndex = 884
		Me._vsePracPref_32.Controls.Add(Me.lstOMCDCSchedule)
		'
		'cmdMenuOMCDCSchedule
		'
		Me.cmdMenuOMCDCSchedule.Location = New System.Drawing.Point(8, 944)
		Me.cmdMenuOMCDCSchedule.Name = "cmdMenuOMCDCSchedule"
		Me.cmdMenuOMCDCSchedule.Size = New System.Drawing.Size(200, 21)
		Me.cmdMenuOMCDCSchedule.TabIndex = 885
		Me._vsePracPref_32.Controls.Add(Me.cmdMenuOMCDCSchedule)
		'
		'grpOMCDCSchedule
		'
		Me.grpOMCDCSchedule.Location = New System.Drawing.Point(214, 944)
		Me.grpOMCDCSchedule.Name = "grpOMCDCSchedule"
		Me.grpOMCDCSchedule.Size = New System.Drawing.Size(200, 21)
		Me.grpOMCDCSchedule.TabIndex = 886
		Me._vsePracPref_32.Controls.Add(Me.grpOMCDCSchedule)
		'
		'lblOMCDCCopyFromPractice
		'
		Me.lblOMCDCCopyFromPractice.Location = New System.Drawing.Point(420, 944)
		Me.lblOMCDCCopyFromPractice.Name = "lblOMCDCCopyFromPractice"
		Me.lblOMCDCCopyFromPractice.Size = New System.Drawing.Size(200, 21)
		Me.lblOMCDCCopyFromPractice.TabIndex = 887
		Me._vsePracPref_32.Controls.Add(Me.lblOMCDCCopyFromPractice)
		'
		'cboOMCDCCopyFromPractice
		'
		Me.cboOMCDCCopyFromPractice.Location = New System.Drawing.Point(8, 970)
		Me.cboOMCDCCopyFromPractice.Name = "cboOMCDCCopyFromPractice"
		Me.cboOMCDCCopyFromPractice.Size = New System.Drawing.Size(200, 21)
		Me.cboOMCDCCopyFromPractice.TabIndex = 888
		Me._vsePracPref_32.Controls.Add(Me.cboOMCDCCopyFromPractice)
		'
		'spnUnitCount
		'
		Me.spnUnitCount.Location = New System.Drawing.Point(214, 970)
		Me.spnUnitCount.Name = "spnUnitCount"
		Me.spnUnitCount.Size = New System.Drawing.Size(200, 21)
		Me.spnUnitCount.TabIndex = 889
		Me._vsePracPref_32.Controls.Add(Me.spnUnitCount)
		'
		'lblUnitAuthLimit
		'
		Me.lblUnitAuthLimit.Location = New System.Drawing.Point(420, 970)
		Me.lblUnitAuthLimit.Name = "lblUnitAuthLimit"
		Me.lblUnitAuthLimit.Size = New System.Drawing.Size(200, 21)
		Me.lblUnitAuthLimit.TabIndex = 890
		Me._vsePracPref_32.Controls.Add(Me.lblUnitAuthLimit)
		'
		'ChkUnitAuthind
		'
		Me.ChkUnitAuthind.Location = New System.Drawing.Point(8, 996)
		Me.ChkUnitAuthind.Name = "ChkUnitAuthind"
		Me.ChkUnitAuthind.Size = New System.Drawing.Size(200, 21)
		Me.ChkUnitAuthind.TabIndex = 891
		Me._vsePracPref_32.Controls.Add(Me.ChkUnitAuthind)
		'
		'lblAuthAlerts
		'
		Me.lblAuthAlerts.Location = New System.Drawing.Point(214, 996)
		Me.lblAuthAlerts.Name = "lblAuthAlerts"
		Me.lblAuthAlerts.Size = New System.Drawing.Size(200, 21)
		Me.lblAuthAlerts.TabIndex = 892
		Me._vsePracPref_32.Controls.Add(Me.lblAuthAlerts)
		'
		'lblAmtLimit
		'
		Me.lblAmtLimit.Location = New System.Drawing.Point(420, 996)
		Me.lblAmtLimit.Name = "lblAmtLimit"
		Me.lblAmtLimit.Size = New System.Drawing.Size(200, 21)
		Me.lblAmtLimit.TabIndex = 893
		Me._vsePracPref_32.Controls.Add(Me.lblAmtLimit)
		'
		'ChkMaxAmtind
		'
		Me.ChkMaxAmtind.Location = New System.Drawing.Point(8, 1022)
		Me.ChkMaxAmtind.Name = "ChkMaxAmtind"
		Me.ChkMaxAmtind.Size = New System.Drawing.Size(200, 21)
		Me.ChkMaxAmtind.TabIndex = 894
		Me._vsePracPref_32.Controls.Add(Me.ChkMaxAmtind)
		'
		'txtAuthMaxAmt
		'
		Me.txtAuthMaxAmt.Location = New System.Drawing.Point(214, 1022)
		Me.txtAuthMaxAmt.Name = "txtAuthMaxAmt"
		Me.txtAuthMaxAmt.Size = New System.Drawing.Size(200, 21)
		Me.txtAuthMaxAmt.TabIndex = 895
		Me._vsePracPref_32.Controls.Add(Me.txtAuthMaxAmt)
		'
		'grpOMVaccineFavorites
		'
		Me.grpOMVaccineFavorites.Location = New System.Drawing.Point(420, 1022)
		Me.grpOMVaccineFavorites.Name = "grpOMVaccineFavorites"
		Me.grpOMVaccineFavorites.Size = New System.Drawing.Size(200, 21)
		Me.grpOMVaccineFavorites.TabIndex = 896
		Me._vsePracPref_32.Controls.Add(Me.grpOMVaccineFavorites)
		'
		'lblOMNoteFavCategory
		'
		Me.lblOMNoteFavCategory.Location = New System.Drawing.Point(8, 1048)
		Me.lblOMNoteFavCategory.Name = "lblOMNoteFavCategory"
		Me.lblOMNoteFavCategory.Size = New System.Drawing.Size(200, 21)
		Me.lblOMNoteFavCategory.TabIndex = 897
		Me._vsePracPref_32.Controls.Add(Me.lblOMNoteFavCategory)
		'
		'lblOMFavCategory
		'
		Me.lblOMFavCategory.Location = New System.Drawing.Point(214, 1048)
		Me.lblOMFavCategory.Name = "lblOMFavCategory"
		Me.lblOMFavCategory.Size = New System.Drawing.Size(200, 21)
		Me.lblOMFavCategory.TabIndex = 898
		Me._vsePracPref_32.Controls.Add(Me.lblOMFavCategory)
		'
		'cboOMFavCategory
		'
		Me.cboOMFavCategory.Location = New System.Drawing.Point(420, 1048)
		Me.cboOMFavCategory.Name = "cboOMFavCategory"
		Me.cboOMFavCategory.Size = New System.Drawing.Size(200, 21)
		Me.cboOMFavCategory.TabIndex = 899
		Me._vsePracPref_32.Controls.Add(Me.cboOMFavCategory)
		'
		'cmdMenuOMVacCategory
		'
		Me.cmdMenuOMVacCategory.Location = New System.Drawing.Point(8, 1074)
		Me.cmdMenuOMVacCategory.Name = "cmdMenuOMVacCategory"
		Me.cmdMenuOMVacCategory.Size = New System.Drawing.Size(200, 21)
		Me.cmdMenuOMVacCategory.TabIndex = 900
		Me._vsePracPref_32.Controls.Add(Me.cmdMenuOMVacCategory)
		'
		'grpICSFilingOptions
		'
		Me.grpICSFilingOptions.Location = New System.Drawing.Point(214, 1074)
		Me.grpICSFilingOptions.Name = "grpICSFilingOptions"
		Me.grpICSFilingOptions.Size = New System.Drawing.Size(200, 21)
		Me.grpICSFilingOptions.TabIndex = 901
		Me._vsePracPref_32.Controls.Add(Me.grpICSFilingOptions)
		'
		'lblNationalProviderId
		'
		Me.lblNationalProviderId.Location = New System.Drawing.Point(420, 1074)
		Me.lblNationalProviderId.Name = "lblNationalProviderId"
		Me.lblNationalProviderId.Size = New System.Drawing.Size(200, 21)
		Me.lblNationalProviderId.TabIndex = 902
		Me._vsePracPref_32.Controls.Add(Me.lblNationalProviderId)
		'
		'txtNationalProviderID
		'
		Me.txtNationalProviderID.Location = New System.Drawing.Point(8, 1100)
		Me.txtNationalProviderID.Name = "txtNationalProviderID"
		Me.txtNationalProviderID.Size = New System.Drawing.Size(200, 21)
		Me.txtNationalProviderID.TabIndex = 903
		Me._vsePracPref_32.Controls.Add(Me.txtNationalProviderID)
		'
		'grpOMCommon
		'
		Me.grpOMCommon.Location = New System.Drawing.Point(214, 1100)
		Me.grpOMCommon.Name = "grpOMCommon"
		Me.grpOMCommon.Size = New System.Drawing.Size(200, 21)
		Me.grpOMCommon.TabIndex = 904
		Me._vsePracPref_32.Controls.Add(Me.grpOMCommon)
		'
		'chkOMSkipMedNecNoCpt4
		'
		Me.chkOMSkipMedNecNoCpt4.Location = New System.Drawing.Point(420, 1100)
		Me.chkOMSkipMedNecNoCpt4.Name = "chkOMSkipMedNecNoCpt4"
		Me.chkOMSkipMedNecNoCpt4.Size = New System.Drawing.Size(200, 21)
		Me.chkOMSkipMedNecNoCpt4.TabIndex = 905
		Me._vsePracPref_32.Controls.Add(Me.chkOMSkipMedNecNoCpt4)
		'
		'grpOMReports
		'
		Me.grpOMReports.Location = New System.Drawing.Point(8, 1126)
		Me.grpOMReports.Name = "grpOMReports"
		Me.grpOMReports.Size = New System.Drawing.Size(200, 21)
		Me.grpOMReports.TabIndex = 906
		Me._vsePracPref_32.Controls.Add(Me.grpOMReports)
		'
		'lblOMDefaultPrinter
		'
		Me.lblOMDefaultPrinter.Location = New System.Drawing.Point(214, 1126)
		Me.lblOMDefaultPrinter.Name = "lblOMDefaultPrinter"
		Me.lblOMDefaultPrinter.Size = New System.Drawing.Size(200, 21)
		Me.lblOMDefaultPrinter.TabIndex = 907
		Me._vsePracPref_32.Controls.Add(Me.lblOMDefaultPrinter)
		'
		'cboOMDefaultPrinter
		'
		Me.cboOMDefaultPrinter.Location = New System.Drawing.Point(420, 1126)
		Me.cboOMDefaultPrinter.Name = "cboOMDefaultPrinter"
		Me.cboOMDefaultPrinter.Size = New System.Drawing.Size(200, 21)
		Me.cboOMDefaultPrinter.TabIndex = 908
		Me._vsePracPref_32.Controls.Add(Me.cboOMDefaultPrinter)
		'
		'lblOMReportSystem
		'
		Me.lblOMReportSystem.Location = New System.Drawing.Point(8, 1152)
		Me.lblOMReportSystem.Name = "lblOMReportSystem"
		Me.lblOMReportSystem.Size = New System.Drawing.Size(200, 21)
		Me.lblOMReportSystem.TabIndex = 909
		Me._vsePracPref_32.Controls.Add(Me.lblOMReportSystem)
		'
		'cboOMReportSystem
		'
		Me.cboOMReportSystem.Location = New System.Drawing.Point(214, 1152)
		Me.cboOMReportSystem.Name = "cboOMReportSystem"
		Me.cboOMReportSystem.Size = New System.Drawing.Size(200, 21)
		Me.cboOMReportSystem.TabIndex = 910
		Me._vsePracPref_32.Controls.Add(Me.cboOMReportSystem)
		'
		'cmdMenuReports
		'
		Me.cmdMenuReports.Location = New System.Drawing.Point(420, 1152)
		Me.cmdMenuReports.Name = "cmdMenuReports"
		Me.cmdMenuReports.Size = New System.Drawing.Size(200, 21)
		Me.cmdMenuReports.TabIndex = 911
		Me._vsePracPref_32.Controls.Add(Me.cmdMenuReports)
		'
		'lstOMDefaultReports
		'
		Me.lstOMDefaultReports.Location = New System.Drawing.Point(8, 1178)
		Me.lstOMDefaultReports.Name = "lstOMDefaultReports"
		Me.lstOMDefaultReports.Size = New System.Drawing.Size(620, 126)
		Me.lstOMDefaultReports.TabIndex = 912
		Me._vsePracPref_32.Controls.Add(Me.lstOMDefaultReports)
		'
		'lblTestFavorites
		'
		Me.lblTestFavorites.Location = New System.Drawing.Point(8, 1308)
		Me.lblTestFavorites.Name = "lblTestFavorites"
		Me.lblTestFavorites.Size = New System.Drawing.Size(200, 21)
		Me.lblTestFavorites.TabIndex = 913
		Me._vsePracPref_32.Controls.Add(Me.lblTestFavorites)
		'
		'Label31
		'
		Me.Label31.Location = New System.Drawing.Point(214, 1308)
		Me.Label31.Name = "Label31"
		Me.Label31.Size = New System.Drawing.Size(200, 21)
		Me.Label31.TabIndex = 914
		Me._vsePracPref_32.Controls.Add(Me.Label31)
		'
		'lstChrgSubDef
		'
		Me.lstChrgSubDef.Location = New System.Drawing.Point(8, 1334)
		Me.lstChrgSubDef.Name = "lstChrgSubDef"
		Me.lstChrgSubDef.Size = New System.Drawing.Size(620, 126)
		Me.lstChrgSubDef.TabIndex = 915
		Me._vsePracPref_32.Controls.Add(Me.lstChrgSubDef)
		'
		'cmdMnuChrgSubDef
		'
		Me.cmdMnuChrgSubDef.Location = New System.Drawing.Point(8, 1464)
		Me.cmdMnuChrgSubDef.Name = "cmdMnuChrgSubDef"
		Me.cmdMnuChrgSubDef.Size = New System.Drawing.Size(200, 21)
		Me.cmdMnuChrgSubDef.TabIndex = 916
		Me._vsePracPref_32.Controls.Add(Me.cmdMnuChrgSubDef)
		'
		'lstOMTests
		'
		Me.lstOMTests.Location = New System.Drawing.Point(8, 1490)
		Me.lstOMTests.Name = "lstOMTests"
		Me.lstOMTests.Size = New System.Drawing.Size(620, 126)
		Me.lstOMTests.TabIndex = 917
		Me._vsePracPref_32.Controls.Add(Me.lstOMTests)
		'
		'cmdDrillTests
		'
		Me.cmdDrillTests.Location = New System.Drawing.Point(8, 1620)
		Me.cmdDrillTests.Name = "cmdDrillTests"
		Me.cmdDrillTests.Size = New System.Drawing.Size(200, 21)
		Me.cmdDrillTests.TabIndex = 918
		Me._vsePracPref_32.Controls.Add(Me.cmdDrillTests)
		'
		'chkEnbDefCCProv
		'
		Me.chkEnbDefCCProv.Location = New System.Drawing.Point(214, 1620)
		Me.chkEnbDefCCProv.Name = "chkEnbDefCCProv"
		Me.chkEnbDefCCProv.Size = New System.Drawing.Size(200, 21)
		Me.chkEnbDefCCProv.TabIndex = 919
		Me._vsePracPref_32.Controls.Add(Me.chkEnbDefCCProv)
		'
		'chkOMAllowFinalSignOffOnlyInd
		'
		Me.chkOMAllowFinalSignOffOnlyInd.Location = New System.Drawing.Point(420, 1620)
		Me.chkOMAllowFinalSignOffOnlyInd.Name = "chkOMAllowFinalSignOffOnlyInd"
		Me.chkOMAllowFinalSignOffOnlyInd.Size = New System.Drawing.Size(200, 21)
		Me.chkOMAllowFinalSignOffOnlyInd.TabIndex = 920
		Me._vsePracPref_32.Controls.Add(Me.chkOMAllowFinalSignOffOnlyInd)
		'
		'chkOMMaintainTestFavorites
		'
		Me.chkOMMaintainTestFavorites.Location = New System.Drawing.Point(8, 1646)
		Me.chkOMMaintainTestFavorites.Name = "chkOMMaintainTestFavorites"
		Me.chkOMMaintainTestFavorites.Size = New System.Drawing.Size(200, 21)
		Me.chkOMMaintainTestFavorites.TabIndex = 921
		Me._vsePracPref_32.Controls.Add(Me.chkOMMaintainTestFavorites)
		'
		'chkOMMedicalNecessityInd
		'
		Me.chkOMMedicalNecessityInd.Location = New System.Drawing.Point(214, 1646)
		Me.chkOMMedicalNecessityInd.Name = "chkOMMedicalNecessityInd"
		Me.chkOMMedicalNecessityInd.Size = New System.Drawing.Size(200, 21)
		Me.chkOMMedicalNecessityInd.TabIndex = 922
		Me._vsePracPref_32.Controls.Add(Me.chkOMMedicalNecessityInd)
		'
		'TextBox1
		'
		Me.TextBox1.Location = New System.Drawing.Point(420, 1646)
		Me.TextBox1.Name = "TextBox1"
		Me.TextBox1.Size = New System.Drawing.Size(200, 21)
		Me.TextBox1.TabIndex = 923
		Me._vsePracPref_32.Controls.Add(Me.TextBox1)
		'
		'txtEMPIUrl
		'
		Me.txtEMPIUrl.Location = New System.Drawing.Point(8, 1672)
		Me.txtEMPIUrl.Name = "txtEMPIUrl"
		Me.txtEMPIUrl.Size = New System.Drawing.Size(200, 21)
		Me.txtEMPIUrl.TabIndex = 924
		Me._vsePracPref_32.Controls.Add(Me.txtEMPIUrl)
		'
		'chkOMIgnorePediatricRecommendationInd
		'
		Me.chkOMIgnorePediatricRecommendationInd.Location = New System.Drawing.Point(214, 1672)
		Me.chkOMIgnorePediatricRecommendationInd.Name = "chkOMIgnorePediatricRecommendationInd"
		Me.chkOMIgnorePediatricRecommendationInd.Size = New System.Drawing.Size(200, 21)
		Me.chkOMIgnorePediatricRecommendationInd.TabIndex = 925
		Me._vsePracPref_32.Controls.Add(Me.chkOMIgnorePediatricRecommendationInd)
		'
		'grpOMAutoRelease
		'
		Me.grpOMAutoRelease.Location = New System.Drawing.Point(420, 1672)
		Me.grpOMAutoRelease.Name = "grpOMAutoRelease"
		Me.grpOMAutoRelease.Size = New System.Drawing.Size(200, 21)
		Me.grpOMAutoRelease.TabIndex = 926
		Me._vsePracPref_32.Controls.Add(Me.grpOMAutoRelease)
		'
		'lblOMDefaultTaskGrp
		'
		Me.lblOMDefaultTaskGrp.Location = New System.Drawing.Point(8, 1698)
		Me.lblOMDefaultTaskGrp.Name = "lblOMDefaultTaskGrp"
		Me.lblOMDefaultTaskGrp.Size = New System.Drawing.Size(200, 21)
		Me.lblOMDefaultTaskGrp.TabIndex = 927
		Me._vsePracPref_32.Controls.Add(Me.lblOMDefaultTaskGrp)
		'
		'cboOMDefaultTaskGrp
		'
		Me.cboOMDefaultTaskGrp.Location = New System.Drawing.Point(214, 1698)
		Me.cboOMDefaultTaskGrp.Name = "cboOMDefaultTaskGrp"
		Me.cboOMDefaultTaskGrp.Size = New System.Drawing.Size(200, 21)
		Me.cboOMDefaultTaskGrp.TabIndex = 928
		Me._vsePracPref_32.Controls.Add(Me.cboOMDefaultTaskGrp)
		'
		'_cboInput_0
		'
		Me._cboInput_0.Location = New System.Drawing.Point(420, 1698)
		Me._cboInput_0.Name = "_cboInput_0"
		Me._cboInput_0.Size = New System.Drawing.Size(200, 21)
		Me._cboInput_0.TabIndex = 929
		Me._vsePracPref_32.Controls.Add(Me._cboInput_0)
		'
		'_cmbo_0
		'
		Me._cmbo_0.Location = New System.Drawing.Point(8, 1724)
		Me._cmbo_0.Name = "_cmbo_0"
		Me._cmbo_0.Size = New System.Drawing.Size(200, 21)
		Me._cmbo_0.TabIndex = 930
		Me._vsePracPref_32.Controls.Add(Me._cmbo_0)
		'
		'_cmbo_1
		'
		Me._cmbo_1.Location = New System.Drawing.Point(214, 1724)
		Me._cmbo_1.Name = "_cmbo_1"
		Me._cmbo_1.Size = New System.Drawing.Size(200, 21)
		Me._cmbo_1.TabIndex = 931
		Me._vsePracPref_32.Controls.Add(Me._cmbo_1)
		'
		'_cmbo_3
		'
		Me._cmbo_3.Location = New System.Drawing.Point(420, 1724)
		Me._cmbo_3.Name = "_cmbo_3"
		Me._cmbo_3.Size = New System.Drawing.Size(200, 21)
		Me._cmbo_3.TabIndex = 932
		Me._vsePracPref_32.Controls.Add(Me._cmbo_3)
		'
		'_cmbo_2
		'
		Me._cmbo_2.Location = New System.Drawing.Point(8, 1750)
		Me._cmbo_2.Name = "_cmbo_2"
		Me._cmbo_2.Size = New System.Drawing.Size(200, 21)
		Me._cmbo_2.TabIndex = 933
		Me._vsePracPref_32.Controls.Add(Me._cmbo_2)
		'
		'_cmbo_4
		'
		Me._cmbo_4.Location = New System.Drawing.Point(214, 1750)
		Me._cmbo_4.Name = "_cmbo_4"
		Me._cmbo_4.Size = New System.Drawing.Size(200, 21)
		Me._cmbo_4.TabIndex = 934
		Me._vsePracPref_32.Controls.Add(Me._cmbo_4)
		'
		'_cboInput_1
		'
		Me._cboInput_1.Location = New System.Drawing.Point(420, 1750)
		Me._cboInput_1.Name = "_cboInput_1"
		Me._cboInput_1.Size = New System.Drawing.Size(200, 21)
		Me._cboInput_1.TabIndex = 935
		Me._vsePracPref_32.Controls.Add(Me._cboInput_1)
		'
		'_cboInput_2
		'
		Me._cboInput_2.Location = New System.Drawing.Point(8, 1776)
		Me._cboInput_2.Name = "_cboInput_2"
		Me._cboInput_2.Size = New System.Drawing.Size(200, 21)
		Me._cboInput_2.TabIndex = 936
		Me._vsePracPref_32.Controls.Add(Me._cboInput_2)
		'
		'_cboInput_4
		'
		Me._cboInput_4.Location = New System.Drawing.Point(214, 1776)
		Me._cboInput_4.Name = "_cboInput_4"
		Me._cboInput_4.Size = New System.Drawing.Size(200, 21)
		Me._cboInput_4.TabIndex = 937
		Me._vsePracPref_32.Controls.Add(Me._cboInput_4)
		'
		'_cboInput_3
		'
		Me._cboInput_3.Location = New System.Drawing.Point(420, 1776)
		Me._cboInput_3.Name = "_cboInput_3"
		Me._cboInput_3.Size = New System.Drawing.Size(200, 21)
		Me._cboInput_3.TabIndex = 938
		Me._vsePracPref_32.Controls.Add(Me._cboInput_3)
		'
		'_imgPhone
		'
		Me._imgPhone.Location = New System.Drawing.Point(8, 1802)
		Me._imgPhone.Name = "_imgPhone"
		Me._imgPhone.Size = New System.Drawing.Size(200, 21)
		Me._imgPhone.TabIndex = 939
		Me._vsePracPref_32.Controls.Add(Me._imgPhone)
		'
		'_imgPortal
		'
		Me._imgPortal.Location = New System.Drawing.Point(214, 1802)
		Me._imgPortal.Name = "_imgPortal"
		Me._imgPortal.Size = New System.Drawing.Size(200, 21)
		Me._imgPortal.TabIndex = 940
		Me._vsePracPref_32.Controls.Add(Me._imgPortal)
		'
		'_imgTalk
		'
		Me._imgTalk.Location = New System.Drawing.Point(420, 1802)
		Me._imgTalk.Name = "_imgTalk"
		Me._imgTalk.Size = New System.Drawing.Size(200, 21)
		Me._imgTalk.TabIndex = 941
		Me._vsePracPref_32.Controls.Add(Me._imgTalk)
		'
		'_imgVoice
		'
		Me._imgVoice.Location = New System.Drawing.Point(8, 1828)
		Me._imgVoice.Name = "_imgVoice"
		Me._imgVoice.Size = New System.Drawing.Size(200, 21)
		Me._imgVoice.TabIndex = 942
		Me._vsePracPref_32.Controls.Add(Me._imgVoice)
		'
		'lblAutoRelaseTimeFrameAfterDays
		'
		Me.lblAutoRelaseTimeFrameAfterDays.Location = New System.Drawing.Point(214, 1828)
		Me.lblAutoRelaseTimeFrameAfterDays.Name = "lblAutoRelaseTimeFrameAfterDays"
		Me.lblAutoRelaseTimeFrameAfterDays.Size = New System.Drawing.Size(200, 21)
		Me.lblAutoRelaseTimeFrameAfterDays.TabIndex = 943
		Me._vsePracPref_32.Controls.Add(Me.lblAutoRelaseTimeFrameAfterDays)
		'
		'txtAutoRelaseTimeFrameExpireAfterDays
		'
		Me.txtAutoRelaseTimeFrameExpireAfterDays.Location = New System.Drawing.Point(420, 1828)
		Me.txtAutoRelaseTimeFrameExpireAfterDays.Name = "txtAutoRelaseTimeFrameExpireAfterDays"
		Me.txtAutoRelaseTimeFrameExpireAfterDays.Size = New System.Drawing.Size(200, 21)
		Me.txtAutoRelaseTimeFrameExpireAfterDays.TabIndex = 944
		Me._vsePracPref_32.Controls.Add(Me.txtAutoRelaseTimeFrameExpireAfterDays)
		'
		'lblAutoRelaseTimeframeExpiresAfter
		'
		Me.lblAutoRelaseTimeframeExpiresAfter.Location = New System.Drawing.Point(8, 1854)
		Me.lblAutoRelaseTimeframeExpiresAfter.Name = "lblAutoRelaseTimeframeExpiresAfter"
		Me.lblAutoRelaseTimeframeExpiresAfter.Size = New System.Drawing.Size(200, 21)
		Me.lblAutoRelaseTimeframeExpiresAfter.TabIndex = 945
		Me._vsePracPref_32.Controls.Add(Me.lblAutoRelaseTimeframeExpiresAfter)
		'
		'lblFutRecOrderExpAfterMonths
		'
		Me.lblFutRecOrderExpAfterMonths.Location = New System.Drawing.Point(214, 1854)
		Me.lblFutRecOrderExpAfterMonths.Name = "lblFutRecOrderExpAfterMonths"
		Me.lblFutRecOrderExpAfterMonths.Size = New System.Drawing.Size(200, 21)
		Me.lblFutRecOrderExpAfterMonths.TabIndex = 946
		Me._vsePracPref_32.Controls.Add(Me.lblFutRecOrderExpAfterMonths)
		'
		'txtFutureRecurringOrderExpireAfterMonths
		'
		Me.txtFutureRecurringOrderExpireAfterMonths.Location = New System.Drawing.Point(420, 1854)
		Me.txtFutureRecurringOrderExpireAfterMonths.Name = "txtFutureRecurringOrderExpireAfterMonths"
		Me.txtFutureRecurringOrderExpireAfterMonths.Size = New System.Drawing.Size(200, 21)
		Me.txtFutureRecurringOrderExpireAfterMonths.TabIndex = 947
		Me._vsePracPref_32.Controls.Add(Me.txtFutureRecurringOrderExpireAfterMonths)
		'
		'chkAttachEncounterToReleaseOrder
		'
		Me.chkAttachEncounterToReleaseOrder.Location = New System.Drawing.Point(8, 1880)
		Me.chkAttachEncounterToReleaseOrder.Name = "chkAttachEncounterToReleaseOrder"
		Me.chkAttachEncounterToReleaseOrder.Size = New System.Drawing.Size(200, 21)
		Me.chkAttachEncounterToReleaseOrder.TabIndex = 948
		Me._vsePracPref_32.Controls.Add(Me.chkAttachEncounterToReleaseOrder)
		'
		'_vsePracPref_33
		'
		Me._vsePracPref_33.AutoScroll = True
		Me._vsePracPref_33.Caption = "Taxes"
		Me._vsePracPref_33.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_33.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_33.Name = "_vsePracPref_33"
		Me._vsePracPref_33.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_33.TabIndex = 33
		Me._vsePracPref_33.Text = "Taxes"
		'
		'grpTaxRateCharges
		'
		Me.grpTaxRateCharges.Location = New System.Drawing.Point(8, 8)
		Me.grpTaxRateCharges.Name = "grpTaxRateCharges"
		Me.grpTaxRateCharges.Size = New System.Drawing.Size(200, 21)
		Me.grpTaxRateCharges.TabIndex = 949
		Me._vsePracPref_33.Controls.Add(Me.grpTaxRateCharges)
		'
		'chkRxStatus
		'
		Me.chkRxStatus.Location = New System.Drawing.Point(214, 8)
		Me.chkRxStatus.Name = "chkRxStatus"
		Me.chkRxStatus.Size = New System.Drawing.Size(200, 21)
		Me.chkRxStatus.TabIndex = 950
		Me._vsePracPref_33.Controls.Add(Me.chkRxStatus)
		'
		'lblStateTxExLib
		'
		Me.lblStateTxExLib.Location = New System.Drawing.Point(420, 8)
		Me.lblStateTxExLib.Name = "lblStateTxExLib"
		Me.lblStateTxExLib.Size = New System.Drawing.Size(200, 21)
		Me.lblStateTxExLib.TabIndex = 951
		Me._vsePracPref_33.Controls.Add(Me.lblStateTxExLib)
		'
		'cboTxExLib
		'
		Me.cboTxExLib.Location = New System.Drawing.Point(8, 34)
		Me.cboTxExLib.Name = "cboTxExLib"
		Me.cboTxExLib.Size = New System.Drawing.Size(200, 21)
		Me.cboTxExLib.TabIndex = 952
		Me._vsePracPref_33.Controls.Add(Me.cboTxExLib)
		'
		'chkEnbTxEx
		'
		Me.chkEnbTxEx.Location = New System.Drawing.Point(214, 34)
		Me.chkEnbTxEx.Name = "chkEnbTxEx"
		Me.chkEnbTxEx.Size = New System.Drawing.Size(200, 21)
		Me.chkEnbTxEx.TabIndex = 953
		Me._vsePracPref_33.Controls.Add(Me.chkEnbTxEx)
		'
		'lblTxRateLib
		'
		Me.lblTxRateLib.Location = New System.Drawing.Point(420, 34)
		Me.lblTxRateLib.Name = "lblTxRateLib"
		Me.lblTxRateLib.Size = New System.Drawing.Size(200, 21)
		Me.lblTxRateLib.TabIndex = 954
		Me._vsePracPref_33.Controls.Add(Me.lblTxRateLib)
		'
		'cboTaxRateLib
		'
		Me.cboTaxRateLib.Location = New System.Drawing.Point(8, 60)
		Me.cboTaxRateLib.Name = "cboTaxRateLib"
		Me.cboTaxRateLib.Size = New System.Drawing.Size(200, 21)
		Me.cboTaxRateLib.TabIndex = 955
		Me._vsePracPref_33.Controls.Add(Me.cboTaxRateLib)
		'
		'chkEnbTaxCharges
		'
		Me.chkEnbTaxCharges.Location = New System.Drawing.Point(214, 60)
		Me.chkEnbTaxCharges.Name = "chkEnbTaxCharges"
		Me.chkEnbTaxCharges.Size = New System.Drawing.Size(200, 21)
		Me.chkEnbTaxCharges.TabIndex = 956
		Me._vsePracPref_33.Controls.Add(Me.chkEnbTaxCharges)
		'
		'chkRollUpTax
		'
		Me.chkRollUpTax.Location = New System.Drawing.Point(420, 60)
		Me.chkRollUpTax.Name = "chkRollUpTax"
		Me.chkRollUpTax.Size = New System.Drawing.Size(200, 21)
		Me.chkRollUpTax.TabIndex = 957
		Me._vsePracPref_33.Controls.Add(Me.chkRollUpTax)
		'
		'chkSumTaxByLine
		'
		Me.chkSumTaxByLine.Location = New System.Drawing.Point(8, 86)
		Me.chkSumTaxByLine.Name = "chkSumTaxByLine"
		Me.chkSumTaxByLine.Size = New System.Drawing.Size(200, 21)
		Me.chkSumTaxByLine.TabIndex = 958
		Me._vsePracPref_33.Controls.Add(Me.chkSumTaxByLine)
		'
		'lblRollUpCaption
		'
		Me.lblRollUpCaption.Location = New System.Drawing.Point(214, 86)
		Me.lblRollUpCaption.Name = "lblRollUpCaption"
		Me.lblRollUpCaption.Size = New System.Drawing.Size(200, 21)
		Me.lblRollUpCaption.TabIndex = 959
		Me._vsePracPref_33.Controls.Add(Me.lblRollUpCaption)
		'
		'txtRollCaption
		'
		Me.txtRollCaption.Location = New System.Drawing.Point(420, 86)
		Me.txtRollCaption.Name = "txtRollCaption"
		Me.txtRollCaption.Size = New System.Drawing.Size(200, 21)
		Me.txtRollCaption.TabIndex = 960
		Me._vsePracPref_33.Controls.Add(Me.txtRollCaption)
		'
		'chkApplyTaxByLine
		'
		Me.chkApplyTaxByLine.Location = New System.Drawing.Point(8, 112)
		Me.chkApplyTaxByLine.Name = "chkApplyTaxByLine"
		Me.chkApplyTaxByLine.Size = New System.Drawing.Size(200, 21)
		Me.chkApplyTaxByLine.TabIndex = 961
		Me._vsePracPref_33.Controls.Add(Me.chkApplyTaxByLine)
		'
		'_vsePracPref_34
		'
		Me._vsePracPref_34.AutoScroll = True
		Me._vsePracPref_34.Caption = "Patient Info Bar"
		Me._vsePracPref_34.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_34.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_34.Name = "_vsePracPref_34"
		Me._vsePracPref_34.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_34.TabIndex = 34
		Me._vsePracPref_34.Text = "Patient Info Bar"
		'
		'ctrlPatientInfoBar
		'
		Me.ctrlPatientInfoBar.Location = New System.Drawing.Point(8, 8)
		Me.ctrlPatientInfoBar.Name = "ctrlPatientInfoBar"
		Me.ctrlPatientInfoBar.Size = New System.Drawing.Size(620, 126)
		Me.ctrlPatientInfoBar.TabIndex = 962
		Me._vsePracPref_34.Controls.Add(Me.ctrlPatientInfoBar)
		'
		'_vsePracPref_35
		'
		Me._vsePracPref_35.AutoScroll = True
		Me._vsePracPref_35.Caption = "Orders Module"
		Me._vsePracPref_35.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_35.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_35.Name = "_vsePracPref_35"
		Me._vsePracPref_35.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_35.TabIndex = 35
		Me._vsePracPref_35.Text = "Orders Module"
		'
		'tabOrdersModulePref
		'
		Me.tabOrdersModulePref.Location = New System.Drawing.Point(8, 8)
		Me.tabOrdersModulePref.Name = "tabOrdersModulePref"
		Me.tabOrdersModulePref.Size = New System.Drawing.Size(620, 126)
		Me.tabOrdersModulePref.TabIndex = 963
		Me._vsePracPref_35.Controls.Add(Me.tabOrdersModulePref)
		'
		'_vsePracPref_36
		'
		Me._vsePracPref_36.AutoScroll = True
		Me._vsePracPref_36.Caption = "Resources"
		Me._vsePracPref_36.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_36.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_36.Name = "_vsePracPref_36"
		Me._vsePracPref_36.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_36.TabIndex = 36
		Me._vsePracPref_36.Text = "Resources"
		'
		'pnlResources
		'
		Me.pnlResources.Location = New System.Drawing.Point(8, 8)
		Me.pnlResources.Name = "pnlResources"
		Me.pnlResources.Size = New System.Drawing.Size(200, 21)
		Me.pnlResources.TabIndex = 964
		Me._vsePracPref_36.Controls.Add(Me.pnlResources)
		'
		'grdResourcesDiagnosis
		'
		Me.grdResourcesDiagnosis.Location = New System.Drawing.Point(8, 34)
		Me.grdResourcesDiagnosis.Name = "grdResourcesDiagnosis"
		Me.grdResourcesDiagnosis.Size = New System.Drawing.Size(620, 126)
		Me.grdResourcesDiagnosis.TabIndex = 965
		Me.grdResourcesDiagnosis.AutoGenerateColumns = False
		Me.grdResourcesDiagnosis.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.grdResourcesCol14, Me.grdResourcesCol15, Me.grdResourcesCol16})
		Me.grdResourcesDiagnosis.DataSource = Me.dtResourcesDiagnosis
		Me._vsePracPref_36.Controls.Add(Me.grdResourcesDiagnosis)
		'
		'lblResourcesDiagnosis
		'
		Me.lblResourcesDiagnosis.Location = New System.Drawing.Point(8, 164)
		Me.lblResourcesDiagnosis.Name = "lblResourcesDiagnosis"
		Me.lblResourcesDiagnosis.Size = New System.Drawing.Size(200, 21)
		Me.lblResourcesDiagnosis.TabIndex = 966
		Me._vsePracPref_36.Controls.Add(Me.lblResourcesDiagnosis)
		'
		'lblResourcesProcedure
		'
		Me.lblResourcesProcedure.Location = New System.Drawing.Point(214, 164)
		Me.lblResourcesProcedure.Name = "lblResourcesProcedure"
		Me.lblResourcesProcedure.Size = New System.Drawing.Size(200, 21)
		Me.lblResourcesProcedure.TabIndex = 967
		Me._vsePracPref_36.Controls.Add(Me.lblResourcesProcedure)
		'
		'grdResourcesProcedure
		'
		Me.grdResourcesProcedure.Location = New System.Drawing.Point(8, 190)
		Me.grdResourcesProcedure.Name = "grdResourcesProcedure"
		Me.grdResourcesProcedure.Size = New System.Drawing.Size(620, 126)
		Me.grdResourcesProcedure.TabIndex = 968
		Me.grdResourcesProcedure.AutoGenerateColumns = False
		Me.grdResourcesProcedure.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.grdResourcesCol2, Me.grdResourcesCol3, Me.grdResourcesCol4})
		Me.grdResourcesProcedure.DataSource = Me.dtResourcesProcedure
		Me._vsePracPref_36.Controls.Add(Me.grdResourcesProcedure)
		'
		'lblResourcesAllergy
		'
		Me.lblResourcesAllergy.Location = New System.Drawing.Point(8, 320)
		Me.lblResourcesAllergy.Name = "lblResourcesAllergy"
		Me.lblResourcesAllergy.Size = New System.Drawing.Size(200, 21)
		Me.lblResourcesAllergy.TabIndex = 969
		Me._vsePracPref_36.Controls.Add(Me.lblResourcesAllergy)
		'
		'grdResourcesAllergy
		'
		Me.grdResourcesAllergy.Location = New System.Drawing.Point(8, 346)
		Me.grdResourcesAllergy.Name = "grdResourcesAllergy"
		Me.grdResourcesAllergy.Size = New System.Drawing.Size(620, 126)
		Me.grdResourcesAllergy.TabIndex = 970
		Me.grdResourcesAllergy.AutoGenerateColumns = False
		Me.grdResourcesAllergy.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.grdResourcesCol5, Me.grdResourcesCol6, Me.grdResourcesCol7})
		Me.grdResourcesAllergy.DataSource = Me.dtResourcesAllergy
		Me._vsePracPref_36.Controls.Add(Me.grdResourcesAllergy)
		'
		'lblResourcesMedication
		'
		Me.lblResourcesMedication.Location = New System.Drawing.Point(8, 476)
		Me.lblResourcesMedication.Name = "lblResourcesMedication"
		Me.lblResourcesMedication.Size = New System.Drawing.Size(200, 21)
		Me.lblResourcesMedication.TabIndex = 971
		Me._vsePracPref_36.Controls.Add(Me.lblResourcesMedication)
		'
		'grdResourcesMedication
		'
		Me.grdResourcesMedication.Location = New System.Drawing.Point(8, 502)
		Me.grdResourcesMedication.Name = "grdResourcesMedication"
		Me.grdResourcesMedication.Size = New System.Drawing.Size(620, 126)
		Me.grdResourcesMedication.TabIndex = 972
		Me.grdResourcesMedication.AutoGenerateColumns = False
		Me.grdResourcesMedication.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.grdResourcesCol8, Me.grdResourcesCol9, Me.colGrdURL10})
		Me.grdResourcesMedication.DataSource = Me.dtResourcesMedication
		Me._vsePracPref_36.Controls.Add(Me.grdResourcesMedication)
		'
		'lblResources
		'
		Me.lblResources.Location = New System.Drawing.Point(8, 632)
		Me.lblResources.Name = "lblResources"
		Me.lblResources.Size = New System.Drawing.Size(200, 21)
		Me.lblResources.TabIndex = 973
		Me._vsePracPref_36.Controls.Add(Me.lblResources)
		'
		'lblResourcesLab
		'
		Me.lblResourcesLab.Location = New System.Drawing.Point(214, 632)
		Me.lblResourcesLab.Name = "lblResourcesLab"
		Me.lblResourcesLab.Size = New System.Drawing.Size(200, 21)
		Me.lblResourcesLab.TabIndex = 974
		Me._vsePracPref_36.Controls.Add(Me.lblResourcesLab)
		'
		'grdResourcesLab
		'
		Me.grdResourcesLab.Location = New System.Drawing.Point(8, 658)
		Me.grdResourcesLab.Name = "grdResourcesLab"
		Me.grdResourcesLab.Size = New System.Drawing.Size(620, 126)
		Me.grdResourcesLab.TabIndex = 975
		Me.grdResourcesLab.AutoGenerateColumns = False
		Me.grdResourcesLab.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.grdResourcesCol99, Me.grdResourcesCol88, Me.grdResourcesCol77})
		Me.grdResourcesLab.DataSource = Me.dtResourcesLab
		Me._vsePracPref_36.Controls.Add(Me.grdResourcesLab)
		'
		'_vsePracPref_37
		'
		Me._vsePracPref_37.AutoScroll = True
		Me._vsePracPref_37.Caption = "Miscellaneous"
		Me._vsePracPref_37.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_37.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_37.Name = "_vsePracPref_37"
		Me._vsePracPref_37.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_37.TabIndex = 37
		Me._vsePracPref_37.Text = "Miscellaneous"
		'
		'Label42
		'
		Me.Label42.Location = New System.Drawing.Point(8, 8)
		Me.Label42.Name = "Label42"
		Me.Label42.Size = New System.Drawing.Size(200, 21)
		Me.Label42.TabIndex = 976
		Me._vsePracPref_37.Controls.Add(Me.Label42)
		'
		'chkReportProduction
		'
		Me.chkReportProduction.Location = New System.Drawing.Point(214, 8)
		Me.chkReportProduction.Name = "chkReportProduction"
		Me.chkReportProduction.Size = New System.Drawing.Size(200, 21)
		Me.chkReportProduction.TabIndex = 977
		Me._vsePracPref_37.Controls.Add(Me.chkReportProduction)
		'
		'nupReportDays
		'
		Me.nupReportDays.Location = New System.Drawing.Point(420, 8)
		Me.nupReportDays.Name = "nupReportDays"
		Me.nupReportDays.Size = New System.Drawing.Size(200, 21)
		Me.nupReportDays.TabIndex = 978
		Me._vsePracPref_37.Controls.Add(Me.nupReportDays)
		'
		'Label39
		'
		Me.Label39.Location = New System.Drawing.Point(8, 34)
		Me.Label39.Name = "Label39"
		Me.Label39.Size = New System.Drawing.Size(200, 21)
		Me.Label39.TabIndex = 979
		Me._vsePracPref_37.Controls.Add(Me.Label39)
		'
		'grpAdvancePatientResp
		'
		Me.grpAdvancePatientResp.Location = New System.Drawing.Point(214, 34)
		Me.grpAdvancePatientResp.Name = "grpAdvancePatientResp"
		Me.grpAdvancePatientResp.Size = New System.Drawing.Size(200, 21)
		Me.grpAdvancePatientResp.TabIndex = 980
		Me._vsePracPref_37.Controls.Add(Me.grpAdvancePatientResp)
		'
		'chkReqEncLinkedToBenefitTab
		'
		Me.chkReqEncLinkedToBenefitTab.Location = New System.Drawing.Point(420, 34)
		Me.chkReqEncLinkedToBenefitTab.Name = "chkReqEncLinkedToBenefitTab"
		Me.chkReqEncLinkedToBenefitTab.Size = New System.Drawing.Size(200, 21)
		Me.chkReqEncLinkedToBenefitTab.TabIndex = 981
		Me._vsePracPref_37.Controls.Add(Me.chkReqEncLinkedToBenefitTab)
		'
		'chkReqEncLinkedToFinInfoTab
		'
		Me.chkReqEncLinkedToFinInfoTab.Location = New System.Drawing.Point(8, 60)
		Me.chkReqEncLinkedToFinInfoTab.Name = "chkReqEncLinkedToFinInfoTab"
		Me.chkReqEncLinkedToFinInfoTab.Size = New System.Drawing.Size(200, 21)
		Me.chkReqEncLinkedToFinInfoTab.TabIndex = 982
		Me._vsePracPref_37.Controls.Add(Me.chkReqEncLinkedToFinInfoTab)
		'
		'chkPatRespCalc
		'
		Me.chkPatRespCalc.Location = New System.Drawing.Point(214, 60)
		Me.chkPatRespCalc.Name = "chkPatRespCalc"
		Me.chkPatRespCalc.Size = New System.Drawing.Size(200, 21)
		Me.chkPatRespCalc.TabIndex = 983
		Me._vsePracPref_37.Controls.Add(Me.chkPatRespCalc)
		'
		'helpPatResponsibilityNote
		'
		Me.helpPatResponsibilityNote.Location = New System.Drawing.Point(420, 60)
		Me.helpPatResponsibilityNote.Name = "helpPatResponsibilityNote"
		Me.helpPatResponsibilityNote.Size = New System.Drawing.Size(200, 21)
		Me.helpPatResponsibilityNote.TabIndex = 984
		Me._vsePracPref_37.Controls.Add(Me.helpPatResponsibilityNote)
		'
		'lblConcurAuditLib
		'
		Me.lblConcurAuditLib.Location = New System.Drawing.Point(8, 86)
		Me.lblConcurAuditLib.Name = "lblConcurAuditLib"
		Me.lblConcurAuditLib.Size = New System.Drawing.Size(200, 21)
		Me.lblConcurAuditLib.TabIndex = 985
		Me._vsePracPref_37.Controls.Add(Me.lblConcurAuditLib)
		'
		'cboConcurAuditLib
		'
		Me.cboConcurAuditLib.Location = New System.Drawing.Point(214, 86)
		Me.cboConcurAuditLib.Name = "cboConcurAuditLib"
		Me.cboConcurAuditLib.Size = New System.Drawing.Size(200, 21)
		Me.cboConcurAuditLib.TabIndex = 986
		Me._vsePracPref_37.Controls.Add(Me.cboConcurAuditLib)
		'
		'cboEValidLocations
		'
		Me.cboEValidLocations.Location = New System.Drawing.Point(420, 86)
		Me.cboEValidLocations.Name = "cboEValidLocations"
		Me.cboEValidLocations.Size = New System.Drawing.Size(200, 21)
		Me.cboEValidLocations.TabIndex = 987
		Me._vsePracPref_37.Controls.Add(Me.cboEValidLocations)
		'
		'lblValidLocations
		'
		Me.lblValidLocations.Location = New System.Drawing.Point(8, 112)
		Me.lblValidLocations.Name = "lblValidLocations"
		Me.lblValidLocations.Size = New System.Drawing.Size(200, 21)
		Me.lblValidLocations.TabIndex = 988
		Me._vsePracPref_37.Controls.Add(Me.lblValidLocations)
		'
		'cboEValidSpecialities
		'
		Me.cboEValidSpecialities.Location = New System.Drawing.Point(214, 112)
		Me.cboEValidSpecialities.Name = "cboEValidSpecialities"
		Me.cboEValidSpecialities.Size = New System.Drawing.Size(200, 21)
		Me.cboEValidSpecialities.TabIndex = 989
		Me._vsePracPref_37.Controls.Add(Me.cboEValidSpecialities)
		'
		'lblValidSpecialities
		'
		Me.lblValidSpecialities.Location = New System.Drawing.Point(420, 112)
		Me.lblValidSpecialities.Name = "lblValidSpecialities"
		Me.lblValidSpecialities.Size = New System.Drawing.Size(200, 21)
		Me.lblValidSpecialities.TabIndex = 990
		Me._vsePracPref_37.Controls.Add(Me.lblValidSpecialities)
		'
		'lblInProgCondition
		'
		Me.lblInProgCondition.Location = New System.Drawing.Point(8, 138)
		Me.lblInProgCondition.Name = "lblInProgCondition"
		Me.lblInProgCondition.Size = New System.Drawing.Size(200, 21)
		Me.lblInProgCondition.TabIndex = 991
		Me._vsePracPref_37.Controls.Add(Me.lblInProgCondition)
		'
		'chkDefNewEncConvertInprogress
		'
		Me.chkDefNewEncConvertInprogress.Location = New System.Drawing.Point(214, 138)
		Me.chkDefNewEncConvertInprogress.Name = "chkDefNewEncConvertInprogress"
		Me.chkDefNewEncConvertInprogress.Size = New System.Drawing.Size(200, 21)
		Me.chkDefNewEncConvertInprogress.TabIndex = 992
		Me._vsePracPref_37.Controls.Add(Me.chkDefNewEncConvertInprogress)
		'
		'cboDefaultVISCategory
		'
		Me.cboDefaultVISCategory.Location = New System.Drawing.Point(420, 138)
		Me.cboDefaultVISCategory.Name = "cboDefaultVISCategory"
		Me.cboDefaultVISCategory.Size = New System.Drawing.Size(200, 21)
		Me.cboDefaultVISCategory.TabIndex = 993
		Me._vsePracPref_37.Controls.Add(Me.cboDefaultVISCategory)
		'
		'lblDefaultVISCategory
		'
		Me.lblDefaultVISCategory.Location = New System.Drawing.Point(8, 164)
		Me.lblDefaultVISCategory.Name = "lblDefaultVISCategory"
		Me.lblDefaultVISCategory.Size = New System.Drawing.Size(200, 21)
		Me.lblDefaultVISCategory.TabIndex = 994
		Me._vsePracPref_37.Controls.Add(Me.lblDefaultVISCategory)
		'
		'_chkXchangeEnrolled
		'
		Me._chkXchangeEnrolled.Location = New System.Drawing.Point(214, 164)
		Me._chkXchangeEnrolled.Name = "_chkXchangeEnrolled"
		Me._chkXchangeEnrolled.Size = New System.Drawing.Size(200, 21)
		Me._chkXchangeEnrolled.TabIndex = 995
		Me._vsePracPref_37.Controls.Add(Me._chkXchangeEnrolled)
		'
		'lblNgSharePortal
		'
		Me.lblNgSharePortal.Location = New System.Drawing.Point(420, 164)
		Me.lblNgSharePortal.Name = "lblNgSharePortal"
		Me.lblNgSharePortal.Size = New System.Drawing.Size(200, 21)
		Me.lblNgSharePortal.TabIndex = 996
		Me._vsePracPref_37.Controls.Add(Me.lblNgSharePortal)
		'
		'lstRHIOs
		'
		Me.lstRHIOs.Location = New System.Drawing.Point(8, 190)
		Me.lstRHIOs.Name = "lstRHIOs"
		Me.lstRHIOs.Size = New System.Drawing.Size(620, 126)
		Me.lstRHIOs.TabIndex = 997
		Me._vsePracPref_37.Controls.Add(Me.lstRHIOs)
		'
		'cmdDrillRHIOs
		'
		Me.cmdDrillRHIOs.Location = New System.Drawing.Point(8, 320)
		Me.cmdDrillRHIOs.Name = "cmdDrillRHIOs"
		Me.cmdDrillRHIOs.Size = New System.Drawing.Size(200, 21)
		Me.cmdDrillRHIOs.TabIndex = 998
		Me._vsePracPref_37.Controls.Add(Me.cmdDrillRHIOs)
		'
		'_vsePracPref_38
		'
		Me._vsePracPref_38.AutoScroll = True
		Me._vsePracPref_38.Caption = "Patient Notification"
		Me._vsePracPref_38.Dock = System.Windows.Forms.DockStyle.Fill
		Me._vsePracPref_38.Location = New System.Drawing.Point(0, 0)
		Me._vsePracPref_38.Name = "_vsePracPref_38"
		Me._vsePracPref_38.Size = New System.Drawing.Size(652, 514)
		Me._vsePracPref_38.TabIndex = 38
		Me._vsePracPref_38.Text = "Patient Notification"
		'
		'chkReqNumOfPmt
		'
		Me.chkReqNumOfPmt.Location = New System.Drawing.Point(8, 8)
		Me.chkReqNumOfPmt.Name = "chkReqNumOfPmt"
		Me.chkReqNumOfPmt.Size = New System.Drawing.Size(200, 21)
		Me.chkReqNumOfPmt.TabIndex = 999
		Me._vsePracPref_38.Controls.Add(Me.chkReqNumOfPmt)
		'
		'chkCOBBilledAmt
		'
		Me.chkCOBBilledAmt.Location = New System.Drawing.Point(214, 8)
		Me.chkCOBBilledAmt.Name = "chkCOBBilledAmt"
		Me.chkCOBBilledAmt.Size = New System.Drawing.Size(200, 21)
		Me.chkCOBBilledAmt.TabIndex = 1000
		Me._vsePracPref_38.Controls.Add(Me.chkCOBBilledAmt)
		'
		'chkCOBAllowedAmt
		'
		Me.chkCOBAllowedAmt.Location = New System.Drawing.Point(420, 8)
		Me.chkCOBAllowedAmt.Name = "chkCOBAllowedAmt"
		Me.chkCOBAllowedAmt.Size = New System.Drawing.Size(200, 21)
		Me.chkCOBAllowedAmt.TabIndex = 1001
		Me._vsePracPref_38.Controls.Add(Me.chkCOBAllowedAmt)
		'
		'lblNotification
		'
		Me.lblNotification.Location = New System.Drawing.Point(8, 34)
		Me.lblNotification.Name = "lblNotification"
		Me.lblNotification.Size = New System.Drawing.Size(200, 21)
		Me.lblNotification.TabIndex = 1002
		Me._vsePracPref_38.Controls.Add(Me.lblNotification)
		'
		'grpBoxNotification
		'
		Me.grpBoxNotification.Location = New System.Drawing.Point(214, 34)
		Me.grpBoxNotification.Name = "grpBoxNotification"
		Me.grpBoxNotification.Size = New System.Drawing.Size(200, 21)
		Me.grpBoxNotification.TabIndex = 1003
		Me._vsePracPref_38.Controls.Add(Me.grpBoxNotification)
		'
		'chkEnablePatient
		'
		Me.chkEnablePatient.Location = New System.Drawing.Point(420, 34)
		Me.chkEnablePatient.Name = "chkEnablePatient"
		Me.chkEnablePatient.Size = New System.Drawing.Size(200, 21)
		Me.chkEnablePatient.TabIndex = 1004
		Me._vsePracPref_38.Controls.Add(Me.chkEnablePatient)
		'
		'ctlHelpNotification
		'
		Me.ctlHelpNotification.Location = New System.Drawing.Point(8, 60)
		Me.ctlHelpNotification.Name = "ctlHelpNotification"
		Me.ctlHelpNotification.Size = New System.Drawing.Size(200, 21)
		Me.ctlHelpNotification.TabIndex = 1005
		Me._vsePracPref_38.Controls.Add(Me.ctlHelpNotification)
		'
		'chkDefaultNotification
		'
		Me.chkDefaultNotification.Location = New System.Drawing.Point(214, 60)
		Me.chkDefaultNotification.Name = "chkDefaultNotification"
		Me.chkDefaultNotification.Size = New System.Drawing.Size(200, 21)
		Me.chkDefaultNotification.TabIndex = 1006
		Me._vsePracPref_38.Controls.Add(Me.chkDefaultNotification)
		'
		'_imgEmail
		'
		Me._imgEmail.Location = New System.Drawing.Point(420, 60)
		Me._imgEmail.Name = "_imgEmail"
		Me._imgEmail.Size = New System.Drawing.Size(200, 21)
		Me._imgEmail.TabIndex = 1007
		Me._vsePracPref_38.Controls.Add(Me._imgEmail)
		'
		'lvPatientNotification
		'
		Me.lvPatientNotification.Location = New System.Drawing.Point(8, 86)
		Me.lvPatientNotification.Name = "lvPatientNotification"
		Me.lvPatientNotification.Size = New System.Drawing.Size(620, 126)
		Me.lvPatientNotification.TabIndex = 1008
		Me._vsePracPref_38.Controls.Add(Me.lvPatientNotification)
	End Sub

	Private Sub InitializeComponentPart6()
		Me.ordersModule_tabPage_All.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ordersModule_tabPage_All.Name = "ordersModule_tabPage_All"
		Me.ordersModule_tabPage_All.TabIndex = 0
		Me.ordersModule_tabPage_All.Text = "All"
		Me.tabOrdersModulePref.TabPages.Add(Me.ordersModule_tabPage_All)
		Me.ordersModule_tabPage_LabRad.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ordersModule_tabPage_LabRad.Name = "ordersModule_tabPage_LabRad"
		Me.ordersModule_tabPage_LabRad.TabIndex = 1
		Me.ordersModule_tabPage_LabRad.Text = "Lab/Rad"
		Me.tabOrdersModulePref.TabPages.Add(Me.ordersModule_tabPage_LabRad)
		Me.ordersModule_tabpage_Imm.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ordersModule_tabpage_Imm.Name = "ordersModule_tabpage_Imm"
		Me.ordersModule_tabpage_Imm.TabIndex = 2
		Me.ordersModule_tabpage_Imm.Text = "Immunizations"
		Me.tabOrdersModulePref.TabPages.Add(Me.ordersModule_tabpage_Imm)
		Me.dsResources.DataSetName = "dsResources"
		Me.dsResources.Tables.AddRange(New System.Data.DataTable() {Me.dtResourcesDiagnosis, Me.dtResourcesProcedure, Me.dtResourcesAllergy, Me.dtResourcesMedication, Me.dtResourcesLab})
		Me.colGrdResourcesDiagnosisLabel.ColumnName = "Label"
		Me.colGrdResourcesDiagnosisInfoBtn.ColumnName = "InfoBtn"
		Me.colGrdResourcesDiagnosisURL.ColumnName = "URL"
		Me.dtResourcesDiagnosis.Columns.AddRange(New System.Data.DataColumn() {Me.colGrdResourcesDiagnosisLabel, Me.colGrdResourcesDiagnosisInfoBtn, Me.colGrdResourcesDiagnosisURL})
		Me.dtResourcesDiagnosis.TableName = "dtResourcesDiagnosis"
		Me.colResourcesProcedureLabel.ColumnName = "Label"
		Me.colResourcesProcedureInfoBtn.ColumnName = "InfoBtn"
		Me.colResourcesProcedureURL.ColumnName = "URL"
		Me.dtResourcesProcedure.Columns.AddRange(New System.Data.DataColumn() {Me.colResourcesProcedureLabel, Me.colResourcesProcedureInfoBtn, Me.colResourcesProcedureURL})
		Me.dtResourcesProcedure.TableName = "dtResourcesProcedure"
		Me.colResourcesAllergyLabel.ColumnName = "Label"
		Me.colResourcesAllergyInfoBtn.ColumnName = "InfoBtn"
		Me.colResourcesAllergyURL.ColumnName = "URL"
		Me.dtResourcesAllergy.Columns.AddRange(New System.Data.DataColumn() {Me.colResourcesAllergyLabel, Me.colResourcesAllergyInfoBtn, Me.colResourcesAllergyURL})
		Me.dtResourcesAllergy.TableName = "dtResourcesAllergy"
		Me.colResourcesMedicationLabel.ColumnName = "Label"
		Me.colResourcesMedicationInfoBtn.ColumnName = "InfoBtn"
		Me.colResourcesMedication.ColumnName = "URL"
		Me.dtResourcesMedication.Columns.AddRange(New System.Data.DataColumn() {Me.colResourcesMedicationLabel, Me.colResourcesMedicationInfoBtn, Me.colResourcesMedication})
		Me.dtResourcesMedication.TableName = "dtResourcesMedication"
		Me.colResourcesLabLabel.ColumnName = "Label"
		Me.colResourcesLabInfoBtn.ColumnName = "InfoBtn"
		Me.colResourcesLabURL.ColumnName = "URL"
		Me.dtResourcesLab.Columns.AddRange(New System.Data.DataColumn() {Me.colResourcesLabLabel, Me.colResourcesLabInfoBtn, Me.colResourcesLabURL})
		Me.dtResourcesLab.TableName = "dtResourcesLab"
		Me.grdResourcesCol14.DataPropertyName = "Label"
		Me.grdResourcesCol14.HeaderText = "Label"
		Me.grdResourcesCol14.Name = "grdResourcesCol14"
		Me.grdResourcesCol15.DataPropertyName = "InfoBtn"
		Me.grdResourcesCol15.HeaderText = "InfoBtn"
		Me.grdResourcesCol15.Name = "grdResourcesCol15"
		Me.grdResourcesCol16.DataPropertyName = "URL"
		Me.grdResourcesCol16.HeaderText = "URL"
		Me.grdResourcesCol16.Name = "grdResourcesCol16"
		Me.grdResourcesCol2.DataPropertyName = "Label"
		Me.grdResourcesCol2.HeaderText = "Label"
		Me.grdResourcesCol2.Name = "grdResourcesCol2"
		Me.grdResourcesCol3.DataPropertyName = "InfoBtn"
		Me.grdResourcesCol3.HeaderText = "InfoBtn"
		Me.grdResourcesCol3.Name = "grdResourcesCol3"
		Me.grdResourcesCol4.DataPropertyName = "URL"
		Me.grdResourcesCol4.HeaderText = "URL"
		Me.grdResourcesCol4.Name = "grdResourcesCol4"
		Me.grdResourcesCol5.DataPropertyName = "Label"
		Me.grdResourcesCol5.HeaderText = "Label"
		Me.grdResourcesCol5.Name = "grdResourcesCol5"
		Me.grdResourcesCol6.DataPropertyName = "InfoBtn"
		Me.grdResourcesCol6.HeaderText = "InfoBtn"
		Me.grdResourcesCol6.Name = "grdResourcesCol6"
		Me.grdResourcesCol7.DataPropertyName = "URL"
		Me.grdResourcesCol7.HeaderText = "URL"
		Me.grdResourcesCol7.Name = "grdResourcesCol7"
		Me.grdResourcesCol8.DataPropertyName = "Label"
		Me.grdResourcesCol8.HeaderText = "Label"
		Me.grdResourcesCol8.Name = "grdResourcesCol8"
		Me.grdResourcesCol9.DataPropertyName = "InfoBtn"
		Me.grdResourcesCol9.HeaderText = "InfoBtn"
		Me.grdResourcesCol9.Name = "grdResourcesCol9"
		Me.colGrdURL10.DataPropertyName = "URL"
		Me.colGrdURL10.HeaderText = "URL"
		Me.colGrdURL10.Name = "colGrdURL10"
		Me.grdResourcesCol99.DataPropertyName = "Label"
		Me.grdResourcesCol99.HeaderText = "Label"
		Me.grdResourcesCol99.Name = "grdResourcesCol99"
		Me.grdResourcesCol88.DataPropertyName = "InfoBtn"
		Me.grdResourcesCol88.HeaderText = "InfoBtn"
		Me.grdResourcesCol88.Name = "grdResourcesCol88"
		Me.grdResourcesCol77.DataPropertyName = "URL"
		Me.grdResourcesCol77.HeaderText = "URL"
		Me.grdResourcesCol77.Name = "grdResourcesCol77"
		Me.Line1.SetIndex(Me._Line1_0, CType(0, Short))
		Me.Line1.SetIndex(Me._Line1_1, CType(1, Short))
		Me.Line1.SetIndex(Me._Line1_10, CType(10, Short))
		Me.Line1.SetIndex(Me._Line1_11, CType(11, Short))
		Me.Line1.SetIndex(Me._Line1_12, CType(12, Short))
		Me.Line1.SetIndex(Me._Line1_13, CType(13, Short))
		Me.Line1.SetIndex(Me._Line1_14, CType(14, Short))
		Me.Line1.SetIndex(Me._Line1_17, CType(17, Short))
		Me.Line1.SetIndex(Me._Line1_2, CType(2, Short))
		Me.Line1.SetIndex(Me._Line1_20, CType(20, Short))
		Me.Line1.SetIndex(Me._Line1_21, CType(21, Short))
		Me.Line1.SetIndex(Me._Line1_22, CType(22, Short))
		Me.Line1.SetIndex(Me._Line1_23, CType(23, Short))
		Me.Line1.SetIndex(Me._Line1_24, CType(24, Short))
		Me.Line1.SetIndex(Me._Line1_25, CType(25, Short))
		Me.Line1.SetIndex(Me._Line1_26, CType(26, Short))
		Me.Line1.SetIndex(Me._Line1_27, CType(27, Short))
		Me.Line1.SetIndex(Me._Line1_28, CType(28, Short))
		Me.Line1.SetIndex(Me._Line1_30, CType(30, Short))
		Me.Line1.SetIndex(Me._Line1_38, CType(38, Short))
		Me.Line1.SetIndex(Me._Line1_4, CType(4, Short))
		Me.Line1.SetIndex(Me._Line1_5, CType(5, Short))
		Me.Line1.SetIndex(Me._Line1_8, CType(8, Short))
		Me.Line1.SetIndex(Me._Line1_9, CType(9, Short))
		Me.chk3dMRNbr.SetIndex(Me._chk3dMRNbr_0, CType(0, Short))
		Me.chk3dMRNbr.SetIndex(Me._chk3dMRNbr_1, CType(1, Short))
		Me.chk3dMRNbr.SetIndex(Me._chk3dMRNbr_2, CType(2, Short))
		Me.chkASSrchAhead.SetIndex(Me._chkASSrchAhead_0, CType(0, Short))
		Me.chkASSrchAhead.SetIndex(Me._chkASSrchAhead_1, CType(1, Short))
		Me.chkASSrchAhead.SetIndex(Me._chkASSrchAhead_2, CType(2, Short))
		Me.chkASSrchAhead.SetIndex(Me._chkASSrchAhead_3, CType(3, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_0, CType(0, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_1, CType(1, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_10, CType(10, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_11, CType(11, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_12, CType(12, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_13, CType(13, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_14, CType(14, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_15, CType(15, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_16, CType(16, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_17, CType(17, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_18, CType(18, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_19, CType(19, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_2, CType(2, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_20, CType(20, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_21, CType(21, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_22, CType(22, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_23, CType(23, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_24, CType(24, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_25, CType(25, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_3, CType(3, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_4, CType(4, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_5, CType(5, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_6, CType(6, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_7, CType(7, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_8, CType(8, Short))
		Me.chkAlerts.SetIndex(Me._chkAlerts_9, CType(9, Short))
		Me.chkBillMod.SetIndex(Me._chkBillMod_0, CType(0, Short))
		Me.chkBillMod.SetIndex(Me._chkBillMod_1, CType(1, Short))
		Me.chkBillMod.SetIndex(Me._chkBillMod_2, CType(2, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_0, CType(0, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_1, CType(1, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_10, CType(10, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_11, CType(11, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_12, CType(12, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_13, CType(13, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_14, CType(14, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_15, CType(15, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_16, CType(16, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_2, CType(2, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_3, CType(3, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_4, CType(4, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_5, CType(5, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_6, CType(6, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_7, CType(7, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_8, CType(8, Short))
		Me.chkCharges.SetIndex(Me._chkCharges_9, CType(9, Short))
		Me.chkCreditCard.SetIndex(Me._chkCreditCard_0, CType(0, Short))
		Me.chkCreditCard.SetIndex(Me._chkCreditCard_1, CType(1, Short))
		Me.chkCreditCard.SetIndex(Me._chkCreditCard_2, CType(2, Short))
		Me.chkCreditCard.SetIndex(Me._chkCreditCard_3, CType(3, Short))
		Me.chkElectPayMethod.SetIndex(Me._chkElectPayMethod_0, CType(0, Short))
		Me.chkElectPayMethod.SetIndex(Me._chkElectPayMethod_1, CType(1, Short))
		Me.chkElectPayMethod.SetIndex(Me._chkElectPayMethod_2, CType(2, Short))
		Me.chkElectPayMethod.SetIndex(Me._chkElectPayMethod_3, CType(3, Short))
		Me.chkElectPayMethod.SetIndex(Me._chkElectPayMethod_4, CType(4, Short))
		Me.chkElectPayMethod.SetIndex(Me._chkElectPayMethod_5, CType(5, Short))
		Me.chkExternal.SetIndex(Me._chkExternal_0, CType(0, Short))
		Me.chkExternal.SetIndex(Me._chkExternal_1, CType(1, Short))
		Me.chkExternal.SetIndex(Me._chkExternal_2, CType(2, Short))
		Me.chkExternal.SetIndex(Me._chkExternal_3, CType(3, Short))
		Me.chkExternal.SetIndex(Me._chkExternal_4, CType(4, Short))
		Me.chkFeeTicket.SetIndex(Me._chkFeeTicket_0, CType(0, Short))
		Me.chkFeeTicket.SetIndex(Me._chkFeeTicket_1, CType(1, Short))
		Me.chkFeeTicket.SetIndex(Me._chkFeeTicket_2, CType(2, Short))
		Me.chkFeeTicket.SetIndex(Me._chkFeeTicket_3, CType(3, Short))
		Me.chkFeeTicket.SetIndex(Me._chkFeeTicket_4, CType(4, Short))
		Me.chkInvoice.SetIndex(Me._chkInvoice_0, CType(0, Short))
		Me.chkInvoice.SetIndex(Me._chkInvoice_1, CType(1, Short))
		Me.chkInvoice.SetIndex(Me._chkInvoice_2, CType(2, Short))
		Me.chkInvoice.SetIndex(Me._chkInvoice_3, CType(3, Short))
		Me.chkInvoice.SetIndex(Me._chkInvoice_4, CType(4, Short))
		Me.chkInvoice.SetIndex(Me._chkInvoice_5, CType(5, Short))
		Me.chkPayEntryDefaults.SetIndex(Me._chkPayEntryDefaults_0, CType(0, Short))
		Me.chkPayEntryDefaults.SetIndex(Me._chkPayEntryDefaults_1, CType(1, Short))
		Me.chkPayEntryDefaults.SetIndex(Me._chkPayEntryDefaults_2, CType(2, Short))
		Me.chkPayEntryDefaults.SetIndex(Me._chkPayEntryDefaults_3, CType(3, Short))
		Me.chkPayEntryDefaults.SetIndex(Me._chkPayEntryDefaults_5, CType(5, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_0, CType(0, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_1, CType(1, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_10, CType(10, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_11, CType(11, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_12, CType(12, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_2, CType(2, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_3, CType(3, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_4, CType(4, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_5, CType(5, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_6, CType(6, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_7, CType(7, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_8, CType(8, Short))
		Me.chkSchedAppts.SetIndex(Me._chkSchedAppts_9, CType(9, Short))
		Me.chkSchedViewOptions.SetIndex(Me._chkSchedViewOptions_0, CType(0, Short))
		Me.chkSlidingFee.SetIndex(Me._chkSlidingFee_0, CType(0, Short))
		Me.chkSlidingFee.SetIndex(Me._chkSlidingFee_1, CType(1, Short))
		Me.chkSlidingFee.SetIndex(Me._chkSlidingFee_2, CType(2, Short))
		Me.chkSpecialtyBilling.SetIndex(Me._chkSpecialtyBilling_1, CType(1, Short))
		Me.chkSpecialtyBilling.SetIndex(Me._chkSpecialtyBilling_10, CType(10, Short))
		Me.chkSpecialtyBilling.SetIndex(Me._chkSpecialtyBilling_2, CType(2, Short))
		Me.chkSpecialtyBilling.SetIndex(Me._chkSpecialtyBilling_3, CType(3, Short))
		Me.chkSpecialtyBilling.SetIndex(Me._chkSpecialtyBilling_4, CType(4, Short))
		Me.chkSpecialtyBilling.SetIndex(Me._chkSpecialtyBilling_5, CType(5, Short))
		Me.chkSpecialtyBilling.SetIndex(Me._chkSpecialtyBilling_6, CType(6, Short))
		Me.chkSpecialtyBilling.SetIndex(Me._chkSpecialtyBilling_7, CType(7, Short))
		Me.chkState.SetIndex(Me._chkState_0, CType(0, Short))
		Me.chkState.SetIndex(Me._chkState_1, CType(1, Short))
		Me.chkState.SetIndex(Me._chkState_10, CType(10, Short))
		Me.chkState.SetIndex(Me._chkState_11, CType(11, Short))
		Me.chkState.SetIndex(Me._chkState_12, CType(12, Short))
		Me.chkState.SetIndex(Me._chkState_2, CType(2, Short))
		Me.chkState.SetIndex(Me._chkState_3, CType(3, Short))
		Me.chkState.SetIndex(Me._chkState_4, CType(4, Short))
		Me.chkState.SetIndex(Me._chkState_5, CType(5, Short))
		Me.chkState.SetIndex(Me._chkState_6, CType(6, Short))
		Me.chkState.SetIndex(Me._chkState_7, CType(7, Short))
		Me.chkState.SetIndex(Me._chkState_8, CType(8, Short))
		Me.chkState.SetIndex(Me._chkState_9, CType(9, Short))
		Me.chkUDReqd.SetIndex(Me._chkUDReqd_1, CType(1, Short))
		Me.chkUDReqd.SetIndex(Me._chkUDReqd_2, CType(2, Short))
		Me.chkUDReqd.SetIndex(Me._chkUDReqd_3, CType(3, Short))
		Me.chkUDReqd.SetIndex(Me._chkUDReqd_4, CType(4, Short))
		Me.chkUDReqd.SetIndex(Me._chkUDReqd_5, CType(5, Short))
		Me.chkUDReqd.SetIndex(Me._chkUDReqd_6, CType(6, Short))
		Me.chkUDReqd.SetIndex(Me._chkUDReqd_7, CType(7, Short))
		Me.chkUDReqd.SetIndex(Me._chkUDReqd_8, CType(8, Short))
		Me.chkVisitProvider.SetIndex(Me._chkVisitProvider_0, CType(0, Short))
		Me.chkVisitProvider.SetIndex(Me._chkVisitProvider_1, CType(1, Short))
		Me.chkVisitProvider.SetIndex(Me._chkVisitProvider_2, CType(2, Short))
		Me.chkVisitProvider.SetIndex(Me._chkVisitProvider_3, CType(3, Short))
		Me.chkVisitReqPhys.SetIndex(Me._chkVisitReqPhys_0, CType(0, Short))
		Me.chkVisitReqPhys.SetIndex(Me._chkVisitReqPhys_1, CType(1, Short))
		Me.chkVisitReqPhys.SetIndex(Me._chkVisitReqPhys_2, CType(2, Short))
		Me.fraAlerts.SetIndex(Me._fraAlerts_0, CType(0, Short))
		Me.fraAlerts.SetIndex(Me._fraAlerts_1, CType(1, Short))
		Me.fraAlerts.SetIndex(Me._fraAlerts_2, CType(2, Short))
		Me.fraAlerts.SetIndex(Me._fraAlerts_3, CType(3, Short))
		Me.fraAlerts.SetIndex(Me._fraAlerts_4, CType(4, Short))
		Me.fraApptSched.SetIndex(Me._fraApptSched_2, CType(2, Short))
		Me.fraApptSched.SetIndex(Me._fraApptSched_3, CType(3, Short))
		Me.fraApptSched.SetIndex(Me._fraApptSched_4, CType(4, Short))
		Me.fraApptSched.SetIndex(Me._fraApptSched_5, CType(5, Short))
		Me.fraERA.SetIndex(Me._fraERA_1, CType(1, Short))
		Me.fraExternal.SetIndex(Me._fraExternal_0, CType(0, Short))
		Me.fraExternal.SetIndex(Me._fraExternal_2, CType(2, Short))
		Me.fraFeeTicket.SetIndex(Me._fraFeeTicket_0, CType(0, Short))
		Me.fraFeeTicket.SetIndex(Me._fraFeeTicket_1, CType(1, Short))
		Me.fraFeeTicket.SetIndex(Me._fraFeeTicket_2, CType(2, Short))
		Me.fraFeeTicket.SetIndex(Me._fraFeeTicket_3, CType(3, Short))
		Me.fraFeeTicket.SetIndex(Me._fraFeeTicket_4, CType(4, Short))
		Me.fraGeneral.SetIndex(Me._fraGeneral_0, CType(0, Short))
		Me.fraGeneral.SetIndex(Me._fraGeneral_2, CType(2, Short))
		Me.fraGeneral.SetIndex(Me._fraGeneral_3, CType(3, Short))
		Me.fraGeneral.SetIndex(Me._fraGeneral_4, CType(4, Short))
		Me.fraGeneral.SetIndex(Me._fraGeneral_5, CType(5, Short))
		Me.fraReports.SetIndex(Me._fraReports_0, CType(0, Short))
		Me.fraReports.SetIndex(Me._fraReports_1, CType(1, Short))
		Me.fraReports.SetIndex(Me._fraReports_2, CType(2, Short))
		Me.fraReports.SetIndex(Me._fraReports_3, CType(3, Short))
		Me.fraStmtBreak.SetIndex(Me._fraStmtBreak_1, CType(1, Short))
		Me.imgCreditCard.SetIndex(Me._imgCreditCard_0, CType(0, Short))
		Me.imgCreditCard.SetIndex(Me._imgCreditCard_1, CType(1, Short))
		Me.imgCreditCard.SetIndex(Me._imgCreditCard_2, CType(2, Short))
		Me.imgCreditCard.SetIndex(Me._imgCreditCard_3, CType(3, Short))
		Me.imgNotPref.SetIndex(Me._imgEmail, CType(0, Short))
		Me.imgNotPref.SetIndex(Me._imgPhone, CType(1, Short))
		Me.imgNotPref.SetIndex(Me._imgPortal, CType(2, Short))
		Me.imgNotPref.SetIndex(Me._imgTalk, CType(3, Short))
		Me.imgNotPref.SetIndex(Me._imgVoice, CType(4, Short))
		Me.lblAlerts.SetIndex(Me._lblAlerts_0, CType(0, Short))
		Me.lblAlerts.SetIndex(Me._lblAlerts_1, CType(1, Short))
		Me.lblAlerts.SetIndex(Me._lblAlerts_2, CType(2, Short))
		Me.lblAlerts.SetIndex(Me._lblAlerts_3, CType(3, Short))
		Me.lblAlerts.SetIndex(Me._lblAlerts_4, CType(4, Short))
		Me.lblAlerts.SetIndex(Me._lblAlerts_5, CType(5, Short))
		Me.lblAlerts.SetIndex(Me._lblAlerts_6, CType(6, Short))
		Me.lblAlerts.SetIndex(Me._lblAlerts_7, CType(7, Short))
		Me.lblCreditCard.SetIndex(Me._lblCreditCard_0, CType(0, Short))
		Me.lblCreditCard.SetIndex(Me._lblCreditCard_1, CType(1, Short))
		Me.lblCreditCard.SetIndex(Me._lblCreditCard_2, CType(2, Short))
		Me.lblCreditCard.SetIndex(Me._lblCreditCard_3, CType(3, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_0, CType(0, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_1, CType(1, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_10, CType(10, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_11, CType(11, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_12, CType(12, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_13, CType(13, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_14, CType(14, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_15, CType(15, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_16, CType(16, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_17, CType(17, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_18, CType(18, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_19, CType(19, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_2, CType(2, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_20, CType(20, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_21, CType(21, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_22, CType(22, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_23, CType(23, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_24, CType(24, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_25, CType(25, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_26, CType(26, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_27, CType(27, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_28, CType(28, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_29, CType(29, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_3, CType(3, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_4, CType(4, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_5, CType(5, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_6, CType(6, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_7, CType(7, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_8, CType(8, Short))
		Me.lblInfo.SetIndex(Me._lblInfo_9, CType(9, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_0, CType(0, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_1, CType(1, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_10, CType(10, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_11, CType(11, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_12, CType(12, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_13, CType(13, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_14, CType(14, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_15, CType(15, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_16, CType(16, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_17, CType(17, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_18, CType(18, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_19, CType(19, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_2, CType(2, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_20, CType(20, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_21, CType(21, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_22, CType(22, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_23, CType(23, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_24, CType(24, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_25, CType(25, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_26, CType(26, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_27, CType(27, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_28, CType(28, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_29, CType(29, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_3, CType(3, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_30, CType(30, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_31, CType(31, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_32, CType(32, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_33, CType(33, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_34, CType(34, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_35, CType(35, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_36, CType(36, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_37, CType(37, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_38, CType(38, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_39, CType(39, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_4, CType(4, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_40, CType(40, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_41, CType(41, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_42, CType(42, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_43, CType(43, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_44, CType(44, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_45, CType(45, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_46, CType(46, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_47, CType(47, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_48, CType(48, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_49, CType(49, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_5, CType(5, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_50, CType(50, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_51, CType(51, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_52, CType(52, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_53, CType(53, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_54, CType(54, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_55, CType(55, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_56, CType(56, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_57, CType(57, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_58, CType(58, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_59, CType(59, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_6, CType(6, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_60, CType(60, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_61, CType(61, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_62, CType(62, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_63, CType(63, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_64, CType(64, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_65, CType(65, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_66, CType(66, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_67, CType(67, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_68, CType(68, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_69, CType(69, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_7, CType(7, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_70, CType(70, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_71, CType(71, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_72, CType(72, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_73, CType(73, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_74, CType(74, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_75, CType(75, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_76, CType(76, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_77, CType(77, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_78, CType(78, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_79, CType(79, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_8, CType(8, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_80, CType(80, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_81, CType(81, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_82, CType(82, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_83, CType(83, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_84, CType(84, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_87, CType(87, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_88, CType(88, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_89, CType(89, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_9, CType(9, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_90, CType(90, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_91, CType(91, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_92, CType(92, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_93, CType(93, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_94, CType(94, Short))
		Me.lblLabel.SetIndex(Me._lblLabel_95, CType(95, Short))
		Me.lblPreList.SetIndex(Me._lblPreList_0, CType(0, Short))
		Me.lblPreList.SetIndex(Me._lblPreList_1, CType(1, Short))
		Me.lblWaitlist.SetIndex(Me._lblWaitlist_0, CType(0, Short))
		Me.lblWaitlist.SetIndex(Me._lblWaitlist_2, CType(2, Short))
		Me.optBal.SetIndex(Me._optBal_0, CType(0, Short))
		Me.optBal.SetIndex(Me._optBal_1, CType(1, Short))
		Me.optBreak.SetIndex(Me._optBreak_0, CType(0, Short))
		Me.optBreak.SetIndex(Me._optBreak_1, CType(1, Short))
		Me.optChargeMidLevel.SetIndex(Me._optChargeMidLevel_0, CType(0, Short))
		Me.optChargeMidLevel.SetIndex(Me._optChargeMidLevel_1, CType(1, Short))
		Me.optEncounterReqFacility.SetIndex(Me._optEncounterReqFacility_0, CType(0, Short))
		Me.optEncounterReqFacility.SetIndex(Me._optEncounterReqFacility_1, CType(1, Short))
		Me.optFeeTicket.SetIndex(Me._optFeeTicket_0, CType(0, Short))
		Me.optFeeTicket.SetIndex(Me._optFeeTicket_1, CType(1, Short))
		Me.optFeeTicket.SetIndex(Me._optFeeTicket_2, CType(2, Short))
		Me.optFeeTicket.SetIndex(Me._optFeeTicket_3, CType(3, Short))
		Me.optFeeTicket.SetIndex(Me._optFeeTicket_4, CType(4, Short))
		Me.optFeeTicket.SetIndex(Me._optFeeTicket_5, CType(5, Short))
		Me.optFeeTicketAppt.SetIndex(Me._optFeeTicketAppt_0, CType(0, Short))
		Me.optFeeTicketAppt.SetIndex(Me._optFeeTicketAppt_1, CType(1, Short))
		Me.optFeeTicketEnc.SetIndex(Me._optFeeTicketEnc_0, CType(0, Short))
		Me.optFeeTicketEnc.SetIndex(Me._optFeeTicketEnc_1, CType(1, Short))
		Me.optIBMode.SetIndex(Me._optIBMode_0, CType(0, Short))
		Me.optIBMode.SetIndex(Me._optIBMode_1, CType(1, Short))
		Me.txtAdvisor.SetIndex(Me._txtAdvisor_0, CType(0, Short))
		Me.txtAdvisor.SetIndex(Me._txtAdvisor_1, CType(1, Short))
		Me.txtClaims.SetIndex(Me._txtClaims_0, CType(0, Short))
		'
		'lstTabs
		'
		Me.lstTabs.Location = New System.Drawing.Point(8, 8)
		Me.lstTabs.Name = "lstTabs"
		Me.lstTabs.Size = New System.Drawing.Size(180, 540)
		Me.lstTabs.TabIndex = 0
		'
		'tabPreferences
		'
		Me.tabPreferences.Location = New System.Drawing.Point(196, 8)
		Me.tabPreferences.Name = "tabPreferences"
		Me.tabPreferences.Size = New System.Drawing.Size(656, 540)
		Me.tabPreferences.TabIndex = 1
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_0)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_1)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_2)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_3)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_4)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_5)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_6)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_7)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_8)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_9)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_10)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_11)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_12)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_13)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_14)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_15)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_16)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_17)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_18)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_19)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_20)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_21)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_22)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_23)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_24)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_25)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_26)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_27)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_28)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_29)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_30)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_31)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_32)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_33)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_34)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_35)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_36)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_37)
		Me.tabPreferences.TabPages.Add(Me._vsePracPref_38)
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(692, 556)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(76, 26)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "&OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(776, 556)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(76, 26)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "&Cancel"
		Me.imgCheck.Location = New System.Drawing.Point(8, 556)
		Me.imgCheck.Name = "imgCheck"
		Me.imgCheck.Size = New System.Drawing.Size(22, 20)
		Me.imgCheck.TabStop = False
		Me.imgCheck.Visible = False
		Me.imgIcon.Location = New System.Drawing.Point(34, 556)
		Me.imgIcon.Name = "imgIcon"
		Me.imgIcon.Size = New System.Drawing.Size(22, 20)
		Me.imgIcon.TabStop = False
		Me.imgIcon.Visible = False
		'
		'frmPracticePrefs
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(860, 590)
		Me.Controls.Add(Me.lstTabs)
		Me.Controls.Add(Me.tabPreferences)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.imgCheck)
		Me.Controls.Add(Me.imgIcon)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPracticePrefs"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Practice Preferences"
		CType(Me.cboPatientReasonCodeLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPayerReasonCodeLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboWriteOffBal_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_27, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.tabPreferences, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgCheck, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Line1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboBadDebt, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboExport, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboFeeTicketUser, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboWriteOffBal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chk3dMRNbr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkASSrchAhead, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkAlerts, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkBillMod, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkCharges, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkCreditCard, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_10, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPatType, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_9, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_10, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._sprAutoFlow_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._sprAutoFlow_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_11, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_11, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboCachePath, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_21, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_22, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_24, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_25, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_26, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboTranSpreadSource, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboWriteOffBal_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkExternal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkFeeTicket, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkInvoice, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkPayEntryDefaults, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkSchedAppts, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkSchedViewOptions, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkSlidingFee, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkSpecialtyBilling, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkState, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkUDReqd, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkVisitProvider, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkVisitReqPhys, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdContractEditDemote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdContractEditPromote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraAlerts, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraApptSched, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraBudget, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraERA, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraExternal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraFeeTicket, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraGeneral, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraReports, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraStmtBreak, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgCreditCard, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgNotPref, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblAlerts, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblBudget, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblCreditCard, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblInfo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblPreList, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblStmtOffset, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblWaitlist, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblWaitlistInfo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblPayProcMsg, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optBal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optBreak, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optChargeMidLevel, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optEncounterReqFacility, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optFeeTicket, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optFeeTicketAppt, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optFeeTicketEnc, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optIBMode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optRequireUD1Name, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optRequireUD2Name, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnData, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprAutoFlow, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboInput, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmbInput, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtAdvisor, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtChartsUD, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtClaims, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_28, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_29, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_30, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_31, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkElectPayMethod, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboVisaTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboMstrCrdTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboAmerExpTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDiscoverTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboECheckTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboEDebitTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.vsePracPref, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboBudgetDunning, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboRemitProfileLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgETVisa, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgETDiscover, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgETMstrCrd, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgETAmerExp, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgETDebit, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgETCheck, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnCheckFutureApptDays, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboBudgetAgency, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprASUserDefined, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboBudgetCycle, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboExport_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboExport_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDefCasePatType, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboTitleBarAttribute1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgPPCheck, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgPPAmerExp, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgPPMstrCard, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgPPDiscover, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgPPVisa, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPPCheckTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPPDiscTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPPAmerExpTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPPMstrCardTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPPVisaTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.omgPPOther, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPPOtherTranCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprSlidingFeeAlerts, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboSlideRounding, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboImageStorageLocation, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDocumentStorageLocation, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPatientEducationStorageLocation, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboAnesModifiersLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboBrileLixPayTran, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboNoteStorageLocation, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboTitleBarAttribute2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPatientReportStorageLocation, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPatientEmailStorageLocation, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboTitleBarAttribute4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboTitleBarAttribute3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_32, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboEligProfileLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboClmStatusProfileLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboApplicationLook, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_19, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnEncLimit, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboSlideType, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboNumOfDXOnClaims, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOptikPayTran, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDefaultPharmInterface, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboUnmatchedRefill, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboProcessor, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_33, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboTxExLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboTaxRateLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboServiceItemLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPatSIMExc, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDiagCodeLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboClaimEditsLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboClaimPrintLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_18, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPatPayTransCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_17, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprContractEdits, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_16, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprPeopleProvider, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_15, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprTasks, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_14, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_12, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_19, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboFacilityType, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboBillClassification, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboSourceAdmission, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_20, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboHardDeletePath, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboArchivePath, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboApprovalProfile, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboNDC, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.tabOrdersModulePref, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ordersModule_tabPage_All, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ordersModule_tabPage_LabRad, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ordersModule_tabpage_Imm, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboNonCoordinated, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboBHBilling, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprBHRounding, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboMinGerPrecaution, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboMinPedPrecaution, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboMinDrugProblem, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboMinDrugAllergy, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboMinDrugDUR, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_34, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_35, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_36, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOMLab, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOMRadiology, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOMDefaultRegistry, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOMCDCCopyFromPractice, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnEncCount, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spnUnitCount, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOMFavCategory, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdResourcesDiagnosis, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.dsResources, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.dtResourcesDiagnosis, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.dtResourcesProcedure, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdResourcesProcedure, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdResourcesAllergy, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.dtResourcesAllergy, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdResourcesMedication, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.dtResourcesMedication, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdResourcesLab, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.dtResourcesLab, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOMDefaultPrinter, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOMReportSystem, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.nupReportDays, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboConcurAuditLib, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboEValidLocations, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboEValidSpecialities, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDefaultVISCategory, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_37, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOMFluSeasonEnd, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOMFluSeasonStart, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboAccountRcptBottom, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOMDefaultTaskGrp, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboOMAutoReleaseOption, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_38, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._imgEmail, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboInput_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmbo_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmbo_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmbo_3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmbo_2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cmbo_4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboInput_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboInput_2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboInput_4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboInput_3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._imgPhone, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._imgPortal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._imgTalk, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._imgVoice, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboFeeTicketUser_2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboFeeTicketUser_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboFeeTicketUser_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_13, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboMedNecState, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_14, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboSearchBy, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboAgingDates, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboReportFirstQtr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprRelationReq, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprChartRequire, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboReleaseInfo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDefApptReminder, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboInterval, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDefStartTime, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDefEndTime, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprASRequire, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_12, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_13, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboStmtAging, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboSort, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboDngMsgMstr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPrintOne, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboVoidChargeAdjust, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboAccountAdjust, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboAccountPayment, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboSelfPayment, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboSelfAdjust, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboBadDebt_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._cboBadDebt_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboVis2Acct_credit, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboVis2Acct_debit, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboAppAcctDeb, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboAppAcctCr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboAppVisDeb, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboAppVisCr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_8, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboBudgetTypeDefault, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_17, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboLetterFirst, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboLetterNormal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboLetterFinal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboLetterDeliquent, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboLetterDefunct, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboLetterUnderpay, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboLetterMissed, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_16, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_18, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboInvoiceSort, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_7, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_8, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_9, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._imgCreditCard_3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._imgCreditCard_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._imgCreditCard_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._imgCreditCard_2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_7, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprPreferences, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._spnData_15, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboWLInterimApptCancelReason, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._vsePracPref_23, System.ComponentModel.ISupportInitialize).EndInit()
		Me._vsePracPref_27.ResumeLayout(False)
		Me.fraDefLastVisitInfo.ResumeLayout(False)
		Me.fraVisitProviders.ResumeLayout(False)
		Me._vsePracPref_9.ResumeLayout(False)
		Me._fraReports_1.ResumeLayout(False)
		Me._fraReports_0.ResumeLayout(False)
		Me._vsePracPref_10.ResumeLayout(False)
		Me._vsePracPref_11.ResumeLayout(False)
		Me._fraAlerts_4.ResumeLayout(False)
		Me._fraAlerts_3.ResumeLayout(False)
		Me._fraAlerts_2.ResumeLayout(False)
		Me._fraGeneral_3.ResumeLayout(False)
		Me._vsePracPref_21.ResumeLayout(False)
		Me._fraExternal_2.ResumeLayout(False)
		Me._fraExternal_0.ResumeLayout(False)
		Me._vsePracPref_22.ResumeLayout(False)
		Me._vsePracPref_24.ResumeLayout(False)
		Me._vsePracPref_25.ResumeLayout(False)
		Me._vsePracPref_26.ResumeLayout(False)
		Me.fraDefTransSpread.ResumeLayout(False)
		Me._vsePracPref_28.ResumeLayout(False)
		Me._vsePracPref_29.ResumeLayout(False)
		Me._vsePracPref_30.ResumeLayout(False)
		Me._vsePracPref_31.ResumeLayout(False)
		Me.fraBudgetComm.ResumeLayout(False)
		Me.fraBudgetStmt.ResumeLayout(False)
		Me.grpEDILogin.ResumeLayout(False)
		Me.fraChgSeq.ResumeLayout(False)
		Me._fraGeneral_2.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.grpICSPreferences.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox3.ResumeLayout(False)
		Me._vsePracPref_32.ResumeLayout(False)
		Me._fraReports_2.ResumeLayout(False)
		Me._fraReports_3.ResumeLayout(False)
		Me.fraFormLabeltemplates.ResumeLayout(False)
		Me.grpICSPatientPortalOptions.ResumeLayout(False)
		Me._vsePracPref_33.ResumeLayout(False)
		Me.grpTaxRateCharges.ResumeLayout(False)
		Me.fraLibDefaults.ResumeLayout(False)
		Me._vsePracPref_18.ResumeLayout(False)
		Me._fraERA_1.ResumeLayout(False)
		Me._vsePracPref_17.ResumeLayout(False)
		Me._vsePracPref_16.ResumeLayout(False)
		Me._vsePracPref_15.ResumeLayout(False)
		Me._vsePracPref_14.ResumeLayout(False)
		Me._fraFeeTicket_4.ResumeLayout(False)
		Me._fraFeeTicket_3.ResumeLayout(False)
		Me._fraAlerts_1.ResumeLayout(False)
		Me._fraAlerts_0.ResumeLayout(False)
		Me._vsePracPref_12.ResumeLayout(False)
		Me._vsePracPref_19.ResumeLayout(False)
		Me._fraGeneral_4.ResumeLayout(False)
		Me._fraGeneral_5.ResumeLayout(False)
		Me._vsePracPref_20.ResumeLayout(False)
		Me._vsePracPref_34.ResumeLayout(False)
		Me._vsePracPref_35.ResumeLayout(False)
		Me._vsePracPref_36.ResumeLayout(False)
		Me.grpRTS.ResumeLayout(False)
		Me.grpOMLab.ResumeLayout(False)
		Me.grpVISPrintMode.ResumeLayout(False)
		Me.grpOMCDCSchedule.ResumeLayout(False)
		Me.grpAuthAlert.ResumeLayout(False)
		Me.grpOMVaccineFavorites.ResumeLayout(False)
		Me.grpICSFilingOptions.ResumeLayout(False)
		Me.pnlResources.ResumeLayout(False)
		Me.grpOMCommon.ResumeLayout(False)
		Me.grpOMReports.ResumeLayout(False)
		Me.grpAdvancePatientResp.ResumeLayout(False)
		Me._vsePracPref_37.ResumeLayout(False)
		Me.grpOMFluSeason.ResumeLayout(False)
		Me.grpOMAutoRelease.ResumeLayout(False)
		Me._vsePracPref_38.ResumeLayout(False)
		Me.grpBoxNotification.ResumeLayout(False)
		Me._fraFeeTicket_2.ResumeLayout(False)
		Me._fraFeeTicket_0.ResumeLayout(False)
		Me._fraFeeTicket_1.ResumeLayout(False)
		Me._vsePracPref_13.ResumeLayout(False)
		Me._fraGeneral_0.ResumeLayout(False)
		Me._vsePracPref_0.ResumeLayout(False)
		Me.fraEventSims.ResumeLayout(False)
		Me.fraMedRecNbr.ResumeLayout(False)
		Me.fraChart.ResumeLayout(False)
		Me._vsePracPref_1.ResumeLayout(False)
		Me._fraApptSched_5.ResumeLayout(False)
		Me._fraApptSched_4.ResumeLayout(False)
		Me._fraApptSched_3.ResumeLayout(False)
		Me._fraApptSched_2.ResumeLayout(False)
		Me._vsePracPref_2.ResumeLayout(False)
		Me.fraStatementCounter.ResumeLayout(False)
		Me.fraStmtDays.ResumeLayout(False)
		Me._fraStmtBreak_1.ResumeLayout(False)
		Me._vsePracPref_3.ResumeLayout(False)
		Me._vsePracPref_8.ResumeLayout(False)
		Me._fraBud0.ResumeLayout(False)
		Me.fraBudgetLetters.ResumeLayout(False)
		Me._vsePracPref_6.ResumeLayout(False)
		Me.fraIBMode.ResumeLayout(False)
		Me._vsePracPref_5.ResumeLayout(False)
		Me._vsePracPref_4.ResumeLayout(False)
		Me.fraHeaderOptions.ResumeLayout(False)
		Me.fraStandardHeader.ResumeLayout(False)
		Me._vsePracPref_7.ResumeLayout(False)
		Me.fraEncTypes.ResumeLayout(False)
		Me._vsePracPref_23.ResumeLayout(False)
		Me.fralSIMMaint.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
#End Region

End Class
