Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.MainApplication.Common

''' <summary>
''' The ComClass attribute exposes this class to COM under the three GUIDs below, and
''' ComDefaultInterface makes INGEPMCShared the interface a COM client gets by default. A call made
''' through that interface runs the matching method in the "INGEPMCShared Implementation" region,
''' whose name ends in "1". It does not run the same-named public method in the "Methods" region.
''' Shared members are never exposed to COM, so MMLicense, MMMisc, MMODBC, MMPlaybook, MMSecurity,
''' MMEventsSettings and MainForm can be used only from .NET code in the same process.
''' </summary>
<ComClass(MITAREXShared.ClassId, MITAREXShared.InterfaceId, MITAREXShared.EventsId), Runtime.InteropServices.ComDefaultInterface(GetType(INGEPMCShared))> _
Public Class MITAREXShared
    Implements INGEPMCShared

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "8B18F472-8EDD-4D2F-BE34-BE28A255E7EC"
    Public Const InterfaceId As String = "B58C1FD1-99A4-4573-8511-22A43599CE74"
    Public Const EventsId As String = "06B5C1E0-48D4-46AA-809C-7C58647EBCBB"
#End Region

#Region "Constants"
    ''' <summary>
    ''' These are Public Const values, so the compiler copies each number into every assembly that
    ''' uses it. Changing one here affects a caller only after that caller is rebuilt.
    ''' VERT_CTRL_SPACE is also the default for iSpace in PlaceBelowControl, and an optional default
    ''' is likewise fixed into each call site at the caller's compile time. A caller that omits
    ''' iSpace keeps getting 5 until it is recompiled.
    ''' </summary>
    Public Const VERT_CTRL_SPACE As Short = 5
    Public Const VERT_LBL_SPACE As Short = 1
    Public Const VERT_CMD_SPACE As Short = 8
    Public Const HORZ_CTRL_SPACE As Short = 6
    ''' <summary>
    ''' This is the only negative spacing. In Windows Forms the Top coordinate grows downward, so
    ''' adding -10 to a position moves the item 10 units up instead of leaving a gap. Making the
    ''' value positive reverses that direction. Its horizontal partner, HORZ_IMG_BOLT_SPACE, is
    ''' positive 5.
    ''' </summary>
    Public Const VERT_IMG_BOLT_SPACE As Short = -10
    Public Const HORZ_IMG_BOLT_SPACE As Short = 5
    Public Const IMG_BOLT_OFFSETX As Short = 20
    Public Const IMG_BOLT_OFFSETY As Short = 10
    Public Const EMPTY_DATE As String = "__/__/____"
    Public Const EMPTY_SSN As String = "___-__-____"
    Public Const BTN_HEIGHT As Short = 27
    Public Const BTN_SHORT_WIDTH As Short = 55
    Public Const BTN_WIDTH As Short = 75

    ''' <summary>
    ''' Because this field is Shared, one value is seen by every instance and every caller in the
    ''' process. It has no initializer, so it starts at 0. Nothing in this class assigns it, so its
    ''' value depends entirely on outside writers, and two forms laid out in turn see each other's
    ''' last value unless it is reset.
    ''' </summary>
    Public Shared glMaxControlTop As Integer
#End Region


#Region "Public Properties"

    ' ********************************************************************************
    '   Properties: MMLicense
    '      Summary: This public property is used to gain access to the
    '               License property in the Common module.
    ' ********************************************************************************
    Public Shared Property MMLicense() As GalraNo.[Shared].Licensing.License.ZENREROLicense
        Get
            ' MMLicense and the five properties below only forward to fields in modCommon, and
            ' create or load nothing themselves. A read before anything has set the field returns
            ' Nothing. Because the storage sits in modCommon, a value set here and a value set
            ' directly in modCommon are the same value.
            Return modCommon.gcLicense
        End Get
        Set(value As GalraNo.[Shared].Licensing.License.ZENREROLicense)
            ' The assignment replaces the single module-level reference seen by every caller in
            ' the process, with no null check. Setting Nothing here makes later readers of
            ' modCommon.gcLicense get Nothing as well.
            modCommon.gcLicense = value
        End Set
    End Property


    ' ********************************************************************************
    '   Properties: MMMisc
    '      Summary: This public property is used to gain access to the
    '               Misc property in the Common module.
    ' ********************************************************************************
    Public Shared Property MMMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        Get
            Return modCommon.gcMisc
        End Get
        Set(value As GalraNo.Epm.Components.Misc.MITAREXMisc)
            modCommon.gcMisc = value
        End Set
    End Property


    ' ********************************************************************************
    '   Properties: MMODBC
    '      Summary: This public property is used to gain access to the
    '               ODBC property in the Common module.
    ' ********************************************************************************
    Public Shared Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Get
            Return modCommon.gcODBC
        End Get
        Set(value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            modCommon.gcODBC = value
        End Set
    End Property


    ' ********************************************************************************
    '   Properties: MMPlaybook
    '      Summary: This public property is used to gain access to the
    '               PlayBook property in the Common module.
    ' ********************************************************************************
    Public Shared Property MMPlaybook() As GalraNo.Epm.Components.Playbook.MITAREXPlayBook
        Get
            Return modCommon.gcPlayBook
        End Get
        Set(value As GalraNo.Epm.Components.Playbook.MITAREXPlayBook)

            modCommon.gcPlayBook = value
        End Set
    End Property

    ' ********************************************************************************
    '   Properties: MMSecurity
    '      Summary: This public property is used to gain access to the
    '               Security property in the Common module.
    ' ********************************************************************************
    Public Shared Property MMSecurity() As GalraNo.Epm.Components.Security.MITAREXSecurity
        Get
            Return modCommon.gcSecurity
        End Get
        Set(value As GalraNo.Epm.Components.Security.MITAREXSecurity)
            modCommon.gcSecurity = value
        End Set
    End Property


    ' ********************************************************************************
    '   Properties: MMEventsSettings
    '      Summary: This public property is used to gain access to the
    '               EventSettings property in the Common module.
    ' ********************************************************************************
    Public Shared Property MMEventsSettings() As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings
        Get
            Return modCommon.gcEventSettings
        End Get
        Set(value As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings)
            modCommon.gcEventSettings = value
        End Set
    End Property

#End Region

#Region "Methods"

    ' ********************************************************************************
    '   Property: MainForm
    '  Purpose: Return the main forms handle
    '    Calls: None
    ' ********************************************************************************
    Public Shared Property MainForm() As Windows.Forms.Form
        Get
            ' The getter hands back the stored Form reference itself, not a copy. Closing or
            ' disposing the form through this reference affects every other holder of it. If
            ' nothing has been assigned yet, the result is Nothing.
            Return mfrmMain
        End Get
        Set(ByVal value As Windows.Forms.Form)
            ' MainForm is Shared, so the backing field is process-wide and the last assignment
            ' replaces the form for every reader. The setter does not reject Nothing or a disposed
            ' form.
            mfrmMain = value

        End Set
    End Property


    ' ********************************************************************************
    '   Method: MMRptPersonEmployers
    '  Purpose: Launch person employers report.
    ' ********************************************************************************
    Public Sub MMRptPersonEmployers(Optional ByRef sMode As String = "", _
                           Optional ByRef sSource2ID As String = Nothing, _
                           Optional ByRef sSource3ID As String = Nothing)
        modReportListings.MMRptPersonEmployers(sMode, sSource2ID, sSource3ID)

    End Sub


    ' ********************************************************************************
    '   Method: MMRptInsuranceAgingAnalysis
    '  Purpose: Launch the A/R Insurance Aging Analysis report.
    ' ********************************************************************************
    Public Sub MMRptInsuranceAgingAnalysis()
        modReportListings.MMRptInsuranceAgingAnalysis()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptBalancing
    '  Purpose: Launch the balancing report.
    ' ********************************************************************************
    Public Sub MMRptBalancing()
        modReportListings.MMRptBalancing()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAgingCategories
    '  Purpose: Launch the aging categories report.
    ' ********************************************************************************
    Public Sub MMRptAgingCategories()
        modReportListings.MMRptAgingCategories()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptARPeriodSummary
    '  Purpose: Launch the A/R Period Summary Report.
    ' ********************************************************************************
    Public Sub MMRptARPeriodSummary(ByRef bPrimPayer As Boolean)
        modReportListings.MMRptARPeriodSummary(bPrimPayer:=bPrimPayer, bEncRateMode:=Nothing)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptCollectionReceivable
    '  Purpose: Launch the A/R Collection Receivable Report
    ' ********************************************************************************
    Public Sub MMRptCollectionReceivable(ByRef bPrimPayer As Boolean, ByRef sReportName As String)
        modReportListings.MMRptCollectionReceivable(bPrimPayer, sReportName)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptProviderProdRVU
    '  Purpose: Launch the Provider Productivity RVU Report
    ' ********************************************************************************
    Public Sub MMRptProviderProdRVU()
        modReportListings.MMRptProviderProdRVU()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAccountSummary
    '  Purpose: Launch the Account Summary report.
    ' ********************************************************************************
    Public Sub MMRptAccountSummary()
        modReportListings.MMRptAccountSummary()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptATBFinAgingCategoriesByEncounter
    '  Purpose: Launch the A/R Financial Aging Categories by Encounter report.
    ' ********************************************************************************
    Public Sub MMRptATBFinAgingCategoriesByEncounter()
        modReportListings.MMRptATBFinAgingCategoriesByEncounter()

    End Sub


    ' ********************************************************************************
    '   Method: MMRptKeptAppointments
    '  Purpose: Launch the Kepts appointment report
    ' ********************************************************************************
    Public Sub MMRptKeptAppointments()
        modReportListings.MMRptKeptAppointments()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptProviderGroupList
    '  Purpose: Launch the Provider Group report.
    ' ********************************************************************************
    Public Sub MMRptProviderGroupList()
        modReportListings.MMRptProviderGroupList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptProviderList
    '  Purpose: Launch the Provider List report.
    ' ********************************************************************************
    Public Sub MMRptProviderList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptProviderUpinList
    '  Purpose: Launch the Provider Upin List report.
    ' ********************************************************************************
    Public Sub MMRptProviderUpinList()
        modReportListings.MMRptProviderUpinList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptResourceList
    '  Purpose: Launch the Resource list report.
    ' ********************************************************************************
    Public Sub MMRptResourceList()
        modReportListings.MMRptResourceList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptEventList
    '  Purpose: Launch the Event list report.
    ' ********************************************************************************
    Public Sub MMRptEventList()
        modReportListings.MMRptEventList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptCategoryList
    '  Purpose: Launch the Category list report.
    ' ********************************************************************************
    Public Sub MMRptCategoryList()
        modReportListings.MMRptCategoryList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPatientChartDemo
    '  Purpose: Launch the patient chart demo report
    '   Inputs: sValue - text id to lookup report parameters
    ' ********************************************************************************
    Public Sub MMRptPatientChartDemo(Optional ByRef sValue As String = "")
        modReportListings.MMRptPatientChartDemo(sValue)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDailyApptList
    '  Purpose: Launch the Daily Appointment list report.
    ' ********************************************************************************
    Public Sub MMRptDailyApptList()
        modReportListings.MMRptDailyApptList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAdjustments
    '  Purpose: Launch the Adjustments assessed by Payer report.
    ' ********************************************************************************
    Public Sub MMRptAdjustments()
        modReportListings.MMRptAdjustments()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAdjustmentsPrimaryPayer
    '  Purpose: Launch the Adjustments with Primary Payer report.
    ' ********************************************************************************
    Public Sub MMRptAdjustmentsPrimaryPayer()
        modReportListings.MMRptAdjustmentsPrimaryPayer()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptRefundsPrimaryPayer
    '  Purpose: Launch the refunds with primary payer report
    ' ********************************************************************************
    Public Sub MMRptRefundsPrimaryPayer()
        modReportListings.MMRptRefundsPrimaryPayer()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPaymentsPrimaryPayer
    '  Purpose: Launch the payments with primary payer report
    ' ********************************************************************************
    Public Sub MMRptPaymentsPrimaryPayer()
        modReportListings.MMRptPaymentsPrimaryPayer()

    End Sub


    ' ********************************************************************************
    '   Method: MMRptEligReferral
    '  Purpose: Launch the Eligibility Referral report.
    ' ********************************************************************************
    Public Sub MMRptEligReferral()
        modReportListings.MMRptEligReferral()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPayments
    '  Purpose: Launch the Payments assessed by Payer report.
    ' ********************************************************************************
    Public Sub MMRptPayments()
        modReportListings.MMRptPayments()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAdjustmentsWithLnItmRsnCd
    '  Purpose: Launch the Adjustments with Line Item Reason Code report.
    ' ********************************************************************************
    Public Sub MMRptAdjustmentsWithLnItmRsnCd()
        modReportListings.MMRptAdjustmentsWithLnItmRsnCd()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAdjustmentsWithTransRsnCd
    '  Purpose: Launch the Adjustments with Transaction Reason Code report.
    ' ********************************************************************************
    Public Sub MMRptAdjustmentsWithTransRsnCd()
        modReportListings.MMRptAdjustmentsWithTransRsnCd()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPaymentsWithLnItmRsnCd
    '  Purpose: Launch the Payments with Line Item Reason Code report.
    ' ********************************************************************************
    Public Sub MMRptPaymentsWithLnItmRsnCd()
        modReportListings.MMRptPaymentsWithLnItmRsnCd()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPaymentsWithTransRsnCd
    '  Purpose: Launch the Payments with Transaction Reason Code report.
    ' ********************************************************************************
    Public Sub MMRptPaymentsWithTransRsnCd()
        modReportListings.MMRptPaymentsWithTransRsnCd()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptRefundsWithLnItmRsnCd
    '  Purpose: Launch the Refunds with Line Item Reason Code report.
    ' ********************************************************************************
    Public Sub MMRptRefundsWithLnItmRsnCd()
        modReportListings.MMRptRefundsWithLnItmRsnCd()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptRefundsWithTransRsnCd
    '  Purpose: Launch the Refunds with Transaction Reason Code report.
    ' ********************************************************************************
    Public Sub MMRptRefundsWithTransRsnCd()
        modReportListings.MMRptRefundsWithTransRsnCd()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptRefunds
    '  Purpose: Launch the Refunds assessed by Payer report.
    ' ********************************************************************************
    Public Sub MMRptRefunds()
        modReportListings.MMRptRefunds()

    End Sub


    ' ********************************************************************************
    '   Method: MMRptCharges
    '  Purpose: Launch the Charges assessed by Payer report.
    ' ********************************************************************************
    Public Sub MMRptCharges()
        modReportListings.MMRptCharges()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptContractualAnalysis
    '  Purpose: Launch the Contractual Analysis report.
    ' ********************************************************************************
    Public Sub MMRptContractualAnalysis()
        modReportListings.MMRptContractualAnalysis()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptMonthlySIMAmountTransactions
    '  Purpose: Launch the Monthly SIM Amount Transaction report.
    ' ********************************************************************************
    Public Sub MMRptMonthlySIMAmountTransactions()
        modReportListings.MMRptMonthlySIMAmountTransactions(sValue:="Service Item Summary With Extended Amt And Transactions")

    End Sub

    ' ********************************************************************************
    '   Method: MMRptMonthlySIMTransactionsSource
    '  Purpose: Launch the Monthly SIM Transation by Source report.
    ' ********************************************************************************
    Public Sub MMRptMonthlySIMTransactionsSource()
        modReportListings.MMRptMonthlySIMTransactionsSource()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptMonthlyTransDetail
    '  Purpose: Launch the Monthly Transaction Detail report.
    ' ********************************************************************************
    Public Sub MMRptMonthlyTransDetail()
        modReportListings.MMRptMonthlyTransDetail()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptMonthlyTransDetailPrimaryPayer
    '  Purpose: Launch the Monthly Transaction Detail with Primary Payer report.
    ' ********************************************************************************
    Public Sub MMRptMonthlyTransDetailPrimaryPayer()
        modReportListings.MMRptMonthlyTransDetailPrimaryPayer()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptMonthlyTransSummary
    '  Purpose: Launch the Monthly Transaction Summary report.
    ' ********************************************************************************
    Public Sub MMRptMonthlyTransSummary()
        modReportListings.MMRptMonthlyTransSummary()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptActivityDetail
    '  Purpose: Launch the Activity Detail report.
    ' ********************************************************************************
    Public Sub MMRptActivityDetail()
        modReportListings.MMRptActivityDetail()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptMonthlyTransSummaryPrimaryPayer
    '  Purpose: Launch the Monthly Transactions Summary report.
    ' ********************************************************************************
    Public Sub MMRptMonthlyTransSummaryPrimaryPayer()
        modReportListings.MMRptMonthlyTransSummaryPrimaryPayer()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptStatementLateFee
    '  Purpose: Launch the statement late fee report.
    ' ********************************************************************************
    Public Sub MMRptStatementLateFee( _
    ByRef sPrint As String, _
    ByRef sLateFeePercInd As String, _
    ByRef sAmt As String, _
    ByRef sLateFeePercVal As String, _
    ByRef sTempTableName As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        modReportListings.MMRptStatementLateFee(sPrint, sLateFeePercInd, sAmt, sLateFeePercVal, sTempTableName, oBBPReportSettings)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptStatementRun
    '  Purpose: Launch the statement run report.
    ' ********************************************************************************
    Public Sub MMRptStatementRun(ByRef sBreak As String, _
    ByRef sPrint As String, _
    ByRef sCredit As String, _
    ByRef sDatesUpdated As String, _
    ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        modReportListings.MMRptStatementRun(sBreak, sPrint, sCredit, sDatesUpdated, sTempTable, oBBPReportSettings)

    End Sub


    ' ********************************************************************************
    '   Method: MMRptBudgetStatementRun
    '  Purpose: Launch the budget statement run report.
    ' ********************************************************************************
    Public Sub MMRptBudgetStatementRun(ByVal sDatesUpdated As String, ByVal sTempTable As String, Optional ByVal oBBPReportSettings As NGCBBPReportSettings = Nothing)
        modReportListings.MMRptBudgetStatementRun(sDatesUpdated, sTempTable, oBBPReportSettings)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptStatAnalysisAppt
    '  Purpose: Launch the statistical analysis of appointments report.
    ' ********************************************************************************
    Public Sub MMRptStatAnalysisAppt()
        modReportListings.MMRptStatAnalysisAppt()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptTasks
    '  Purpose: Launch the task list report.
    ' ********************************************************************************
    Public Sub MMRptTasks()
        modReportListings.MMRptTasks(sValue:="Tasks")

    End Sub

    ' ********************************************************************************
    '   Method: MMRptTaskAnalysis
    '  Purpose: Launch the task analysis report
    ' ********************************************************************************
    Public Sub MMRptTaskAnalysis()
        modReportListings.MMRptTaskAnalysis()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDowntime
    '  Purpose: Launch the Downtime report.
    ' ********************************************************************************
    Public Sub MMRptDowntime()
        modReportListings.MMRptDowntime()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDupHINs
    '  Purpose: Launch the duplicate holding of health insurance numbers report.
    ' ********************************************************************************
    Public Sub MMRptDupHINs()
        modReportListings.MMRptDupHINs()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDailyBalance
    '  Purpose: Launch the daily balance report.
    ' ********************************************************************************
    Public Sub MMRptDailyBalance()
        modReportListings.MMRptDailyBalance()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptMonthlyDeposit
    '  Purpose: Launch the monthly deposit report.
    ' ********************************************************************************
    Public Sub MMRptMonthlyDeposit()
        modReportListings.MMRptMonthlyDeposit()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptRoleListing
    '  Purpose: Launch the Role listing report.
    ' ********************************************************************************
    Public Sub MMRptRoleListing()
        modReportListings.MMRptRoleListing()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptGroupList
    '  Purpose: Launch the Group listing report.
    ' ********************************************************************************
    Public Sub MMRptGroupList()
        modReportListings.MMRptGroupList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptUserList
    '  Purpose: Launch the User listing report.
    ' ********************************************************************************
    Public Sub MMRptUserList()
        modReportListings.MMRptUserList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptProvLicense
    '  Purpose: Launch the provider listing report.
    ' ********************************************************************************
    Public Sub MMRptProvLicense()
        modReportListings.MMRptProvLicense()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptSlidingFeeMstr
    '  Purpose: Launch the Sliding Fee Schedule report.
    ' ********************************************************************************
    Public Sub MMRptSlidingFeeMstr()
        modReportListings.MMRptSlidingFeeMstr()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptEMRManualChargeProcessingHistory
    '  Purpose: Launch the EMR Manual Charge Processing History report.
    ' ********************************************************************************
    Public Sub MMRptEMRManualChargeProcessingHistory()
        modReportListings.MMRptEMRManualChargeProcessingHistory()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptExtManualChargeProcessingPending
    '  Purpose: Launch the Manual Charge Processing Pending report.
    ' ********************************************************************************
    Public Sub MMRptExtManualChargeProcessingPending()
        modReportListings.MMRptExtManualChargeProcessingPending()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptExtManualChargeProcessingHistory
    '  Purpose: Launch the Manual Charge Processing History report.
    ' ********************************************************************************
    Public Sub MMRptExtManualChargeProcessingHistory()
        modReportListings.MMRptExtManualChargeProcessingHistory()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptEMRManualChargeProcessingPending
    '  Purpose: Launch the Manual Charge Processing Pending report.
    ' ********************************************************************************
    Public Sub MMRptEMRManualChargeProcessingPending()
        modReportListings.MMRptEMRManualChargeProcessingPending()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAlerts
    '  Purpose: Launch the Alerts report.
    ' ********************************************************************************
    Public Sub MMRptAlerts()
        modReportListings.MMRptAlerts()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAuthorizations
    '  Purpose: Launch the Authorizations report.
    ' ********************************************************************************
    Public Sub MMRptAuthorizations()
        modReportListings.MMRptAuthorizations()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptContractList
    '  Purpose: Launch the Contract list report.
    ' ********************************************************************************
    Public Sub MMRptContractList()
        modReportListings.MMRptContractList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptSubmitterProfile
    '  Purpose: Launch the submitter profile report.
    ' ********************************************************************************
    Public Sub MMRptSubmitterProfile()
        modReportListings.MMRptSubmitterProfile()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptClaimEditMstr
    '  Purpose: Launch the Claim Edit Master report.
    ' ********************************************************************************
    Public Sub MMRptClaimEditMstr()
        modReportListings.MMRptClaimEditMstr()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDunningMsgMst
    '  Purpose: Launch the Dunning Message Master report.
    ' ********************************************************************************
    Public Sub MMRptDunningMsgMst()
        modReportListings.MMRptDunningMsgMst()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptWaitListSys
    '  Purpose: Launch the wait list report.
    '   Inputs: sTempTable - temp table to load
    ' ********************************************************************************
    Public Sub MMRptWaitListSys(ByRef sTempTable As String)
        modReportListings.MMRptWaitListSys(sTempTable)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptWaitListMstr
    '  Purpose: Launch the Wait List Master ( deleted ) report.
    ' ********************************************************************************
    Public Sub MMRptWaitListMstr()
        modReportListings.MMRptWaitListMstr()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptUnappliedTrans
    '  Purpose: Launch the Unapplied Transactions report.
    ' ********************************************************************************
    Public Sub MMRptUnappliedTrans()
        modReportListings.MMRptUnappliedTrans()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptSimList
    '  Purpose: Launch Contractual Library SIM list report.
    ' ********************************************************************************
    Public Sub MMRptSimList()
        modReportListings.MMRptSimList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptSIMPayer
    '  Purpose: Launch the Scheduling Information Module with Payer report.
    ' ********************************************************************************
    Public Sub MMRptSIMPayer()
        modReportListings.MMRptSIMPayer()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptSIMGroups
    '  Purpose: Launch the Scheduling Information Module Groups Report.
    ' ********************************************************************************
    Public Sub MMRptSIMGroups(ByRef sLibraryID As String)
        modReportListings.MMRptSIMGroups(sLibraryID)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptTaskWorkgroups
    '  Purpose: Launch the task-workgroup report.
    ' ********************************************************************************
    Public Sub MMRptTaskWorkgroups()
        modReportListings.MMRptTaskWorkgroups()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptLBCPTRVU
    '  Purpose: Launch the Contractual Library CPT/RVU report.
    ' ********************************************************************************
    Public Sub MMRptLBCPTRVU()
        modReportListings.MMRptLBCPTRVU()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptLBGPCI
    '  Purpose: Launch the Library GPCI report.
    ' ********************************************************************************
    Public Sub MMRptLBGPCI()
        modReportListings.MMRptLBGPCI()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptSIMExceptions
    '  Purpose: Launch the Contractual Library SIM Exceptions report
    '   Inputs:
    '           sLibraryID - Id of the library
    ' ********************************************************************************
    Public Sub MMRptSIMExceptions(ByRef sLibraryID As String)
        modReportListings.MMRptSIMExceptions(sLibraryID)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptContractExceptions
    '  Purpose: Launch the Contractual Library Contract Exceptions report
    '   Inputs:
    '           sLibraryID - Id of the library
    ' ********************************************************************************
    Public Sub MMRptContractExceptions(ByRef sLibraryID As String)
        modReportListings.MMRptContractExceptions(sLibraryID)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptSIMExceptionDetails
    '  Purpose: Launch the Contractual Library SIM Exceptions-Detail report
    '   Inputs:
    '           sLibraryID - Id of the library
    ' ********************************************************************************
    Public Sub MMRptSIMExceptionDetails(ByRef sLibraryID As String)
        modReportListings.MMRptSIMExceptionDetails(sLibraryID)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptContractExceptionDetails
    '  Purpose: Launch the Contractual Library Contract Exceptions-Detail report
    '   Inputs:
    '           sLibraryID - Id of the library
    ' ********************************************************************************
    Public Sub MMRptContractExceptionDetails(ByRef sLibraryID As String)
        modReportListings.MMRptContractExceptionDetails(sLibraryID)

    End Sub


    ' ********************************************************************************
    '   Method: MMRptElectRemitList
    '  Purpose: Launch the Electronic Remittance List report.
    '   Inputs:
    '           sTitle - Name of the template
    ' ********************************************************************************
    Public Sub MMRptElectRemitList(ByRef sTitle As String, ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        modReportListings.MMRptElectRemitList(sTitle, sTempTable, oBBPReportSettings)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptElectRemit5010List
    '  Purpose: Launch the Electronic Remittance List report (5010).
    '   Inputs:
    '           sTitle - Name of the template
    ' ********************************************************************************

    Public Sub MMRptElectRemit5010List(ByRef sTitle As String, ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        modReportListings.MMRptElectRemit5010List(sTitle, sTempTable, oBBPReportSettings)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptElectRemitPatPay
    '  Purpose: Launch the Electronic Remittance Patient Payment report.
    '   Inputs:
    '           sTitle - Name of the template
    ' ********************************************************************************
    Public Sub MMRptElectRemitPatPay(ByRef sTitle As String, ByRef sTempTable As String)
        modReportListings.MMRptElectRemitPatPay(sTitle, sTempTable)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPracticeList
    '  Purpose: Launch the Practice list report.
    ' ********************************************************************************
    Public Sub MMRptPracticeList()
        modReportListings.MMRptPracticeList()

    End Sub


    ' ********************************************************************************
    '   Method: MMRptCollectionList
    '  Purpose: Launch the collection sets list report.
    ' ********************************************************************************
    Public Sub MMRptCollectionList()
        modReportListings.MMRptCollectionList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptClassificationList
    '  Purpose: Launch the classification list report.
    ' ********************************************************************************
    Public Sub MMRptClassificationList()
        modReportListings.MMRptClassificationList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptSigEvents
    '  Purpose: Launch the Signature/Event Data Report.
    ' ********************************************************************************
    Public Sub MMRptSigEvents(Optional ByRef sMode As String = "", _
                              Optional ByRef sSource2ID As String = Nothing, _
                              Optional ByRef sSource3ID As String = Nothing)
        modReportListings.MMRptSigEvents(sMode, sSource2ID, sSource3ID)

    End Sub


    ' ********************************************************************************
    '   Method: MMRptEventChainList
    '  Purpose: Launch the Event Chain List report.
    ' ********************************************************************************
    Public Sub MMRptEventChainList()
        modReportListings.MMRptEventChainList()

    End Sub


    ' ********************************************************************************
    '   Method: MMRptEncounters
    '  Purpose: Initiate cutting of the EPM encounters report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptEncounters(ByRef sTitle As String, ByRef sStatus As String, _
        ByRef yDateRange As Byte)
        modReportListings.MMRptEncounters(sTitle, sStatus, yDateRange)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptEncounterRates
    '  Purpose: Initiate cutting of the encounter rates report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptEncounterRates(ByRef yDateRange As Byte)
        modReportListings.MMRptEncounterRates(yDateRange)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptUB92PayerLocationInfo
    '  Purpose: Initiate cutting of the UB92 Payer Location Information report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptUB92PayerLocationInfo()
        modReportListings.MMRptUB92PayerLocationInfo()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptCodeTables
    '  Purpose: Initiate cutting of the requested code table report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptCodeTables(ByRef sTitle As String, ByRef sCodeTableName As String)
        modReportListings.MMRptCodeTables(sTitle, sCodeTableName)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptMasterLists
    '  Purpose: Initiate cutting of the requested master list report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptMasterLists(ByRef sTitle As String, ByRef sMasterListName As String)
        modReportListings.MMRptMasterLists(sTitle, sMasterListName)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAgencyMst
    '  Purpose: Initiate cutting of the Agency Master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptAgencyMst()
        modReportListings.MMRptAgencyMst()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptEnterprise
    '  Purpose: Initiate cutting of the Enterprise report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptEnterprise()
        modReportListings.MMRptEnterprise()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptFormat
    '  Purpose: Initiate cutting of the Format report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptFormat()
        modReportListings.MMRptFormat()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptModifier
    '  Purpose: Initiate cutting of the Modifier report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptModifier()
        modReportListings.MMRptModifier()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptSIG
    '  Purpose: Initiate cutting of the SIG report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptSIG()
        modReportListings.MMRptSIG()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptUserImageDesc
    '  Purpose: Initiate cutting of the User Image report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptUserImageDesc(Optional ByRef bEMRReport As Boolean = True)
        modReportListings.MMRptUserImageDesc(bEMRReport)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptViewCategory
    '  Purpose: Initiate cutting of the View Category report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptViewCategory()
        modReportListings.MMRptViewCategory()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptRXUnits
    '  Purpose: Initiate cutting of the RX Units report.
    '    Calls: None
    ' ********************************************************************************

    Public Sub MMRptRXUnits()
        modReportListings.MMRptRXUnits()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptModifierCat
    '  Purpose: Initiate cutting of the Modifier/Category report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptModifierCat()
        modReportListings.MMRptModifierCat()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptModifierSrv
    '  Purpose: Initiate cutting of the Modifier/Service report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptModifierSrv()
        modReportListings.MMRptModifierSrv()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAllergyMst
    '  Purpose: Initiate cutting of the Allergy master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptAllergyMst()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAllergyReactionMst
    '  Purpose: Initiate cutting of the Allergy/Reaction master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptAllergyReactionMst()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptAutoFlowSequences
    '  Purpose: Initiate cutting of the auto flow sequences report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptAutoFlowSequences()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDefaultUserPrefsGeneral
    '  Purpose: Initiate cutting of the default user prefs general report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptDefaultUserPrefsGeneral(ByRef sMode As String)
        modReportListings.MMRptDefaultUserPrefsGeneral(sMode)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDefaultUserPrefsScheduling
    '  Purpose: Initiate cutting of the default user prefs scheduling report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptDefaultUserPrefsScheduling(ByRef sMode As String)
        modReportListings.MMRptDefaultUserPrefsScheduling(sMode)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDiagSeverityMst
    '  Purpose: Initiate cutting of the diagnosis severity report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptDiagSeverityMst()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDiagStatusMst
    '  Purpose: Initiate cutting of the diagnosis status report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptDiagStatusMst()
        modReportListings.MMRptDiagStatusMst()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptLabResultSequenceMst
    '  Purpose: Initiate cutting of the lab result sequence report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptLabResultSequenceMst()
        modReportListings.MMRptLabResultSequenceMst()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptMedicationMst
    '  Purpose: Initiate cutting of the medications report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptMedicationMst()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDocumentTypes
    '  Purpose: Initiate cutting of the Document Types report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptDocumentTypes()
        modReportListings.MMRptDocumentTypes()

    End Sub


    ' ********************************************************************************
    '   Method: MMRptRemoteScanning
    '  Purpose: Initiate cutting of the Remote Scanning report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptRemoteScanning()
        modReportListings.MMRptRemoteScanning()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptStorageLocations
    '  Purpose: Initiate cutting of the Storage Locations report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptStorageLocations()
        modReportListings.MMRptStorageLocations()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptScanTemplates
    '  Purpose: Initiate cutting of the Scan Templates report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptScanTemplates()
        modReportListings.MMRptScanTemplates()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptRemoteConnections
    '  Purpose: Initiate cutting of the Remote Connections report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptRemoteConnections()
        modReportListings.MMRptRemoteConnections()
    End Sub

    ' ********************************************************************************
    '   Method: MMRptWorkGroups
    '  Purpose: Initiate cutting of the Work Groups report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptWorkGroups()
        modReportListings.MMRptWorkGroups()
    End Sub

    ' ********************************************************************************
    '   Method: MMRptDocumentFields
    '  Purpose: Initiate cutting of the Document Fields report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptDocumentFields()
        modReportListings.MMRptDocumentFields()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptQuickIndex
    '  Purpose: Initiate cutting of the Quick Index report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptQuickIndex()
        modReportListings.MMRptQuickIndex()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptHotKeys
    '  Purpose: Initiate cutting of the Hot Keys report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptHotKeys()
        modReportListings.MMRptHotKeys()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptMedicationDiagMst
    '  Purpose: Initiate cutting of the Medication / Diagnosis Master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptMedicationDiagMst()
        modReportListings.MMRptMedicationDiagMst()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptMedicationPayerMst
    '  Purpose: Initiate cutting of the Medication Payer Master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptMedicationPayerMst()
        modReportListings.MMRptMedicationPayerMst()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptMedicationProviderMst
    '  Purpose: Initiate cutting of the Medication Provider Master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptMedicationProviderMst()
        modReportListings.MMRptMedicationProviderMst()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptLabTestGroupMst
    '  Purpose: Initiate cutting of the Lab Test Group Master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptLabTestGroupMst()
        modReportListings.MMRptLabTestGroupMst()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptLabTestMst
    '  Purpose: Initiate cutting of the Lab Test Master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptLabTestMst()
        modReportListings.MMRptLabTestMst()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptICDCategoryMst
    '  Purpose: Initiate cutting of the ICDCM / ICD10CM Category Master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptICDCategoryMst()
        modReportListings.MMRptICDCategoryMst()
    End Sub

    ' ********************************************************************************
    '   Method: MMRptLabResultNotifyMst
    '  Purpose: Initiate cutting of the Lab Result Notifications master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptLabResultNotifyMst()
        modReportListings.MMRptLabResultNotifyMst()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptLabComponentMst
    '  Purpose: Initiate cutting of the Lab Component Master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptLabComponentMst()
        modReportListings.MMRptLabComponentMst()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptPharmacyMst
    '  Purpose: Initiate cutting of the Pharmacy Master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptPharmacyMst()
        modReportListings.MMRptPharmacyMst()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptTaxonomyMst
    '  Purpose: Initiate cutting of the Provider Taxonomies Master report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptTaxonomyMst()
        modReportListings.MMRptTaxonomyMst()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptAddressChange
    '  Purpose: Initiate printing of the address change report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptAddressChange(ByRef sRunInfo As String)
        modReportListings.MMRptAddressChange(sRunInfo)
    End Sub


    ' ********************************************************************************
    '   Method: MMRptTaskTypeMst
    '  Purpose: This function prints the task type master list at present.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptTaskTypeMst()
        modReportListings.MMRptTaskTypeMst()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptException
    '  Purpose: This routine launches the Exception Report
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptException(ByRef sTempTableName As String, _
        Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        modReportListings.MMRptException(sTempTableName, oBBPReportSettings)

    End Sub


    ' ********************************************************************************
    '   Method: MMRptCPT4Mst
    '  Purpose: Initiate cutting of the CPT-4 master report according to cut
    '           and cut criteria.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptCPT4Mst(ByRef sSortByDesc As String)
        modReportListings.MMRptCPT4Mst(sSortByDesc)

    End Sub


    ' ********************************************************************************
    '   Method: MMRptICD9CMMst
    '  Purpose: Initiate cutting of the ICD-9-CM master report according to cut
    '           and cut criteria.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptICD9CMMst(ByRef sSortByDesc As String)
        modReportListings.MMRptICD9CMMst(sSortByDesc)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDiagnosis
    '  Purpose: Initiate cutting of the Diagnosis report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptDiagnosis()
        modReportListings.MMRptDiagnosis(sOption:=Nothing)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptReasonCode
    '  Purpose: Initiate cutting of the Reason Code report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptReasonCode()
        modReportListings.MMRptReasonCode()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPlaceOfService
    '  Purpose: Initiate cutting of the Place of Service report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptPlaceOfService()
        modReportListings.MMRptPlaceOfService()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptTypeOfService
    '  Purpose: Initiate cutting of the Type of Service report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptTypeOfService()
        modReportListings.MMRptTypeOfService()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptClaimPrinting
    '  Purpose: Initiate cutting of the Claim Printing report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptClaimPrinting()
        modReportListings.MMRptClaimPrinting()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptEmployer
    '  Purpose: Initiate cutting of the Employer report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptEmployer()
        modReportListings.MMRptEmployer()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptLocation
    '  Purpose: Initiate cutting of the Location report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptLocation()
        modReportListings.MMRptLocation()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptGroup
    '  Purpose: Initiate cutting of the Group report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptGroup()
        modReportListings.MMRptGroup()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptReportType
    '  Purpose: Initiate cutting of the Report Type report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptReportType()
        modReportListings.MMRptReportType()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptTransCodes
    '  Purpose: Initiate cutting of the Transaction Code report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptTransCodes()
        modReportListings.MMRptTransCodes()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptZip
    '  Purpose: Initiate cutting of the Zip report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptZip()
        modReportListings.MMRptZip()

    End Sub


    ' ********************************************************************************
    '   Method: MMRptElectronicSend
    '  Purpose: Initiate cutting of the electronic send report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptElectronicSend(ByVal sTitle As String, ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        modReportListings.MMRptElectronicSend(sTitle, sTempTable, oBBPReportSettings)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptBatchPosting
    '  Purpose: Launch the Batch Posting report.
    ' ********************************************************************************
    Public Sub MMRptBatchPosting(ByRef sBatchNbr As String, ByRef sBatchDate As String, _
    ByRef sSubBatchNbr As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        modReportListings.MMRptBatchPosting(sBatchNbr:=sBatchNbr, sBatchDate:=sBatchDate, sSubBatchNbr:=sSubBatchNbr, bEntGrouping:=Nothing, oBBPReportSettings:=oBBPReportSettings)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptChargeBalance
    '  Purpose: Launch the charge balance report.
    ' ********************************************************************************
    Public Sub MMRptChargeBalance()
        modReportListings.MMRptChargeBalance()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptInsuranceSummary
    '  Purpose: Initiate cutting of the A/R Period Summary report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptInsuranceSummary()
        modReportListings.MMRptInsuranceSummary()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptClaimProdStatus
    '  Purpose: Launch the claim status report.
    ' ********************************************************************************
    Public Sub MMRptClaimProdStatus(ByRef sTmpTbl As String, ByRef sMode As String, ByRef bClaimInMemory As Boolean, Optional ByRef bAutoFlow As Boolean = False, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing, Optional ByRef sButtonType As String = Nothing)
        modReportListings.MMRptClaimProdStatus(sTmpTbl:=sTmpTbl, sMode:=sMode, bClaimInMemory:=bClaimInMemory, bAutoFlow:=bAutoFlow, oBBPReportSettings:=oBBPReportSettings, sButtonType:=sButtonType)

    End Sub


    ' ********************************************************************************
    '   Method: MMRptOutsource
    '  Purpose: Launch the outsource report
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptOutsource(ByRef sTmpTbl As String)
        modReportListings.MMRptOutsource(sTmpTbl)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptTransValidate
    '  Purpose: This rotuine launches the Transaction Validation Report
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptTransValidate()
        modReportListings.MMRptTransValidate()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptInsuranceDetail
    '  Purpose: Launch the insurance detail report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptInsuranceDetail()
        modReportListings.MMRptInsuranceDetail()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDataIntegrity
    '  Purpose: Launch the data integrity report.
    ' ********************************************************************************
    Public Sub MMRptDataIntegrity(ByRef sTitle As String)
        modReportListings.MMRptDataIntegrity(sTitle)

    End Sub


    ''' <summary>
    ''' This public method is reached only through the class type. A call through INGEPMCShared runs
    ''' MMRptManagedCare1 instead, which hands on to the same listing.
    ''' </summary>
    Public Sub MMRptManagedCare()
        modReportListings.MMRptManagedCare()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptClaimsMediaType
    '  Purpose: This rotuine launches the Claims Media Type Report
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptClaimsMediaType()
        modReportListings.MMRptClaimsMediaType()

    End Sub


    ' ********************************************************************************
    '   Method: MMRptPreList
    '  Purpose: Launch the preregistration list report.
    ' ********************************************************************************
    Public Sub MMRptPreList(ByRef sEffDate As String, ByRef sAgency As String)
        modReportListings.MMRptPreList(sEffDate:=sEffDate, sAgency:=sAgency)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptTransactionOverride
    '  Purpose: Launch the transaction override report.
    ' ********************************************************************************
    Public Sub MMRptTransactionOverride(ByRef sTransTmpTbl As String)
        modReportListings.MMRptTransactionOverride(sTransTmpTbl)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPayerWithContractInfo
    '  Purpose: Launch the Payer with Contractual Information report.
    ' ********************************************************************************
    Public Sub MMRptPayerWithContractInfo()
        modReportListings.MMRptPayerWithContractInfo()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPayerList
    '  Purpose: Launch the Payer List report.
    ' ********************************************************************************
    Public Sub MMRptPayerList()
        modReportListings.MMRptPayerList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPersonPayerList
    '  Purpose: Launch the Person Payer List report.
    ' ********************************************************************************
    Public Sub MMRptPersonPayerList()
        modReportListings.MMRptPersonPayerList()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPatientInsurance
    '  Purpose: Launch the Patient Active Insurance report.
    ' ********************************************************************************
    Public Sub MMRptPatientInsurance()
        modReportListings.MMRptPatientInsurance()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPatientRecall
    '  Purpose: Launch the Patient Recall report.
    ' ********************************************************************************
    Public Sub MMRptPatientRecall()
        modReportListings.MMRptPatientRecall()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptDocuscanSummary
    '  Purpose: Launch the Patient Admission Worklist Summary report.
    ' ********************************************************************************
    Public Sub MMRptDocuscanSummary()
        modReportListings.MMRptDocuscanSummary()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptRecallPlanMstr
    '  Purpose: Launch the Recall Plan Master report.
    ' ********************************************************************************
    Public Sub MMRptRecallPlanMstr()
        modReportListings.MMRptRecallPlanMstr()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptRevenueCodes
    '  Purpose: Launch the Revenue Codes report.
    ' ********************************************************************************
    Public Sub MMRptRevenueCodes()
        modReportListings.MMRptRevenueCodes()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptMarketPlans
    '  Purpose: Launch the Marketplaces Plans report.
    ' ********************************************************************************
    Public Sub MMRptMarketPlans()
        modReportListings.MMRptMarketPlans()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPatientStatus
    '  Purpose: Launch the patient status (Pre-admission, etc.) report.
    ' ********************************************************************************
    Public Sub MMRptPatientStatus()
        modReportListings.MMRptPatientStatus()

    End Sub

    ' ********************************************************************************
    '   Function: MMStartReport
    '    Params: sname       - The EPM report file name.
    '    Return: boolean     - True if successful, False if failed.
    '   Purpose: Determines the correct report name based on use report server.
    '    Calls: None
    ' ********************************************************************************
    Public Function MMStartReport(ByRef sName As String) As Boolean
    End Function

    ' ********************************************************************************
    '   Function: MMUseReportServer
    '    Params: iType       - The corresponding report number
    '            sname       - Default EPM report file name if not using report
    '                          server or corresponding report name if using report
    '                          server.
    '    Return: boolean     - True if successful, False if failed.
    '   Purpose: Determines the correct report name based on use report server.
    '    Calls: None
    ' ********************************************************************************
    Public Function MMUseReportServer(ByRef iType As Short, ByRef sName As String) As Boolean
    End Function

    ' ********************************************************************************
    '   Method: MMRptEligRefProcess
    '  Purpose: Launch the Eligibility Referral Process report.
    ' ********************************************************************************
    Public Sub MMRptEligRefProcess(ByRef sTempTable As String)
        modReportListings.MMRptEligRefProcess(sTempTable)

    End Sub

    ''' <summary>
    ''' These five parameterless public methods are reached only through the class type.
    ''' INGEPMCShared callers run the matching "1" members in the implementation region instead,
    ''' each with its own body.
    ''' </summary>
    Public Sub MMRptSpecialtyMstr()
        modReportListings.MMRptSpecialtyMstr()
    End Sub
    Public Sub MMRptDMEMstr()
        modReportListings.MMRptDMEMstr()
    End Sub
    Public Sub MMRptDMEMstrPractice()
        modReportListings.MMRptDMEMstrPractice()
    End Sub
    Public Sub MMRptDMEMstrPayer()
        modReportListings.MMRptDMEMstrPayer()
    End Sub
    Public Sub MMRptDMEMstrPayerPractice()
    End Sub


    ' ********************************************************************************
    '   Method: MMRptSIMGlobalUpdateList
    '  Purpose: Launch the SIM Global Update List report which exists in both
    '           the Bill Services Library and the Contractual Library.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptSIMGlobalUpdateList(ByRef sTempTbl As String)
        modReportListings.MMRptSIMGlobalUpdateList(sTempTbl)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptSIMRVUUpdList
    '  Purpose: Launch the RVU Global Update List report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptSIMRVUUpdList(ByRef sTempTbl As String)
        modReportListings.MMRptSIMRVUUpdList(sTempTbl:=sTempTbl, sRVULabels:=Nothing)

    End Sub


    ' ********************************************************************************
    '   Method: MMRptContractGlobalUpdList
    '  Purpose: Launch the Contract Global Update List report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptContractGlobalUpdList(ByRef sTempTbl As String, ByRef bFacility As Boolean)
        modReportListings.MMRptContractGlobalUpdList(sTempTbl, bFacility)

    End Sub


    ' ********************************************************************************
    '   Method: MMRptPayerPracSecRefs
    '  Purpose: Launch the Practice Payer master list with security references report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptPayerPracSecRefs()
        modReportListings.MMRptPayerPracSecRefs()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptPayerMstrSecRefs
    '  Purpose: Launch the Payer master list with security references report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptPayerMstrSecRefs()
        modReportListings.MMRptPayerMstrSecRefs()

    End Sub


    ' ********************************************************************************
    '   Method: MMRptGeneralStatements
    '  Purpose: Launch the general statements for a given source.
    ' ********************************************************************************
    Public Sub MMRptGeneralStatements(Optional ByRef sMode As String = "", _
                          Optional ByRef sSource2ID As String = Nothing, _
                          Optional ByRef sSource3ID As String = Nothing)
        modReportListings.MMRptGeneralStatements(sMode, sSource2ID, sSource3ID)

    End Sub


    ' ********************************************************************************
    '   Method: MMRptClaimRequests
    '  Purpose: Launch the Claim Request report.
    ' ********************************************************************************
    Public Sub MMRptClaimRequests()
        modReportListings.MMRptClaimRequests()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptElectAcknowledgementAcceptance
    '  Purpose: Launch the Electronic Acknowledgement Acceptance report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptElectAcknowledgementAcceptance(ByRef sTitle As String, ByRef sTempTableName As String)
        modReportListings.MMRptElectAcknowledgementAcceptance(sTitle:=sTitle, sTempTableName:=sTempTableName)

    End Sub
    ' ********************************************************************************
    '   Method: MMRptElectAcknowledgementList
    '  Purpose: Launch the Electronic Acknowledgement List report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptElectAcknowledgementList(ByRef sTitle As String, ByRef sTempTableName As String)
        modReportListings.MMRptElectAcknowledgementList(sTitle:=sTitle, sTempTableName:=sTempTableName)

    End Sub
    ' ********************************************************************************
    '   Method: MMRptElectAcknowledgement5010List
    '  Purpose: Launch the Electronic Acknowledgement List report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptElectAcknowledgement5010List(ByRef sTitle As String, ByRef sTempTableName As String)
        modReportListings.MMRptElectAcknowledgement5010List(sTitle:=sTitle, sTempTableName:=sTempTableName)

    End Sub
    ' ********************************************************************************
    '   Method: MMRptClaimStatus
    '  Purpose: Launch the Claim Status report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptClaimStatus(ByRef sTitle As String, ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        modReportListings.MMRptClaimStatus(sTitle, sTempTable, oBBPReportSettings)

    End Sub


    ' ********************************************************************************
    '   Method: MMRptClaimStatus4050
    '  Purpose: Launch the X12 4050 Claim Status report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptClaimStatus4050(ByRef sTitle As String, ByRef sTempTable As String)
        modReportListings.MMRptClaimStatus4050(sTitle:=sTitle, sTempTable:=sTempTable)

    End Sub

    ' ********************************************************************************
    '   Method: MMRptEligibilitySubmit
    '  Purpose: Launch the Eligiblity Submit report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptEligibilitySubmit(ByRef sTitle As String, ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        modReportListings.MMRptEligibilitySubmit(sTitle, sTempTable, oBBPReportSettings)

    End Sub
    ' ********************************************************************************
    '   Method: MMRptEligibilityResponse
    '  Purpose: Launch the Eligibility Response report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptEligibilityResponse(ByRef sTitle As String, ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)
        modReportListings.MMRptEligibilityResponse(sTitle, sTempTable, oBBPReportSettings)

    End Sub
    ' ********************************************************************************
    '   Method: MMRpt275ClaimCreate
    '  Purpose: Launch the 275 ClaimLinks report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRpt275ClaimCreate(ByVal sTitle As String, ByVal sTempTableName As String, _
            Optional ByVal sPrinterName As String = Nothing, _
            Optional ByVal sExportFileName As String = Nothing, _
            Optional ByVal sExportFormat As String = "ASCII")
        modReportListings.MMRpt275ClaimCreate(sTitle, sTempTableName, sPrinterName, sExportFileName, sExportFormat)

    End Sub
    ' ********************************************************************************
    '   Method: MMRptICSBatchStatusReport
    '  Purpose: Launch the ICS Batch Status report.
    '    Calls: None
    ' ********************************************************************************

    Public Sub MMRptICSBatchStatusReport()
        modReportListings.MMRptICSBatchStatusReport()

    End Sub
    ' ********************************************************************************
    '   Method: MMRptICSUnfiledDocumentsReport
    '  Purpose: Launch the ICS Unfiled Document report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptICSUnfiledDocumentsReport()
        modReportListings.MMRptICSUnfiledDocumentsReport()

    End Sub
    ' ********************************************************************************
    '   Method: MMRptICSProviderSigReport
    '  Purpose: Launch the ICS Provider Signature report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptICSProviderSigReport()
        modReportListings.MMRptICSProviderSigReport()

    End Sub

    ' ********************************************************************************
    '   Method: MMRptICSSigEvents
    '  Purpose: Launch the ICS Signature/Event Data Report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptICSSigEvents(Optional ByRef sMode As String = "", _
                                  Optional ByRef sSource2ID As String = Nothing, _
                                  Optional ByRef sSource3ID As String = Nothing)
        modReportListings.MMRptICSSigEvents(sMode, sSource2ID, sSource3ID)
    End Sub
    ' ********************************************************************************
    '   Method: MMRptICSProductivityFiled
    '  Purpose: Launch the ICS Filed Document Productivity report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptICSProductivityFiled()
        modReportListings.MMRptICSProductivityFiled()
    End Sub
    ' ********************************************************************************
    '   Method: MMRptICSProductivityScanned
    '  Purpose: Launch the ICS Scanned Document Productivity report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptICSProductivityScanned()
        modReportListings.MMRptICSProductivityScanned()
    End Sub
    ' ********************************************************************************
    '   Method: MMRptRemittanceProfile
    '  Purpose: Launch the Remittance Profile profile report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptRemittanceProfile()
        modReportListings.MMRptRemittanceProfile()
    End Sub

    ' ********************************************************************************
    '   Method: MMRptEligibilityProfile
    '  Purpose: Launch the Eligibility Profile profile report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptEligibilityProfile()
        modReportListings.MMRptEligibilityProfile()
    End Sub

    ' ********************************************************************************
    '   Method: MMRptStatementMessages
    '  Purpose: Launch the statement statement messages report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptStatementMessages()
        modReportListings.MMRptStatementMessages()
    End Sub

    ' ********************************************************************************
    '   Method: MMRptStatementLibrary
    '  Purpose: Launch the statement statement library report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptStatementLibrary()
        modReportListings.MMRptStatementLibrary()
    End Sub

    ' ********************************************************************************
    '   Method: MMRptStatementParameterMappings
    '  Purpose: Launch the statement statement parameter mappings.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptStatementParameterMappings()
        modReportListings.MMRptStatementParameterMappings()
    End Sub

    ' ********************************************************************************
    '   Method: MMRptEncRateBilling
    '  Purpose: Launch the enconter rate report.
    '    Calls: None
    ' ********************************************************************************
    Public Sub MMRptEncRateBilling()
        modReportListings.MMRptEncRateBilling()

    End Sub

    ''' <summary>
    ''' sBudgetStatus is ByRef, so a body here could change the caller's variable. As written, the
    ''' value comes back exactly as passed.
    ''' </summary>
    Public Sub MMRptBudgetLetters(ByRef sBudgetStatus As String)
        modReportListings.MMRptBudgetLetters(sBudgetStatus)

    End Sub

    ''' <summary>
    ''' This and the next two budget methods take no parameters, so which report runs depends only
    ''' on the member called.
    ''' </summary>
    Public Sub MMRptBudgetPlans()
        modReportListings.MMRptBudgetPlans()

    End Sub

    Public Sub MMRptBudgetReestablish()
        modReportListings.MMRptBudgetReestablish()

    End Sub

    Public Sub MMRptBudgetPrelist()
        modReportListings.MMRptBudgetPrelist()

    End Sub

