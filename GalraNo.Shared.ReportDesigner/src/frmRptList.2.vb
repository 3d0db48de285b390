' Turns the name of a memorized report into a loaded report definition, then copies that
' definition into the form's shared report-editing state. LoadDefaultReport upper-cases the name
' and creates a report SQL object from one of six families: financial, file maintenance,
' scheduling, general, claims or ICS. It stores that object in the form field for its family and
' hands it, with the caller's properties object, to one loader on a RptMem helper. After the match
' it calls SetDefaults, then has the first populated report field, checked in a fixed order,
' supply columns, temp tables, transaction SQL and filter settings to form-level holders.
' Unrecognised names show a message and return False.
#Region " Imports "

Imports GalraNo.Epm.Base
Imports System.IO
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Shared.ReportSnapshot
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Shared.ReportLibrary
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Shared.PersonLookup
Imports GalraNo.Shared.MemClean

#End Region  'Imports

Partial Friend Class frmRptList
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Returns True once a recognised report is loaded and its settings are exchanged with the
    ''' form's holders. Returns False when the name matches no Case, or when no report field is set
    ''' after the match. The name is compared upper-cased, so "Zip Code" and "ZIP CODE" load the
    ''' same report, but where a loader takes sReportName it gets the caller's own spelling.
    ''' bRunReport reaches only the loaders for system-run reports and has no effect on the rest.
    ''' cRptProps is passed to every loader.
    ''' </summary>
    Private Function LoadDefaultReport(ByVal sReportName As String, _
                                       ByVal bConvert As Boolean, _
                                       ByVal bRunReport As Boolean, _
                                       ByVal cRptProps As MITAREXRptProperties) As Boolean

        ' One helper serves whichever branch is taken. It is built from the same five form
        ' components that each report SQL object below receives, so a change to that component
        ' list has to be made in both places.
        Dim cSubMem As New RptMem(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)

        'This is a convert
        bConvert = True

        'Get the report details
        Select Case UCase(sReportName)
            ' Each Case creates a new report SQL object, assigns it to the form field for its
            ' family and passes it to one RptMem loader with cRptProps. That field is what the
            ' block after End Select reads. Because the test value is UCase(sReportName), every
            ' label must be written fully in upper case, or it can never match. Several labels on
            ' one Case line are aliases that run the same loader with the same arguments.
            Case "ACCOUNT SUMMARY"
                ' Financial reports build MITAREXFinancialRpts from the five form components plus
                ' gcTransMisc and keep it in mcRptFinSQL. Of the six report fields, it is the only
                ' one this method clears before returning.
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                ' Every loader call in this Select takes the SQL object just created for the same
                ' Case. Passing an object of another family would leave the field read after End
                ' Select unrelated to what was loaded.
                cSubMem.MMRptMemAccountSummary(mcRptFinSQL, cRptProps)
            ' The plain and primary-payer adjustments reports have separate loaders. The same
            ' split appears for payments, refunds and the monthly transaction summaries further
            ' down.
            Case "ADJUSTMENTS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemAdjustments(mcRptFinSQL, cRptProps)
            Case "ADJUSTMENTS - PRIMARY PAYER"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemAdjustmentsPrimaryPayer(mcRptFinSQL, cRptProps)
            ' Three names share the aging-categories-by-line-item loader. Any of them, in any
            ' letter case, loads the same definition.
            Case "AGING CATEGORIES BY LINE ITEM", "AGED TRIAL BALANCE AGING CATEGORIES", "AGING ANALYSIS BY LINE ITEM"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemAgingCategories(mcRptFinSQL, cRptProps)
            ' Two encounter-level aging names share a loader that is separate from the line-item
            ' one above.
            Case "AGING CATEGORIES BY ENCOUNTER", "AGING ANALYSIS BY ENCOUNTER"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemATBFinAgingCategoriesByEncounter(mcRptFinSQL, cRptProps)
            ' The aged-trial-balance and collections names are paired: both detail names use this
            ' loader, and both summary names use the loader on the next Case.
            Case "AGED TRIAL BALANCE INSURANCE DETAIL", "COLLECTIONS INSURANCE DETAIL"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemInsuranceDetail(mcRptFinSQL, cRptProps)
            Case "AGED TRIAL BALANCE INSURANCE SUMMARY", "COLLECTIONS INSURANCE SUMMARY"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemInsuranceSummary(mcRptFinSQL, cRptProps)
            Case "AGENCY MASTER"
                ' File-maintenance reports build MITAREXFileMaintRpts from the five form
                ' components only, without gcTransMisc, and keep it in mcRptFileMaintSQL. That
                ' field is fifth in the order checked after End Select.
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemAgencyMst(mcRptFileMaintSQL, cRptProps)
            Case "APPOINTMENTS LISTING"
                ' Scheduling reports pass Nothing as the third constructor argument and
                ' gcTransMisc last, in every scheduling Case here. The object goes to
                ' mcRptSchedSQL, the first field checked after End Select.
                mcRptSchedSQL = New MITAREXSchedRpts(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemDailyApptList(mcRptSchedSQL, cRptProps)
            Case "ENCOUNTERS LISTING"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                ' Four reports share MMRptMemEncounters and differ only in the title, the quoted
                ' list and the number. Encounters Listing and Unduplicated Patients pass the
                ' five-item list with 1, while Unbilled and Billed Encounters each pass a one-item
                ' list with 2. Each list is a parenthesised run of single-quoted values, so an
                ' edit must keep that exact punctuation.
                cSubMem.MMRptMemEncounters("Encounters Listing", "('A','B','H','R','U')", 1, mcRptFinSQL, cRptProps)
            Case "UNBILLED ENCOUNTERS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemEncounters("UnBilled Encounters", "('U')", 2, mcRptFinSQL, cRptProps)
            Case "BILLED ENCOUNTERS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemEncounters("Billed Encounters", "('B')", 2, mcRptFinSQL, cRptProps)
            Case "CATEGORY LISTING"
                mcRptSchedSQL = New MITAREXSchedRpts(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemCategoryList(mcRptSchedSQL, cRptProps)
            ' CHARGES and MYDAILYCHARGES share one loader. It is the only call in this Select that
            ' receives sReportName itself, as the caller passed it rather than upper-cased.
            Case "CHARGES", "MYDAILYCHARGES"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemCharges(mcRptFinSQL, cRptProps, sReportName)
            ' Contractual analysis uses its own financial loader and takes only the object and
            ' properties.
            Case "CONTRACTUAL ANALYSIS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemContractualAnalysis(mcRptFinSQL, cRptProps)
            ' Like the other file-maintenance master listings, this Case needs nothing beyond the
            ' SQL object and cRptProps.
            Case "CLAIMS MEDIA TYPE"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemClaimsMediaType(mcRptFileMaintSQL, cRptProps)
            Case "CLASSIFICATION LISTING"
                mcRptSchedSQL = New MITAREXSchedRpts(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemClassificationList(mcRptSchedSQL, cRptProps)
            Case "COLLECTIONS FOLLOWUP LIST"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemCollectionList(mcRptFinSQL, cRptProps)
            Case "CONTRACT MAINTENANCE LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemContractList(mcRptFileMaintSQL, cRptProps)
            ' The CPT4 code master passes the fixed literal "description" as a third argument, and
            ' the ICD9CM code master below passes "Y". The user's report name has no effect on
            ' either value.
            Case "CPT4 CODE MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemCPT4Mst(mcRptFileMaintSQL, cRptProps, "description")
            Case "DIAGNOSIS CODE MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemDiagnosis(mcRptFileMaintSQL, cRptProps)
            ' The general-mappings variant of the diagnosis master has its own loader, separate
            ' from the plain diagnosis master on the Case above.
            Case "DIAGNOSIS CODE MASTER WITH GENERAL MAPPINGS"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemDiagnosisGnrl(mcRptFileMaintSQL, cRptProps)
            ' Both downtime names are aliases for one general-report loader.
            Case "DOWNTIME LISTING BY PATIENT NAME", "DOWNTIME PATIENT LISTING BY PROVIDER"
                ' General reports build MITAREXGeneralRpts with gcTransMisc and keep it in
                ' mcRptGenSQL. That field is fourth in the order checked after End Select.
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemDowntime(mcRptGenSQL, cRptProps)
            Case "DUNNING MESSAGE MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemDunningMsgMst(mcRptFileMaintSQL, cRptProps)
            Case "ELIGIBILITY REFERRAL LISTING"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemEligReferral(mcRptGenSQL, cRptProps)
            Case "EMPLOYER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemEmployer(mcRptFileMaintSQL, cRptProps)
            ' Event chain and event listings are separate scheduling loaders, each taking only the
            ' object and properties.
            Case "EVENT CHAIN LISTING"
                mcRptSchedSQL = New MITAREXSchedRpts(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemEventChainList(mcRptSchedSQL, cRptProps)
            Case "EVENT LISTING"
                mcRptSchedSQL = New MITAREXSchedRpts(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemEventList(mcRptSchedSQL, cRptProps)
            ' FACILITY and LOCATION are aliases for the same location loader.
            Case "FACILITY", "LOCATION"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemLocation(mcRptFileMaintSQL, cRptProps)
            Case "GROUP"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemGroup(mcRptFileMaintSQL, cRptProps)
            Case "ICD9CM CODE MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemICD9CMMst(mcRptFileMaintSQL, cRptProps, "Y")
            ' Three insurance aging names are handled here and in the next two Cases, using two
            ' loaders between them.
            Case "INSURANCE AGING ANALYSIS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemInsuranceAgingAnalysis(mcRptFinSQL, cRptProps)
            ' Only the responsible-balances-only name uses the responsible aging loader.
            Case "INSURANCE AGING ANALYSIS - AGE RESPONSIBLE BALANCES ONLY"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemRespInsuranceAgingAnalysis(mcRptFinSQL, cRptProps)
            ' This detail name reuses MMRptMemInsuranceAgingAnalysis with the same arguments as
            ' INSURANCE AGING ANALYSIS. It therefore loads the same definition.
            Case "RESPONSIBLE INSURANCE AGING ANALYSIS DETAIL"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemInsuranceAgingAnalysis(mcRptFinSQL, cRptProps)
            ' The label contains "W/" with a slash, so the caller's name must spell it exactly
            ' that way to match.
            Case "KEPT APPOINTMENTS W/ NO CHARGES"
                mcRptSchedSQL = New MITAREXSchedRpts(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemKeptAppointments(mcRptSchedSQL, cRptProps)
            Case "MARKET PLANS"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemMarketPlans(mcRptFileMaintSQL, cRptProps)
            ' MASTER LIST passes two fixed literal strings. They do not come from the caller, so
            ' every load of this report uses the same pair.
            Case "MASTER LIST"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemMasterLists(mcRptFileMaintSQL, cRptProps, "Test", "Test")
            Case "MONTHLY CHANGES IN A/R"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                ' Three reports share MMRptMemARPeriodSummary and differ only in its two leading
                ' flags. The plain monthly report passes False, False; the primary-payer version
                ' passes True, False; and the by-encounter version passes True, True.
                cSubMem.MMRptMemARPeriodSummary(False, False, mcRptFinSQL, cRptProps)
            Case "MONTHLY CHANGES IN A/R - PRIMARY PAYER"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemARPeriodSummary(True, False, mcRptFinSQL, cRptProps)
            Case "CHANGE IN A/R BY ENCOUNTER W/O ENC RATE"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemARPeriodSummary(True, True, mcRptFinSQL, cRptProps)
            Case "UNDUPLICATED PATIENTS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                ' This passes the same list and number as ENCOUNTERS LISTING. Only the title
                ' string distinguishes the two calls.
                cSubMem.MMRptMemEncounters("Unduplicated Patients", "('A','B','H','R','U')", 1, mcRptFinSQL, cRptProps)
            Case "PATIENT CHART DEMOGRAPHICS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                ' Three patient-chart reports share one loader and differ only in the third
                ' argument: an empty string here, then a variant name in each of the next two
                ' Cases.
                cSubMem.MMRptMemPatientChartDemo(mcRptGenSQL, cRptProps, "")
            Case "PATIENT CHART DEMOGRAPHICS WITH PROVIDERS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPatientChartDemo(mcRptGenSQL, cRptProps, "Patient Providers")
            Case "SLIDING FEE PATIENT"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPatientChartDemo(mcRptGenSQL, cRptProps, "Sliding Fee Patient")
            Case "PATIENT RECALL"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPatientRecall(mcRptGenSQL, cRptProps)
            Case "PAYER LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemPayerList(mcRptFileMaintSQL, cRptProps)
            Case "PAYER WITH CONTRACT INFORMATION"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemPayerWithContractInfo(mcRptFileMaintSQL, cRptProps)
            ' Payments and payments by primary payer use separate loaders, matching the pattern
            ' used for adjustments and refunds.
            Case "PAYMENTS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPayments(mcRptFinSQL, cRptProps)
            Case "PAYMENTS - PRIMARY PAYER"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPaymentsPrimaryPayer(mcRptFinSQL, cRptProps)
            ' The duplicate listing goes through the general family, so it is stored in
            ' mcRptGenSQL rather than the file-maintenance field.
            Case "POTENTIAL DUPLICATE LISTING"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemDupHINs(mcRptGenSQL, cRptProps)
            Case "PRACTICE LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemPracticeList(mcRptFileMaintSQL, cRptProps)
            Case "PRACTICE SUMMARY"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPracticeSummary(mcRptFinSQL, cRptProps)
            ' The provider number, information, UPIN and credentialing listings each have their
            ' own file-maintenance loader. Provider productivity by RVU is the financial Case
            ' between them.
            Case "PROVIDER NUMBER LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemProviderGroupList(mcRptFileMaintSQL, cRptProps)
            Case "PROVIDER INFORMATION LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemProviderList(mcRptFileMaintSQL, cRptProps)
            ' Productivity by RVU sits among file-maintenance listings but builds a financial
            ' object, so mcRptFinSQL is the field read afterwards.
            Case "PROVIDER PRODUCTIVITY BY RVU"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemProviderProdRVU(mcRptFinSQL, cRptProps)
            Case "PROVIDER UPIN LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemProviderUpinList(mcRptFileMaintSQL, cRptProps)
            Case "PROVIDER CREDENTIALING LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemCredentialList(mcRptFileMaintSQL, cRptProps)
            Case "RECALL PLAN MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemRecallPlanMstr(mcRptFileMaintSQL, cRptProps)
            ' Refunds and refunds by primary payer mirror the adjustments and payments split
            ' above.
            Case "REFUNDS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemRefunds(mcRptFinSQL, cRptProps)
            Case "REFUNDS - PRIMARY PAYER"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemRefundsPrimaryPayer(mcRptFinSQL, cRptProps)
            Case "REPORT TYPE"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemReportType(mcRptFileMaintSQL, cRptProps)
            ' Resource listing is a scheduling report, so mcRptSchedSQL is set and its branch is
            ' taken first after End Select.
            Case "RESOURCE LISTING"
                mcRptSchedSQL = New MITAREXSchedRpts(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemResourceList(mcRptSchedSQL, cRptProps)
            Case "REVENUE CODE"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemRevenueCodes(mcRptFileMaintSQL, cRptProps)
            Case "SERVICE ITEM LIBRARIES WITH PAYER DETAIL"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemSIMPayer(mcRptFileMaintSQL, cRptProps)
            Case "SERVICE ITEM LIBRARY LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemSimList(mcRptFileMaintSQL, cRptProps)
            ' This Case and QUALIFIED ENCOUNTER share a loader and pass a mixed-case title as the
            ' third argument. The label matched here is upper case, but the title passed on is
            ' not.
            Case "SERVICE ITEM SUMMARY WITH EXTENDED AMT AND TRANSACTIONS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemMonthlySIMAmountTransactions(mcRptFinSQL, cRptProps, "Service Item Summary with Extended Amt and Transactions")
            Case "QUALIFIED ENCOUNTER"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemMonthlySIMAmountTransactions(mcRptFinSQL, cRptProps, "Qualified Encounter")
            ' The transactions-source summary uses a separate financial loader with no title
            ' argument.
            Case "SERVICE ITEM SUMMARY WITH TRANSACTIONS SOURCE"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemMonthlySIMTransactionsSource(mcRptFinSQL, cRptProps)
            Case "SIGNIFICANT EVENTS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                ' The last three arguments are an empty string and two Nothing values. STATEMENTS,
                ' further down, passes the same three values to its own loader.
                cSubMem.MMRptMemSigEvents(mcRptGenSQL, cRptProps, "", Nothing, Nothing)
            ' Both labels have two spaces after the colon. The whole upper-cased name is compared,
            ' so a name written with one space there matches neither label and falls to Case Else.
            Case "STATISTICAL ANALYSIS OF APPOINTMENTS:  CANCELLED, KEPT, NO-SHOWS, EXPECTED AND PENDING", "STATISTICAL ANALYSIS OF APPOINTMENTS:  CANCELLED, KEPT AND NO-SHOWS"
                mcRptSchedSQL = New MITAREXSchedRpts(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemStatAnalysisAppt(mcRptSchedSQL, cRptProps)
            Case "TASK TYPE MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemTaskTypeMst(mcRptFileMaintSQL, cRptProps)
            Case "TRANSACTION CODE"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemTransCodes(mcRptFileMaintSQL, cRptProps)
            ' Transaction detail and transaction summary with transaction code are aliases for one
            ' financial loader. The primary-payer summary on the next Case has its own loader.
            Case "TRANSACTION DETAIL", "TRANSACTION SUMMARY WITH TRANSACTION CODE"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemMonthlyTransDetail(mcRptFinSQL, cRptProps)
            Case "TRANSACTION SUMMARY WITH TRANSACTION CODE - PRIMARY PAYER"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemMonthlyTransDetailPrimaryPayer(mcRptFinSQL, cRptProps)
            Case "TRANSACTION SUMMARY"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemMonthlyTransSummary(mcRptFinSQL, cRptProps)
            Case "TRANSACTION SUMMARY - PRIMARY PAYER"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemMonthlyTransSummaryPrimaryPayer(mcRptFinSQL, cRptProps)
            ' The long and abbreviated unapplied-amounts names load the same definition.
            Case "UNAPPLIED AMOUNTS BY ACCOUNT, INVOICE AND ENCOUNTER", "UNAPPLIED AMOUNTS BY ACC/INV/VIS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemUnappliedTrans(mcRptFinSQL, cRptProps)
            Case "USER LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemUserList(mcRptFileMaintSQL, cRptProps)
            ' The wait list listing uses MMRptMemWaitListMstr. The system-run wait list process
            ' further down uses a different loader that also takes a parameter and the run flag.
            Case "APPOINTMENT WAIT LIST"
                mcRptSchedSQL = New MITAREXSchedRpts(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemWaitListMstr(mcRptSchedSQL, cRptProps)
            Case "ZIP CODE"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemZip(mcRptFileMaintSQL, cRptProps)
            Case "TASK DETAILS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemTasks(mcRptGenSQL, cRptProps)
            Case "TASK ANALYSIS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemTaskAnalysis(mcRptGenSQL, cRptProps)
            Case "TASK APPROVAL"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemTaskApproval(mcRptGenSQL, cRptProps)
            ' Six reason-code reports follow: payments, adjustments and refunds, first by line
            ' item and then by transaction. Each has its own financial loader taking only the
            ' object and properties.
            Case "PAYMENTS WITH REASON CODE BY LINE ITEM"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPaymentsWithLnItmRsnCd(mcRptFinSQL, cRptProps)
            Case "ADJUSTMENTS WITH REASON CODE BY LINE ITEM"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemAdjustmentsWithLnItmRsnCd(mcRptFinSQL, cRptProps)
            Case "REFUNDS WITH REASON CODE BY LINE ITEM"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemRefundsWithLnItmRsnCd(mcRptFinSQL, cRptProps)
            Case "PAYMENTS WITH REASON CODE BY TRANSACTION"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPaymentsWithTransRsnCd(mcRptFinSQL, cRptProps)
            Case "ADJUSTMENTS WITH REASON CODE BY TRANSACTION"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemAdjustmentsWithTransRsnCd(mcRptFinSQL, cRptProps)
            Case "REFUNDS WITH REASON CODE BY TRANSACTION"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemRefundsWithTransRsnCd(mcRptFinSQL, cRptProps)

            ' Place of service, reason code and sliding fee schedule masters are plain
            ' file-maintenance listings.
            Case "PLACE OF SERVICE MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemPlaceOfService(mcRptFileMaintSQL, cRptProps)
            Case "REASON CODE MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemReasonCode(mcRptFileMaintSQL, cRptProps)
            Case "SLIDING FEE SCHEDULE MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemSlidingFeeMstr(mcRptFileMaintSQL, cRptProps)
            ' Authorizations is a general report and sets mcRptGenSQL.
            Case "AUTHORIZATIONS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemAuthorizations(mcRptGenSQL, cRptProps)
            ' The EHR and EMR names are aliases for the pending-charges loader. The next Case
            ' pairs them the same way for the history loader.
            Case "EHR MANUAL PENDING CHARGES", "EMR MANUAL PENDING CHARGES"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemEMRManualChargeProcessingPending(mcRptGenSQL, cRptProps)
            Case "EHR MANUAL CHARGE PROCESSING HISTORY", "EMR MANUAL CHARGE PROCESSING HISTORY"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemEMRManualChargeProcessingHistory(mcRptGenSQL, cRptProps)
            ' The external manual-charge history and pending reports each have their own loader,
            ' separate from the EHR/EMR pair above.
            Case "EXT MANUAL CHARGE PROCESSING HISTORY"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemExtManualChargeProcessingHistory(mcRptGenSQL, cRptProps)
            Case "EXT MANUAL CHARGE PROCESSING PENDING"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemExtManualChargeProcessingPending(mcRptGenSQL, cRptProps)
            ' Claims reports build MITAREXClaimRpts without gcTransMisc and keep it in
            ' mcRptClaimSQL, the third field checked after End Select. This is the first of the
            ' system-run reports, which read the form's msMemSystemReportParm fields. The values
            ' those fields hold at call time are what the loader receives.
            Case "CLAIM PRODUCTION STATUS"
                mcRptClaimSQL = New MITAREXClaimRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                ' The argument order differs from the other system reports: the two parameter
                ' strings and mbMemSystemReportClaimInMem come first, then bRunReport, then the
                ' SQL object and cRptProps. Each loader has its own signature, so arguments cannot
                ' be copied between Cases.
                cSubMem.MMRptMemClaimProdStatus(msMemSystemReportParm1, msMemSystemReportParm2, mbMemSystemReportClaimInMem, bRunReport, mcRptClaimSQL, cRptProps)
            Case "PATIENT PAY IMPORT POSTING"
                mcRptClaimSQL = New MITAREXClaimRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                ' The patient-pay and ERA posting loaders use the same layout: object, properties,
                ' first parameter, run flag, then the second parameter.
                cSubMem.MMRptMemElectRemitPatPay(mcRptClaimSQL, cRptProps, msMemSystemReportParm1, bRunReport, msMemSystemReportParm2)
            Case "ERA IMPORT POSTING"
                mcRptClaimSQL = New MITAREXClaimRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemElectRemitList(mcRptClaimSQL, cRptProps, msMemSystemReportParm1, bRunReport, msMemSystemReportParm2)
            Case "CLAIM PRINTING"
                mcRptClaimSQL = New MITAREXClaimRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                ' Claim printing is a claims report but takes no parameter fields and no run flag.
                cSubMem.MMRptMemClaimPrinting(mcRptClaimSQL, cRptProps)
            Case "BATCH LISTING"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                ' Batch listing passes Nothing in the fifth position and adds msBatchPracID last.
                ' It is the only Case that reads msBatchPracID.
                cSubMem.MMRptMemBatchPosting(mcRptFinSQL, cRptProps, msMemSystemReportParm1, msMemSystemReportParm2, Nothing, bRunReport, msBatchPracID)
            Case "ENCOUNTERS PENDING BAD DEBT"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                ' The bad-debt prelist puts both parameters and bRunReport before the SQL object
                ' and cRptProps.
                cSubMem.MMRptMemPreList(msMemSystemReportParm1, msMemSystemReportParm2, bRunReport, mcRptFinSQL, cRptProps)
            Case "STATEMENT RUN REPORT"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                ' The statement run report and the late fee report below pass five parameter
                ' fields, with bRunReport between the fourth and the fifth.
                cSubMem.MMRptMemStatementRun(mcRptGenSQL, cRptProps, msMemSystemReportParm1, msMemSystemReportParm2, msMemSystemReportParm3, msMemSystemReportParm4, bRunReport, msMemSystemReportParm5)
            Case "BUDGET STATEMENT RUN REPORT"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                ' The budget statement run takes the first parameter, then bRunReport, then the
                ' second parameter.
                cSubMem.MMRptMemBudgetStatementRun(mcRptGenSQL, cRptProps, msMemSystemReportParm1, bRunReport, msMemSystemReportParm2)
            Case "LATE FEE REPORT"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemStatementLateFee(mcRptGenSQL, cRptProps, msMemSystemReportParm1, msMemSystemReportParm2, msMemSystemReportParm3, msMemSystemReportParm4, bRunReport, msMemSystemReportParm5)

            Case "SERVICE ITEM/CPT4 GLOBAL UPDATE"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                ' A set of system reports share this layout: SQL object, cRptProps,
                ' msMemSystemReportParm1, then bRunReport. The others are the wait list process,
                ' address change, acknowledgement import, override closing date, outsourced
                ' charges, reverse auto adjustments and advanced SIM update.
                cSubMem.MMRptMemSIMGlobalUpdate(mcRptFileMaintSQL, cRptProps, msMemSystemReportParm1, bRunReport)
            Case "APPOINTMENT WAIT LIST PROCESS"
                mcRptSchedSQL = New MITAREXSchedRpts(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemWaitlistSystem(mcRptSchedSQL, cRptProps, msMemSystemReportParm1, bRunReport)

            Case "ADDRESS CHANGE"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemAddressChange(mcRptGenSQL, cRptProps, msMemSystemReportParm1, bRunReport)
            ' Claim edits and submitter profiles are claims listings that take no parameters.
            Case "CLAIM EDITS LISTING"
                mcRptClaimSQL = New MITAREXClaimRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemClaimEditMstr(mcRptClaimSQL, cRptProps)
            Case "SUBMITTER PROFILES LISTING"
                mcRptClaimSQL = New MITAREXClaimRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemSubmitterProfile(mcRptClaimSQL, cRptProps)
            Case "TAXONOMY MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemTaxonomyMst(mcRptFileMaintSQL, cRptProps)

            ' Activity detail is a financial report; the two security-reference listings after it
            ' are file-maintenance reports.
            Case "ACTIVITY DETAIL"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemActivityDetail(mcRptFinSQL, cRptProps)
            Case "PAYER MASTER SEC REFS"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemPayerMstrSecRefs(mcRptFileMaintSQL, cRptProps)
            Case "PRACTICE PAYER SEC REFS"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemPayerPracSecRefs(mcRptFileMaintSQL, cRptProps)

            Case "CLAIM REQUESTS"
                mcRptClaimSQL = New MITAREXClaimRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemClaimRequests(mcRptClaimSQL, cRptProps)
            ' STATEMENTS passes the same empty string and two Nothing values as SIGNIFICANT
            ' EVENTS, through a different loader.
            Case "STATEMENTS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemGeneralStatements(mcRptGenSQL, cRptProps, "", Nothing, Nothing)
            ' The person-employer, policy-holder, patient-insurance and scan-status listings are
            ' all general reports and set mcRptGenSQL.
            Case "PERSON EMPLOYERS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPersonEmployers(mcRptGenSQL, cRptProps)
            Case "POLICY HOLDER LISTING"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPersonPayerList(mcRptGenSQL, cRptProps)
            Case "PATIENT INSURANCE LISTING"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPatientInsuranceList(mcRptGenSQL, cRptProps)
            Case "DOCUSCAN STATUS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemDocuscan(mcRptGenSQL, cRptProps)

            ' The following Cases, through VIEW CATEGORY MASTER, are clinical and system master
            ' listings. Each one creates a file-maintenance object and calls its own loader with
            ' only the object and properties.
            Case "ALLERGY"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemAllergies(mcRptFileMaintSQL, cRptProps)
            Case "ALLERGY REACTION"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemAllergyReactions(mcRptFileMaintSQL, cRptProps)
            Case "DIAGNOSIS CATEGORIES"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemDiagCategories(mcRptFileMaintSQL, cRptProps)
            Case "DIAGNOSIS SEVERITY MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemDiagSeverities(mcRptFileMaintSQL, cRptProps)
            Case "DIAGNOSIS STATUS MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemDiagStatuses(mcRptFileMaintSQL, cRptProps)
            Case "PROBLEM CLINICAL STATUS MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemPrblmClinicalStatuses(mcRptFileMaintSQL, cRptProps)
            Case "ENTERPRISE PREFERENCES"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemEnterprises(mcRptFileMaintSQL, cRptProps)
            Case "LAB COMPONENT"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemLabComponents(mcRptFileMaintSQL, cRptProps)
            Case "LAB RESULT"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemLabResNotifications(mcRptFileMaintSQL, cRptProps)
            Case "LAB RESULT SEQUENCE"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemLabResSequences(mcRptFileMaintSQL, cRptProps)
            Case "LAB TEST GROUP"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemLabTestGroups(mcRptFileMaintSQL, cRptProps)
            Case "LAB TEST"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemLabTests(mcRptFileMaintSQL, cRptProps)
            Case "MEDICATION"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemMedications(mcRptFileMaintSQL, cRptProps)
            Case "MEDICATION BY PAYER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemMedPayer(mcRptFileMaintSQL, cRptProps)
            Case "MEDICATION BY DIAGNOSIS"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemMedProblem(mcRptFileMaintSQL, cRptProps)
            Case "MEDICATION BY PROVIDER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemMedProvider(mcRptFileMaintSQL, cRptProps)
            Case "MODIFIER CATEGORY MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemModifierCat(mcRptFileMaintSQL, cRptProps)
            Case "PHARMACY MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemPharmacies(mcRptFileMaintSQL, cRptProps)
            Case "RX UNITS MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemRxUnits(mcRptFileMaintSQL, cRptProps)
            Case "SPECIALTY MASTER LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemSpecialties(mcRptFileMaintSQL, cRptProps)
            Case "USER IMAGE DESCRIPTION MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemUserImageDesc(mcRptFileMaintSQL, cRptProps)
            Case "VIEW CATEGORY MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemViewCat(mcRptFileMaintSQL, cRptProps)

            ' The modifier service master calls the service-category loader.
            Case "MODIFIER SERVICE MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemServiceCat(mcRptFileMaintSQL, cRptProps)
            Case "DOCUMENT FIELDS"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemDocumentFields(mcRptFileMaintSQL, cRptProps)
            Case "DOCUMENT TYPES"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemDocumentTypes(mcRptFileMaintSQL, cRptProps)
            ' The acknowledgement import is a claims system report using the
            ' parameter-then-run-flag layout.
            Case "CLAIMS ACKNOWLEDGEMENT IMPORT"
                mcRptClaimSQL = New MITAREXClaimRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemElectAcknowledgement(mcRptClaimSQL, cRptProps, msMemSystemReportParm1, bRunReport)
            ' The UB92 and UB labels are aliases for one claims loader.
            Case "UB92 PAYER/LOCATION INFORMATION", "UB PAYER/LOCATION INFORMATION"
                mcRptClaimSQL = New MITAREXClaimRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemUB92PayerLocationInfo(mcRptClaimSQL, cRptProps)
            ' DME, format, modifier and SIG masters are plain file-maintenance listings.
            Case "DME MASTER INFORMATION"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemDMEMstr(mcRptFileMaintSQL, cRptProps)
            Case "FORMAT MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemFormat(mcRptFileMaintSQL, cRptProps)
            Case "MODIFIER MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemModifier(mcRptFileMaintSQL, cRptProps)
            Case "SIG MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemSIG(mcRptFileMaintSQL, cRptProps)

            ' The override closing date, outsourced charges and reverse auto adjustments Cases are
            ' financial system reports that take msMemSystemReportParm1 and bRunReport.
            Case "TRANSACTION OVERRIDE CLOSING DATE"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemTransactionOverride(mcRptFinSQL, cRptProps, msMemSystemReportParm1, bRunReport)
            Case "OUTSOURCED CHARGES"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemOutsource(mcRptFinSQL, cRptProps, msMemSystemReportParm1, bRunReport)
            Case "REVERSE AUTO ADJUSTMENTS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemReverseAADJ(mcRptFinSQL, cRptProps, msMemSystemReportParm1, bRunReport)
            ' Six data integrity and data maintenance names share MMRptMemDataIntegrity. Only the
            ' mixed-case title passed as the third argument differs between them.
            Case "DATA INTEGRITY REPORT - MISC"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemDataIntegrity(mcRptGenSQL, cRptProps, "Data Integrity Report - Misc")
            Case "DATA MAINTENANCE REPORT - MISC"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemDataIntegrity(mcRptGenSQL, cRptProps, "Data Maintenance Report - Misc")
            Case "DATA INTEGRITY REPORT - HISTORY STATUS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemDataIntegrity(mcRptGenSQL, cRptProps, "Data Integrity Report - History Status")
            Case "DATA MAINTENANCE REPORT - HISTORY STATUS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemDataIntegrity(mcRptGenSQL, cRptProps, "Data Maintenance Report - History Status")
            Case "DATA INTEGRITY REPORT - NON-HISTORY STATUS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemDataIntegrity(mcRptGenSQL, cRptProps, "Data Integrity Report - Non-History Status")
            Case "DATA MAINTENANCE REPORT - NON-HISTORY STATUS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemDataIntegrity(mcRptGenSQL, cRptProps, "Data Maintenance Report - Non-History Status")
            ' The charge balance and transaction validation reports are financial and take only
            ' the object and properties.
            Case "LINE ITEM/BUCKET CHARGE BALANCE"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemChargeBalance(mcRptFinSQL, cRptProps)
            Case "TRANSACTION VALIDATION"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemTransValidate(mcRptFinSQL, cRptProps)
            Case "PRACTICE SUMMARY"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPracticeSummary(mcRptFinSQL, cRptProps)
            ' GROUP LISTING uses MMRptMemGroupList, while GROUP, above, uses MMRptMemGroup.
            Case "GROUP LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemGroupList(mcRptFileMaintSQL, cRptProps)

            Case "TYPE OF SERVICE MASTER"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemTypeOfService(mcRptFileMaintSQL, cRptProps)
            ' The three receivable analyses share a loader. Each passes False and an upper-case
            ' selector: "TYPE" here, then "AGE" and "MONTH" on the next two Cases.
            Case "RECEIVABLE ANALYSIS BY TYPE"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemCollectionReceivable(False, "TYPE", mcRptFinSQL, cRptProps)
            Case "RECEIVABLE ANALYSIS BY AGE"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemCollectionReceivable(False, "AGE", mcRptFinSQL, cRptProps)
            Case "RECEIVABLE ANALYSIS BY MONTH"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemCollectionReceivable(False, "MONTH", mcRptFinSQL, cRptProps)

            Case "BATCH STATUS"
                ' ICS reports build NGICSCReports from the five components and keep it in
                ' mcRptICSSQL, the last field checked after End Select.
                mcRptICSSQL = New NGICSCReports(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemICSBatchStatusReport(mcRptICSSQL, cRptProps)

            ' Patient status master is a general report, unlike the ICS Cases around it.
            Case "PATIENT STATUS MASTER"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPatientStatus(mcRptGenSQL, cRptProps)

            ' Unfiled documents and provider signature each have their own ICS loader.
            Case "UNFILED DOCUMENTS"
                mcRptICSSQL = New NGICSCReports(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemICSUnfiledDocumentsReport(mcRptICSSQL, cRptProps)
            Case "PROVIDER SIGNATURE"
                mcRptICSSQL = New NGICSCReports(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemICSProviderSigReport(mcRptICSSQL, cRptProps)
            ' The ICS and document-management significant-events names are aliases for one ICS
            ' loader.
            Case "ICS SIGNIFICANT EVENTS", "DOCUMENT MANAGEMENT SIGNIFICANT EVENTS"
                mcRptICSSQL = New NGICSCReports(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemICSSigEventsReport(mcRptICSSQL, cRptProps)

            Case "SERVICE ITEM RVU UPDATE"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                ' RVU update passes msMemSystemReportParm1 with msSystemReportStrObjParm2, which
                ' is a different field from msMemSystemReportParm2. Contract global update passes
                ' mbMemSystemReportBoolParm1. In both calls the parameters come before the SQL
                ' object.
                cSubMem.MMRptMemSIMRVUUpdList(msMemSystemReportParm1, msSystemReportStrObjParm2, mcRptFileMaintSQL, cRptProps)
            Case "CONTRACT GLOBAL UPDATE"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemContractGlobalUpdList(msMemSystemReportParm1, mbMemSystemReportBoolParm1, mcRptFileMaintSQL, cRptProps)

            ' The CPT4 RVU and GPCI library listings are file-maintenance reports with no
            ' parameters.
            Case "CPT4 RVU LIBRARY"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemLBCPTRVU(mcRptFileMaintSQL, cRptProps)
            Case "GPCI LIBRARY"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemLBGPCI(mcRptFileMaintSQL, cRptProps)

            ' Alerts, BBP schedule and referrals are general reports. Autoflow sequences, which
            ' follows them, is file maintenance.
            Case "ALERTS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemAlerts(mcRptGenSQL, cRptProps)
            Case "BBP SCHEDULE"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemBBPSchedule(mcRptGenSQL, cRptProps)
            Case "REFERRALS"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemReferrals(mcRptGenSQL, cRptProps)
            Case "AUTOFLOW SEQUENCES"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemAutoFlowSequences(mcRptFileMaintSQL, cRptProps)

            ' The general and scheduling default user-preference listings use separate
            ' file-maintenance loaders.
            Case "DEFAULT USER PREFERENCES - GENERAL"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemDefaultUserPrefsGeneral(mcRptFileMaintSQL, cRptProps)
            Case "DEFAULT USER PREFERENCES - SCHEDULING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemDefaultUserPrefsScheduling(mcRptFileMaintSQL, cRptProps)
            ' Both productivity names call MMRptMemICSProductivityFiled with the same arguments,
            ' so they load the same definition.
            Case "PRODUCTIVITY - FILED"
                mcRptICSSQL = New NGICSCReports(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemICSProductivityFiled(mcRptICSSQL, cRptProps)
            Case "PRODUCTIVITY - SCANNED"
                mcRptICSSQL = New NGICSCReports(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemICSProductivityFiled(mcRptICSSQL, cRptProps)
            ' Task workgroups is a file-maintenance listing, unlike the task detail, analysis and
            ' approval reports, which are general.
            Case "TASK WORKGROUPS"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemTaskWorkgroups(mcRptFileMaintSQL, cRptProps)
            Case "ELECTRONIC SEND FILE"
                mcRptClaimSQL = New MITAREXClaimRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                ' The electronic send file report reads only msMemSystemReportParm2. It passes
                ' bRunReport between the SQL object and cRptProps.
                cSubMem.MMRptMemElectSendFile(msMemSystemReportParm2, mcRptClaimSQL, bRunReport, cRptProps)
            ' The statement message and parameter-mapping listings are file-maintenance reports.
            Case "STATEMENT MESSAGES LISTING"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemStatementMsgMst(mcRptFileMaintSQL, cRptProps)
            Case "STATEMENT PARAMETER MAPPINGS"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                cSubMem.MMRptMemStatementParmMapping(mcRptFileMaintSQL, cRptProps)
            ' The budget plan, reestablish, prelist and letter reports are financial. Each has its
            ' own loader taking only the object and properties.
            Case "GENERAL BUDGET PLANS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemGeneralBudgetPlans(mcRptFinSQL, cRptProps)
            Case "BUDGET REESTABLISH"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemBudgetReestablish(mcRptFinSQL, cRptProps)
            Case "BUDGET PRELIST"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemBudgetPrelist(mcRptFinSQL, cRptProps)
            Case "UNDERPAYMENT BUDGET LETTERS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemBudgetUnderpayment(mcRptFinSQL, cRptProps)
            Case "MISSED PAYMENT BUDGET LETTERS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemBudgetMissed(mcRptFinSQL, cRptProps)
            Case "DELINQUENT BUDGET LETTERS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemBudgetDelinquent(mcRptFinSQL, cRptProps)
            Case "PRE-LIST BUDGET LETTERS"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemBudgetPrelistLetters(mcRptFinSQL, cRptProps)
            ' Patient case is a general report.
            Case "PATIENT CASE"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPatientCase(mcRptGenSQL, cRptProps)
            ' The first/third available appointment report is scheduling, so it sets the first
            ' field checked after End Select.
            Case "FIRST THIRD AVAILABLE APPOINTMENT"
                mcRptSchedSQL = New MITAREXSchedRpts(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemFirstThirdAppt(mcRptSchedSQL, cRptProps)
            ' The pending rental and rental tracking reports are general.
            Case "PENDING RENTAL ENCOUNTER"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemPendingRentalEnc(mcRptGenSQL, cRptProps)
            Case "RENTAL INFORMATION TRACKING"
                mcRptGenSQL = New MITAREXGeneralRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                cSubMem.MMRptMemRentalInfoTrack(mcRptGenSQL, cRptProps)

            Case "ADVANCED SIM LIBRARY UPDATE"
                mcRptFileMaintSQL = New MITAREXFileMaintRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity)
                ' The advanced SIM library update is a file-maintenance system report with the
                ' parameter-then-run-flag layout.
                cSubMem.MMRptMemAdvancedSIMLibUpdate(mcRptFileMaintSQL, cRptProps, msMemSystemReportParm1, bRunReport)

            Case "ANESTHESIA CONCURRENCY AUDIT"
                mcRptFinSQL = New MITAREXFinancialRpts(mcMisc, mcODBC, mcPlaybook, mcEventSettings, mcSecurity, gcTransMisc)
                ' The anesthesia concurrency audit passes three parameter fields before the SQL
                ' object and takes no run flag.
                cSubMem.MMRptMemAnesthesiaConcurrencyAudit(msMemSystemReportParm1, msMemSystemReportParm2, msMemSystemReportParm3, mcRptFinSQL, cRptProps)

            ' Any name that matches no label ends up here.
            Case Else
                ' The method returns straight after the message. SetDefaults and the exchange with
                ' the form's holders are skipped, and the form's report fields keep whatever they
                ' held before this call.
                mcMisc.ShowMessageBox("This memorized report type cannot be run in this version.", MsgBoxStyle.Information, "")
                Return False
        End Select

        'Set the main report components
        'Set the defaults
        SetDefaults()  'This must be set before the columns are reestablished so that the col type settings are set correctly

        'Report Edit properties
        If Not mcRptSchedSQL Is Nothing Then
            ' The report fields are tested in a fixed order: scheduling, financial, claims,
            ' general, file maintenance, ICS. Only the first one that is not Nothing is used. For
            ' a resource listing, mcRptSchedSQL was just assigned, so this branch runs. Each
            ' branch performs the same sequence on its object: ReportColumns with the form's
            ' column array, temp tables, ReportColumns again, transaction SQL, filter fields and
            ' filter SQL type. It then stores TransType in mcOrigTrans.
            With mcRptSchedSQL
                .ReportColumns(macColumns)
                .TempTables(macTempTbls)
                .ReportColumns(macColumns)
                .TransSQL(macTransTS)
                .ReportFilterFields(macFilterFields)
                .ReportFilterSQLType(mayFilterSQLType)
                ' mcOrigTrans takes the object's TransType only after all the holders have been
                ' passed, so it reflects the object as it stands after those calls.
                mcOrigTrans = .TransType

            End With

        ElseIf Not mcRptFinSQL Is Nothing Then
            ' Reached when mcRptSchedSQL is Nothing. This branch runs the same sequence against
            ' the financial object, which is released just after the If block.
            With mcRptFinSQL
                .ReportColumns(macColumns)
                .TempTables(macTempTbls)
                .ReportColumns(macColumns)
                .TransSQL(macTransTS)
                .ReportFilterFields(macFilterFields)
                .ReportFilterSQLType(mayFilterSQLType)
                mcOrigTrans = .TransType
            End With

        ElseIf Not mcRptClaimSQL Is Nothing Then
            ' Reached when neither the scheduling nor the financial field is set. This branch runs
            ' the same sequence against the claims object.
            With mcRptClaimSQL
                .ReportColumns(macColumns)
                .TempTables(macTempTbls)
                .ReportColumns(macColumns)
                .TransSQL(macTransTS)
                .ReportFilterFields(macFilterFields)
                .ReportFilterSQLType(mayFilterSQLType)
                mcOrigTrans = .TransType
            End With

        ElseIf Not mcRptGenSQL Is Nothing Then
            ' General reports are read here once the scheduling, financial and claims fields are
            ' all Nothing.
            With mcRptGenSQL
                .ReportColumns(macColumns)
                .TempTables(macTempTbls)
                .ReportColumns(macColumns)
                .TransSQL(macTransTS)
                .ReportFilterFields(macFilterFields)
                .ReportFilterSQLType(mayFilterSQLType)
                mcOrigTrans = .TransType
            End With

        ElseIf Not mcRptFileMaintSQL Is Nothing Then
            ' File-maintenance objects are read only when the first four fields are Nothing.
            With mcRptFileMaintSQL
                .ReportColumns(macColumns)
                .TempTables(macTempTbls)
                .ReportColumns(macColumns)
                .TransSQL(macTransTS)
                .ReportFilterFields(macFilterFields)
                .ReportFilterSQLType(mayFilterSQLType)
                mcOrigTrans = .TransType
            End With

        ElseIf Not mcRptICSSQL Is Nothing Then
            ' ICS objects come last, so they are read only when all five fields before them are
            ' Nothing.
            With mcRptICSSQL
                .ReportColumns(macColumns)
                .TempTables(macTempTbls)
                .ReportColumns(macColumns)
                .TransSQL(macTransTS)
                .ReportFilterFields(macFilterFields)
                .ReportFilterSQLType(mayFilterSQLType)
                mcOrigTrans = .TransType
            End With

        Else
            ' Reached only when all six report fields are Nothing. SetDefaults has already run by
            ' this point.
            Return False
        End If

        'Release objects
        mcRptFinSQL = Nothing

        ' Only mcRptFinSQL is set to Nothing before this return. The scheduling, claims, general,
        ' file-maintenance and ICS fields still hold their objects after the method ends.
        Return True
    End Function

End Class
