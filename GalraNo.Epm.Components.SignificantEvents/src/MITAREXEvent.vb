' Represents one significant audit event as a mutable record: an event ID, its message text,
' before and after values, timestamps, and a long list of optional descriptive fields that callers
' fill in for the kinds of event that use them. Setting ID is the one active step. It loads the
' base message text from the shared modSigEvents.gcEventMsgs table and, for some IDs, appends the
' SourceNbr value labelled as an account or encounter number, choosing the label through
' SourceType. SourceType and DBMessage are worked out on each read from the stored ID, and some
' statement and charge IDs consult the owning MITAREXEvents through Parent. Order of assignment
' matters: SourceNbr and Parent should be in place before ID, and ID before OldData or NewData,
' because those setters act on whatever values are already stored.
Option Strict Off
Option Explicit On

Imports GalraNo.Contract.Audit.Common

''' <summary>
''' Only ID, OldData and NewData do anything beyond storing on assignment. Every other setter keeps
''' its value exactly as given, and every getter returns the stored field without conversion, so no
''' range, format or cross-field check happens inside this class.
''' </summary>
Public Class MITAREXEvent


    ''' <summary>
    ''' Changed only through the ID setter, which also rewrites the message when the new value is
    ''' positive. SourceType, DBMessage and the OldData and NewData setters all read it through ID,
    ''' so a later change alters their next result but not text or data already stored.
    ''' </summary>
    Private menumID As EventIDConstants
    ''' <summary>
    ''' Position handed in by whoever holds the event. It defaults to 0, and nothing here reads it
    ''' except the Index getter.
    ''' </summary>
    Private mlIndex As Integer
    ''' <summary>
    ''' The Object-typed fields stay Nothing until assigned. Because they are late-bound, callers
    ''' may store dates, strings or numbers in them without conversion, and concatenation in
    ''' DBMessage turns a Nothing into an empty string.
    ''' </summary>
    Private mvCreateDate As Object
    ''' <summary>
    ''' Message text, first filled by the ID setter from gcEventMsgs and possibly extended with a
    ''' number suffix. DBMessage builds its output from this field directly rather than through the
    ''' Message property.
    ''' </summary>
    Private mvMessage As Object
    Private mvCreator As Object
    Private mvDateStamp As Object
    Private mvTimeStamp As Object
    ''' <summary>
    ''' Before and after values for change events. When ID is an encounter status change at the time
    ''' of assignment, a one-character code is replaced by its description before it is stored here.
    ''' </summary>
    Private mvOldData As Object
    Private mvNewData As Object
    ''' <summary>
    ''' Set True by the constructor. No code in this class ever sets it False, so any reset is left
    ''' to the caller.
    ''' </summary>
    Private mbDirty As Boolean
    Private mvarParent As MITAREXEvents
    ' If a secondary payer event is raised then we are going to store which payer and level it was for
    Private msPracticeID As String = String.Empty
    ''' <summary>
    ''' Every String field from here down starts as String.Empty rather than Nothing, so its getter
    ''' returns an empty string before assignment. The ID setter's IsNullOrEmpty test on msSourceNbr
    ''' treats that empty default as no source number.
    ''' </summary>
    Private msEnterpriseID As String = String.Empty
    ''' <summary>
    ''' Number that the ID setter may append to the message. It is read only while ID is being
    ''' assigned, so changing SourceNbr afterwards does not change a message already built.
    ''' </summary>
    Private msSourceNbr As String = String.Empty
    Private msGroupID As String = String.Empty
    Private msPatientName As String = String.Empty
    Private msUsername As String = String.Empty
    Private msPracticeName As String = String.Empty
    Private msPracticeNumber As String = String.Empty
    Private msTemplateName As String = String.Empty
    Private msTemplateSource As String = String.Empty
    Private msRendering As String = String.Empty
    Private msRenderingLoc As String = String.Empty
    Private msChargeSIM As String = String.Empty
    Private msChargePrice As String = String.Empty
    Private msEncounterNumber As String = String.Empty
    Private msAccountNumber As String = String.Empty
    Private msInvoiceNumber As String = String.Empty
    Private msRelationship As String = String.Empty
    Private msRelationshipDescription As String = String.Empty
    Private msPayerName As String = String.Empty
    ''' <summary>
    ''' Explicitly zero, the same as the Integer default, so an event that never sets COB reports 0.
    ''' </summary>
    Private miCOB As Integer = 0
    Private msApptDateTime As String = String.Empty
    Private msReason As String = String.Empty
    Private msClaimForm As String = String.Empty
    ''' <summary>
    ''' Not initialised, so it reads 0 until PayerLevel is set, matching COB's explicit default.
    ''' </summary>
    Private miPayerLevel As Integer
    Private msICSPagePath As String = String.Empty
    Private msICSPageNumber As String = String.Empty
    Private msICSDocumentDescription As String = String.Empty
    Private msICSDocumentNumber As String = String.Empty
    Private msResource As String = String.Empty
    Private msEvent As String = String.Empty
    Private msDuration As String = String.Empty
    Private msStartDate As String = String.Empty
    Private msEndDate As String = String.Empty
    Private msLocation As String = String.Empty
    Private msProduct As String = String.Empty
    ''' <summary>
    ''' Defaults to 0. It is stored as given, with no check for negative values.
    ''' </summary>
    Private miNumberofLogonAttempts As Integer

    'Budget Fields
    Private msBudgetType As String = String.Empty
    Private msBudgetPmtCycleDesc As String = String.Empty
    Private msBudgetBeginBal As String = String.Empty
    Private msBudgetCurBal As String = String.Empty
    Private msBudgetPmtAmt As String = String.Empty
    ''' <summary>
    ''' Both payment counts default to 0 and are stored independently. Nothing here compares the old
    ''' count with the new one.
    ''' </summary>
    Private miBudgetNoOfPmts As Integer 'TFS 2877
    Private miBudgetOldNoOfPmts As Integer 'TFS 2877
    'Reports
    Private msReportName As String = String.Empty
    Private msReportDesc As String = String.Empty

    'Security Permissions
    Private miPermPos As Integer
    Private msPermDesc As String = String.Empty
    Private moSecurityPermissionType As SecurityPermissionType
    Private msSecurityPermissionText As String = String.Empty
    ''' <summary>
    ''' Explicitly False, the same as the Boolean default, so SecurityPermissionAllowed reads False
    ''' until assigned.
    ''' </summary>
    Private mbSecurityPermissionAllowed As Boolean = False

    'CPT audit
    Private msCPT4 As String = String.Empty
    Private msICD9 As String = String.Empty
    Private msState As String = String.Empty
    Private msClaimSuppressMethod As String = String.Empty
    Private msClaimSuppressReason As String = String.Empty
    Private msClaimMediaType As String = String.Empty
    Private msClaimTypeCreated As String = String.Empty
    'Outsource audit
    Private msFileSize As String = String.Empty
    Private msBucketBalance As String = String.Empty

    'Statements
    'Account/Encounter Audit
    Private msLastStatementDate As String = String.Empty
    Private msStatementInsuranceBalance As String = String.Empty
    Private msStatementPatientBalance As String = String.Empty
    Private msStatementMode As String = String.Empty

    'Enterprise Batching
    Private msEnterpriseGroupNumber As String = String.Empty
    Private msEnterpriseGroupDate As String = String.Empty

    'Secondary Batching
    Private msBatchDate As String = String.Empty
    Private msBatchNumber As String = String.Empty
    Private msBatchItemNumber As String = String.Empty
    Private msBatchTransactionAmount As String = String.Empty
    Private msBatchTransactionSource As String = String.Empty
    Private msBatchTransactionType As String = String.Empty
    Private msCurrentDueDate As String = String.Empty 'Appt
    Private msNewDueDate As String = String.Empty
    Private msUserFullName As String = String.Empty
    Private msClaimStatus As String = String.Empty
    ''' <summary>
    ''' Plain Integer behind UserId, 0 until set. It is not linked to msUsername or msUserFullName.
    ''' </summary>
    Private miUserId As Integer

    Private mcSourceIDs As MITAREXSourceIDs


    ''' <summary>
    ''' The owning MITAREXEvents. Setting it only stores the reference, and nothing here adds the
    ''' event to that collection. SourceType needs it for the statement and charge IDs, and so does
    ''' the ID setter for those same IDs.
    ''' </summary>
    Public Property Parent() As MITAREXEvents
        Get
            Parent = mvarParent
        End Get
        Set(ByVal Value As MITAREXEvents)
            mvarParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Classifies the current ID by testing it against fixed lists of event IDs, and the first
    ''' matching Case wins. An ID in none of the lists leaves the result at the enum's zero value,
    ''' because a VB property returns its type's default when nothing is assigned.
    ''' </summary>
    Public ReadOnly Property SourceType() As EventSourceTypeConstants
        Get
            Const msModuleName As String = "SourceType"
            Const msSDSection As String = "Property Get"

            ' Reads ID through the property. Because the ID setter stores menumID before calling
            ' SourceType, a call made from that setter already sees the new ID.
            Select Case ID
                'BATCH SOURCE TYPE ACCOUNT
                Case EventIDConstants.mmBudgetLettersPrinted, EventIDConstants.mmInvoicesPrinted, EventIDConstants.mmMergeAccounts, EventIDConstants.mmAccountFormTemplatePrinted, EventIDConstants.mmAccountAccessed, EventIDConstants.mmInvoiceChargeDeleted, EventIDConstants.mmBudgetEstablished, EventIDConstants.mmBudgetPaymentPosted, EventIDConstants.mmBudgetDisabled, EventIDConstants.mmStatementCounterModified, EventIDConstants.mmBudgetReestablish, EventIDConstants.mmBudgetTerminated, EventIDConstants.mmBatchAcctCollectionLettersPrinted, EventIDConstants.mmStatementNextPrintDateReset, EventIDConstants.mmBudgetPrintReset, EventIDConstants.mmDemandAccountLetterPrinted, EventIDConstants.mmBudgetLettersExported, EventIDConstants.mmBudgetLettersElectronic, EventIDConstants.mmDemandAccountLetterExported, EventIDConstants.mmDemandAccountLetterElectronic, EventIDConstants.mmBatchAcctCollectionLettersExported, EventIDConstants.mmBatchAcctCollectionLettersElectronic
                    ' Account-level IDs, such as budget, invoice and account collection letter
                    ' events, map here regardless of any other state.
                    SourceType = EventSourceTypeConstants.mmEventSourceTypeAccount

                    'BATCH SOURCE TYPE ENCOUNTER
                Case EventIDConstants.mmBatchCollectionLettersPrinted, EventIDConstants.mmEncounterStatusChange, EventIDConstants.mmEncounterCollectionAgencyChange, EventIDConstants.mmClaimDeletedFromEncounter, EventIDConstants.mmNewEncounterCreated, EventIDConstants.mmClaimSuppressed, EventIDConstants.mmClaimCreated, EventIDConstants.mmMergeEncounters, EventIDConstants.mmCreateMedicalNecessityCheckRequest, EventIDConstants.mmEncounterAccessed, EventIDConstants.mmEncounterInsuranceDeleted, EventIDConstants.mmCOBReordered, EventIDConstants.mmOutsourced, EventIDConstants.mmOutsourceRecovered, EventIDConstants.mmClaimPrinted, EventIDConstants.mmChargeBucketsChange, EventIDConstants.mmCustomDunningChanged, EventIDConstants.mmEncounterFieldChanged, EventIDConstants.mmEncounterGuarantorChanged, EventIDConstants.mmEMRAllergyResolved, EventIDConstants.mmEMRDiagnosisResolved, EventIDConstants.mmEMRMedicationRenewed, EventIDConstants.mmEMRMedicationStop, EventIDConstants.mmEMREncounterLock, EventIDConstants.mmEMREncounterUnlock, EventIDConstants.mmRealTimeAdjudicationReqSent, EventIDConstants.mmEMRPatProcActOnLckEnc, EventIDConstants.mmInsuranceVerified, EventIDConstants.mmEncounterRateRemoved, EventIDConstants.mmEncounterRateReversal, EventIDConstants.mmPatientDiscountCreated, EventIDConstants.mmPatientDiscountEdited, EventIDConstants.mmPatientDiscountDeleted, EventIDConstants.mmEncounterLookupSearchCriteria, EventIDConstants.mmOutsourceChargeLookupSearchCriteria, EventIDConstants.mmRentalInfoLookupSearchCriteria, EventIDConstants.mmPendingChargesLookupSearchCriteria, EventIDConstants.mmBalanceControlAccessed, EventIDConstants.mmTransactionEntryAccessed, EventIDConstants.mmEncounterDiagnosisViewed, EventIDConstants.mmEncounterBillPrinted, EventIDConstants.mmClaimViewed, EventIDConstants.mmDemandEncLetterPrinted, EventIDConstants.mmEncounterBadDebtToZeroBalance, EventIDConstants.mmDemandEncLetterExported, EventIDConstants.mmDemandEncLetterElectronic, EventIDConstants.mmBatchCollectionLettersExported, EventIDConstants.mmBatchCollectionLettersElectronic, EventIDConstants.mmChargeDiagICDmapping, EventIDConstants.mmEncounterDiagICDmapping
                    ' Includes mmBatchCollectionLettersPrinted and its exported and electronic
                    ' variants. When a source number is present, the ID setter therefore labels
                    ' the suffix for those IDs as an encounter number.
                    SourceType = EventSourceTypeConstants.mmEventSourceTypeEncounter

                    'BATCH SOURCE TYPE CHART
                Case EventIDConstants.mmRecallLettersPrinted, EventIDConstants.mmAppointmentLettersPrinted, EventIDConstants.mmReferralRequestIssue, EventIDConstants.mmReferralRequestResponse, EventIDConstants.mmEligibilityInquiryIssue, EventIDConstants.mmEligibilityInquiryResponse, EventIDConstants.mmChartCreated, EventIDConstants.mmEncounterDeleted, EventIDConstants.mmMergeCharts, EventIDConstants.mmPatientStatusChange, EventIDConstants.mmFormTemplatePrinted, EventIDConstants.mmLabelTemplatePrinted, EventIDConstants.mmChartAccessed, EventIDConstants.mmEncounterChargeDeleted, EventIDConstants.mmRelationshipHidden, EventIDConstants.mmRelationshipDeleted, EventIDConstants.mmAppointmentAccessed, EventIDConstants.mmPrivacyNoticeChange, EventIDConstants.mmEmployerInsuranceChange, EventIDConstants.mmICSPageIndexed, EventIDConstants.mmICSPageReIndexed, EventIDConstants.mmICSPageAnnotated, EventIDConstants.mmICSCreatedToDo, EventIDConstants.mmICSPageViewed, EventIDConstants.mmICSSignedWithoutFullReview, EventIDConstants.mmICSDocumentSigned, EventIDConstants.mmAppointmentWaitlistCreated, EventIDConstants.mmAppointmentWaitlistDeleted, EventIDConstants.mmAppointmentWaitlistCompletedSuccessfully, EventIDConstants.mmICSDocumentDeleted, EventIDConstants.mmEMRAllergyDelete, EventIDConstants.mmAppointmentConflictOverride, EventIDConstants.mmTaskFieldChanged, EventIDConstants.mmGuarantorChanged, EventIDConstants.mmICSPageAppended, EventIDConstants.mmICSDocumentExported, EventIDConstants.mmEMRChartCreated, EventIDConstants.mmEMRChartAccessed, EventIDConstants.mmChartUD1, EventIDConstants.mmChartUD2, EventIDConstants.mmChartUD3, EventIDConstants.mmChartUD4, EventIDConstants.mmChartUD5, EventIDConstants.mmChartUD6, EventIDConstants.mmChartUD7, EventIDConstants.mmChartUD8, EventIDConstants.mmRecallPrintReset, EventIDConstants.mmReminderPrintReset, EventIDConstants.mmPatientDataSheetPrinted, EventIDConstants.mmApptTooltipViewed, EventIDConstants.mmChartClosed, EventIDConstants.mmRecallNotificationSentToPatientPortal, EventIDConstants.mmAppointmentLettersExported, EventIDConstants.mmAppointmentLettersElectronic
                    ' Includes mmAppointmentConflictOverride, which the ID setter also lists among
                    ' its suffix IDs. Chart is neither Account nor Encounter, so that event never
                    ' receives a number suffix.
                    SourceType = EventSourceTypeConstants.mmEventSourceTypeChart

                ' These statement, unposted-transaction and charge IDs and the mmCC IDs have no
                ' fixed type. The result depends on whether the owning collection holds a
                ' non-blank appointment-date source ID.
                Case EventIDConstants.mmStatementsPrinted, EventIDConstants.mmUnpostedTransDeleted, EventIDConstants.mmBudgetStatementsPrinted, EventIDConstants.mmUnpostedTransModified, EventIDConstants.mmChargeCreditDateUpdated, EventIDConstants.mmCCSaleProcessed, EventIDConstants.mmCCVoidProcessed, EventIDConstants.mmCCCreditProcessed, EventIDConstants.mmChargeFieldModified, EventIDConstants.mmChargeUDFieldModified, EventIDConstants.mmStatementsExported
                    ' Requires Parent to be set and MMSourceIDs to return an item for
                    ' mmSourceApptDate. The ID is trimmed, and vbNullString compares equal to an
                    ' empty string. Example: an appointment-date ID of "  " trims to empty and
                    ' gives Account, while any non-blank ID gives Encounter.
                    If Trim(mvarParent.MMSourceIDs.Item(SourceIDConstants.mmSourceApptDate).ID) <> vbNullString Then
                        SourceType = EventSourceTypeConstants.mmEventSourceTypeEncounter
                    Else
                        SourceType = EventSourceTypeConstants.mmEventSourceTypeAccount
                    End If

                    'BATCH SOURCE TYPE PERSON
                Case EventIDConstants.mmMergePeople, EventIDConstants.mmAddressChanged, EventIDConstants.mmClientDefined1Change, EventIDConstants.mmClientDefined2Change, EventIDConstants.mmClientDefined3Change, EventIDConstants.mmClientDefined4Change, EventIDConstants.mmPHIFieldAccessed, EventIDConstants.mmClientDefined5Change, EventIDConstants.mmClientDefined6Change, EventIDConstants.mmClientDefined7Change, EventIDConstants.mmClientDefined8Change, EventIDConstants.mmClientDefined9Change, EventIDConstants.mmClientDefined10Change, EventIDConstants.mmICSPageHidden, EventIDConstants.mmEMPIUpdatedDemo, EventIDConstants.mmICSPageDeleted, EventIDConstants.mmDupePersonIgnoreClicked, EventIDConstants.mmEntBatchGroupingCreated, EventIDConstants.mmPracticeBatchAdded, EventIDConstants.mmEntBatchGroupingCompleted, EventIDConstants.mmEntBatchGroupingDeleted, EventIDConstants.mmClientDefined11Change, EventIDConstants.mmClientDefined12Change, EventIDConstants.mmClientDefined13Change, EventIDConstants.mmClientDefined14Change, EventIDConstants.mmWorklogManagerLookupSearchCriteria, EventIDConstants.mmPersonMaintenanceViewed, EventIDConstants.mmPersonSupportingRoleViewed
                    ' Person-level IDs such as merges, address and client-defined field changes,
                    ' and person lookups map here unconditionally.
                    SourceType = EventSourceTypeConstants.mmEventSourceTypePerson

                    'BATCH SOURCE TYPE SYSTEM
                Case EventIDConstants.mmICSPageScanned, EventIDConstants.mmICSPageMoved, EventIDConstants.mmSystemInvalidLoginPIN, EventIDConstants.mmSystemInvalidLoginUserPassword, EventIDConstants.mmSystemLevelValidLogin, EventIDConstants.mmSystemLevelValidLogoutEMR, EventIDConstants.mmSystemLevelValidLogoutEPM, EventIDConstants.mmSystemLevelValidLogoutICS, EventIDConstants.mmReportsRanByUser, EventIDConstants.mmSystemSecurityItemModified, EventIDConstants.mmPersonLookupSearchCriteria, EventIDConstants.mmSystemMultStaNotAllowed, EventIDConstants.mmSystemMultStaLogonsExceeded, EventIDConstants.mmICSPageImported, EventIDConstants.mmEMREMRReportViewed, EventIDConstants.mmEMREMRReportExported, EventIDConstants.mmEMRCrystalReportViewed, EventIDConstants.mmICSPaqAccepted, EventIDConstants.mmICSPaqRejected, EventIDConstants.mmICSPaqReassigned, EventIDConstants.mmICSPaqAdded, EventIDConstants.mmSystemUserAdded, EventIDConstants.mmMemorizedReportDeleted, EventIDConstants.mmICSDocSentToPortalAllPagesViewed, EventIDConstants.mmICSDocSentToPortalExpeditedPreview, EventIDConstants.mmICSPortalDocRecalledImageNotViewed, EventIDConstants.mmICSPortalDocRecalledImageViewed, EventIDConstants.mmEntCCProcessingSettingChange, EventIDConstants.mmServiceItemModified, EventIDConstants.mmICSBatchCreated, EventIDConstants.mmICSBatchCancelled, EventIDConstants.mmICSBatchPosted, EventIDConstants.mmICSBatchUnlocked, EventIDConstants.mmPersonMergeLookup, EventIDConstants.mmReverseAutoAdjustLookup, EventIDConstants.mmAppointmentLookup, EventIDConstants.mmICSBatchDescriptionChanged, EventIDConstants.mmUniPrefCheckInteraction, EventIDConstants.mmUniPrefAllergyInteractionLevelDisplayDefault, EventIDConstants.mmUniPrefAllergyInteractionLevelDisplayedMinimum, EventIDConstants.mmUniPrefInteractionLevelDisplayDefault, EventIDConstants.mmUniPrefInteractionLevelDispalyedMinimum, EventIDConstants.mmUserPrefCheckInteraction, EventIDConstants.mmNewUserCreated
                    ' System-wide IDs such as logins, logouts, security changes, report runs, user
                    ' creation and ICS batch and PAQ actions map here unconditionally.
                    SourceType = EventSourceTypeConstants.mmEventSourceTypeSystem
            End Select
            Exit Property

        End Get
    End Property

    ''' <summary>
    ''' Assigning ID is what builds Message. Re-assigning the same positive ID reloads the base text
    ''' and appends the suffix again, so the suffix does not stack as long as the lookup succeeds.
    ''' If the lookup fails, the previous message, including any earlier suffix, is kept and a new
    ''' suffix may be added after it.
    ''' </summary>
    Public Property ID() As EventIDConstants
        Get
            Const msModuleName As String = "ID"
            Const msSDSection As String = "Property Get"

            ID = menumID

        End Get
        Set(ByVal Value As EventIDConstants)
            Const msModuleName As String = "ID"
            Const msSDSection As String = "Property Let"

            ' Stored first so that SourceType, called further down, classifies the new ID rather
            ' than the previous one.
            menumID = Value
            ' From here on, an error in any statement, for example one raised by the gcEventMsgs
            ' lookup or by SourceType reaching a Nothing Parent, skips that statement and
            ' execution continues with the next one. Such errors are not passed back to the code
            ' that assigned ID.
            On Error Resume Next
            ' Zero and negative IDs skip the lookup and leave the previous message untouched. CStr
            ' on the enum gives its numeric string, so an ID whose value is 42 looks up the key
            ' "42".
            If Value > 0 Then
                ' Goes through the Message setter, which replaces mvMessage outright. Earlier
                ' text, including any old suffix, is therefore discarded before the suffix below
                ' is added.
                Message = modSigEvents.gcEventMsgs.Item(CStr(menumID))
            End If

            ' Appends a number suffix only for the IDs listed in the two cases below. Every other
            ' ID keeps the looked-up text unchanged.
            Select Case ID
                ' Account collection letter IDs always use the Account Nbr label and never consult
                ' SourceType.
                Case EventIDConstants.mmBatchAcctCollectionLettersPrinted, EventIDConstants.mmBatchAcctCollectionLettersExported, EventIDConstants.mmBatchAcctCollectionLettersElectronic
                    ' Example: base text "Letters printed" with SourceNbr "1001" becomes "Letters
                    ' printed - Account Nbr: 1001". If SourceNbr is empty or Nothing, nothing is
                    ' appended.
                    If Not String.IsNullOrEmpty(Me.msSourceNbr) Then
                        mvMessage = mvMessage & " - Account Nbr: " & Me.msSourceNbr
                    End If
                    Exit Select
                ' For this group, the label depends on SourceType. Account adds an Account Nbr
                ' suffix, Encounter adds an Encounter Nbr suffix, and any other type, such as
                ' Chart for mmAppointmentConflictOverride, adds none.
                Case EventIDConstants.mmEncounterStatusChange, EventIDConstants.mmEncounterCollectionAgencyChange, EventIDConstants.mmClaimDeletedFromEncounter, EventIDConstants.mmNewEncounterCreated, EventIDConstants.mmClaimSuppressed, EventIDConstants.mmClaimCreated, EventIDConstants.mmOutsourced, EventIDConstants.mmOutsourceRecovered, EventIDConstants.mmClaimPrinted, EventIDConstants.mmChargeBucketsChange, EventIDConstants.mmBatchCollectionLettersPrinted, EventIDConstants.mmStatementsPrinted, EventIDConstants.mmStatementsExported, EventIDConstants.mmBudgetStatementsPrinted, EventIDConstants.mmAppointmentConflictOverride, EventIDConstants.mmEncounterGuarantorChanged, EventIDConstants.mmBatchCollectionLettersExported, EventIDConstants.mmBatchCollectionLettersElectronic, EventIDConstants.mmEncounterBadDebtToZeroBalance
                    Dim bAccountSuffix As Boolean = False
                    Dim bEncounterSuffix As Boolean = False
                    ' And does not short-circuit, so SourceType is evaluated even when SourceNbr
                    ' is empty. For the statement IDs this means Parent is consulted either way,
                    ' and if that call fails, Resume Next skips the assignment and the flag stays
                    ' False.
                    bAccountSuffix = (Not String.IsNullOrEmpty(Me.msSourceNbr)) And Me.SourceType = EventSourceTypeConstants.mmEventSourceTypeAccount
                    bEncounterSuffix = (Not String.IsNullOrEmpty(Me.msSourceNbr)) And Me.SourceType = EventSourceTypeConstants.mmEventSourceTypeEncounter
                    ' SourceType returns a single value, so the two flags cannot both be True and
                    ' at most one suffix is appended.
                    If bAccountSuffix Then
                        mvMessage = mvMessage & " - Account Nbr: " & Me.msSourceNbr
                    End If
                    If bEncounterSuffix Then
                        mvMessage = mvMessage & " - Encounter Nbr: " & Me.msSourceNbr
                    End If
                    Exit Select
                Case Else
                    Exit Select
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Plain stored position, 0 until set. Nothing here checks it against the parent collection or
    ''' keeps it in step with it.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Const msModuleName As String = "Index"
            Const msSDSection As String = "Property Get"

            Index = mlIndex

            Exit Property

        End Get
        Set(ByVal Value As Integer)
            Const msModuleName As String = "Index"
            Const msSDSection As String = "Property Let"

            mlIndex = Value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Builds the text to store from mvMessage as it stands, adding NewData, or OldData and
    ''' NewData, for the listed IDs. It reads the fields without changing them, so repeated reads
    ''' give the same result while the inputs stay the same.
    ''' </summary>
    Public ReadOnly Property DBMessage() As Object
        Get
            Const msModuleName As String = "DBMessage"
            Const msSDSection As String = "Property Get"

            ' Default for every unlisted ID: the message alone, already carrying any suffix the ID
            ' setter added.
            DBMessage = mvMessage
            Select Case ID
                'ENH_RealTimeMessMgr start
                Case EventIDConstants.mmInvoicesPrinted, EventIDConstants.mmStatementsPrinted, EventIDConstants.mmCreateMedicalNecessityCheckRequest, EventIDConstants.mmOutsourced, EventIDConstants.mmOutsourceRecovered, EventIDConstants.mmClaimPrinted, EventIDConstants.mmUnpostedTransDeleted, EventIDConstants.mmStatementCounterModified, EventIDConstants.mmRealTimeAdjudicationReqSent, EventIDConstants.mmSystemUserAdded, EventIDConstants.mmStatementsExported
                    ' Appends two spaces and then NewData. A Nothing NewData concatenates as an
                    ' empty string and leaves the two trailing spaces. Example: message
                    ' "Statements printed" with NewData "25" gives "Statements printed  25".
                    DBMessage = mvMessage & "  " & NewData
                Case EventIDConstants.mmBudgetLettersPrinted, EventIDConstants.mmAppointmentLettersPrinted, EventIDConstants.mmBatchCollectionLettersPrinted, EventIDConstants.mmBudgetEstablished, EventIDConstants.mmBudgetPaymentPosted, EventIDConstants.mmBudgetReestablish, EventIDConstants.mmBudgetTerminated, EventIDConstants.mmBudgetStatementsPrinted, EventIDConstants.mmBatchAcctCollectionLettersPrinted, EventIDConstants.mmStatementNextPrintDateReset, EventIDConstants.mmBudgetPrintReset, EventIDConstants.mmAppointmentLettersExported, EventIDConstants.mmAppointmentLettersElectronic, EventIDConstants.mmBudgetLettersExported, EventIDConstants.mmBudgetLettersElectronic, EventIDConstants.mmBatchCollectionLettersExported, EventIDConstants.mmBatchCollectionLettersElectronic, EventIDConstants.mmBatchAcctCollectionLettersExported, EventIDConstants.mmBatchAcctCollectionLettersElectronic
                    ' These IDs yield the message alone, the same as the Case Else default, even
                    ' when NewData has been set.
                    DBMessage = mvMessage

                    '"from:" & oldData & "to:" & newData
                Case EventIDConstants.mmEncounterStatusChange, EventIDConstants.mmEncounterCollectionAgencyChange, EventIDConstants.mmPatientStatusChange, EventIDConstants.mmClientDefined1Change, EventIDConstants.mmClientDefined2Change, EventIDConstants.mmClientDefined3Change, EventIDConstants.mmClientDefined4Change, EventIDConstants.mmClientDefined5Change, EventIDConstants.mmClientDefined6Change, EventIDConstants.mmClientDefined7Change, EventIDConstants.mmClientDefined8Change, EventIDConstants.mmClientDefined9Change, EventIDConstants.mmClientDefined10Change, EventIDConstants.mmChargeBucketsChange, EventIDConstants.mmCustomDunningChanged, EventIDConstants.mmGuarantorChanged, EventIDConstants.mmEncounterGuarantorChanged, EventIDConstants.mmChartUD1, EventIDConstants.mmChartUD2, EventIDConstants.mmChartUD3, EventIDConstants.mmChartUD4, EventIDConstants.mmChartUD5, EventIDConstants.mmChartUD6, EventIDConstants.mmChartUD7, EventIDConstants.mmChartUD8, EventIDConstants.mmClientDefined11Change, EventIDConstants.mmClientDefined12Change, EventIDConstants.mmClientDefined13Change, EventIDConstants.mmClientDefined14Change
                    ' Example: message "Status changed" with OldData "X" and NewData "Y" gives
                    ' "Status changed  from: X  to: Y". For encounter status changes, those values
                    ' were already expanded when they were assigned, if ID was set first.
                    DBMessage = mvMessage & "  from: " & OldData & "  to: " & NewData
                Case Else
                    Exit Select
            End Select

            Exit Property

        End Get

    End Property

    ''' <summary>
    ''' Plain stored text. Setting it directly replaces whatever the ID setter built, and a later
    ''' assignment of a positive ID replaces it again.
    ''' </summary>
    Public Property Message() As Object
        Get
            Const msModuleName As String = "Message"
            Const msSDSection As String = "Property Get"

            Message = mvMessage

            Exit Property

        End Get
        Set(ByVal Value As Object)
            Const msModuleName As String = "Message"
            Const msSDSection As String = "Property Let"

            mvMessage = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' The expansion test reads ID at assignment time. An old value assigned while ID is still
    ''' something else keeps its raw code, even if ID later becomes mmEncounterStatusChange.
    ''' </summary>
    Public Property OldData() As Object
        Get
            Const msModuleName As String = "OldData"
            Const msSDSection As String = "Property Get"

            OldData = mvOldData

            Exit Property

        End Get
        Set(ByVal Value As Object)
            Const msModuleName As String = "OldData"
            Const msSDSection As String = "Property Let"

            ' Only encounter status changes are expanded. Neither this setter nor NewData's
            ' handles errors, so an error from the description lookup reaches the code that
            ' assigned the value.
            If Me.ID = EventIDConstants.mmEncounterStatusChange Then
                value = ExpandEncounterStatus(value)
            End If
            mvOldData = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Stored as given and empty until set. It is independent of PracticeID and GroupID.
    ''' </summary>
    Public Property EnterpriseID() As String
        Get
            Const msModuleName As String = "EnterpriseID"
            Const msSDSection As String = "Property Get"

            EnterpriseID = msEnterpriseID

            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "EnterpriseID"
            Const msSDSection As String = "Property Let"

            msEnterpriseID = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Stored as given and empty until set. Nothing here resolves it to PracticeName.
    ''' </summary>
    Public Property PracticeID() As String
        Get
            Const msModuleName As String = "PracticeID"
            Const msSDSection As String = "Property Get"

            PracticeID = msPracticeID

            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "PracticeID"
            Const msSDSection As String = "Property Let"

            msPracticeID = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Follows the same expansion rule as OldData. DBMessage appends this value for both its
    ''' NewData-only group and its from/to group.
    ''' </summary>
    Public Property NewData() As Object
        Get
            Const msModuleName As String = "NewData"
            Const msSDSection As String = "Property Get"

            NewData = mvNewData

            Exit Property

        End Get
        Set(ByVal Value As Object)
            Const msModuleName As String = "NewData"
            Const msSDSection As String = "Property Let"

            If Me.ID = EventIDConstants.mmEncounterStatusChange Then
                value = ExpandEncounterStatus(value)
            End If
            mvNewData = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Late-bound and unconverted. Nothing in this class fills it, so it stays Nothing unless a
    ''' caller assigns it.
    ''' </summary>
    Public Property CreateDate() As Object
        Get
            Const msModuleName As String = "CreateDate"
            Const msSDSection As String = "Property Get"

            CreateDate = mvCreateDate
            Exit Property

        End Get
        Set(ByVal Value As Object)
            Const msModuleName As String = "CreateDate"
            Const msSDSection As String = "Property Let"

            mvCreateDate = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Object-typed and unconverted, so any value a caller supplies is kept as is. It stays Nothing
    ''' until assigned.
    ''' </summary>
    Public Property Creator() As Object
        Get
            Const msModuleName As String = "Creator"
            Const msSDSection As String = "Property Get"

            Creator = mvCreator
            Exit Property

        End Get
        Set(ByVal Value As Object)
            Const msModuleName As String = "Creator"
            Const msSDSection As String = "Property Let"

            mvCreator = value

            Exit Property

        End Set

    End Property

    ''' <summary>
    ''' Assigning SourceNbr does not touch Message. Only the next assignment to ID reads it, and it
    ''' does so through the field rather than this property.
    ''' </summary>
    Public Property SourceNbr() As String
        Get
            Const msModuleName As String = "SourceNbr"
            Const msSDSection As String = "Property Get"
            SourceNbr = msSourceNbr
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "SourceNbr"
            Const msSDSection As String = "Property Let"

            msSourceNbr = value

            Exit Property

        End Set

    End Property

    ''' <summary>
    ''' DateStamp and TimeStamp are two independent Object values. Nothing here combines them or
    ''' checks that they agree with CreateDate.
    ''' </summary>
    Public Property DateStamp() As Object
        Get
            Const msModuleName As String = "DateStamp"
            Const msSDSection As String = "Property Get"

            DateStamp = mvDateStamp
            Exit Property

        End Get
        Set(ByVal Value As Object)
            Const msModuleName As String = "DateStamp"
            Const msSDSection As String = "Property Let"

            mvDateStamp = value

            Exit Property

        End Set

    End Property

    Public Property TimeStamp() As Object
        Get
            Const msModuleName As String = "TimeStamp"
            Const msSDSection As String = "Property Get"

            TimeStamp = mvTimeStamp
            Exit Property

        End Get
        Set(ByVal Value As Object)
            Const msModuleName As String = "TimeStamp"
            Const msSDSection As String = "Property Let"

            mvTimeStamp = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Simple flag. Reading it has no side effects, and the setter stores any value, including True
    ''' again.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Const msModuleName As String = "Dirty"
            Const msSDSection As String = "Property Get"

            Dirty = mbDirty
            Exit Property

        End Get
        Set(ByVal Value As Boolean)
            Const msModuleName As String = "Dirty"
            Const msSDSection As String = "Property Let"

            mbDirty = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' A new event starts with Dirty True, ID zero, and Message Nothing until a positive ID is
    ''' assigned. Parent also stays Nothing, so statement and charge IDs need Parent set before
    ''' SourceType can classify them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Goes through the Dirty property rather than the field. The effect is the same, because
        ' that setter only stores the value.
        Dirty = True
    End Sub

    ''' <summary>
    ''' Called only from the OldData and NewData setters, and only when ID is an encounter status
    ''' change. Examples: " A " trims to the single character "A" and is looked up. "AB" has two
    ''' characters and comes back as passed. Nothing trims to an empty string of length zero and
    ''' also comes back unchanged.
    ''' </summary>
    Private Function ExpandEncounterStatus(ByVal vEncounterStatus As Object) As Object

        'Use only if vEncounterStatus is encounter status and len(vEncounterStatus) == 1

        If Len(Trim(CStr(vEncounterStatus))) = 1 Then
            ' Only a value that is one character long after trimming reaches the lookup; the key
            ' is the value converted with CStr and trimmed.
            ExpandEncounterStatus = (gcEncounterStatusDescs.Item(Trim(CStr(vEncounterStatus))))
        Else
            ' Any value whose trimmed length is not exactly one is returned as the same object. A
            ' description that is already expanded therefore passes through again unchanged,
            ' unless it is a single character.
            ExpandEncounterStatus = vEncounterStatus
        End If

    End Function

    ''' <summary>
    ''' Stored as given and empty until set. It is not derived from EnterpriseID or PracticeID.
    ''' </summary>
    Public Property GroupID() As String
        Get
            Const msModuleName As String = "GroupID"
            Const msSDSection As String = "Property Get"

            GroupID = msGroupID
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "GroupID"
            Const msSDSection As String = "Property Let"

            msGroupID = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Free-form text, stored as given with no formatting.
    ''' </summary>
    Public Property PatientName() As String
        Get
            Const msModuleName As String = "PatientName"
            Const msSDSection As String = "Property Get"

            PatientName = msPatientName
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "PatientName"
            Const msSDSection As String = "Property Let"

            msPatientName = value

            Exit Property

        End Set

    End Property

    ''' <summary>
    ''' Kept apart from UserFullName and UserId. Nothing here derives one from another or checks
    ''' that they match.
    ''' </summary>
    Public Property UserName() As String
        Get
            Const msModuleName As String = "Username"
            Const msSDSection As String = "Property Get"

            UserName = msUsername

            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "Username"
            Const msSDSection As String = "Property Let"

            msUsername = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' TemplateName and TemplateSource are stored independently, and neither is checked against the
    ''' other.
    ''' </summary>
    Public Property TemplateName() As String
        Get
            Const msModuleName As String = "TemplateName"
            Const msSDSection As String = "Property Get"

            TemplateName = msTemplateName

            Exit Property
        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "TemplateName"
            Const msSDSection As String = "Property Let"

            msTemplateName = value

            Exit Property

        End Set
    End Property

    Public Property TemplateSource() As String
        Get
            Const msModuleName As String = "TemplateSource"
            Const msSDSection As String = "Property Get"

            TemplateSource = msTemplateSource

            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "TemplateSource"
            Const msSDSection As String = "Property Let"

            msTemplateSource = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Rendering and RenderingLoc are plain strings that are empty until set and are not linked to
    ''' each other.
    ''' </summary>
    Public Property Rendering() As String
        Get
            Const msModuleName As String = "Rendering"
            Const msSDSection As String = "Property Get"

            Rendering = msRendering
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "Rendering"
            Const msSDSection As String = "Property Let"

            msRendering = value

            Exit Property

        End Set
    End Property

    Public Property RenderingLoc() As String
        Get
            Const msModuleName As String = "RenderingLoc"
            Const msSDSection As String = "Property Get"

            RenderingLoc = msRenderingLoc
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "RenderingLoc"
            Const msSDSection As String = "Property Let"

            msRenderingLoc = value

            Exit Property

        End Set

    End Property

    ''' <summary>
    ''' ChargeSIM and ChargePrice are both strings. A price is kept in whatever format the caller
    ''' supplies, and no arithmetic is done on it here.
    ''' </summary>
    Public Property ChargeSIM() As String
        Get
            Const msModuleName As String = "ChargeSIM"
            Const msSDSection As String = "Property Get"

            ChargeSIM = msChargeSIM
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "ChargeSIM"
            Const msSDSection As String = "Property Let"

            msChargeSIM = value

            Exit Property

        End Set
    End Property

    Public Property ChargePrice() As String
        Get
            Const msModuleName As String = "ChargePrice"
            Const msSDSection As String = "Property Get"

            ChargePrice = msChargePrice
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "ChargePrice"
            Const msSDSection As String = "Property Let"

            msChargePrice = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Separate from SourceNbr. The ID setter's message suffix uses SourceNbr only, never
    ''' EncounterNumber or AccountNumber, so filling these does not change Message.
    ''' </summary>
    Public Property EncounterNumber() As String
        Get
            Const msModuleName As String = "EncounterNumber"
            Const msSDSection As String = "Property Get"

            EncounterNumber = msEncounterNumber
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "EncounterNumber"
            Const msSDSection As String = "Property Let"

            msEncounterNumber = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Stored as given. It does not feed the Account Nbr suffix, which comes from SourceNbr.
    ''' </summary>
    Public Property AccountNumber() As String
        Get
            Const msModuleName As String = "AccountNumber"
            Const msSDSection As String = "Property Get"

            AccountNumber = msAccountNumber
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "AccountNumber"
            Const msSDSection As String = "Property Let"

            msAccountNumber = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Free-form string, empty until set, with no format check.
    ''' </summary>
    Public Property InvoiceNumber() As String
        Get
            Const msModuleName As String = "InvoiceNumber"
            Const msSDSection As String = "Property Get"

            InvoiceNumber = msInvoiceNumber
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "InvoiceNumber"
            Const msSDSection As String = "Property Let"

            msInvoiceNumber = value

            Exit Property

        End Set
    End Property


    ''' <summary>
    ''' Relationship and RelationshipDescription are independent strings, and setting one does not
    ''' fill the other.
    ''' </summary>
    Public Property Relationship() As String
        Get
            Const msModuleName As String = "Relationship"
            Const msSDSection As String = "Property Get"

            Relationship = msRelationship
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "Relationship"
            Const msSDSection As String = "Property Let"

            msRelationship = value

            Exit Property

        End Set
    End Property


    Public Property RelationshipDescription() As String
        Get
            Const msModuleName As String = "RelationshipDescription"
            Const msSDSection As String = "Property Get"

            RelationshipDescription = msRelationshipDescription
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "RelationshipDescription"
            Const msSDSection As String = "Property Let"

            msRelationshipDescription = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' PayerName, COB and PayerLevel are stored independently and are not cross-checked against one
    ''' another.
    ''' </summary>
    Public Property PayerName() As String
        Get
            Const msModuleName As String = "PayerName"
            Const msSDSection As String = "Property Get"

            PayerName = msPayerName
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "PayerName"
            Const msSDSection As String = "Property Let"

            msPayerName = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Accepts any Integer, including zero and negative values. The explicit field default of 0 is
    ''' returned until it is set.
    ''' </summary>
    Public Property COB() As Integer
        Get
            Const msModuleName As String = "COB"
            Const msSDSection As String = "Property Get"

            COB = miCOB
            Exit Property

        End Get
        Set(ByVal Value As Integer)
            Const msModuleName As String = "COB"
            Const msSDSection As String = "Property Let"

            miCOB = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Held as a string, not a date, so no parsing happens here. It is unrelated to the
    ''' appointment-date source ID that SourceType reads from the parent.
    ''' </summary>
    Public Property ApptDateTime() As String
        Get
            Const msModuleName As String = "ApptDateTime"
            Const msSDSection As String = "Property Get"

            ApptDateTime = msApptDateTime
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "ApptDateTime"
            Const msSDSection As String = "Property Let"

            msApptDateTime = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Free-form text stored as given, with no length or content check.
    ''' </summary>
    Public Property Reason() As String
        Get
            Const msModuleName As String = "Reason"
            Const msSDSection As String = "Property Get"

            Reason = msReason
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "Reason"
            Const msSDSection As String = "Property Let"

            msReason = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Plain string, empty until set.
    ''' </summary>
    Public Property ClaimForm() As String
        Get
            Const msModuleName As String = "ClaimForm"
            Const msSDSection As String = "Property Get"

            ClaimForm = msClaimForm
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "ClaimForm"
            Const msSDSection As String = "Property Let"

            msClaimForm = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Returns 0 until set, and any Integer is accepted.
    ''' </summary>
    Public Property PayerLevel() As Integer
        Get
            Const msModuleName As String = "PayerLevel"
            Const msSDSection As String = "Property Get"

            PayerLevel = miPayerLevel

            Exit Property

        End Get
        Set(ByVal Value As Integer)
            Const msModuleName As String = "PayerLevel"
            Const msSDSection As String = "Property Let"

            miPayerLevel = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' The ICS page and document fields are free-form strings. ICSPageNumber and ICSDocumentNumber
    ''' are not parsed as numbers.
    ''' </summary>
    Public Property ICSPagePath() As String
        Get
            Const msModuleName As String = "ICSPagePath"
            Const msSDSection As String = "Property Get"

            ICSPagePath = msICSPagePath
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "ICSPagePath"
            Const msSDSection As String = "Property Let"

            msICSPagePath = value

            Exit Property

        End Set
    End Property

    Public Property ICSPageNumber() As String
        Get
            Const msModuleName As String = "ICSPageNumber"
            Const msSDSection As String = "Property Get"

            ICSPageNumber = msICSPageNumber
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "ICSPageNumber"
            Const msSDSection As String = "Property Let"

            msICSPageNumber = value

            Exit Property

        End Set
    End Property

    Public Property ICSDocumentDescription() As String
        Get
            Const msModuleName As String = "ICSDocumentDescription"
            Const msSDSection As String = "Property Get"

            ICSDocumentDescription = msICSDocumentDescription
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "ICSDocumentDescription"
            Const msSDSection As String = "Property Let"

            msICSDocumentDescription = value

            Exit Property

        End Set
    End Property

    Public Property ICSDocumentNumber() As String
        Get
            Const msModuleName As String = "ICSDocumentNumber"
            Const msSDSection As String = "Property Get"

            ICSDocumentNumber = msICSDocumentNumber
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "ICSDocumentNumber"
            Const msSDSection As String = "Property Let"

            msICSDocumentNumber = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Plain string, empty until set.
    ''' </summary>
    Public Property Resource() As String
        Get
            Const msModuleName As String = "Resource"
            Const msSDSection As String = "Property Get"

            Resource = msResource
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "Resource"
            Const msSDSection As String = "Property Let"

            msResource = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Location, Event, Duration, StartDate and EndDate are all strings that are never parsed.
    ''' Duration in particular is not computed from StartDate and EndDate here.
    ''' </summary>
    Public Property Location() As String
        Get
            Const msModuleName As String = "Location"
            Const msSDSection As String = "Property Get"
            Location = msLocation
            Exit Property
        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "Location"
            Const msSDSection As String = "Property Let"
            msLocation = value
            Exit Property
        End Set
    End Property

    ''' <summary>
    ''' Brackets are required because Event is a reserved word in Visual Basic. Callers may also
    ''' need them when they refer to this property.
    ''' </summary>
    Public Property [Event]() As String
        Get
            Const msModuleName As String = "Event"
            Const msSDSection As String = "Property Get"
            [Event] = msEvent
            Exit Property
        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "Event"
            Const msSDSection As String = "Property Let"
            msEvent = value
            Exit Property
        End Set
    End Property

    Public Property Duration() As String
        Get
            Const msModuleName As String = "Duration"
            Const msSDSection As String = "Property Get"
            Duration = msDuration
            Exit Property
        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "Duration"
            Const msSDSection As String = "Property Let"
            msDuration = value
            Exit Property
        End Set
    End Property

    Public Property StartDate() As String
        Get
            Const msModuleName As String = "StartDate"
            Const msSDSection As String = "Property Get"
            StartDate = msStartDate
            Exit Property
        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "StartDate"
            Const msSDSection As String = "Property Let"
            msStartDate = value
            Exit Property
        End Set
    End Property

    Public Property EndDate() As String
        Get
            Const msModuleName As String = "EndDate"
            Const msSDSection As String = "Property Get"
            EndDate = msEndDate
            Exit Property
        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "EndDate"
            Const msSDSection As String = "Property Let"
            msEndDate = value
            Exit Property
        End Set
    End Property

    ''' <summary>
    ''' Plain string, empty until set.
    ''' </summary>
    Public Property Product() As String
        Get
            Const msModuleName As String = "Product"
            Const msSDSection As String = "Property Get"

            Product = msProduct
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "Product"
            Const msSDSection As String = "Property Let"

            msProduct = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Integer stored as given and 0 until set. Nothing here increments it.
    ''' </summary>
    Public Property NumberofLogonAttempts() As Integer
        Get
            Const msModuleName As String = "NumberofLogonAttempts"
            Const msSDSection As String = "Property Get"

            NumberofLogonAttempts = miNumberofLogonAttempts
            Exit Property

        End Get
        Set(ByVal Value As Integer)
            Const msModuleName As String = "NumberofLogonAttempts"
            Const msSDSection As String = "Property Let"

            miNumberofLogonAttempts = value
            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' The budget type, cycle, balance and payment amount fields are strings, so values keep the
    ''' caller's formatting and no arithmetic is done on them here.
    ''' </summary>
    Public Property BudgetType() As String
        Get
            Const msModuleName As String = "BudgetType"
            Const msSDSection As String = "Property Get"

            BudgetType = msBudgetType

            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "BudgetType"
            Const msSDSection As String = "Property Let"
            msBudgetType = value
            Exit Property
        End Set
    End Property

    Public Property BudgetPmtCycleDesc() As String
        Get
            Const msModuleName As String = "BudgetPmtCycleDesc"
            Const msSDSection As String = "Property Get"

            BudgetPmtCycleDesc = msBudgetPmtCycleDesc

            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "BudgetPmtCycleDesc"
            Const msSDSection As String = "Property Let"
            msBudgetPmtCycleDesc = value
            Exit Property
        End Set
    End Property

    ''' <summary>
    ''' Begin and current balances are kept separately, and nothing here computes one from the
    ''' other.
    ''' </summary>
    Public Property BudgetBeginBal() As String
        Get
            Const msModuleName As String = "BudgetBeginBal"
            Const msSDSection As String = "Property Get"

            BudgetBeginBal = msBudgetBeginBal
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "BudgetBeginBal"
            Const msSDSection As String = "Property Let"

            msBudgetBeginBal = value
            Exit Property
        End Set
    End Property

    Public Property BudgetCurBal() As String
        Get
            Const msModuleName As String = "BudgetCurBal"
            Const msSDSection As String = "Property Get"

            BudgetCurBal = msBudgetCurBal
            Exit Property
        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "BudgetCurBal"
            Const msSDSection As String = "Property Let"

            msBudgetCurBal = value

            Exit Property
        End Set
    End Property

    Public Property BudgetPmtAmt() As String
        Get
            Const msModuleName As String = "BudgetPmtAmt"
            Const msSDSection As String = "Property Get"

            BudgetPmtAmt = msBudgetPmtAmt
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "BudgetPmtAmt"
            Const msSDSection As String = "Property Let"
            msBudgetPmtAmt = value

            Exit Property
        End Set
    End Property

    ''' <summary>
    ''' Integer payment count, 0 until set, with no range check.
    ''' </summary>
    Public Property BudgetNoOfPmts() As Integer
        Get
            Const msModuleName As String = "BudgetNoOfPmts"
            Const msSDSection As String = "Property Get"

            BudgetNoOfPmts = miBudgetNoOfPmts

            Exit Property

        End Get
        Set(ByVal Value As Integer)
            Const msModuleName As String = "BudgetNoOfPmts"
            Const msSDSection As String = "Property Let"

            miBudgetNoOfPmts = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Paired with BudgetNoOfPmts for before and after counts. Neither value is compared with the
    ''' other.
    ''' </summary>
    Public Property BudgetOldNoOfPmts() As Integer
        Get
            Const msModuleName As String = "BudgetOldNoOfPmts"
            Const msSDSection As String = "Property Get"

            BudgetOldNoOfPmts = miBudgetOldNoOfPmts

            Exit Property

        End Get
        Set(ByVal Value As Integer)
            Const msModuleName As String = "BudgetNoOfPmts"
            Const msSDSection As String = "Property Let"

            miBudgetOldNoOfPmts = value

            Exit Property

        End Set
    End Property

    'Reports Fields
    Public Property ReportName() As String
        Get
            Const msModuleName As String = "ReportName"
            Const msSDSection As String = "Property Get"

            ReportName = msReportName
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "ReportName"
            Const msSDSection As String = "Property Let"

            msReportName = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' ReportName and ReportDesc are independent strings that are empty until set.
    ''' </summary>
    Public Property ReportDesc() As String
        Get
            Const msModuleName As String = "ReportDesc"
            Const msSDSection As String = "Property Get"

            ReportDesc = msReportDesc

            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "ReportDesc"
            Const msSDSection As String = "Property Let"

            msReportDesc = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Integer position, 0 until set, not checked against any permission list here.
    ''' </summary>
    Public Property PermPos() As Integer
        Get
            Const msModuleName As String = "PermPos"
            Const msSDSection As String = "Property Get"

            PermPos = miPermPos

            Exit Property

        End Get
        Set(ByVal Value As Integer)
            Const msModuleName As String = "PermPos"
            Const msSDSection As String = "Property Let"

            miPermPos = value

            Exit Property

        End Set
    End Property

    Public Property PermDesc() As String
        Get
            Const msModuleName As String = "PermDesc"
            Const msSDSection As String = "Property Get"

            PermDesc = msPermDesc

            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "PermDesc"
            Const msSDSection As String = "Property Let"

            msPermDesc = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Descriptive text stored as given. It is not derived from PermDesc or
    ''' SecurityPermissionAllowed.
    ''' </summary>
    Public Property SecurityPermissionText() As String
        Get
            Const msModuleName As String = "SecurityPermissionText"
            Const msSDSection As String = "Property Get"

            SecurityPermissionText = msSecurityPermissionText

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "SecurityPermissionText"
            Const msSDSection As String = "Property Let"

            msSecurityPermissionText = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Reads False until set.
    ''' </summary>
    Public Property SecurityPermissionAllowed() As Boolean
        Get
            Const msModuleName As String = "SecurityPermissionAllowed"
            Const msSDSection As String = "Property Get"

            SecurityPermissionAllowed = mbSecurityPermissionAllowed

            Exit Property

        End Get
        Set(ByVal value As Boolean)
            Const msModuleName As String = "SecurityPermissionAllowed"
            Const msSDSection As String = "Property Let"

            mbSecurityPermissionAllowed = value

            Exit Property

        End Set
    End Property


    ''' <summary>
    ''' CPT4 and ICD9 hold code strings exactly as given, with no format check.
    ''' </summary>
    Public Property CPT4() As String
        Get
            Const msModuleName As String = "CPT4"
            Const msSDSection As String = "Property Get"

            CPT4 = msCPT4

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "CPT4"
            Const msSDSection As String = "Property Let"

            msCPT4 = value

            Exit Property

        End Set
    End Property

    Public Property ICD9() As String
        Get
            Const msModuleName As String = "ICD9"
            Const msSDSection As String = "Property Get"

            ICD9 = msICD9

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "ICD9"
            Const msSDSection As String = "Property Let"

            msICD9 = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Plain string, empty until set.
    ''' </summary>
    Public Property State() As String
        Get
            Const msModuleName As String = "State"
            Const msSDSection As String = "Property Get"

            State = msState

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "State"
            Const msSDSection As String = "Property Let"

            msState = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' The claim suppress method, reason, media type, status and type fields are independent
    ''' strings with no validation.
    ''' </summary>
    Public Property ClaimSuppressMethod() As String
        Get
            Const msModuleName As String = "ClaimSuppressMethod"
            Const msSDSection As String = "Property Get"

            ClaimSuppressMethod = msClaimSuppressMethod

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "ClaimSuppressMethod"
            Const msSDSection As String = "Property Let"

            msClaimSuppressMethod = value

            Exit Property

        End Set
    End Property

    Public Property ClaimSuppressReason() As String
        Get
            Const msModuleName As String = "ClaimSuppressReason"
            Const msSDSection As String = "Property Get"

            ClaimSuppressReason = msClaimSuppressReason

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "ClaimSuppressReason"
            Const msSDSection As String = "Property Let"

            msClaimSuppressReason = value

            Exit Property

        End Set
    End Property

    Public Property ClaimMediaType() As String
        Get
            Const msModuleName As String = "ClaimMediaType"
            Const msSDSection As String = "Property Get"

            ClaimMediaType = msClaimMediaType

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "ClaimMediaType"
            Const msSDSection As String = "Property Let"

            msClaimMediaType = value

            Exit Property

        End Set
    End Property


    ''' <summary>
    ''' Free-form status string, empty until set.
    ''' </summary>
    Public Property ClaimStatus() As String
        Get
            Const msModuleName As String = "ClaimStatus"
            Const msSDSection As String = "Property Get"

            ClaimStatus = msClaimStatus

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "ClaimStatus"
            Const msSDSection As String = "Property Let"

            msClaimStatus = value

            Exit Property

        End Set
    End Property

    Public Property ClaimTypeCreated() As String
        Get
            Const msModuleName As String = "ClaimTypeCreated"
            Const msSDSection As String = "Property Get"

            ClaimTypeCreated = msClaimTypeCreated

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "ClaimTypeCreated"
            Const msSDSection As String = "Property Let"

            msClaimTypeCreated = value

            Exit Property

        End Set
    End Property


    ''' <summary>
    ''' A string, so the size is not treated as a number here.
    ''' </summary>
    Public Property FileSize() As String
        Get
            Const msModuleName As String = "FileSize"
            Const msSDSection As String = "Property Get"

            FileSize = msFileSize

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "FileSize"
            Const msSDSection As String = "Property Let"

            msFileSize = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' String balance, kept in the caller's format.
    ''' </summary>
    Public Property BucketBalance() As String
        Get
            Const msModuleName As String = "BucketBalance"
            Const msSDSection As String = "Property Get"

            BucketBalance = msBucketBalance

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "BucketBalance"
            Const msSDSection As String = "Property Let"

            msBucketBalance = value

            Exit Property

        End Set
    End Property


    ''' <summary>
    ''' The patient and insurance balances are separate strings, and nothing here sums or compares
    ''' them.
    ''' </summary>
    Public Property StatementPatientBalance() As String
        Get
            Const msModuleName As String = "StatementPatientBalance"
            Const msSDSection As String = "Property Get"

            StatementPatientBalance = msStatementPatientBalance

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "StatementPatientBalance"
            Const msSDSection As String = "Property Let"

            msStatementPatientBalance = value

            Exit Property

        End Set
    End Property


    Public Property StatementInsuranceBalance() As String
        Get
            Const msModuleName As String = "StatementInsuranceBalance"
            Const msSDSection As String = "Property Get"

            StatementInsuranceBalance = msStatementInsuranceBalance

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "StatementInsuranceBalance"
            Const msSDSection As String = "Property Let"

            msStatementInsuranceBalance = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Plain string, empty until set.
    ''' </summary>
    Public Property StatementMode() As String
        Get
            Const msModuleName As String = "StatementMode"
            Const msSDSection As String = "Property Get"

            StatementMode = msStatementMode

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "StatementMode"
            Const msSDSection As String = "Property Let"

            msStatementMode = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' EnterpriseGroupNumber and EnterpriseGroupDate are strings, so the date is not parsed.
    ''' </summary>
    Public Property EnterpriseGroupNumber() As String
        Get
            Const msModuleName As String = "EnterpriseGroupNumber"
            Const msSDSection As String = "Property Get"

            EnterpriseGroupNumber = msEnterpriseGroupNumber

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "EnterpriseGroupNumber"
            Const msSDSection As String = "Property Let"

            msEnterpriseGroupNumber = value

            Exit Property

        End Set
    End Property

    Public Property EnterpriseGroupDate() As String
        Get
            Const msModuleName As String = "EnterpriseGroupDate"
            Const msSDSection As String = "Property Get"

            EnterpriseGroupDate = msEnterpriseGroupDate

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "EnterpriseGroupDate"
            Const msSDSection As String = "Property Let"

            msEnterpriseGroupDate = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Independent of PracticeID. Nothing here looks one up from the other.
    ''' </summary>
    Public Property PracticeName() As String
        Get
            Const msModuleName As String = "PracticeName"
            Const msSDSection As String = "Property Get"

            PracticeName = msPracticeName
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "PracticeName"
            Const msSDSection As String = "Property Let"

            msPracticeName = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' The batch date, number, item number, source, type and amount fields are all strings that are
    ''' stored as given and never parsed.
    ''' </summary>
    Public Property BatchDate() As String
        Get
            Const msModuleName As String = "BatchDate"
            Const msSDSection As String = "Property Get"

            BatchDate = msBatchDate

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "BatchDate"
            Const msSDSection As String = "Property Let"

            msBatchDate = value

            Exit Property

        End Set
    End Property

    Public Property BatchNumber() As String
        Get
            Const msModuleName As String = "BatchNumber"
            Const msSDSection As String = "Property Get"

            BatchNumber = msBatchNumber

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "BatchNumber"
            Const msSDSection As String = "Property Let"

            msBatchNumber = value

            Exit Property

        End Set
    End Property

    Public Property BatchItemNumber() As String
        Get
            Const msModuleName As String = "BatchItemNumber"
            Const msSDSection As String = "Property Get"

            BatchItemNumber = msBatchItemNumber

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "BatchItemNumber"
            Const msSDSection As String = "Property Let"

            msBatchItemNumber = value

            Exit Property

        End Set
    End Property

    Public Property BatchTransactionSource() As String
        Get
            Const msModuleName As String = "BatchTransactionSource"
            Const msSDSection As String = "Property Get"

            BatchTransactionSource = msBatchTransactionSource

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "BatchTransactionSource"
            Const msSDSection As String = "Property Let"

            msBatchTransactionSource = value

            Exit Property

        End Set
    End Property


    Public Property BatchTransactionType() As String
        Get
            Const msModuleName As String = "BatchTransactionType"
            Const msSDSection As String = "Property Get"

            BatchTransactionType = msBatchTransactionType

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "BatchTransactionType"
            Const msSDSection As String = "Property Let"

            msBatchTransactionType = value

            Exit Property

        End Set
    End Property


    ''' <summary>
    ''' The amount stays a string, so no rounding or currency handling happens here.
    ''' </summary>
    Public Property BatchTransactionAmount() As String
        Get
            Const msModuleName As String = "BatchTransactionAmount"
            Const msSDSection As String = "Property Get"

            BatchTransactionAmount = msBatchTransactionAmount

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "BatchTransactionAmount"
            Const msSDSection As String = "Property Let"

            msBatchTransactionAmount = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' CurrentDueDate and NewDueDate are strings kept side by side. Nothing here compares them or
    ''' requires the new date to follow the current one.
    ''' </summary>
    Public Property CurrentDueDate() As String
        Get
            Const msModuleName As String = "CurrentDueDate"
            Const msSDSection As String = "Property Get"

            CurrentDueDate = msCurrentDueDate

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "CurrentDueDate"
            Const msSDSection As String = "Property Let"

            msCurrentDueDate = value

            Exit Property

        End Set
    End Property

    Public Property NewDueDate() As String
        Get
            Const msModuleName As String = "NewDueDate"
            Const msSDSection As String = "Property Get"

            NewDueDate = msNewDueDate

            Exit Property

        End Get
        Set(ByVal value As String)
            Const msModuleName As String = "NewDueDate"
            Const msSDSection As String = "Property Let"

            msNewDueDate = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Stored independently of UserName and UserId.
    ''' </summary>
    Public Property UserFullName() As String
        Get
            Const msModuleName As String = "UserFullName"
            Const msSDSection As String = "Property Get"

            UserFullName = msUserFullName
            Exit Property

        End Get
        Set(ByVal Value As String)
            Const msModuleName As String = "UserFullName"
            Const msSDSection As String = "Property Let"

            msUserFullName = value

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Integer user ID, 0 until set. Unlike the other properties, its accessors just read and write
    ''' the field with nothing else.
    ''' </summary>
    Public Property UserId() As Integer
        Get
            UserId = miUserId
        End Get
        Set(ByVal value As Integer)
            miUserId = value
        End Set
    End Property
End Class
