''' <summary>
''' The drill and report type codes under the names the report designer's canned reports (010 RptMem) set.
''' Each takes the code that 129's listings or the setting's own comment give for the same report, else the
''' 134 ReportDrill / ReportTypes member of the same meaning.
''' </summary>
Public Enum eDrillType As Byte
    modCollections = 2          ' the patient drill (129: clDrillToPatient, set as 2 on the posting reports)
    modClass = 7                ' mmReportDrillClassification
    modEventChains = 8          ' mmReportDrillChain
    modEncounters = 9           ' RptMem's own comment
    modClaimManage = 10         ' mmReportDrillClaim
    modClaims = 11              ' RptMem's own comment
    modPractice = 17            ' mmReportDrillPractice
    modServMgrCPT4 = 21         ' 129: CPT4 Code Master
    modICDCMMgr = 22            ' 129: ICDCM Code Master
    modService = 28             ' 129: Service Item Libraries With Payer Detail
    modSignificantEvents = 35   ' mmReportDrillSigEvents
    modTaskTypeMaster = 42      ' 129: Task Type Master
    modTaxonomy = 50            ' mmReportDrillTaxonomy
    modFinMaintenance = 111     ' 129: Anesthesia Concurrency Audit
End Enum

Public Enum eHdrReportType As Byte
    Encounters = 5                  ' RptMem's own comment
    PendingBadDebt = 9              ' 129: Encounters Pending Bad Debt
    ItemListing = 10                ' mmReportMstrFile (129: the libraries)
    CollectionsAccounts = 11        ' mmReportCollection
    WaitLists = 14                  ' mmReportWaitList
    AddressChanges = 16             ' 129: Address Change
    ERAPosting = 17                 ' mmReportElecRemit
    PostedPayments = 19             ' 129: Batch Listing
    GlobalFRUpdateList = 20         ' mmReportSIMGlobalUpdate
    DefaultStatementHistory = 21    ' mmReportStatementRun
    LateFee = 22                    ' mmReportStatementLateFee
    StatementsForms = 23            ' mmReportClaims (Claim Production Status)
    OutsourceCharge = 26            ' 129: Outsourced Charges
    TransactionOverride = 27        ' 129: Transaction Override Closing Date
    PatPayImportPosting = 29        ' mmReportElecRemitPatPay
    BudgetStatements = 33           ' 129: Budget Statement Run Report
    UnduplicatedPatients = 35       ' RptMem's own comment
    AutoAdjustReversal = 36         ' 129: Reverse Auto Adjustments
    ConvertInProgress = 38          ' mmReportConvertInProgress
    ConcurrencyAudits = 42          ' 129: Anesthesia Concurrency Audit
    ' No source gives the significant events report a type; it takes an unused code (only uniqueness matters).
    SignificantEvents = 200
End Enum
