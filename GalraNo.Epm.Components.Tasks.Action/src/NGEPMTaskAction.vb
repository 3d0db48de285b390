Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Convert
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' Numbering starts at 1 explicitly, so no change type has the value 0.
''' </summary>
Public Enum ActionEncChangeType
    ngEncChangeServiceDate = 1
    ngEncChangeLocation = 2
    ngEncChangePrimaryPayer = 3
    ngEncChangeVoid = 4
End Enum

''' <summary>
''' Only the first member is numbered, and each later one is one more than the member before it. For
''' example, ngActionParmSIM is 20 and ngActionParmOnlineForm is 49. Inserting or reordering a
''' member shifts every value after it, so new formats belong at the end.
''' </summary>
Public Enum ActionParmFormats
    ngActionParmCurrency = 1            'RequestForFormModule
    ngActionParmInteger                 'RequestForFormModule
    ngActionParmReasonCode              'RequestForFormModule
    ngActionParmFinClass                'PopulateDropDownList
    ngActionParmEvent                   'PopulateDropDownList
    ngActionParmTransReasonCode         'PopulateDropDownList
    ngActionParmFormTemplate            'PopulateDropDownList
    ngActionParmCurrencyFrom            'RequestForFormModule
    ngActionParmCurrencyTo              'RequestForFormModule
    ngActionParmTransReasonCodeClaim    'PopulateDropDownList
    ngActionParmLocation                'PopulateDropDownList
    ngActionParmPatientStatus           'PopulateDropDownList - US18635
    ngActionParmEligibilityInquiry      'PopulateDropDownList - US20280
    ngActionParmReferralInquiry         'PopulateDropDownList - US20280
    ngActionParmPrivacyReason           'PopulateDropDownList - US23443
    ngActionParmRendering               'PopulateDropDownList - US27710
    ngActionParmTranCode                'PopulateDropDownList - US28035
    ngActionParmCOBFrom                 'RequestForFormModule
    ngActionParmCOBTo                   'RequestForFormModule
    ngActionParmSIM
    'US31531 - Use Original Variable Placements
    ngActionParmModifier
    ngActionParmTranCode2               'PopulateDropDownList
    ngActionParmSIMDept
    ngActionParmClaimStatus             'PopulateDropDownList - US34798
    ngActionParmClaimStatus2
    ngActionParmChartAlert              'PopulateDropDownList - US33886
    ngActionParmAccountAlert
    ngActionParmAlertDesc
    ngActionParmExpDate
    ngActionParmDocType                 'PopulateDropDownList - US33585
    ngActionParmAgingDate
    'US38606 - Move Formatting Options to the Parameters in Automated Action Setup
    ngActionParmFinClassPayer
    ngActionParmFinClassPayerChoice     'PopulateDropDownList - SRM 78647
    ngActionParmClaimStatusMsg          'PopulateDropDownList - US69921
    ngActionParmEncStatus
    ngActionParmEligRefResponseStatus   'PopulateDropDownList - US32781
    ngActionParmLetter                  'PopulateDropDownList - US14261
    ngActionParmYesNo
    ngActionParmCollectionAgency        'PopulateDropDownList - US38469
    ngActionParmAgentType               'PopulateDropDownList - US38471
    ngActionParmBadDebtStatus           'PopulateDropDownList - US12397
    ngActionParmReasonCodeSubgrpChoice  'PopulateDropDownList - US38233
    ngActionParmAccountLetter           'PopulateDropDownList
    ngActionParmTranCode3               'PopulateDropDownList - US102424
    ngActionParmTranCodeIncExcChoice    'PopulateDropDownList - US104349
    ngActionParmTranCodePay             'PopulateDropDownList - US104349
    ngActionParmTranCodeAdj             'PopulateDropDownList - US104349
    ngActionParmTranCodeRef             'PopulateDropDownList - US104349
    ngActionParmOnlineForm              'US108449
End Enum

Friend Module NGEPMTaskAction_bas
    Public Const ngMessageBoxTitle As String = "Task Action"
End Module