#End Region

#Region "INGEPMCShared Implementation"

    ''' <summary>
    ''' Every method in this region exists to satisfy INGEPMCShared through its Implements clause.
    ''' The trailing "1" is needed because each public method in the "Methods" region already has
    ''' the same name and the same parameter list, and Visual Basic allows only one such member per
    ''' class. The two copies have separate bodies, so code added to one is not run when the other
    ''' is called. Visual Basic also requires each parameter's ByVal or ByRef to match the interface
    ''' member. A signature change here therefore means changing INGEPMCShared too, and with it the
    ''' COM contract. In this member all five parameters are ByVal, so nothing is written back to
    ''' the caller. Omitting sExportFormat passes the literal "ASCII".
    ''' </summary>
    Public Sub MMRpt275ClaimCreate1(ByVal sTitle As String, ByVal sTempTableName As String, _
            Optional ByVal sPrinterName As String = Nothing, _
            Optional ByVal sExportFileName As String = Nothing, _
            Optional ByVal sExportFormat As String = "ASCII") Implements INGEPMCShared.MMRpt275ClaimCreate
        modReportListings.MMRpt275ClaimCreate(sTitle, sTempTableName, sPrinterName, sExportFileName, sExportFormat)
    End Sub

    ''' <summary>
    ''' This member takes no parameters, so nothing passes in or out. The same holds for every
    ''' parameterless member in this region.
    ''' </summary>
    Public Sub MMRptAccountSummary1() Implements INGEPMCShared.MMRptAccountSummary
        modReportListings.MMRptAccountSummary()
    End Sub

    Public Sub MMRptActivityDetail1() Implements INGEPMCShared.MMRptActivityDetail
        modReportListings.MMRptActivityDetail()
    End Sub

    ''' <summary>
    ''' sRunInfo is required and ByRef, and it comes back unchanged.
    ''' </summary>
    Public Sub MMRptAddressChange1(ByRef sRunInfo As String) Implements INGEPMCShared.MMRptAddressChange
        modReportListings.MMRptAddressChange(sRunInfo)
    End Sub

    ''' <summary>
    ''' The adjustment variants here and the payment and refund variants further down take no
    ''' arguments. Which variant runs is chosen only by the member name called.
    ''' </summary>
    Public Sub MMRptAdjustments1() Implements INGEPMCShared.MMRptAdjustments
        modReportListings.MMRptAdjustments()
    End Sub

    Public Sub MMRptAdjustmentsPrimaryPayer1() Implements INGEPMCShared.MMRptAdjustmentsPrimaryPayer
        modReportListings.MMRptAdjustmentsPrimaryPayer()
    End Sub

    Public Sub MMRptAdjustmentsWithLnItmRsnCd1() Implements INGEPMCShared.MMRptAdjustmentsWithLnItmRsnCd
        modReportListings.MMRptAdjustmentsWithLnItmRsnCd()
    End Sub

    Public Sub MMRptAdjustmentsWithTransRsnCd1() Implements INGEPMCShared.MMRptAdjustmentsWithTransRsnCd
        modReportListings.MMRptAdjustmentsWithTransRsnCd()
    End Sub

    Public Sub MMRptAgencyMst1() Implements INGEPMCShared.MMRptAgencyMst
        modReportListings.MMRptAgencyMst()
    End Sub

    Public Sub MMRptAgingCategories1() Implements INGEPMCShared.MMRptAgingCategories
        modReportListings.MMRptAgingCategories()
    End Sub

    Public Sub MMRptAlerts1() Implements INGEPMCShared.MMRptAlerts
        modReportListings.MMRptAlerts()
    End Sub

    Public Sub MMRptAllergyMst1() Implements INGEPMCShared.MMRptAllergyMst
    End Sub

    Public Sub MMRptAllergyReactionMst1() Implements INGEPMCShared.MMRptAllergyReactionMst
    End Sub

    ''' <summary>
    ''' bPrimPayer is required here, while MMRptCollectionReceivable1 also requires a report name.
    ''' The two members cannot be swapped at a call site.
    ''' </summary>
    Public Sub MMRptARPeriodSummary1(ByRef bPrimPayer As Boolean) Implements INGEPMCShared.MMRptARPeriodSummary
        modReportListings.MMRptARPeriodSummary(bPrimPayer:=bPrimPayer, bEncRateMode:=Nothing)
    End Sub

    Public Sub MMRptATBFinAgingCategoriesByEncounter1() Implements INGEPMCShared.MMRptATBFinAgingCategoriesByEncounter
        modReportListings.MMRptATBFinAgingCategoriesByEncounter()
    End Sub

    Public Sub MMRptAuthorizations1() Implements INGEPMCShared.MMRptAuthorizations
        modReportListings.MMRptAuthorizations()
    End Sub

    Public Sub MMRptAutoFlowSequences1() Implements INGEPMCShared.MMRptAutoFlowSequences
    End Sub

    Public Sub MMRptBalancing1() Implements INGEPMCShared.MMRptBalancing
        modReportListings.MMRptBalancing()
    End Sub

    ''' <summary>
    ''' sBatchDate is passed as a String, not a Date, so no date validation or conversion happens on
    ''' the way in. Omitting oBBPReportSettings passes Nothing.
    ''' </summary>
    Public Sub MMRptBatchPosting1(ByRef sBatchNbr As String, ByRef sBatchDate As String, _
    ByRef sSubBatchNbr As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing) Implements INGEPMCShared.MMRptBatchPosting
        modReportListings.MMRptBatchPosting(sBatchNbr:=sBatchNbr, sBatchDate:=sBatchDate, sSubBatchNbr:=sSubBatchNbr, bEntGrouping:=Nothing, oBBPReportSettings:=oBBPReportSettings)
    End Sub

    ''' <summary>
    ''' sBudgetStatus is required and ByRef. The other three budget members take no arguments at
    ''' all.
    ''' </summary>
    Public Sub MMRptBudgetLetters1(ByRef sBudgetStatus As String) Implements INGEPMCShared.MMRptBudgetLetters
        modReportListings.MMRptBudgetLetters(sBudgetStatus)
    End Sub

    Public Sub MMRptBudgetPlans1() Implements INGEPMCShared.MMRptBudgetPlans
        modReportListings.MMRptBudgetPlans()
    End Sub

    Public Sub MMRptBudgetPrelist1() Implements INGEPMCShared.MMRptBudgetPrelist
        modReportListings.MMRptBudgetPrelist()
    End Sub

    Public Sub MMRptBudgetReestablish1() Implements INGEPMCShared.MMRptBudgetReestablish
        modReportListings.MMRptBudgetReestablish()
    End Sub

    ''' <summary>
    ''' All three parameters are ByVal, unlike MMRptStatementRun1, where every parameter is ByRef. A
    ''' caller's sDatesUpdated or sTempTable can therefore never be changed by this member. Omitting
    ''' oBBPReportSettings passes Nothing.
    ''' </summary>
    Public Sub MMRptBudgetStatementRun1(ByVal sDatesUpdated As String, ByVal sTempTable As String, Optional ByVal oBBPReportSettings As NGCBBPReportSettings = Nothing) Implements INGEPMCShared.MMRptBudgetStatementRun
        modReportListings.MMRptBudgetStatementRun(sDatesUpdated, sTempTable, oBBPReportSettings)
    End Sub

    Public Sub MMRptCategoryList1() Implements INGEPMCShared.MMRptCategoryList
        modReportListings.MMRptCategoryList()
    End Sub

    Public Sub MMRptChargeBalance1() Implements INGEPMCShared.MMRptChargeBalance
        modReportListings.MMRptChargeBalance()
    End Sub

    Public Sub MMRptCharges1() Implements INGEPMCShared.MMRptCharges
        modReportListings.MMRptCharges()
    End Sub

    Public Sub MMRptClaimEditMstr1() Implements INGEPMCShared.MMRptClaimEditMstr
        modReportListings.MMRptClaimEditMstr()
    End Sub

    Public Sub MMRptClaimPrinting1() Implements INGEPMCShared.MMRptClaimPrinting
        modReportListings.MMRptClaimPrinting()
    End Sub

    ''' <summary>
    ''' The last three parameters are optional. Omitting bAutoFlow passes False, omitting
    ''' oBBPReportSettings passes Nothing, and omitting sButtonType passes Nothing rather than "".
    ''' Every parameter is ByRef, so a COM caller's arguments are marshalled in both directions even
    ''' though this body changes none of them.
    ''' </summary>
    Public Sub MMRptClaimProdStatus1(ByRef sTmpTbl As String, ByRef sMode As String, ByRef bClaimInMemory As Boolean, Optional ByRef bAutoFlow As Boolean = False, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing, Optional ByRef sButtonType As String = Nothing) Implements INGEPMCShared.MMRptClaimProdStatus
        modReportListings.MMRptClaimProdStatus(sTmpTbl:=sTmpTbl, sMode:=sMode, bClaimInMemory:=bClaimInMemory, bAutoFlow:=bAutoFlow, oBBPReportSettings:=oBBPReportSettings, sButtonType:=sButtonType)
    End Sub

    Public Sub MMRptClaimRequests1() Implements INGEPMCShared.MMRptClaimRequests
        modReportListings.MMRptClaimRequests()
    End Sub

    Public Sub MMRptClaimsMediaType1() Implements INGEPMCShared.MMRptClaimsMediaType
        modReportListings.MMRptClaimsMediaType()
    End Sub

    ''' <summary>
    ''' oBBPReportSettings is optional and ByRef, and it defaults to Nothing. MMRptClaimStatus40501
    ''' below takes only the first two parameters, so a call through that member cannot carry report
    ''' settings.
    ''' </summary>
    Public Sub MMRptClaimStatus1(ByRef sTitle As String, ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing) Implements INGEPMCShared.MMRptClaimStatus
        modReportListings.MMRptClaimStatus(sTitle, sTempTable, oBBPReportSettings)
    End Sub

    ''' <summary>
    ''' The name is MMRptClaimStatus4050 with the usual "1" appended, not a different number. The
    ''' Implements clause, not the name, ties it to MMRptClaimStatus4050.
    ''' </summary>
    Public Sub MMRptClaimStatus40501(ByRef sTitle As String, ByRef sTempTable As String) Implements INGEPMCShared.MMRptClaimStatus4050
        modReportListings.MMRptClaimStatus4050(sTitle:=sTitle, sTempTable:=sTempTable)
    End Sub

    Public Sub MMRptClassificationList1() Implements INGEPMCShared.MMRptClassificationList
        modReportListings.MMRptClassificationList()
    End Sub

    ''' <summary>
    ''' sTitle and sCodeTableName are both required. The table to report on comes entirely from the
    ''' caller's string, and nothing here checks that it is non-empty.
    ''' </summary>
    Public Sub MMRptCodeTables1(ByRef sTitle As String, ByRef sCodeTableName As String) Implements INGEPMCShared.MMRptCodeTables
        modReportListings.MMRptCodeTables(sTitle, sCodeTableName)
    End Sub

    Public Sub MMRptCollectionList1() Implements INGEPMCShared.MMRptCollectionList
        modReportListings.MMRptCollectionList()
    End Sub

    ''' <summary>
    ''' Both parameters are required ByRef values. Passing a literal for either gives this member a
    ''' temporary rather than the caller's variable.
    ''' </summary>
    Public Sub MMRptCollectionReceivable1(ByRef bPrimPayer As Boolean, ByRef sReportName As String) Implements INGEPMCShared.MMRptCollectionReceivable
        modReportListings.MMRptCollectionReceivable(bPrimPayer, sReportName)
    End Sub

    Public Sub MMRptContractExceptionDetails1(ByRef sLibraryID As String) Implements INGEPMCShared.MMRptContractExceptionDetails
        modReportListings.MMRptContractExceptionDetails(sLibraryID)
    End Sub

    Public Sub MMRptContractExceptions1(ByRef sLibraryID As String) Implements INGEPMCShared.MMRptContractExceptions
        modReportListings.MMRptContractExceptions(sLibraryID)
    End Sub

    ''' <summary>
    ''' bFacility is a ByRef Boolean. A caller passing a literal gets a temporary, so nothing could
    ''' be written back to it in any case.
    ''' </summary>
    Public Sub MMRptContractGlobalUpdList1(ByRef sTempTbl As String, ByRef bFacility As Boolean) Implements INGEPMCShared.MMRptContractGlobalUpdList
        modReportListings.MMRptContractGlobalUpdList(sTempTbl, bFacility)
    End Sub

    Public Sub MMRptContractList1() Implements INGEPMCShared.MMRptContractList
        modReportListings.MMRptContractList()
    End Sub

    Public Sub MMRptContractualAnalysis1() Implements INGEPMCShared.MMRptContractualAnalysis
        modReportListings.MMRptContractualAnalysis()
    End Sub

    ''' <summary>
    ''' sSortByDesc is a String even though its name suggests a yes/no choice, so any value the
    ''' caller passes is accepted as is. MMRptICD9CMMst1 takes the same parameter the same way.
    ''' </summary>
    Public Sub MMRptCPT4Mst1(ByRef sSortByDesc As String) Implements INGEPMCShared.MMRptCPT4Mst
        modReportListings.MMRptCPT4Mst(sSortByDesc)
    End Sub

    Public Sub MMRptDailyApptList1() Implements INGEPMCShared.MMRptDailyApptList
        modReportListings.MMRptDailyApptList()
    End Sub

    Public Sub MMRptDailyBalance1() Implements INGEPMCShared.MMRptDailyBalance
        modReportListings.MMRptDailyBalance()
    End Sub

    ''' <summary>
    ''' sTitle is the only parameter and is required. It is ByRef, so a COM client's string is
    ''' marshalled back after the call.
    ''' </summary>
    Public Sub MMRptDataIntegrity1(ByRef sTitle As String) Implements INGEPMCShared.MMRptDataIntegrity
        modReportListings.MMRptDataIntegrity(sTitle)
    End Sub

    ''' <summary>
    ''' Here sMode is required, unlike the optional sMode in MMRptGeneralStatements1, so a caller
    ''' must always pass it. MMRptDefaultUserPrefsScheduling1 follows the same rule.
    ''' </summary>
    Public Sub MMRptDefaultUserPrefsGeneral1(ByRef sMode As String) Implements INGEPMCShared.MMRptDefaultUserPrefsGeneral
        modReportListings.MMRptDefaultUserPrefsGeneral(sMode)
    End Sub

    ''' <summary>
    ''' sMode is required and ByRef, the same as in MMRptDefaultUserPrefsGeneral1.
    ''' </summary>
    Public Sub MMRptDefaultUserPrefsScheduling1(ByRef sMode As String) Implements INGEPMCShared.MMRptDefaultUserPrefsScheduling
        modReportListings.MMRptDefaultUserPrefsScheduling(sMode)
    End Sub

    Public Sub MMRptDiagnosis1() Implements INGEPMCShared.MMRptDiagnosis
        modReportListings.MMRptDiagnosis(sOption:=Nothing)
    End Sub

    Public Sub MMRptDiagSeverityMst1() Implements INGEPMCShared.MMRptDiagSeverityMst
    End Sub

    Public Sub MMRptDiagStatusMst1() Implements INGEPMCShared.MMRptDiagStatusMst
        modReportListings.MMRptDiagStatusMst()
    End Sub

    ''' <summary>
    ''' The four DME members differ only by name. Each maps to its own interface member, and none
    ''' takes a filter argument.
    ''' </summary>
    Public Sub MMRptDMEMstr1() Implements INGEPMCShared.MMRptDMEMstr
        modReportListings.MMRptDMEMstr()
    End Sub

    Public Sub MMRptDMEMstrPractice1() Implements INGEPMCShared.MMRptDMEMstrPractice
        modReportListings.MMRptDMEMstrPractice()
    End Sub

    Public Sub MMRptDMEMstrPayer1() Implements INGEPMCShared.MMRptDMEMstrPayer
        modReportListings.MMRptDMEMstrPayer()
    End Sub

    Public Sub MMRptDMEMstrPayerPractice1() Implements INGEPMCShared.MMRptDMEMstrPayerPractice
    End Sub

    Public Sub MMRptDocumentFields1() Implements INGEPMCShared.MMRptDocumentFields
        modReportListings.MMRptDocumentFields()
    End Sub

    Public Sub MMRptDocumentTypes1() Implements INGEPMCShared.MMRptDocumentTypes
        modReportListings.MMRptDocumentTypes()
    End Sub

    Public Sub MMRptDocuscanSummary1() Implements INGEPMCShared.MMRptDocuscanSummary
        modReportListings.MMRptDocuscanSummary()
    End Sub

    Public Sub MMRptDowntime1() Implements INGEPMCShared.MMRptDowntime
        modReportListings.MMRptDowntime()
    End Sub

    Public Sub MMRptDunningMsgMst1() Implements INGEPMCShared.MMRptDunningMsgMst
        modReportListings.MMRptDunningMsgMst()
    End Sub

    Public Sub MMRptDupHINs1() Implements INGEPMCShared.MMRptDupHINs
        modReportListings.MMRptDupHINs()
    End Sub

    ''' <summary>
    ''' This and the next two acknowledgement members share one signature of two required ByRef
    ''' strings and no report settings.
    ''' </summary>
    Public Sub MMRptElectAcknowledgementAcceptance1(ByRef sTitle As String, ByRef sTempTableName As String) Implements INGEPMCShared.MMRptElectAcknowledgementAcceptance
        modReportListings.MMRptElectAcknowledgementAcceptance(sTitle:=sTitle, sTempTableName:=sTempTableName)
    End Sub

    Public Sub MMRptElectAcknowledgementList1(ByRef sTitle As String, ByRef sTempTableName As String) Implements INGEPMCShared.MMRptElectAcknowledgementList
        modReportListings.MMRptElectAcknowledgementList(sTitle:=sTitle, sTempTableName:=sTempTableName)
    End Sub

    Public Sub MMRptElectAcknowledgement5010List1(ByRef sTitle As String, ByRef sTempTableName As String) Implements INGEPMCShared.MMRptElectAcknowledgement5010List
        modReportListings.MMRptElectAcknowledgement5010List(sTitle:=sTitle, sTempTableName:=sTempTableName)
    End Sub

    ''' <summary>
    ''' This member takes optional report settings, but MMRptElectRemitPatPay1 with the same title
    ''' and table pair does not. Callers cannot pass settings through the latter.
    ''' </summary>
    Public Sub MMRptElectRemitList1(ByRef sTitle As String, ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing) Implements INGEPMCShared.MMRptElectRemitList
        modReportListings.MMRptElectRemitList(sTitle, sTempTable, oBBPReportSettings)
    End Sub

    ''' <summary>
    ''' The signature is the same as MMRptElectRemitList1 without oBBPReportSettings, and both
    ''' strings are required.
    ''' </summary>
    Public Sub MMRptElectRemitPatPay1(ByRef sTitle As String, ByRef sTempTable As String) Implements INGEPMCShared.MMRptElectRemitPatPay
        modReportListings.MMRptElectRemitPatPay(sTitle, sTempTable)
    End Sub

    ''' <summary>
    ''' sTitle is ByVal while sTempTable and oBBPReportSettings are ByRef. That mix must match
    ''' INGEPMCShared.MMRptElectronicSend exactly. Changing sTitle to ByRef here alone would not
    ''' compile against the interface.
    ''' </summary>
    Public Sub MMRptElectronicSend1(ByVal sTitle As String, ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing) Implements INGEPMCShared.MMRptElectronicSend
        modReportListings.MMRptElectronicSend(sTitle, sTempTable, oBBPReportSettings)
    End Sub

    Public Sub MMRptEligibilityProfile1() Implements INGEPMCShared.MMRptEligibilityProfile
        modReportListings.MMRptEligibilityProfile()
    End Sub

    ''' <summary>
    ''' The signature is identical to MMRptEligibilitySubmit1, including the optional settings that
    ''' default to Nothing.
    ''' </summary>
    Public Sub MMRptEligibilityResponse1(ByRef sTitle As String, ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing) Implements INGEPMCShared.MMRptEligibilityResponse
        modReportListings.MMRptEligibilityResponse(sTitle, sTempTable, oBBPReportSettings)
    End Sub

    Public Sub MMRptEligibilitySubmit1(ByRef sTitle As String, ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing) Implements INGEPMCShared.MMRptEligibilitySubmit
        modReportListings.MMRptEligibilitySubmit(sTitle, sTempTable, oBBPReportSettings)
    End Sub

    Public Sub MMRptEligReferral1() Implements INGEPMCShared.MMRptEligReferral
        modReportListings.MMRptEligReferral()
    End Sub

    ''' <summary>
    ''' This takes only the temp table name, with no report settings parameter.
    ''' </summary>
    Public Sub MMRptEligRefProcess1(ByRef sTempTable As String) Implements INGEPMCShared.MMRptEligRefProcess
        modReportListings.MMRptEligRefProcess(sTempTable)
    End Sub

    Public Sub MMRptEmployer1() Implements INGEPMCShared.MMRptEmployer
        modReportListings.MMRptEmployer()
    End Sub

    Public Sub MMRptEMRManualChargeProcessingHistory1() Implements INGEPMCShared.MMRptEMRManualChargeProcessingHistory
        modReportListings.MMRptEMRManualChargeProcessingHistory()
    End Sub

    Public Sub MMRptEMRManualChargeProcessingPending1() Implements INGEPMCShared.MMRptEMRManualChargeProcessingPending
        modReportListings.MMRptEMRManualChargeProcessingPending()
    End Sub

    ''' <summary>
    ''' yDateRange is a Byte, so it holds only 0 through 255. With Visual Basic's default overflow
    ''' checking, a caller converting a larger Integer into it gets an OverflowException before this
    ''' method runs.
    ''' </summary>
    Public Sub MMRptEncounterRates1(ByRef yDateRange As Byte) Implements INGEPMCShared.MMRptEncounterRates
        modReportListings.MMRptEncounterRates(yDateRange)
    End Sub

    ''' <summary>
    ''' Same Byte range rule for yDateRange as in MMRptEncounterRates1. sTitle and sStatus are ByRef
    ''' strings that come back unchanged.
    ''' </summary>
    Public Sub MMRptEncounters1(ByRef sTitle As String, ByRef sStatus As String, _
        ByRef yDateRange As Byte) Implements INGEPMCShared.MMRptEncounters
        modReportListings.MMRptEncounters(sTitle, sStatus, yDateRange)
    End Sub

    Public Sub MMRptEncRateBilling1() Implements INGEPMCShared.MMRptEncRateBilling
        modReportListings.MMRptEncRateBilling()
    End Sub

    Public Sub MMRptEnterprise1() Implements INGEPMCShared.MMRptEnterprise
        modReportListings.MMRptEnterprise()
    End Sub

    Public Sub MMRptEventChainList1() Implements INGEPMCShared.MMRptEventChainList
        modReportListings.MMRptEventChainList()
    End Sub

    Public Sub MMRptEventList1() Implements INGEPMCShared.MMRptEventList
        modReportListings.MMRptEventList()
    End Sub

    ''' <summary>
    ''' Only the temp table name is required. The settings reference defaults to Nothing when
    ''' omitted.
    ''' </summary>
    Public Sub MMRptException1(ByRef sTempTableName As String, _
        Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing) Implements INGEPMCShared.MMRptException
        modReportListings.MMRptException(sTempTableName, oBBPReportSettings)
    End Sub

    Public Sub MMRptExtManualChargeProcessingHistory1() Implements INGEPMCShared.MMRptExtManualChargeProcessingHistory
        modReportListings.MMRptExtManualChargeProcessingHistory()
    End Sub

    Public Sub MMRptExtManualChargeProcessingPending1() Implements INGEPMCShared.MMRptExtManualChargeProcessingPending
        modReportListings.MMRptExtManualChargeProcessingPending()
    End Sub

    Public Sub MMRptFormat1() Implements INGEPMCShared.MMRptFormat
        modReportListings.MMRptFormat()
    End Sub

    ''' <summary>
    ''' sMode defaults to "" but sSource2ID and sSource3ID default to Nothing. Visual Basic's string
    ''' "=" treats Nothing and "" as equal, and String.IsNullOrEmpty is True for both. An "Is
    ''' Nothing" test tells them apart, so omitting sMode and passing Nothing for it are not the
    ''' same to such a test. All three are Optional ByRef. When an argument is omitted, Visual Basic
    ''' passes a temporary holding the default, so any value written back is discarded rather than
    ''' reaching the caller.
    ''' </summary>
    Public Sub MMRptGeneralStatements1(Optional ByRef sMode As String = "", _
                          Optional ByRef sSource2ID As String = Nothing, _
                          Optional ByRef sSource3ID As String = Nothing) Implements INGEPMCShared.MMRptGeneralStatements
        modReportListings.MMRptGeneralStatements(sMode, sSource2ID, sSource3ID)
    End Sub

    Public Sub MMRptGroup1() Implements INGEPMCShared.MMRptGroup
        modReportListings.MMRptGroup()
    End Sub

    Public Sub MMRptGroupList1() Implements INGEPMCShared.MMRptGroupList
        modReportListings.MMRptGroupList()
    End Sub

    Public Sub MMRptHotKeys1() Implements INGEPMCShared.MMRptHotKeys
        modReportListings.MMRptHotKeys()
    End Sub

    ''' <summary>
    ''' The same String sort flag as MMRptCPT4Mst1. The interface fixes its type, so changing it to
    ''' Boolean means changing INGEPMCShared as well.
    ''' </summary>
    Public Sub MMRptICD9CMMst1(ByRef sSortByDesc As String) Implements INGEPMCShared.MMRptICD9CMMst
        modReportListings.MMRptICD9CMMst(sSortByDesc)
    End Sub

    Public Sub MMRptICDCategoryMst1() Implements INGEPMCShared.MMRptICDCategoryMst
        modReportListings.MMRptICDCategoryMst()
    End Sub

    ''' <summary>
    ''' The ICS members here take no parameters, except MMRptICSSigEvents1, which carries the three
    ''' optional source parameters.
    ''' </summary>
    Public Sub MMRptICSBatchStatusReport1() Implements INGEPMCShared.MMRptICSBatchStatusReport
        modReportListings.MMRptICSBatchStatusReport()
    End Sub

    Public Sub MMRptICSProductivityFiled1() Implements INGEPMCShared.MMRptICSProductivityFiled
        modReportListings.MMRptICSProductivityFiled()
    End Sub

    Public Sub MMRptICSProductivityScanned1() Implements INGEPMCShared.MMRptICSProductivityScanned
        modReportListings.MMRptICSProductivityScanned()
    End Sub

    Public Sub MMRptICSProviderSigReport1() Implements INGEPMCShared.MMRptICSProviderSigReport
        modReportListings.MMRptICSProviderSigReport()
    End Sub

    ''' <summary>
    ''' The same optional parameters as MMRptSigEvents1. They are declared separately, so a default
    ''' changed there is not picked up here.
    ''' </summary>
    Public Sub MMRptICSSigEvents1(Optional ByRef sMode As String = "", _
                                  Optional ByRef sSource2ID As String = Nothing, _
                                  Optional ByRef sSource3ID As String = Nothing) Implements INGEPMCShared.MMRptICSSigEvents
        modReportListings.MMRptICSSigEvents(sMode, sSource2ID, sSource3ID)
    End Sub

    Public Sub MMRptICSUnfiledDocumentsReport1() Implements INGEPMCShared.MMRptICSUnfiledDocumentsReport
        modReportListings.MMRptICSUnfiledDocumentsReport()
    End Sub

    Public Sub MMRptInsuranceAgingAnalysis1() Implements INGEPMCShared.MMRptInsuranceAgingAnalysis
        modReportListings.MMRptInsuranceAgingAnalysis()
    End Sub

    Public Sub MMRptInsuranceDetail1() Implements INGEPMCShared.MMRptInsuranceDetail
        modReportListings.MMRptInsuranceDetail()
    End Sub

    Public Sub MMRptInsuranceSummary1() Implements INGEPMCShared.MMRptInsuranceSummary
        modReportListings.MMRptInsuranceSummary()
    End Sub

    Public Sub MMRptKeptAppointments1() Implements INGEPMCShared.MMRptKeptAppointments
        modReportListings.MMRptKeptAppointments()
    End Sub

    Public Sub MMRptLabComponentMst1() Implements INGEPMCShared.MMRptLabComponentMst
        modReportListings.MMRptLabComponentMst()
    End Sub

    Public Sub MMRptLabResultNotifyMst1() Implements INGEPMCShared.MMRptLabResultNotifyMst
        modReportListings.MMRptLabResultNotifyMst()
    End Sub

    Public Sub MMRptLabResultSequenceMst1() Implements INGEPMCShared.MMRptLabResultSequenceMst
        modReportListings.MMRptLabResultSequenceMst()
    End Sub

    Public Sub MMRptLabTestGroupMst1() Implements INGEPMCShared.MMRptLabTestGroupMst
        modReportListings.MMRptLabTestGroupMst()
    End Sub

    Public Sub MMRptLabTestMst1() Implements INGEPMCShared.MMRptLabTestMst
        modReportListings.MMRptLabTestMst()
    End Sub

    Public Sub MMRptLBCPTRVU1() Implements INGEPMCShared.MMRptLBCPTRVU
        modReportListings.MMRptLBCPTRVU()
    End Sub

    Public Sub MMRptLBGPCI1() Implements INGEPMCShared.MMRptLBGPCI
        modReportListings.MMRptLBGPCI()
    End Sub

    Public Sub MMRptLocation1() Implements INGEPMCShared.MMRptLocation
        modReportListings.MMRptLocation()
    End Sub

    ''' <summary>
    ''' The interface member is MMRptManagedCare. It and its public counterpart each hand on to the
    ''' listing of that name.
    ''' </summary>
    Public Sub MMRptManagedCare1() Implements INGEPMCShared.MMRptManagedCare
        modReportListings.MMRptManagedCare()
    End Sub

    Public Sub MMRptMarketPlans1() Implements INGEPMCShared.MMRptMarketPlans
        modReportListings.MMRptMarketPlans()
    End Sub

    ''' <summary>
    ''' This has the same shape as MMRptCodeTables1. sMasterListName is used as given, with no check
    ''' for an empty or Nothing value.
    ''' </summary>
    Public Sub MMRptMasterLists1(ByRef sTitle As String, ByRef sMasterListName As String) Implements INGEPMCShared.MMRptMasterLists
        modReportListings.MMRptMasterLists(sTitle, sMasterListName)
    End Sub

    Public Sub MMRptMedicationDiagMst1() Implements INGEPMCShared.MMRptMedicationDiagMst
        modReportListings.MMRptMedicationDiagMst()
    End Sub

    Public Sub MMRptMedicationMst1() Implements INGEPMCShared.MMRptMedicationMst
    End Sub

    Public Sub MMRptMedicationPayerMst1() Implements INGEPMCShared.MMRptMedicationPayerMst
        modReportListings.MMRptMedicationPayerMst()
    End Sub

    Public Sub MMRptMedicationProviderMst1() Implements INGEPMCShared.MMRptMedicationProviderMst
        modReportListings.MMRptMedicationProviderMst()
    End Sub

    Public Sub MMRptModifier1() Implements INGEPMCShared.MMRptModifier
        modReportListings.MMRptModifier()
    End Sub

    Public Sub MMRptModifierCat1() Implements INGEPMCShared.MMRptModifierCat
        modReportListings.MMRptModifierCat()
    End Sub

    Public Sub MMRptModifierSrv1() Implements INGEPMCShared.MMRptModifierSrv
        modReportListings.MMRptModifierSrv()
    End Sub

    Public Sub MMRptMonthlyDeposit1() Implements INGEPMCShared.MMRptMonthlyDeposit
        modReportListings.MMRptMonthlyDeposit()
    End Sub

    ''' <summary>
    ''' The monthly report members take no period argument, so nothing passed through this interface
    ''' can set the month.
    ''' </summary>
    Public Sub MMRptMonthlySIMAmountTransactions1() Implements INGEPMCShared.MMRptMonthlySIMAmountTransactions
        modReportListings.MMRptMonthlySIMAmountTransactions(sValue:="Service Item Summary With Extended Amt And Transactions")
    End Sub

    Public Sub MMRptMonthlySIMTransactionsSource1() Implements INGEPMCShared.MMRptMonthlySIMTransactionsSource
        modReportListings.MMRptMonthlySIMTransactionsSource()
    End Sub

    Public Sub MMRptMonthlyTransDetail1() Implements INGEPMCShared.MMRptMonthlyTransDetail
        modReportListings.MMRptMonthlyTransDetail()
    End Sub

    Public Sub MMRptMonthlyTransDetailPrimaryPayer1() Implements INGEPMCShared.MMRptMonthlyTransDetailPrimaryPayer
        modReportListings.MMRptMonthlyTransDetailPrimaryPayer()
    End Sub

    Public Sub MMRptMonthlyTransSummary1() Implements INGEPMCShared.MMRptMonthlyTransSummary
        modReportListings.MMRptMonthlyTransSummary()
    End Sub

    Public Sub MMRptMonthlyTransSummaryPrimaryPayer1() Implements INGEPMCShared.MMRptMonthlyTransSummaryPrimaryPayer
        modReportListings.MMRptMonthlyTransSummaryPrimaryPayer()
    End Sub

    ''' <summary>
    ''' sTmpTbl is required and ByRef. The table name passes through untouched.
    ''' </summary>
    Public Sub MMRptOutsource1(ByRef sTmpTbl As String) Implements INGEPMCShared.MMRptOutsource
        modReportListings.MMRptOutsource(sTmpTbl)
    End Sub

    ''' <summary>
    ''' Omitting sValue passes "", which the "=" operator cannot tell apart from Nothing.
    ''' </summary>
    Public Sub MMRptPatientChartDemo1(Optional ByRef sValue As String = "") Implements INGEPMCShared.MMRptPatientChartDemo
        modReportListings.MMRptPatientChartDemo(sValue)
    End Sub

    Public Sub MMRptPatientInsurance1() Implements INGEPMCShared.MMRptPatientInsurance
        modReportListings.MMRptPatientInsurance()
    End Sub

    Public Sub MMRptPatientRecall1() Implements INGEPMCShared.MMRptPatientRecall
        modReportListings.MMRptPatientRecall()
    End Sub

    Public Sub MMRptPatientStatus1() Implements INGEPMCShared.MMRptPatientStatus
        modReportListings.MMRptPatientStatus()
    End Sub

    Public Sub MMRptPayerList1() Implements INGEPMCShared.MMRptPayerList
        modReportListings.MMRptPayerList()
    End Sub

    Public Sub MMRptPayerMstrSecRefs1() Implements INGEPMCShared.MMRptPayerMstrSecRefs
        modReportListings.MMRptPayerMstrSecRefs()
    End Sub

    Public Sub MMRptPayerPracSecRefs1() Implements INGEPMCShared.MMRptPayerPracSecRefs
        modReportListings.MMRptPayerPracSecRefs()
    End Sub

    Public Sub MMRptPayerWithContractInfo1() Implements INGEPMCShared.MMRptPayerWithContractInfo
        modReportListings.MMRptPayerWithContractInfo()
    End Sub

    ''' <summary>
    ''' The payment variants mirror the adjustment variants one for one. A new variant needs a new
    ''' interface member, not a parameter.
    ''' </summary>
    Public Sub MMRptPayments1() Implements INGEPMCShared.MMRptPayments
        modReportListings.MMRptPayments()
    End Sub

    Public Sub MMRptPaymentsPrimaryPayer1() Implements INGEPMCShared.MMRptPaymentsPrimaryPayer
        modReportListings.MMRptPaymentsPrimaryPayer()
    End Sub

    Public Sub MMRptPaymentsWithLnItmRsnCd1() Implements INGEPMCShared.MMRptPaymentsWithLnItmRsnCd
        modReportListings.MMRptPaymentsWithLnItmRsnCd()
    End Sub

    Public Sub MMRptPaymentsWithTransRsnCd1() Implements INGEPMCShared.MMRptPaymentsWithTransRsnCd
        modReportListings.MMRptPaymentsWithTransRsnCd()
    End Sub

    ''' <summary>
    ''' The same three optional parameters and defaults as MMRptGeneralStatements1, with the same ""
    ''' versus Nothing distinction and the same loss of write-back when an argument is omitted.
    ''' </summary>
    Public Sub MMRptPersonEmployers1(Optional ByRef sMode As String = "", _
                           Optional ByRef sSource2ID As String = Nothing, _
                           Optional ByRef sSource3ID As String = Nothing) Implements INGEPMCShared.MMRptPersonEmployers
        modReportListings.MMRptPersonEmployers(sMode, sSource2ID, sSource3ID)
    End Sub

    Public Sub MMRptPersonPayerList1() Implements INGEPMCShared.MMRptPersonPayerList
        modReportListings.MMRptPersonPayerList()
    End Sub

    Public Sub MMRptPharmacyMst1() Implements INGEPMCShared.MMRptPharmacyMst
        modReportListings.MMRptPharmacyMst()
    End Sub

    Public Sub MMRptPlaceOfService1() Implements INGEPMCShared.MMRptPlaceOfService
        modReportListings.MMRptPlaceOfService()
    End Sub

    Public Sub MMRptPracticeList1() Implements INGEPMCShared.MMRptPracticeList
        modReportListings.MMRptPracticeList()
    End Sub

    ''' <summary>
    ''' sEffDate is a String, like sBatchDate in MMRptBatchPosting1, so its format is whatever the
    ''' caller supplies. Both parameters are ByRef and come back unchanged.
    ''' </summary>
    Public Sub MMRptPreList1(ByRef sEffDate As String, ByRef sAgency As String) Implements INGEPMCShared.MMRptPreList
        modReportListings.MMRptPreList(sEffDate:=sEffDate, sAgency:=sAgency)
    End Sub

    Public Sub MMRptProviderGroupList1() Implements INGEPMCShared.MMRptProviderGroupList
        modReportListings.MMRptProviderGroupList()
    End Sub

    Public Sub MMRptProviderList1() Implements INGEPMCShared.MMRptProviderList
    End Sub

    Public Sub MMRptProviderProdRVU1() Implements INGEPMCShared.MMRptProviderProdRVU
        modReportListings.MMRptProviderProdRVU()
    End Sub

    Public Sub MMRptProviderUpinList1() Implements INGEPMCShared.MMRptProviderUpinList
        modReportListings.MMRptProviderUpinList()
    End Sub

    Public Sub MMRptProvLicense1() Implements INGEPMCShared.MMRptProvLicense
        modReportListings.MMRptProvLicense()
    End Sub

    Public Sub MMRptQuickIndex1() Implements INGEPMCShared.MMRptQuickIndex
        modReportListings.MMRptQuickIndex()
    End Sub

    Public Sub MMRptReasonCode1() Implements INGEPMCShared.MMRptReasonCode
        modReportListings.MMRptReasonCode()
    End Sub

    Public Sub MMRptRecallPlanMstr1() Implements INGEPMCShared.MMRptRecallPlanMstr
        modReportListings.MMRptRecallPlanMstr()
    End Sub

    ''' <summary>
    ''' The refund variants follow the same one-member-per-variant pattern as the adjustments and
    ''' payments.
    ''' </summary>
    Public Sub MMRptRefunds1() Implements INGEPMCShared.MMRptRefunds
        modReportListings.MMRptRefunds()
    End Sub

    Public Sub MMRptRefundsPrimaryPayer1() Implements INGEPMCShared.MMRptRefundsPrimaryPayer
        modReportListings.MMRptRefundsPrimaryPayer()
    End Sub

    Public Sub MMRptRefundsWithLnItmRsnCd1() Implements INGEPMCShared.MMRptRefundsWithLnItmRsnCd
        modReportListings.MMRptRefundsWithLnItmRsnCd()
    End Sub

    Public Sub MMRptRefundsWithTransRsnCd1() Implements INGEPMCShared.MMRptRefundsWithTransRsnCd
        modReportListings.MMRptRefundsWithTransRsnCd()
    End Sub

    Public Sub MMRptRemittanceProfile1() Implements INGEPMCShared.MMRptRemittanceProfile
        modReportListings.MMRptRemittanceProfile()
    End Sub

    Public Sub MMRptRemoteConnections1() Implements INGEPMCShared.MMRptRemoteConnections
        modReportListings.MMRptRemoteConnections()
    End Sub

    Public Sub MMRptRemoteScanning1() Implements INGEPMCShared.MMRptRemoteScanning
        modReportListings.MMRptRemoteScanning()
    End Sub

    Public Sub MMRptReportType1() Implements INGEPMCShared.MMRptReportType
        modReportListings.MMRptReportType()
    End Sub

    Public Sub MMRptResourceList1() Implements INGEPMCShared.MMRptResourceList
        modReportListings.MMRptResourceList()
    End Sub

    Public Sub MMRptRevenueCodes1() Implements INGEPMCShared.MMRptRevenueCodes
        modReportListings.MMRptRevenueCodes()
    End Sub

    Public Sub MMRptRoleListing1() Implements INGEPMCShared.MMRptRoleListing
        modReportListings.MMRptRoleListing()
    End Sub

    Public Sub MMRptRXUnits1() Implements INGEPMCShared.MMRptRXUnits
        modReportListings.MMRptRXUnits()
    End Sub

    Public Sub MMRptScanTemplates1() Implements INGEPMCShared.MMRptScanTemplates
        modReportListings.MMRptScanTemplates()
    End Sub

    Public Sub MMRptSIG1() Implements INGEPMCShared.MMRptSIG
        modReportListings.MMRptSIG()
    End Sub

    ''' <summary>
    ''' The parameter list is identical to MMRptPersonEmployers1 and MMRptICSSigEvents1. Because
    ''' each is a separate interface member, changing one signature does not change the others.
    ''' </summary>
    Public Sub MMRptSigEvents1(Optional ByRef sMode As String = "", _
                              Optional ByRef sSource2ID As String = Nothing, _
                              Optional ByRef sSource3ID As String = Nothing) Implements INGEPMCShared.MMRptSigEvents
        modReportListings.MMRptSigEvents(sMode, sSource2ID, sSource3ID)
    End Sub

    Public Sub MMRptSIMExceptionDetails1(ByRef sLibraryID As String) Implements INGEPMCShared.MMRptSIMExceptionDetails
        modReportListings.MMRptSIMExceptionDetails(sLibraryID)
    End Sub

    Public Sub MMRptSIMExceptions1(ByRef sLibraryID As String) Implements INGEPMCShared.MMRptSIMExceptions
        modReportListings.MMRptSIMExceptions(sLibraryID)
    End Sub

    ''' <summary>
    ''' The signature is the same as MMRptSIMRVUUpdList1, a single required ByRef table name.
    ''' </summary>
    Public Sub MMRptSIMGlobalUpdateList1(ByRef sTempTbl As String) Implements INGEPMCShared.MMRptSIMGlobalUpdateList
        modReportListings.MMRptSIMGlobalUpdateList(sTempTbl)
    End Sub

    ''' <summary>
    ''' sLibraryID is required. The four exception members below take the same single ByRef library
    ''' identifier.
    ''' </summary>
    Public Sub MMRptSIMGroups1(ByRef sLibraryID As String) Implements INGEPMCShared.MMRptSIMGroups
        modReportListings.MMRptSIMGroups(sLibraryID)
    End Sub

    Public Sub MMRptSimList1() Implements INGEPMCShared.MMRptSimList
        modReportListings.MMRptSimList()
    End Sub

    Public Sub MMRptSIMPayer1() Implements INGEPMCShared.MMRptSIMPayer
        modReportListings.MMRptSIMPayer()
    End Sub

    Public Sub MMRptSIMRVUUpdList1(ByRef sTempTbl As String) Implements INGEPMCShared.MMRptSIMRVUUpdList
        modReportListings.MMRptSIMRVUUpdList(sTempTbl:=sTempTbl, sRVULabels:=Nothing)
    End Sub

    Public Sub MMRptSlidingFeeMstr1() Implements INGEPMCShared.MMRptSlidingFeeMstr
        modReportListings.MMRptSlidingFeeMstr()
    End Sub

    Public Sub MMRptSpecialtyMstr1() Implements INGEPMCShared.MMRptSpecialtyMstr
        modReportListings.MMRptSpecialtyMstr()
    End Sub

    Public Sub MMRptStatAnalysisAppt1() Implements INGEPMCShared.MMRptStatAnalysisAppt
        modReportListings.MMRptStatAnalysisAppt()
    End Sub

    ''' <summary>
    ''' The late-fee indicator, amount and percentage all arrive as strings, so any numeric meaning
    ''' depends on the caller's formatting. This body reads none of them and returns them unchanged.
    ''' </summary>
    Public Sub MMRptStatementLateFee1( _
    ByRef sPrint As String, _
    ByRef sLateFeePercInd As String, _
    ByRef sAmt As String, _
    ByRef sLateFeePercVal As String, _
    ByRef sTempTableName As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing) Implements INGEPMCShared.MMRptStatementLateFee
        modReportListings.MMRptStatementLateFee(sPrint, sLateFeePercInd, sAmt, sLateFeePercVal, sTempTableName, oBBPReportSettings)
    End Sub

    Public Sub MMRptStatementLibrary1() Implements INGEPMCShared.MMRptStatementLibrary
        modReportListings.MMRptStatementLibrary()
    End Sub

    Public Sub MMRptStatementMessages1() Implements INGEPMCShared.MMRptStatementMessages
        modReportListings.MMRptStatementMessages()
    End Sub

    Public Sub MMRptStatementParameterMappings1() Implements INGEPMCShared.MMRptStatementParameterMappings
        modReportListings.MMRptStatementParameterMappings()
    End Sub

    ''' <summary>
    ''' All six parameters are ByRef, so a body here could write back into the caller's variables,
    ''' including replacing the caller's NGCBBPReportSettings reference. When oBBPReportSettings is
    ''' omitted, the write-back goes to a temporary and is lost.
    ''' </summary>
    Public Sub MMRptStatementRun1(ByRef sBreak As String, _
    ByRef sPrint As String, _
    ByRef sCredit As String, _
    ByRef sDatesUpdated As String, _
    ByRef sTempTable As String, _
    Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing) Implements INGEPMCShared.MMRptStatementRun
        modReportListings.MMRptStatementRun(sBreak, sPrint, sCredit, sDatesUpdated, sTempTable, oBBPReportSettings)
    End Sub

    Public Sub MMRptStorageLocations1() Implements INGEPMCShared.MMRptStorageLocations
        modReportListings.MMRptStorageLocations()
    End Sub

    Public Sub MMRptSubmitterProfile1() Implements INGEPMCShared.MMRptSubmitterProfile
        modReportListings.MMRptSubmitterProfile()
    End Sub

    Public Sub MMRptTaskAnalysis1() Implements INGEPMCShared.MMRptTaskAnalysis
        modReportListings.MMRptTaskAnalysis()
    End Sub

    Public Sub MMRptTasks1() Implements INGEPMCShared.MMRptTasks
        modReportListings.MMRptTasks(sValue:="Tasks")
    End Sub

    Public Sub MMRptTaskTypeMst1() Implements INGEPMCShared.MMRptTaskTypeMst
        modReportListings.MMRptTaskTypeMst()
    End Sub

    Public Sub MMRptTaskWorkgroups1() Implements INGEPMCShared.MMRptTaskWorkgroups
        modReportListings.MMRptTaskWorkgroups()
    End Sub

    Public Sub MMRptTaxonomyMst1() Implements INGEPMCShared.MMRptTaxonomyMst
        modReportListings.MMRptTaxonomyMst()
    End Sub

    ''' <summary>
    ''' sTransTmpTbl is required and ByRef, following the same rule as MMRptOutsource1.
    ''' </summary>
    Public Sub MMRptTransactionOverride1(ByRef sTransTmpTbl As String) Implements INGEPMCShared.MMRptTransactionOverride
        modReportListings.MMRptTransactionOverride(sTransTmpTbl)
    End Sub

    Public Sub MMRptTransCodes1() Implements INGEPMCShared.MMRptTransCodes
        modReportListings.MMRptTransCodes()
    End Sub

    Public Sub MMRptTransValidate1() Implements INGEPMCShared.MMRptTransValidate
        modReportListings.MMRptTransValidate()
    End Sub

    Public Sub MMRptTypeOfService1() Implements INGEPMCShared.MMRptTypeOfService
        modReportListings.MMRptTypeOfService()
    End Sub

    Public Sub MMRptUB92PayerLocationInfo1() Implements INGEPMCShared.MMRptUB92PayerLocationInfo
        modReportListings.MMRptUB92PayerLocationInfo()
    End Sub

    Public Sub MMRptUnappliedTrans1() Implements INGEPMCShared.MMRptUnappliedTrans
        modReportListings.MMRptUnappliedTrans()
    End Sub

    ''' <summary>
    ''' When bEMRReport is omitted, it is True, not the usual Boolean default of False. A caller
    ''' that wants the other variant has to pass False explicitly.
    ''' </summary>
    Public Sub MMRptUserImageDesc1(Optional ByRef bEMRReport As Boolean = True) Implements INGEPMCShared.MMRptUserImageDesc
        modReportListings.MMRptUserImageDesc(bEMRReport)
    End Sub

    Public Sub MMRptUserList1() Implements INGEPMCShared.MMRptUserList
        modReportListings.MMRptUserList()
    End Sub

    Public Sub MMRptViewCategory1() Implements INGEPMCShared.MMRptViewCategory
        modReportListings.MMRptViewCategory()
    End Sub

    Public Sub MMRptWaitListMstr1() Implements INGEPMCShared.MMRptWaitListMstr
        modReportListings.MMRptWaitListMstr()
    End Sub

    ''' <summary>
    ''' sTempTable is required here, while MMRptWaitListMstr1 above it takes no parameters. The two
    ''' are not interchangeable.
    ''' </summary>
    Public Sub MMRptWaitListSys1(ByRef sTempTable As String) Implements INGEPMCShared.MMRptWaitListSys
        modReportListings.MMRptWaitListSys(sTempTable)
    End Sub

    Public Sub MMRptWorkGroups1() Implements INGEPMCShared.MMRptWorkGroups
        modReportListings.MMRptWorkGroups()
    End Sub

    ''' <summary>
    ''' This member is the last one mapped by its Implements clause. Any new INGEPMCShared member
    ''' needs a matching method in this region, or the class will not compile.
    ''' </summary>
    Public Sub MMRptZip1() Implements INGEPMCShared.MMRptZip
        modReportListings.MMRptZip()
    End Sub

    ''' <summary>
    ''' The body never assigns a result, so Visual Basic returns the default Boolean, False, on
    ''' every call. Under the header above a caller reads that as failure. sName is ByRef but is not
    ''' changed, so the caller's report name comes back as it went in.
    ''' </summary>
    Public Function MMStartReport1(ByRef sName As String) As Boolean Implements INGEPMCShared.MMStartReport
    End Function

    ''' <summary>
    ''' As with MMStartReport1, no result is assigned, so the call always returns False and neither
    ''' ByRef argument is changed. iType is a Short, so it holds only -32768 through 32767. A larger
    ''' report number cannot be passed without an overflow on conversion.
    ''' </summary>
    Public Function MMUseReportServer1(ByRef iType As Short, ByRef sName As String) As Boolean Implements INGEPMCShared.MMUseReportServer
    End Function

#End Region

#Region "Formatting Routines"


    ' ********************************************************************************
    '   Method: PlaceBesideControl
    '  Purpose: Place a control beside another control
    '    Calls: None
    ' ********************************************************************************
    Public Sub PlaceBesideControl(ByRef oParent As Object, ByRef oChild As Object) Implements INGEPMCShared.PlaceBesideControl

    End Sub

    ' ********************************************************************************
    '   Method: PlaceBelowControl
    '  Purpose: Place a control below another control
    '    Calls: None
    ' ********************************************************************************
    Public Sub PlaceBelowControl(ByRef oParent As Object, ByRef oChild As Object, Optional ByVal iSpace As Short = VERT_CTRL_SPACE, Optional ByVal iLeftPad As Integer = 0) Implements INGEPMCShared.PlaceBelowControl

    End Sub
#End Region

End Class
