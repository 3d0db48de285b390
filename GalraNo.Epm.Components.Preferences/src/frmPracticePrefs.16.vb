' Sets the keyboard tab sequence of the practice preferences form for whichever preferences page
' is chosen. It does this by handing controls one at a time to the SetToTopTabIndex helper. The
' single method SetTabOrder always passes cmdCancel and cmdOK first. It then passes the controls
' of the page matched by the Select Case, in a fixed written sequence, and always finishes with
' lstTabs. Because the calls run strictly in turn, a control's position inside its Case block is
' what fixes its place relative to the others. When controls are added, moved or renamed on a
' page, the maintainer edits that sequence here, not the layout.
#Region "Imports"

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Printer
Imports System.Drawing.Printing
Imports System.Threading
Imports MemoryCleanup
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.UI.SpreadUtility
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.CcowMisc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.Scheduling.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports System.Threading.Thread

#End Region

Partial Friend Class frmPracticePrefs
    Inherits NGEPMBaseForm

#Region "Methods: Private"

    ''' <summary>
    ''' Reads iTab only as the Select Case subject and never assigns it, so although it is ByRef the
    ''' caller's variable comes back unchanged. Any value matching no Case gives the same result as
    ''' the empty Insurance branch: three calls in all, cmdCancel, cmdOK and lstTabs.
    ''' </summary>
    Private Sub SetTabOrder(ByRef iTab As Short)

        ' The two dialog buttons are passed before any page-specific control on every call, so
        ' every branch's controls are processed after them and before lstTabs.
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)

        ' Each Case constant selects one preferences page, and the trailing comment gives its
        ' caption. Several captions do not match the constant name (mmTabTasks is Insurance,
        ' mmTabERA is EFTs, mmTabData is Fee Ticket, mmTabEMR is Look & Feel), so locate a page by
        ' its caption comment rather than by guessing the constant.
        Select Case iTab
            ' Calls inside a branch run top to bottom, so chkRequireDobSexForGuar is the first
            ' General control processed and chkEligSecTer is the last one before lstTabs.
            ' chkBalAdj and chkBatchGroups are also passed in the Transaction Entry branch, so
            ' renaming either must be done in both places.
            Case mmTabGeneral     'General
                SetToTopTabIndex(chkRequireDobSexForGuar)
                SetToTopTabIndex(txtCustomStatusBarText)
                SetToTopTabIndex(sprRelationReq)
                SetToTopTabIndex(cboSearchBy)
                SetToTopTabIndex(cboReportFirstQtr)
                SetToTopTabIndex(cboAgingDates)
                SetToTopTabIndex(cboMedNecState)
                ' spnData is a control array addressed here through mmSpin constants but elsewhere
                ' by bare indices (10 in Encounter, 1 in Scheduling, 11 in Alerts). Renumbering an
                ' element therefore means updating whichever form of index refers to it.
                SetToTopTabIndex(spnData(mmSpinMinimize))
                ' The two advisor text boxes go in descending index order, index 1 then index 0,
                ' the same descending pattern used by most control arrays in this method.
                SetToTopTabIndex(txtAdvisor(1))
                SetToTopTabIndex(txtAdvisor(0))
                SetToTopTabIndex(txtExcludeSSN)
                SetToTopTabIndex(spnData(mmSpinLogout))
                SetToTopTabIndex(txtPayerU1)
                SetToTopTabIndex(txtDefAreaCode)
                SetToTopTabIndex(chkBalAdj)
                SetToTopTabIndex(chkExcludeSSNAll)
                SetToTopTabIndex(chkDupePayer)
                SetToTopTabIndex(chkForceExistingPayer)
                SetToTopTabIndex(chkDispLst4SSNChrs)
                SetToTopTabIndex(chkDispContactPref)
                SetToTopTabIndex(chkCaseManAllowPayerEdit)
                SetToTopTabIndex(chkEnableCaseMan)
                SetToTopTabIndex(chkDefaultExpiredPatients)
                SetToTopTabIndex(chkSSNAllowAlphaNum)
                SetToTopTabIndex(chkOutsource)
                SetToTopTabIndex(chkPWDMinSession)
                SetToTopTabIndex(chkBatchGroups)
                SetToTopTabIndex(chkEligRef)
                SetToTopTabIndex(chkCitySearchInd)
                SetToTopTabIndex(chkPrivatePatList)
                SetToTopTabIndex(chkAutoClosing)
                SetToTopTabIndex(chkLBSDup)
                SetToTopTabIndex(chkSSNDup)
                SetToTopTabIndex(chkSuffPrefixes)
                SetToTopTabIndex(chkEligSecTer)
            Case mmTabChart     'Patient Information
                SetToTopTabIndex(chkBirthMothersFullName)
                SetToTopTabIndex(chkVisitPayerCopayInd)
                SetToTopTabIndex(chkDefGuar)
                SetToTopTabIndex(chkAutoAsgnResp)
                SetToTopTabIndex(chkPractPayerSpecInfo)
                SetToTopTabIndex(chkMrktPlanReqd)
                SetToTopTabIndex(chkRqPatStatus)
                SetToTopTabIndex(chkDisplayPatStatus)
                SetToTopTabIndex(chkAssignBenefits)
                SetToTopTabIndex(cboReleaseInfo)
                ' chk3dMRNbr is walked from index 2 down to 0, keeping the three elements adjacent
                ' in the sequence between cboReleaseInfo and txtDefEventSIMS.
                SetToTopTabIndex(chk3dMRNbr(2))
                SetToTopTabIndex(chk3dMRNbr(1))
                SetToTopTabIndex(chk3dMRNbr(0))
                SetToTopTabIndex(txtDefEventSIMS)
                SetToTopTabIndex(chkDefEventSIMs)
                SetToTopTabIndex(sprChartRequire)
                ' The user-defined chart fields are passed as pairs, checkbox then text box, for
                ' each index from 8 down to 1. Each chkUDReqd(n) is therefore processed
                ' immediately before its txtChartsUD(n), and a new pair has to be slotted into
                ' this descending run, not appended.
                SetToTopTabIndex(chkUDReqd(8))
                SetToTopTabIndex(txtChartsUD(8))
                SetToTopTabIndex(chkUDReqd(7))
                SetToTopTabIndex(txtChartsUD(7))
                SetToTopTabIndex(chkUDReqd(6))
                SetToTopTabIndex(txtChartsUD(6))
                SetToTopTabIndex(chkUDReqd(5))
                SetToTopTabIndex(txtChartsUD(5))
                SetToTopTabIndex(chkUDReqd(4))
                SetToTopTabIndex(txtChartsUD(4))
                SetToTopTabIndex(chkUDReqd(3))
                SetToTopTabIndex(txtChartsUD(3))
                SetToTopTabIndex(chkUDReqd(2))
                SetToTopTabIndex(txtChartsUD(2))
                SetToTopTabIndex(chkUDReqd(1))
                SetToTopTabIndex(txtChartsUD(1))
            Case mmTabEncounter     'Encounter Information
                ' Turns off TabStop on tabPreferences only in this branch. Nothing in this method
                ' sets it back to True, so it remains False after later calls for other pages.
                tabPreferences.TabStop = False
                SetToTopTabIndex(chkClinical)
                SetToTopTabIndex(chkOptical)
                SetToTopTabIndex(chkBillable)
                SetToTopTabIndex(chkDefRefFrmAppt)
                SetToTopTabIndex(cboDefCasePatType)
                ' The two facility option buttons are passed index 1 then 0, immediately before
                ' chkEncounterReqFacility, so the three stay together in the sequence.
                SetToTopTabIndex(optEncounterReqFacility(1))
                SetToTopTabIndex(optEncounterReqFacility(0))
                SetToTopTabIndex(chkEncounterReqFacility)
                SetToTopTabIndex(chkDefDiagnosis)
                SetToTopTabIndex(chkDefInsurance)
                SetToTopTabIndex(chkDefDetails)
                ' chkVisitReqPhys(2) is placed here among the default and provider checkboxes,
                ' while its siblings at indices 1 and 0 are passed much later, just before
                ' spnData(10). The array is deliberately split across two places in this branch.
                SetToTopTabIndex(chkVisitReqPhys(2))
                SetToTopTabIndex(chkVisitProvider(3))
                SetToTopTabIndex(chkVisitProvider(2))
                SetToTopTabIndex(chkVisitProvider(1))
                SetToTopTabIndex(chkVisitProvider(0))
                SetToTopTabIndex(chkIncludePendAppr)
                SetToTopTabIndex(chkRecurringRentalBilling)
                SetToTopTabIndex(chkCnvtInProgressInd)
                SetToTopTabIndex(chkAllowExecution)
                SetToTopTabIndex(chkDefEncToInProgress)
                ' chkInProgress is passed here and again in the Charge Entry branch, so the same
                ' control takes part in the sequence of both pages.
                SetToTopTabIndex(chkInProgress)
                SetToTopTabIndex(chkRequireUDSHomelessStatus)
                SetToTopTabIndex(chkExistingEncs)
                SetToTopTabIndex(chkApptDetailEncComplaint)
                SetToTopTabIndex(chkBulkRebillInd)
                SetToTopTabIndex(chkEncounterReferring)
                SetToTopTabIndex(chkDefRefFromRend)
                SetToTopTabIndex(chkPromptVisitReferring)
                SetToTopTabIndex(chkPromptVisitRendering)
                SetToTopTabIndex(chkVisitReqPhys(1))
                SetToTopTabIndex(chkVisitReqPhys(0))
                ' Literal index 10 into spnData, unlike the named mmSpin constants used by the
                ' General, Statements, Budget, Forms, Waitlist and Look & Feel branches.
                SetToTopTabIndex(spnData(10))
                SetToTopTabIndex(chkBillHold)
                SetToTopTabIndex(chkPatTypeReq)
                SetToTopTabIndex(cboPatType)
                ' sprPreferences is the last Encounter control passed, so it is processed right
                ' before lstTabs whenever this page is chosen.
                SetToTopTabIndex(sprPreferences)
                ' Repeats the False assignment after all Encounter controls have been passed; the
                ' property ends the branch with the same value it was given at the top.
                tabPreferences.TabStop = False
            ' Worked example of a whole call: choosing this page produces six helper calls, in
            ' order cmdCancel, cmdOK, chkWorkableTasks, sprAutoFlow(0), sprAutoFlow(1), lstTabs.
            ' sprAutoFlow is one of the few arrays passed in ascending index order.
            Case mmTabAutoFlow   'Workable Tasks
                SetToTopTabIndex(chkWorkableTasks)
                SetToTopTabIndex(sprAutoFlow(0))
                SetToTopTabIndex(sprAutoFlow(1))
            ' chkSchedAppts runs from 12 down to 0, but other controls are threaded between its
            ' elements: spnCheckFutureApptDays after 5, chkEnableConflictCheckOverride after 3,
            ' chkDefRendFromPCPInd after 2, chkAllowCheckinCancelAppts after 1. A new element must
            ' be placed between the correct neighbours.
            Case mmTabApptSched     'Scheduling
                SetToTopTabIndex(sprASUserDefined)
                SetToTopTabIndex(sprASRequire)
                SetToTopTabIndex(chkSchedViewOptions(0))
                SetToTopTabIndex(chkASSrchAhead(3))
                SetToTopTabIndex(chkASSrchAhead(2))
                SetToTopTabIndex(chkASSrchAhead(1))
                SetToTopTabIndex(chkASSrchAhead(0))
                ' Literal index 1 into spnData; the bare number is the only link between this call
                ' and the spinner it refers to.
                SetToTopTabIndex(spnData(1))
                SetToTopTabIndex(cboDefApptReminder)
                SetToTopTabIndex(cboDefEndTime)
                SetToTopTabIndex(cboDefStartTime)
                SetToTopTabIndex(chkAllowIntervalOverride)
                SetToTopTabIndex(cboInterval)
                SetToTopTabIndex(chkSchedAppts(12))
                SetToTopTabIndex(chkSchedAppts(11))
                SetToTopTabIndex(chkSchedAppts(10))
                SetToTopTabIndex(chkSchedAppts(9))
                SetToTopTabIndex(chkSchedAppts(8))
                SetToTopTabIndex(chkSchedAppts(7))
                SetToTopTabIndex(chkSchedAppts(6))
                SetToTopTabIndex(chkSchedAppts(5))
                SetToTopTabIndex(spnCheckFutureApptDays)
                SetToTopTabIndex(chkSchedAppts(4))
                SetToTopTabIndex(chkSchedAppts(3))
                SetToTopTabIndex(chkEnableConflictCheckOverride)
                SetToTopTabIndex(chkSchedAppts(2))
                SetToTopTabIndex(chkDefRendFromPCPInd)
                SetToTopTabIndex(chkSchedAppts(1))
                SetToTopTabIndex(chkAllowCheckinCancelAppts)
                SetToTopTabIndex(chkSchedAppts(0))
            ' chkState elements are not passed in index order (9, 4, 11, 1, 3, 10, 2, 8, 12, 7, 5,
            ' 6, 0). Each is interleaved with the standalone controls it sits among, and
            ' chkState(0) is the last Statements control before lstTabs.
            Case mmTabState     'Statements
                SetToTopTabIndex(txtStmtCountPercent)
                SetToTopTabIndex(chkState(9))
                SetToTopTabIndex(txtStmtCountDollar)
                SetToTopTabIndex(chkState(4))
                SetToTopTabIndex(txtStateUD2)
                SetToTopTabIndex(txtStateUD3)
                SetToTopTabIndex(txtStateUD1)
                SetToTopTabIndex(cmdLateFee)
                SetToTopTabIndex(cboSort)
                SetToTopTabIndex(cboPrintOne)
                SetToTopTabIndex(spnData(mmSpinStmtDaysBetNew))
                SetToTopTabIndex(spnData(mmSpinStmtDaysBetExist))
                SetToTopTabIndex(cboStmtAging)
                SetToTopTabIndex(cboDngMsgMstr)
                ' optBreak is passed index 1 then 0, keeping the pair together just after
                ' cboDngMsgMstr.
                SetToTopTabIndex(optBreak(1))
                SetToTopTabIndex(optBreak(0))
                SetToTopTabIndex(chkOmitInProgresEncStmnt)
                SetToTopTabIndex(chkState(11))
                SetToTopTabIndex(chkState(1))
                SetToTopTabIndex(chkState(3))
                SetToTopTabIndex(chkSuppressSSN)
                SetToTopTabIndex(chkState(10))
                SetToTopTabIndex(chkPrefixPrac)
                SetToTopTabIndex(chkStmtRemitPhone)
                SetToTopTabIndex(chkState(2))
                SetToTopTabIndex(chkVoidCharge)
                SetToTopTabIndex(chkState(8))
                SetToTopTabIndex(chkShowPhoneNumber)
                SetToTopTabIndex(chkShowLastStatement)
                SetToTopTabIndex(chkState(12))
                SetToTopTabIndex(chkShowVisitNumber)
                SetToTopTabIndex(chkForceStmtInd)
                SetToTopTabIndex(chkState(7))
                SetToTopTabIndex(chkState(5))
                SetToTopTabIndex(chkState(6))
                SetToTopTabIndex(chkExcludeZeroEncounter)
                ' optBal goes 1 then 0, followed by txtMaxAmt and txtMinAmt, so the balance
                ' options and the two amount boxes form one contiguous run ahead of chkState(0).
                SetToTopTabIndex(optBal(1))
                SetToTopTabIndex(optBal(0))
                SetToTopTabIndex(txtMaxAmt)
                SetToTopTabIndex(txtMinAmt)
                SetToTopTabIndex(chkState(0))
            ' chkInvoice is passed in the order 3, 2, 4, 1, 5, with index 0 held back until after
            ' cboInvoiceSort and txtMinInvAmt. The sequence follows placement among the other
            ' controls, not the index numbers.
            Case mmTabInvoice     'Invoices
                SetToTopTabIndex(txtInvUD2)
                SetToTopTabIndex(txtInvUD1)
                SetToTopTabIndex(chkInvoice(3))
                SetToTopTabIndex(chkInvoice(2))
                SetToTopTabIndex(chkInvoice(4))
                SetToTopTabIndex(chkInvoice(1))
                SetToTopTabIndex(chkInvoice(5))
                SetToTopTabIndex(cboInvoiceSort)
                SetToTopTabIndex(txtMinInvAmt)
                SetToTopTabIndex(chkInvoice(0))
            Case mmTabBill     'Item Billing
                SetToTopTabIndex(chkBillMod(2))
                SetToTopTabIndex(chkBillMod(1))
                SetToTopTabIndex(chkBillMod(0))
                ' The optIBMode option buttons are passed before their container fraIBMode, so the
                ' frame is processed after both buttons.
                SetToTopTabIndex(optIBMode(1))
                SetToTopTabIndex(optIBMode(0))
                SetToTopTabIndex(fraIBMode)
                SetToTopTabIndex(chkSupZeroItmBill)
                SetToTopTabIndex(chkAutoItemBill)
                SetToTopTabIndex(txtItemBillUD2)
                SetToTopTabIndex(txtItemBillUD1)
                SetToTopTabIndex(cboAccountRcptBottom)
            ' Five budget spinners are addressed through mmSpin constants. The eight letter combos
            ' run from cboLetterMissed down to cboLetterFirst, with optBudget1 passed last on this
            ' page.
            Case mmTabBudget     'Budget Plans
                SetToTopTabIndex(cboBudgetDunning)
                SetToTopTabIndex(spnData(mmSpinBudgetTerminate))
                SetToTopTabIndex(spnData(mmSpinBudgetDefunct))
                SetToTopTabIndex(spnData(mmSpinBudgetGrace))
                SetToTopTabIndex(spnData(mmSpinBudgetLead))
                SetToTopTabIndex(cboBudgetAgency)
                SetToTopTabIndex(spnData(mmSpinBudgetMaxMon))
                SetToTopTabIndex(cboBudgetCycle)
                SetToTopTabIndex(txtPercentOfSelfPay)
                SetToTopTabIndex(txtMinPay)
                SetToTopTabIndex(cboBudgetTypeDefault)
                SetToTopTabIndex(chkOmitInProgressEncBudPlans)
                SetToTopTabIndex(cboLetterMissed)
                SetToTopTabIndex(cboLetterUnderpay)
                SetToTopTabIndex(cboLetterDefunct)
                SetToTopTabIndex(cboLetterDeliquent)
                SetToTopTabIndex(cboLetterFinal)
                SetToTopTabIndex(cboLetterNormal)
                SetToTopTabIndex(cboLetterFirst)
                SetToTopTabIndex(optBudget1)
            ' Inkjet Stock mixes an out-of-order credit card array (1, 0, 2, 3) with three
            ' Left/Top spinner pairs for the remit, address and check positions. In each pair Left
            ' is passed before Top.
            Case mmTabForms     'Inkjet Stock
                SetToTopTabIndex(txtStockId)
                SetToTopTabIndex(cboExport(1))
                SetToTopTabIndex(cboExport(0))
                SetToTopTabIndex(chkDefReturnAdd)
                SetToTopTabIndex(chkDefAdd)
                SetToTopTabIndex(chkShowAmt)
                SetToTopTabIndex(chkDemand)
                SetToTopTabIndex(chkAddress)
                SetToTopTabIndex(chkRemit)
                SetToTopTabIndex(chkCheckPayable)
                ' chkCreditCard indices 1 and 0 come before 2 and 3 here, so adding a card type
                ' means choosing its slot within this four-call run.
                SetToTopTabIndex(chkCreditCard(1))
                SetToTopTabIndex(chkCreditCard(0))
                SetToTopTabIndex(chkCreditCard(2))
                SetToTopTabIndex(chkCreditCard(3))
                SetToTopTabIndex(spnData(mmSpinFormsRemitLeft))
                SetToTopTabIndex(spnData(mmSpinFormsRemitTop))
                SetToTopTabIndex(spnData(mmSpinFormsAddLeft))
                SetToTopTabIndex(spnData(mmSpinFormsAddTop))
                SetToTopTabIndex(spnData(mmSpinFormsCheckLeft))
                SetToTopTabIndex(spnData(mmSpinFormsCheckTop))
            ' The Accounting page passes only transaction-code combos. The debit/credit combos for
            ' the visit-to-account and applied entries alternate in pairs, and cboSelfPayment is
            ' the last one processed.
            Case mmTabTranCodes     'Accounting
                SetToTopTabIndex(cboVoidChargeAdjust)
                SetToTopTabIndex(cboBadDebt(1))
                SetToTopTabIndex(cboBadDebt(0))
                SetToTopTabIndex(cboVis2Acct_credit)
                SetToTopTabIndex(cboVis2Acct_debit)
                SetToTopTabIndex(cboAppAcctDeb)
                SetToTopTabIndex(cboAppAcctCr)
                SetToTopTabIndex(cboAppVisDeb)
                SetToTopTabIndex(cboAppVisCr)
                SetToTopTabIndex(cboOptikPayTran)
                SetToTopTabIndex(cboBrileLixPayTran)
                SetToTopTabIndex(cboAccountAdjust)
                SetToTopTabIndex(cboAccountPayment)
                SetToTopTabIndex(cboSelfAdjust)
                SetToTopTabIndex(cboSelfPayment)
            ' Report preferences end with lstRptSvrRpts, which is therefore the report control
            ' processed last before lstTabs.
            Case mmTabReport     'Reports
                SetToTopTabIndex(chkRptPrefLimitPrompt)
                SetToTopTabIndex(chkRptTypeSec)
                SetToTopTabIndex(txtLgRptBypassFloor)
                SetToTopTabIndex(chkLgRptBypass)
                SetToTopTabIndex(chkRepPracTitleDefault)
                SetToTopTabIndex(chkRepLineWrap)
                SetToTopTabIndex(txtDocuScanAgent)
                SetToTopTabIndex(lstRptSvrRpts)
            ' The Alerts branch makes 33 calls, 36 with the buttons and lstTabs. chkAlerts is far
            ' from numeric order: 18, 21, 20 come first, 22 sits between 15 and 14, 25, 24, 19 sit
            ' between 10 and 9, and 23 sits between 4 and 3. A new alert checkbox must be inserted
            ' by position, not by index.
            Case mmTabAlerts     'Alerts
                SetToTopTabIndex(ChkEncAuthind)
                SetToTopTabIndex(spnEncCount)
                SetToTopTabIndex(chkAlerts(18))
                SetToTopTabIndex(chkAlerts(21))
                SetToTopTabIndex(chkAlerts(20))
                ' Literal index 11 into spnData, passed between the chkAlerts group and the
                ' appointment-related checkboxes.
                SetToTopTabIndex(spnData(11))
                SetToTopTabIndex(chkCancelAppts)
                SetToTopTabIndex(chkWaitList)
                SetToTopTabIndex(chkRecallPlan)
                SetToTopTabIndex(chkFutureAppts)
                SetToTopTabIndex(chkAlerts(17))
                SetToTopTabIndex(chkAlerts(16))
                SetToTopTabIndex(chkAlerts(15))
                SetToTopTabIndex(chkAlerts(22))
                SetToTopTabIndex(chkAlerts(14))
                SetToTopTabIndex(chkAlerts(13))
                SetToTopTabIndex(chkAlerts(12))
                SetToTopTabIndex(chkAlerts(11))
                SetToTopTabIndex(chkAlerts(10))
                SetToTopTabIndex(chkAlerts(25))
                SetToTopTabIndex(chkAlerts(24))
                SetToTopTabIndex(chkAlerts(19))
                SetToTopTabIndex(chkAlerts(9))
                SetToTopTabIndex(chkAlerts(8))
                SetToTopTabIndex(chkAlerts(7))
                SetToTopTabIndex(chkAlerts(6))
                SetToTopTabIndex(chkAlerts(5))
                SetToTopTabIndex(chkAlerts(4))
                SetToTopTabIndex(chkAlerts(23))
                SetToTopTabIndex(chkAlerts(3))
                SetToTopTabIndex(chkAlerts(2))
                SetToTopTabIndex(chkAlerts(1))
                SetToTopTabIndex(chkAlerts(0))
            ' Fee Ticket passes optFeeTicketEnc and optFeeTicketAppt as descending pairs.
            ' cboFeeTicketUser goes 2, then txtFeeTicketUser3Name, then 1 and 0. optFeeTicket runs
            ' from 5 down to 0, followed by txtAssignment, which is the last control of this page.
            Case mmTabData     'Fee Ticket
                SetToTopTabIndex(optFeeTicketEnc(1))
                SetToTopTabIndex(optFeeTicketEnc(0))
                SetToTopTabIndex(optFeeTicketAppt(1))
                SetToTopTabIndex(optFeeTicketAppt(0))
                SetToTopTabIndex(chkFeeTicket(4))
                SetToTopTabIndex(chkFeeTicket(1))
                SetToTopTabIndex(chkFeeTicket(2))
                SetToTopTabIndex(chkLastEncDiags)
                SetToTopTabIndex(chkFeeTicket(0))
                SetToTopTabIndex(cboFeeTicketUser(2))
                SetToTopTabIndex(txtFeeTicketUser3Name)
                SetToTopTabIndex(cboFeeTicketUser(1))
                SetToTopTabIndex(cboFeeTicketUser(0))
                SetToTopTabIndex(chkFeeTicket(3))
                SetToTopTabIndex(optFeeTicket(5))
                SetToTopTabIndex(optFeeTicket(4))
                SetToTopTabIndex(optFeeTicket(3))
                SetToTopTabIndex(optFeeTicket(2))
                SetToTopTabIndex(optFeeTicket(1))
                SetToTopTabIndex(optFeeTicket(0))
                SetToTopTabIndex(txtAssignment)
            ' The Insurance branch is empty, so for this page only the two buttons and lstTabs are
            ' passed: three calls in total.
            Case mmTabTasks     'Insurance
            ' The card-type transaction-code combos are passed first, then the three patient
            ' payment checkboxes, with cboPatPayTransCode last.
            Case mmTabERA  'EFTs
                SetToTopTabIndex(cboPPCheckTranCode)
                SetToTopTabIndex(cboPPAmerExpTranCode)
                SetToTopTabIndex(cboPPOtherTranCode)
                SetToTopTabIndex(cboPPMstrCardTranCode)
                SetToTopTabIndex(cboPPDiscTranCode)
                SetToTopTabIndex(cboPPVisaTranCode)
                SetToTopTabIndex(chkPatPayDesc)
                SetToTopTabIndex(chkPatPayBudget)
                SetToTopTabIndex(chkPatPayBadDebt)
                SetToTopTabIndex(cboPatPayTransCode)
            ' The Billing branch passes the NYHCRA surcharge text box and chkSimFields first, then
            ' the library combos, ending with cboNonCoordinated.
            Case mmTabLibraries  'Billing
                SetToTopTabIndex(txtNYHCRASurSIM)
                SetToTopTabIndex(chkSimFields)
                SetToTopTabIndex(cboClmStatusProfileLib)
                SetToTopTabIndex(cboRemitProfileLib)
                SetToTopTabIndex(cboClaimPrintLib)
                SetToTopTabIndex(cboEligProfileLib)
                SetToTopTabIndex(cboPatSIMExc)
                SetToTopTabIndex(cboClaimEditsLib)
                SetToTopTabIndex(cboAnesModifiersLib)
                SetToTopTabIndex(cboServiceItemLib)
                SetToTopTabIndex(cboDiagCodeLib)
                SetToTopTabIndex(cboNDC)
                SetToTopTabIndex(cboBHBilling)
                SetToTopTabIndex(cboNonCoordinated)
            ' With one control on the page, the full sequence is cmdCancel, cmdOK, lstPrinting,
            ' lstTabs.
            Case mmTabPrinting  'Printing
                SetToTopTabIndex(lstPrinting)
            ' txtClaims(0) leads this page. chkSpecialtyBilling is passed as index 10 and then 7
            ' down to 1, so only those eight elements take part in this page's sequence.
            Case mmTabClaims  'Electronic Billing
                SetToTopTabIndex(txtClaims(0))
                SetToTopTabIndex(cboSourceAdmission)
                SetToTopTabIndex(cboBillClassification)
                SetToTopTabIndex(txtBillFrequency)
                SetToTopTabIndex(cboFacilityType)
                SetToTopTabIndex(cboNumOfDXOnClaims)
                SetToTopTabIndex(chkBillEncDiags)
                SetToTopTabIndex(chkSpecialtyBilling(10))
                SetToTopTabIndex(chkSpecialtyBilling(7))
                SetToTopTabIndex(chkSpecialtyBilling(6))
                SetToTopTabIndex(chkSpecialtyBilling(5))
                SetToTopTabIndex(chkSpecialtyBilling(4))
                SetToTopTabIndex(chkSpecialtyBilling(3))
                SetToTopTabIndex(chkSpecialtyBilling(2))
                SetToTopTabIndex(chkSpecialtyBilling(1))
            Case mmTabImaging  'Document Management
                SetToTopTabIndex(chkDupCheck)
                SetToTopTabIndex(chkSendAnnotationsWithImage)
                SetToTopTabIndex(chkDeleteRefiledPAQEntry)
                SetToTopTabIndex(cboHardDeletePath)
                SetToTopTabIndex(cboCachePath)
                SetToTopTabIndex(cboArchivePath)
            ' Only chkExternal 2, 4 and 0 belong to this page; elements 1 and 3 are passed in the
            ' Look & Feel branch instead.
            Case mmTabExternal  'External Interface
                SetToTopTabIndex(chkExternal(2))
                SetToTopTabIndex(chkExternal(4))
                SetToTopTabIndex(chkExternal(0))
            ' Waitlist uses the mmSpinWaitlistLeadTime element of spnData, passed ahead of the
            ' cancel-reason combo and chkWaitlistProcessing.
            Case mmTabWaitList  'Waitlist
                SetToTopTabIndex(spnData(mmSpinWaitlistLeadTime))
                SetToTopTabIndex(cboWLInterimApptCancelReason)
                SetToTopTabIndex(chkWaitlistProcessing)
            Case mmTabHolidays  'Holidays
                SetToTopTabIndex(lstHolidays)
            ' Charge Entry passes chkInProgress again, shared with the Encounter page. chkCharges
            ' is scattered through the list, and optChargeMidLevel is passed in ascending order, 0
            ' then 1, unlike most option arrays here.
            Case mmTabChargeEntry   'Charge Entry
                SetToTopTabIndex(chkSingleBaseUnitEncInd)
                SetToTopTabIndex(spnEncLimit)
                SetToTopTabIndex(chkAllowDiscounts)
                SetToTopTabIndex(chkRemoveChargeDiagInd)
                SetToTopTabIndex(chkInProgress)
                SetToTopTabIndex(chkDerivePOS)
                SetToTopTabIndex(chkCharges(14))
                SetToTopTabIndex(chkCharges(13))
                SetToTopTabIndex(chkCharges(12))
                SetToTopTabIndex(chkCharges(5))
                SetToTopTabIndex(chkCharges(8))
                SetToTopTabIndex(chkCharges(7))
                SetToTopTabIndex(chkCharges(6))
                SetToTopTabIndex(chkExtChargeHoldingTank)
                SetToTopTabIndex(chkEHRChargeHoldingTank)
                SetToTopTabIndex(txtMaxExtChgAmt)
                SetToTopTabIndex(chkCharges(15))
                SetToTopTabIndex(chkAutoAdjChargeOvr)
                SetToTopTabIndex(chkCharges(9))
                SetToTopTabIndex(chkCharges(3))
                SetToTopTabIndex(chkCharges(2))
                SetToTopTabIndex(chkCharges(1))
                SetToTopTabIndex(chkCharges(10))
                SetToTopTabIndex(optChargeMidLevel(0))
                SetToTopTabIndex(optChargeMidLevel(1))
                SetToTopTabIndex(txtCEFieldCaption)
                SetToTopTabIndex(chkCharges(4))
                SetToTopTabIndex(chkCharges(16))
                SetToTopTabIndex(chkCharges(11))
                SetToTopTabIndex(chkCharges(0))
            ' Transaction Entry reuses chkBalAdj and chkBatchGroups from the General page. It ends
            ' with the three distribution options optWgtDist, OptFIFOPRD and optFIFO, followed by
            ' cboTranSpreadSource.
            Case mmTabTrans   'Transaction Entry
                SetToTopTabIndex(chkTransactionNotes)
                SetToTopTabIndex(chkBatchGroupings)
                SetToTopTabIndex(chkBalAdj)
                SetToTopTabIndex(chkBatchGroups)
                SetToTopTabIndex(chkDefaultContractAmount)
                SetToTopTabIndex(chkCOBBalanceWarning)
                SetToTopTabIndex(chkTransactionNotes)
                SetToTopTabIndex(chkDefaultBadDebt)
                SetToTopTabIndex(chkUseSettleUpERA)
                SetToTopTabIndex(chkPayEntryDefaults(5))
                SetToTopTabIndex(chkPayEntryDefaults(0))
                SetToTopTabIndex(chkPayEntryDefaults(2))
                SetToTopTabIndex(chkPayEntryDefaults(3))
                SetToTopTabIndex(chkPayEntryDefaults(1))
                SetToTopTabIndex(chkAllowOnTheFlyReasonCode)
                SetToTopTabIndex(cboWriteOffBal(0))
                SetToTopTabIndex(cboWriteOffBal(1))
                SetToTopTabIndex(cboPatientReasonCodeLib)
                SetToTopTabIndex(cboPayerReasonCodeLib)
                SetToTopTabIndex(optWgtDist)
                SetToTopTabIndex(OptFIFOPRD)
                SetToTopTabIndex(optFIFO)
                SetToTopTabIndex(cboTranSpreadSource)
            Case mmTabETProcessing 'Electronic Transactions

                ' The registration key and merchant ID boxes come first. After chkSaveETranHist,
                ' each card-type transaction-code combo is passed immediately before its
                ' chkElectPayMethod element: ECheck with 5, AmerExp with 2, MasterCard with 1,
                ' Discover with 3, Visa with 0.
                SetToTopTabIndex(txtETRegKeyID)
                SetToTopTabIndex(txtETMerchantID)
                SetToTopTabIndex(chkSaveETranHist)
                SetToTopTabIndex(cboECheckTranCode)
                SetToTopTabIndex(chkElectPayMethod(5))
                SetToTopTabIndex(cboAmerExpTranCode)
                SetToTopTabIndex(chkElectPayMethod(2))
                SetToTopTabIndex(cboMstrCrdTranCode)
                SetToTopTabIndex(chkElectPayMethod(1))
                SetToTopTabIndex(cboDiscoverTranCode)
                SetToTopTabIndex(chkElectPayMethod(3))
                SetToTopTabIndex(cboVisaTranCode)
                SetToTopTabIndex(chkElectPayMethod(0))
            Case mmTabGalraNoEDI 'e-Rx
                ' The test-login button is passed first on this page, followed by the password,
                ' practice ID, username and account boxes in that order.
                SetToTopTabIndex(cmdTestLogin)
                SetToTopTabIndex(txtEDIPassword)
                SetToTopTabIndex(txtEDIPracticeID)
                SetToTopTabIndex(txtEDIUsername)
                SetToTopTabIndex(txtEDIAccount)
            Case mmTabOrderModule   'Order Management
                ' Repeats the two button calls at the start of this branch. Nothing has been
                ' passed since the initial button calls, so the buttons are still processed ahead
                ' of every Order Management control, as on the other pages.
                SetToTopTabIndex(cmdCancel)
                SetToTopTabIndex(cmdOK)
                SetToTopTabIndex(lstOMCDCSchedule)
                SetToTopTabIndex(cmdMenuOMCDCSchedule)
                SetToTopTabIndex(cboOMCDCCopyFromPractice)
                SetToTopTabIndex(cmdDrillOMVacFavorites)
                SetToTopTabIndex(cmdMenuOMVacCategory)
                SetToTopTabIndex(cboOMFavCategory)
                SetToTopTabIndex(rbnOMVISNone)
                SetToTopTabIndex(rbnOMVISAuto)
                SetToTopTabIndex(rbnOMVISPrompt)
                SetToTopTabIndex(cboOMDefaultTaskGrp)
                SetToTopTabIndex(cboOMDefaultRegistry)
                SetToTopTabIndex(chkOMReqAllergyReview)
                SetToTopTabIndex(cboOMDefaultPrinter)
                SetToTopTabIndex(lstOMDefaultReports)
                SetToTopTabIndex(cmdMenuReports)
                SetToTopTabIndex(cboOMReportSystem)
                SetToTopTabIndex(lstChrgSubDef)
                SetToTopTabIndex(cmdMnuChrgSubDef)
                SetToTopTabIndex(lstOMTests)
                SetToTopTabIndex(cmdDrillTests)
                SetToTopTabIndex(chkOMSkipMedNecNoCpt4)
                SetToTopTabIndex(chkEnbDefCCProv)
                SetToTopTabIndex(chkOMAllowFinalSignOffOnlyInd)
                SetToTopTabIndex(chkOMMedicalNecessityInd)
                SetToTopTabIndex(chkOMMaintainTestFavorites)
                SetToTopTabIndex(chkOMNewRadiologyOrders)
                SetToTopTabIndex(chkOMNewLabOrders)
                SetToTopTabIndex(chkOMPrintRadRequisitionInd)
                SetToTopTabIndex(chkOMPrintLabRequisitionInd)
                SetToTopTabIndex(cboOMRadiology)
                SetToTopTabIndex(cboOMLab)
                ' txtGroupToNotify is passed right before its drill button cmdDrillNotifyGrp,
                ' unlike the test and CDC lists whose drill or menu buttons are passed after the
                ' list.
                SetToTopTabIndex(txtGroupToNotify)
                SetToTopTabIndex(cmdDrillNotifyGrp)
                SetToTopTabIndex(chkEHRProvLocInd)
                SetToTopTabIndex(chkAttachEncounterToReleaseOrder)
                SetToTopTabIndex(txtFutureRecurringOrderExpireAfterMonths)
                SetToTopTabIndex(txtAutoRelaseTimeFrameExpireAfterDays)
                SetToTopTabIndex(chkOMIgnorePediatricRecommendationInd)
            ' Look & Feel passes the four title bar attribute combos from 4 down to 1, then the
            ' storage-location combos. It finishes with chkExternal 1 and 3, the elements the
            ' External Interface branch leaves out.
            Case mmTabEMR  'Look & Feel
                SetToTopTabIndex(cboApplicationLook)
                SetToTopTabIndex(chkEnableMdiTabs)
                SetToTopTabIndex(cboTitleBarAttribute4)
                SetToTopTabIndex(cboTitleBarAttribute3)
                SetToTopTabIndex(cboTitleBarAttribute2)
                SetToTopTabIndex(cboTitleBarAttribute1)
                SetToTopTabIndex(cboPatientReportStorageLocation)
                SetToTopTabIndex(cboPatientEmailStorageLocation)
                SetToTopTabIndex(cboNoteStorageLocation)
                SetToTopTabIndex(cboImageStorageLocation)
                SetToTopTabIndex(cboDocumentStorageLocation)
                SetToTopTabIndex(cboPatientEducationStorageLocation)
                SetToTopTabIndex(txtWebServiceExportPath)
                ' The EHR logout spinner is reached through the mmSpinEhrLogoutMinutes constant,
                ' separate from the mmSpinLogout element passed on the General page.
                SetToTopTabIndex(spnData(mmSpinEhrLogoutMinutes))
                SetToTopTabIndex(chkPaqDisableDocumentEdit)
                SetToTopTabIndex(chkSkipPaqSignIn)
                SetToTopTabIndex(chkWarnOnMultiEdit)
                SetToTopTabIndex(chkSetEncTSBillableDate)
                SetToTopTabIndex(chkAllowActLckEnc)
                SetToTopTabIndex(chkSpecialtyBillingEMR)
                SetToTopTabIndex(chkSaveImageZoom)
                SetToTopTabIndex(chkExternal(1))
                SetToTopTabIndex(chkExternal(3))
            ' The Prescription Module page consists only of combos, so cboUseNewMedModule, passed
            ' last, is the final control processed before lstTabs.
            Case mmTabMedications  'Prescription Module
                SetToTopTabIndex(cboMinGerPrecaution)
                SetToTopTabIndex(cboMinPedPrecaution)
                SetToTopTabIndex(cboMinDrugProblem)
                SetToTopTabIndex(cboMinDrugAllergy)
                SetToTopTabIndex(cboMinDrugDUR)
                SetToTopTabIndex(cboUsersSuppressDUR)
                SetToTopTabIndex(cboPracticeSuppressDUR)
                SetToTopTabIndex(cboAllowMultiDestination)
                SetToTopTabIndex(cboUseTallManMeds)
                SetToTopTabIndex(cboAllowPrescribingDelegates)
                SetToTopTabIndex(cboUseSigOverride)
                SetToTopTabIndex(cboDisplayPdrBrief)
                SetToTopTabIndex(cboEnablePatientSavings)
                SetToTopTabIndex(cboUseStandardSigs)
                SetToTopTabIndex(cboSendGenericName)
                SetToTopTabIndex(cboUseNewMedModule)
            ' Sliding Fee passes the two type and rounding combos and the alerts spread first,
            ' then the checkboxes, ending with chkSlidingFee from 2 down to 0.
            Case mmTabSlidingFee  'Sliding Fee
                SetToTopTabIndex(cboSlideType)
                SetToTopTabIndex(cboSlideRounding)
                SetToTopTabIndex(sprSlidingFeeAlerts)
                SetToTopTabIndex(chkNoSlideMinVal)
                SetToTopTabIndex(chkDispPOP)
                SetToTopTabIndex(chkSlidingFee(2))
                SetToTopTabIndex(chkSlidingFee(1))
                SetToTopTabIndex(chkSlidingFee(0))
            ' The tax rate and exemption library combos are each passed just before the checkbox
            ' that sits after them in this list, so the enable checkbox follows its library combo.
            Case mmTabTax  'Taxes
                SetToTopTabIndex(chkApplyTaxByLine)
                SetToTopTabIndex(txtRollCaption)
                SetToTopTabIndex(chkRollUpTax)
                SetToTopTabIndex(chkSumTaxByLine)
                SetToTopTabIndex(chkRxStatus)
                SetToTopTabIndex(cboTxExLib)
                SetToTopTabIndex(chkEnbTxEx)
                SetToTopTabIndex(cboTaxRateLib)
                SetToTopTabIndex(chkEnbTaxCharges)
            ' The Patient Notification page passes only the list view, making the sequence
            ' cmdCancel, cmdOK, lvPatientNotification, lstTabs.
            Case mmTabPatientNotification     'Patient Notification
                SetToTopTabIndex(lvPatientNotification)
        End Select

        ' Runs after the Select Case for every iTab value, including values no branch matches, so
        ' lstTabs is always the last control passed. A call placed after it would be processed
        ' after lstTabs on every page.
        SetToTopTabIndex(lstTabs)

    End Sub

#End Region

End Class
