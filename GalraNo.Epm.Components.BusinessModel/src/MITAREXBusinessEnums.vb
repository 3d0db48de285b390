''' <summary>
''' Declares the enumerations used across the business model for charges, encounters, invoices,
''' claims, return codes and record state, nested in one class so callers write
''' MITAREXBusinessEnums.Name.Member. Some enumerations use power-of-two values so members can be
''' combined into one integer as bit flags (charge errors, encounter and invoice filters and
''' statuses, name formats), while the rest are plain ordinals compared with =. A few enumerations
''' give two members the same value, so once stored the two names cannot be told apart.
''' </summary>
Public Class MITAREXBusinessEnums
    Public Enum AnesConFunc
        mmboth = 1
        mmBilling = 2
        mmConCharges = 3
    End Enum

    ''' <summary>
    ''' Ordinal values, not flags: 0 is the default destination, 1 to 3 are the three COB levels in
    ''' order, and 4 is the patient.
    ''' </summary>
    Public Enum ChargeAmountDestinationConstants
        mmChargeAmountDestinationDefault = 0
        mmChargeAmountDestinationCOB1 = 1
        mmChargeAmountDestinationCOB2 = 2
        mmChargeAmountDestinationCOB3 = 3
        mmChargeAmountDestinationPatient = 4
    End Enum

    Public Enum ChargeDeleteStateConstants
        mmChargeDeleteState = 1
        mmChargeVoidState = 2
        mmChargeNoDelete = 3
    End Enum

    ''' <summary>
    ''' Undefined is 0, so a field of this type that was never assigned reads as Undefined rather
    ''' than Full.
    ''' </summary>
    Public Enum ChargeEditStateConstants
        mmChargeEditStateUndefined = 0
        mmChargeEditStateFull = 1
        mmChargeEditStatePartial = 2
        mmChargeEditStateReadOnly = 3
        mmChargeEditStateNoteOnly = 4
    End Enum

    ''' <summary>
    ''' Each member is a distinct power of two, so several errors fit in one integer: missing place
    ''' of service and missing quantity give 1 Or 16 = 17, and 17 And 16 &lt;&gt; 0 shows the
    ''' quantity error is set.
    ''' </summary>
    Public Enum ChargeErrorConstants

        mmChargeErrorMissingPlaceOfService = 1
        mmChargeErrorMissingBeginServiceDate = 2
        mmChargeErrorMissingEndServiceDate = 4
        mmChargeErrorMissingServiceItem = 8
        mmChargeErrorMissingQuantity = 16
        mmChargeErrorMissingLocation = 32
        mmChargeErrorChargeLocNotSameEncounterLoc = 64
        mmChargeErrorChargeExtAmtMax = 128
		mmChargeErrorMissingModifier = 256

    End Enum

    ''' <summary>
    ''' Values are slot positions from 0 to 57 with no gaps. mmPatientName and mmAccountName both
    ''' map to 0, and mmChargeEncounterID and mmChargeInvoiceID both map to 1, so either name
    ''' selects the same slot.
    ''' </summary>
    Public Enum ChargeFieldConstants
        mmPatientName = 0
        mmAccountName = 0
        mmChargeEncounterID = 1
        mmChargeInvoiceID = 1
        mmBeginServiceDate = 2
        mmEndServiceDate = 3
        mmSIMCode = 4
        mmSIMDesc = 5
        mmCPT4Code = 6
        mmCPT4Mod1 = 7
        mmCPT4Mod2 = 8
        mmCPT4Mod3 = 9
        mmCPT4Mod4 = 10
        mmQuantity = 11
        mmUnitPrice = 12
        mmAmount = 13
        mmExtended = 14
        mmDiagCode1 = 15
        mmDiagCode2 = 16
        mmDiagCode3 = 17
        mmDiagCode4 = 18
        mmDiagDesc1 = 19
        mmDiagDesc2 = 20
        mmDiagDesc3 = 21
        mmDiagDesc4 = 22
        mmProvRendering = 23
        mmProvMidLevel = 24
        mmPlaceOfService = 25
        mmNarrative = 26
        mmNotes = 27
        mmChargeBatchInfo = 28
        mmStatus = 29
        mmChargeLoc = 30
        mmPrimaryPayer = 31
        mmDescription1 = 32
        mmDescription2 = 33
        mmChargeCreated = 34
        mmChargeCreateddata = 35
        mmChargeModified = 36
        mmChargeModifiedData = 37
        mmProcessDate = 38
        mmTooth = 39
        mmSurface = 40
        mmQuadrant = 41
        mmStartTime = 42
        mmStopTime = 43
        mmTotalTime = 44
        mmBaseUnit = 45
        mmAltCode = 46
        mmProvReferring = 47
        mmChargeClosed = 48
        mmChargeClosedData = 49
        mmBaseMin = 50
        mmUserDefinedAmt1 = 51
        mmUserDefinedAmt2 = 52
        mmSurgicalProcCode = 53
        mmSurgicalProcDesc = 54
        mmTotalAnestUnits = 55
        mmMDAProvider = 56
        mmDunningMessage = 57

    End Enum

    Public Enum ChargeModeConstants
        mmChargeModeEncounter = 0
        mmChargeModeInvoice = 1
    End Enum

    ''' <summary>
    ''' Plain ordinals 1 to 6, unlike the flag values of EncounterStatusConstants. Billed and
    ''' unbilled share the numbers 1 and 2 there, but Rebilled is 5 here and 4 in the encounter
    ''' enumeration, so the two cannot be converted by value.
    ''' </summary>
    Public Enum ChargeStatusConstants
        mmChargeStatusBilled = 1
        mmChargeStatusUnbilled = 2
        mmChargeStatusBadDebt = 3
        mmChargeStatusHistory = 4
        mmChargeStatusRebilled = 5
        mmChargeStatusInProgress = 6
    End Enum

    Public Enum CheckCrosswalkOrder
        mmCheckSurgProc = 1
        mmCheckASACode = 2
    End Enum

    Public Enum CheckInOutSource
        mmCheckInOutApptKept = 1
        mmCheckInOutCreateEncounter = 2
        mmCheckInOutPrintFeeTicket = 3
        mmCheckInOutPrintFormLabel = 4
        mmCheckInOutNewTrans = 5
    End Enum

    ''' <summary>
    ''' The values start at 1001 and are not contiguous (1003 is not used), so they cannot serve as
    ''' array indices.
    ''' </summary>
    Public Enum CreditAccountConstants
        mmDebitEncounterCreditAccount = 1001
        mmCreditEncounter = 1002
        mmDebitInvoiceCreditAccount = 1004
        mmCreditInvoice = 1005
    End Enum

    Public Enum CreditRatingConstants
        mmNONE = 0
        mmGood = 1
        mmBad = 2
    End Enum

    ''' <summary>
    ''' Success is 0 here, whereas ReturnCodeConstants uses 1 for success, so results of the two
    ''' kinds must not be compared with each other.
    ''' </summary>
    Public Enum DiagnosisIntegrityCheckConstants
        mmDiagIntCheckSuccess = 0
        mmDiagIntegrityCheckFailure = 1
        mmDiagIntegrityCheckDiagExists = 2
    End Enum

    Public Enum DiagnosisTypeConstants
        mmDiagTypeDiagnostic = 1
        mmDiagTypeProcedural = 2
    End Enum

    Public Enum EncounterBudgetFilterConstants
        mmEncounterBudgetFilterAll = 1
        mmEncounterBudgetFilterNon = 2
        mmEncounterBudgetFilterOnly = 3
    End Enum

    ''' <summary>
    ''' Bit flags. None (0) sets no bits, and Billed Or Unbilled = 3 selects both. The first five
    ''' values match EncounterStatusConstants bit for bit, so a status can be tested against a
    ''' filter mask with And.
    ''' </summary>
    Public Enum EncounterFilterConstants
        mmEncounterFilterNone = 0
        mmEncounterFilterBilled = 1
        mmEncounterFilterUnbilled = 2
        mmEncounterFilterRebilled = 4
        mmEncounterFilterBadDebt = 8
        mmEncounterFilterHistory = 16
    End Enum

    ''' <summary>
    ''' InProgress (32) has no matching member in EncounterFilterConstants, so a filter mask built
    ''' from that enumeration never selects in-progress encounters.
    ''' </summary>
    Public Enum EncounterStatusConstants
        mmEncounterStatusNone = 0
        mmEncounterStatusBilled = 1
        mmEncounterStatusUnbilled = 2
        mmEncounterStatusRebilled = 4
        mmEncounterStatusBadDebt = 8
        mmEncounterStatusHistory = 16
        mmEncounterStatusInProgress = 32
    End Enum

    ''' <summary>
    ''' Same bit layout as EncounterFilterConstants. InvoiceStatusConstants has no in-progress
    ''' value, so the two invoice enumerations match member for member.
    ''' </summary>
    Public Enum InvoiceFilterConstants
        mmInvoiceFilterNone = 0
        mmInvoiceFilterBilled = 1
        mmInvoiceFilterUnbilled = 2
        mmInvoiceFilterRebilled = 4
        mmInvoiceFilterBadDebt = 8
        mmInvoiceFilterHistory = 16
    End Enum

    Public Enum InvoiceStatusConstants
        mmInvoiceStatusNone = 0
        mmInvoiceStatusBilled = 1
        mmInvoiceStatusUnbilled = 2
        mmInvoiceStatusRebilled = 4
        mmInvoiceStatusBadDebt = 8
        mmInvoiceStatusHistory = 16
    End Enum

    Public Enum ManagedCareProcessTypeConstants
        mmManCareProcessTypeInsert = 0
        mmManCareProcessTypeUpdate = 1
        mmManCareProcessTypeCheck = 2
        ' A charge created is processed as an insert; a claim's charges are processed apart.
        ChargCreate = mmManCareProcessTypeInsert
        mmManagedCareProcessClaim = 3
    End Enum

    ''' <summary>
    ''' Powers of two. mmUseDelimiters (1) can be Or-ed with one ordering style, for example 1 Or 16
    ''' = 17 for last-first with delimiters.
    ''' </summary>
    Public Enum NameFormatConstants
        mmUseDelimiters = 1
        mmFirstMiddleLast = 2
        mmFirstMidInitLast = 4
        mmFirstLast = 8
        mmLastFirst = 16
        mmLastFirstMiddle = 32
    End Enum

    ''' <summary>
    ''' Success (1) and success with exceptions (5) are different values, so a test for =
    ''' mmReturnOptikCodeSuccess alone treats a result of 5 as not successful.
    ''' </summary>
    Public Enum OptikReturnCodeConstants
        mmReturnOptikCodeSuccess = 1
        mmReturnOptikCodeVoidWithExistingTransactions = 2
        mmReturnOptikCodeDeleteFailedUnpostedTrans = 3
        mmReturnOptikCodeFailure = 4
		mmreturnOptikCodeSuccessWithExceptions = 5
    End Enum

    ''' <summary>
    ''' Four members mean success: 1, 6, 9 and 10. A caller that checks only for mmReturnCodeSuccess
    ''' treats the auto-adjustment, sliding-fee and patient-responsibility variants as not
    ''' successful.
    ''' </summary>
    Public Enum ReturnCodeConstants
        mmReturnCodeSuccess = 1
        mmReturnCodeFailure = 2
        mmReturnCodeResume = 3
        mmReturnCodeCancel = 4
        mmReturnCodeKillAction = 5
        mmReturnCodeSuccessWithAutoAdj = 6
        mmReturnCodeFatal = 7
        mmReturnCodeKillActionReloadSource = 8
        mmReturnCodeSuccessWithAutoSlidingFee = 9
        mmReturnCodeSuccessWithAutoPatResp = 10
        ' An action was started and goes on elsewhere; no data was found.
        mmReturnCodeActionInitiated = 11
        mmReturnCodeNoData = 12
        ' Another version's name (173 NgEpmWrapper) for success.
        MITAREX_OK = mmReturnCodeSuccess
    End Enum

    ' The state of a record held in memory (NGEPMCMRNType.RecordPhase): unchanged, new or changed.
    Public Enum RecordPhaseEnum
        ''' <summary>
        ''' None is 0, so a record whose phase was never set counts as unchanged.
        ''' </summary>
        mmRecordPhaseNone = 0
        mmRecordPhaseNew = 1
        mmRecordPhaseModified = 2
    End Enum

    ''' <summary>
    ''' None is 0, the default for an unassigned value; only Insert and Update name a statement
    ''' kind.
    ''' </summary>
    Public Enum SQLTransTypeConstants
        mmSQLTransTypeNone = 0
        mmSQLTransTypeInsert = 1
        mmSQLTransTypeUpdate = 2
    End Enum

    ''' <summary>
    ''' mmTableCount has the same value as the last table, mmEncounters (28), so it can serve as the
    ''' upper bound of a loop from 1 over every table. Adding a table means raising both values.
    ''' </summary>
    Public Enum SourceTableConstants
        mmAccounts = 1
        mmTableAppointments = 2
        mmApptEventSIMs = 3
        mmBatches = 4
        mmBatchGroups = 5
        mmCharges = 6
        mmCodeTables = 7
        mmCPT4CodeMstr = 8
        mmEmployerMstr = 9
        mmICD9CodeMstr = 10
        mmInvoices = 11
        mmLocationMstr = 12
        mmMidLevelMstr = 13
        mmNetworkCharts = 14
        mmNetworkPayers = 15
        mmNetworkPeople = 16
        mmPayerMstr = 17
        mmPeopleEmployers = 18
        mmPracticePayers = 19
        mmSIMLibPayerDefaults = 20
        mmProviderMstr = 21
        mmServiceItemMstr = 22
        mmTranCodeMstr = 23
        mmTransDetail = 24
        mmTransactions = 25
        mmEncounterDiags = 26
        mmEncounterPayers = 27
        mmEncounters = 28
        mmTableCount = 28
    End Enum

    ''' <summary>
    ''' Ordinals starting at 0; PaymentsAndEOB is a separate mode, not the flag combination of
    ''' Payments with something else.
    ''' </summary>
    Public Enum ViewModeConstants
        mmViewModeCharges = 0
        mmViewModePayments = 1
        mmViewModePaymentsAndEOB = 2
    End Enum
End Class