''' <summary>
''' Values run from 1, so ngActionAutoWorker is 3.
''' </summary>
Public Enum ActionTypes
    ngActionTypeAutoCreate = 1          'ProcessTaskAction
    ngActionTypeAutoComplete            'ProcessTaskAction
    ngActionAutoWorker                  'ProcessTaskAction - US38911
End Enum

''' <summary>
''' Values follow the tTskActn_Id column of tTask, so a member's number must not change. Implicit
''' members continue from the previous one: mmCollectionLetterPrinted is 10 and
''' mmThirdPartyPaymentPostedGreaterThan is 37. The explicit values 63, 66, 100 and 107 match the
''' count of the implicit run before each of them, so an insertion inside such a run would clash
''' with that anchor.
''' </summary>
Public Enum TaskActions         'See tTask table for tTskActn_Id value
    mmGuarBalanceGreaterThan = 1                            '* US83236 - Action Item will be disabled
    mmGuarBalanceLessThan                                   '* US83236 - Action Item will be disabled
    mmAcctThirdPartyBalanceGreaterThan
    mmAcctThirdPartyBalanceLessThan
    mmAcctTotalBalanceGreaterThan
    mmAcctTotalBalanceLessThan
    mmAcctAgeGreaterThanGuarBalanceGreaterThan
    mmAcctAgeGreaterThanThirdPartyBalanceGreaterThan
    mmAcctAgeGreaterThanTotalBalanceGreaterThan
    mmCollectionLetterPrinted
    mmBudgetPlanModified                                    '* US83255 - Action Item will be disabled
    mmBudgetPaymentPosted
    mmPatientPaymentPosted
    mmPatientPaymentPostedGreaterThan
    mmEventScheduled
    mmNonParRendering
    mmApptNoReferring
    mmApptRescheduled
    mmApptCheckedIn
    mmApptCancelled
    mmApptDeleted
    mmPatientExpired                                        '* US83281 - Action Item will be disabled
    mmApptCreated
    mmApptNoShow
    mmEncounterDeleted
    mmDaysPriorToAppt
    mmInvoiceGreaterThan                                    '* US83278 - Action Item will be disabled
    mmInvoiceToHistory                                      '* US83273 - Action Item will be disabled
    mmEncounterHold
    mmPaymentNotForAllowed
    mmEncounterGreaterThan
    mmEncounterPrelisted
    mmEncounterToBadDebt                                    '* US83227 - Action Item will be disabled
    mmReasonCodeUsedOnPostedPayment
    mmEncounterToHistory
    mmThirdPartyPaymentPosted
    mmThirdPartyPaymentPostedGreaterThan
    ''' <summary>
    ''' No member has a value from 38 to 44. A member added just above this line would take 38
    ''' unless given a number.
    ''' </summary>
    mmFormTemplatePrinted = 45
    mmReasonCodeUsedOnPostedTranPayment = 49                '* US83280 - Action Item will be disabled
    ''' <summary>
    ''' Takes 50 implicitly, and no member has 51 to 53.
    ''' </summary>
    mmEventScheduledForLocation
    mmApptCancelledForLocation = 54
    ''' <summary>
    ''' Takes 55, and 56 has no member.
    ''' </summary>
    mmNonParRenderingForLocation
    mmApptNoReferringForEventForLocation = 57
    mmPatientStatusAssigned = 59
    mmEligibilityInquiryStatus = 60
    mmReferralInquiryStatus
    mmExpiredEligibilityBeforeAppt
    mmExpiredReferralBeforeAppt = 63
    mmPrivacyReasonChanged = 64
    mmFirstApptInSeries
    mmLastApptInSeries = 66
    mmCheckLinkedRescheduledAppt
    mmCheckPaymentFinancialCPT4
    mmCheckPaymentRenderingCPT4
    mmCheckPaymentFinRenCPT4
    mmCheckPaymentReasonSIMMod
    mmCheckPaymentReasonSIMFin
    mmCheckPaymentReasonSIMModFin
    mmClaimStatus
    mmEncTotalBalLT
    mmEncPatBalLT
    mmEncThirdPartyBalLT
    mmClaimStatus2
    mmEncCOB1BalLT
    mmEncCOB2BalLT
    mmEncCOB3BalLT
    mmEncTotalBalBtw
    mmEncPatBalBtw
    mmEncThirdPartyBalBtw
    mmEncCOB1BalBtw
    mmEncCOB2BalBtw
    mmEncCOB3BalBtw
    mmDocTypeIndexed
    mmDocTypeIndexedSigned
    mmDocTypeSigned
    mmEncCleanClaim
    mmEncThirdPartyPmtPayer
    ''' <summary>
    ''' The run that starts with mmCheckLinkedRescheduledAppt at 67 ends with
    ''' mmEncThirdPartyPmtPayer at 92, so 93 has no member.
    ''' </summary>
    mmWaitlistOpenSlot = 94
    mmWaitlistNoOpenSlotAvail
    mmWaitlistBookedAppt
    mmWaitlistCompleted
    mmWaitlistModifiedDeleted
    mmWaitlistOpenSlotBatch
    mmClaimStatusMsg = 100
    mmSchedulingBumplist = 101
    mmBudgetMinPaymentNotMet
    mmBudgetPaymentMissed
    mmBudgetDelinquent
    mmBudgetDefunt
    mmBudgetUnderPay
    mmBadFFAddressData = 107
    mmEligCheckResponseStatus = 108
    mmEligCheckApptAging = 109
    mmBudgetPaymentAmtTooLow = 110
    mmFeeTicketDocTypePosted = 111
    mmStatementCounter = 112
    mmExpiredAuthorizations = 113       '* US83853 - Action Item will be disabled
    mmAgentType = 114
    mmAcctAgingPatBalance = 115
    mmAcctStmtCounterPatBalance = 116
    mmRejected997File = 117
    ''' <summary>
    ''' No member has the value 118.
    ''' </summary>
    mmNextMDAppointmentScheduled = 119
    mmDocRefiledAndRecalledFromPortalImageNotViewed = 120
    mmDocRefiledAndRecalledFromPortalImageViewed = 121
    mmDocRecalledFromPortalImageNotViewed = 122
    mmDocRecalledFromPortalImageViewed = 123
    mmApprovalAdjAmt = 124
    mmApprovalRefundAmt = 125
    mmApprovalPayAmt = 126

    'Change Approval Management to Work Approvals requests. Bug 51919, 53082 and 53342
    mmApprovalTransDeleted = 128
    ''' <summary>
    ''' No member has the value 127. From 128 on every value is written out, so reordering these
    ''' lines does not change any number.
    ''' </summary>
    mmApprovalTransChanged = 129
    mmApprovalEncVoid = 130
    mmApprovalEncChangesServDates = 131
    mmApprovalEncChangesLoc = 132
    mmApprovalEncChangesPrimPayer = 133
    '------------------------------------------------------------------------------------------------
    mmApprovalEncVoidComplete = 134
    mmApprovalEncChangesComplete = 135
    mmApprovalEncVoidCancelled = 136
    mmApprovalEncChangesCancelled = 137
    mmApprovalTransResubmit = 138

End Enum
