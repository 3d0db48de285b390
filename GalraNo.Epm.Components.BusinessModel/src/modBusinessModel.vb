' Holds the shared codes, labels and process-wide state used by the financial transaction
' components, plus two groups of lookups. The service item library functions each create a new
' EpmFinancialTransactionManager, pass their arguments to it and return its Guid. On an exception
' they fall through to the Guid default, and all but the two invoice variants log through gcMisc
' first. The tax rate functions build SQL select text in a MITAREXTransType, run it through
' gcODBC.DBLoadArray, and walk the two-dimensional string array it fills. GetTaxRateLibraryTaxPerc
' calls GetTaxRateEncounterInfo to test each candidate rate in encounter mode. Module fields are
' Shared, so each has one copy for the whole application domain.
Option Strict Off
Option Explicit On

Imports GalraNo.Contract.FinancialTransaction.CommonData
Imports GalraNo.Epm.Components
Imports GalraNo.Manager.EPM.FinancialTransaction
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Module modBusinessModel

#Region "Public Constants & Enums"
    ' Transaction Code Constants
    Public Const mmTransXferEICredit As String = "VIUNAPP"
    Public Const mmTransXferCurEICredit As String = "CURUNAPPPAY"
    Public Const mmTransApplAccCredit As String = "APACREDIT"
    Public Const mmTransUnappPay As String = "UNAPPPAY"
    Public Const mmTransUnappAdj As String = "UNAPPADJ"
    Public Const mmTransCredit As String = "CREDIT"
    Public Const mmTransDebit As String = "DEBIT"
    Public Const mmTransApplVisCredit As String = "APVCREDIT"

    Public Const mmTransETCredOffset As String = "ETCROFFSET"


    ' Batch Number Constants
    Public Const mmTransAutoAdjBatchNbr As String = "AADJ"
    ''' <summary>
    ''' Batch numbers are fixed four-character tags, so code that builds or matches batch numbers
    ''' can compare these values directly.
    ''' </summary>
    Public Const mmTransSlidingFeeBatchNbr As String = "SADJ"

    Public Const mmTransVoidChgBatchNbr As String = "VCHG"
    Public Const mmTransReversalBatchNbr As String = "RVSL"
    Public Const mmTransAutoUnappCreditBatchNbr As String = "AUCR"
    Public Const mmTransApprovalHoldBatchNbr As String = "TRAH"
    Public Const mmTransApprovedBatchNbr As String = "APPR"

    Public Const mmTransReasonCodeWriteOffBatchNbr As String = "RCWO"
    Public Const mmTransBillingExtWriteOffBatchNbr As String = "BEWO"
    Public Const mmTransEncRateAdjBatchNumber As String = "EADJ"
    Public Const mmTransInterfaceCoPaymentBatchNbr As String = "IFCO"
    Public Const mmTransInterfaceUnappliedBatchNbr As String = "IFUP"

    Public Const mmTransDiscountBatchNbr As String = "ADIS"


    ' Batch Description
    Public Const mmTransAutoAdjBatchDesc As String = "Auto Adjustment Batch"
    Public Const mmTransVoidChgBatchDesc As String = "Void Charge Batch"
    Public Const mmTransReversalBatchDesc As String = "Reverse Transaction Batch"
    Public Const mmTransReasonCodeWriteOffBatchDesc As String = "Reason Code Write Off Batch"
    Public Const mmTransBillingExtWriteOffBatchDesc As String = "Billing Exempt Write Off Batch"
    Public Const mmTransEncRateAdjBatchDescription As String = "Encounter Rate Adjustment Batch"
    Public Const mmTransAutoWorkerWriteOffBatchDesc As String = "Auto Worker Write Off Batch"
    Public Const mmTransInterfaceCoPaymentBatchDesc As String = "Interface Co-Payment Batch"
    Public Const mmTransInterfaceUnappliedPayment As String = "Interface Unapplied Payment Batch"
    Public Const mmTransAutoUnappCreditBatchDesc As String = "Auto Apply Unapp Enc Credit Batch"
    Public Const mmTransNextMDBatchDesc As String = "NextMD Patient Pay Batch"
    Public Const mmTransOptikBatchDesc As String = "Optik Patient Pay Batch"
    Public Const mmTransDiscountBatchDesc As String = "Auto Discount Batch"

    ' Disbursement Batch Description
    Public Const mmTransApprovalHoldBatchDesc As String = "Trans Approval Hold Batch"
    Public Const mmTransApprovedBatchDesc As String = "Trans Approved Batch"

    'Posting Batch Type
    Public Const mmTransNextMDBatchType As String = "X"
    Public Const mmTransOptikBatchType As String = "O"
    ' Payment Spreading Methods
    Public Const mmTransSpreadFIFO As String = "F"
    Public Const mmTransSpreadFIFOPRD As String = "P"
    Public Const mmTransSpreadOutBal As String = "O"
    Public Const mmTransSpreadWeightedDisp As String = "W"

    'Next Responsible Party If Payment Complete
    Public Const mmTransSettledToSelf As String = "F"
    Public Const mmTransSettledToSecondary As String = "S"
    Public Const mmTransSettledToTertiary As String = "T"
    Public Const mmTransForwardedToSecondary As String = "B"
    Public Const mmTransForwardedToTertiary As String = "C"
    Public Const mmTransSettledToPrimary As String = "P"

    'Next Responsible Party If Balance Remaining and Denied
    Public Const mmTransAppeal As String = "A"
    Public Const mmTransDeny As String = "D"
    Public Const mmTransNONE As String = "N"

    Public Const mmTransRebill As String = "R"
    ' Batch stages
    Public Const mmPostingInProgress As String = "01" ' posting
    Public Const mmDeleteInProgress As String = "02" ' delete
    Public Const mmBatchPosted As String = "03" ' posted
    Public Const mmBatchDeleted As String = "04" ' deleted
    Public Const mmBatchOnHold As String = "05" ' On Hold
    ' Patient and Employer Processing Check Duplicate Values
    Public Const ngPatProcDefVal As String = "~"
    'pmForm Name Constants
    Public Const mmFormDental As String = "ADA"
    Public Const mmForm1500 As String = "1500"
    Public Const mmFormUB92 As String = "UB92"
    Public Const mmAnesthesiaBilling As String = "AB"
    'Payer Constants for Active Copay
    Public Const mmContractDeterminedNoCopay As Short = 1
    Public Const mmContractActiveCopay As Short = 2
    Public Const mmContractApplyInsMaint As Short = 3
    Public Const mmNoContract As Short = 4
    Public Const mmPayerInactiveMsg As String = "***INACTIVE***"
    Public Const mmPayerExpiredMsg As String = "***EXPIRED***"
    Public Const mmPayerDentalMsg As String = " (DENTAL) "
    Public Const mmPayerNonDentalMsg As String = " (NON-DENTAL) "
    Public Const mmAlternatePayer As String = " (ALTERNATE) "

    'Customer Currency Format Constants
    Public Const mmCurrencySmall As String = "######0.00"
    Public Const mmCurrencyLarge As String = "###,###,##0.00"

    ' Combo Box Constants
    Public Const mmComboSelectNone As String = "(none)"
    Public Const mmComboSelectNew As String = "(new)"
    ' Patient Copay Sliding Fee Scale Constants
    Public Const ngSlidingFeeNotInitialized As Short = 0
    Public Const ngSlidingFeeNone As Short = 1
    Public Const ngSlidingFeeCharge As Short = 2
    Public Const ngSlidingFeeEncounter As Short = 3
    'EMR files
    Public Const mmEMRRejected As String = "R"
    Public Const mmEMRAccepted As String = "A"
    Public Const mmEMRFailed As String = "F"
    'Applied Credit constant
    Public Const mmAppliedCredit As String = "AC"
    'Visit Account Credit Transfer
    Public Const mmVisitAcctCreditTransfer As String = "VA"

    Private Const mmMinControlWidth As Short = 585

    ' Batch list status
    Public Const mmActiveBatch As Short = 0
    Public Const mmDeletedBatch As Short = 1
    Public Const mmPostedBatch As Short = 2

    'Define the GalraNo.Standard Visual Basic Message Box Title Prefix
    Public Const ngMessageBoxTitle As String = "GalraNo"

    ''' <summary>
    ''' Only gcClaimMisc is created when the module initializes. The other object fields start as
    ''' Nothing and must be assigned before use.
    ''' </summary>
    Friend gcClaimMisc As New GalraNo.Epm.Components.Claims.Misc.MITAREXClaimMisc        ' Initialize claim misc object
    Friend gcSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity
    Friend gcAppHelper As GalraNo.Epm.Components.AppHelper.MITAREXAppHelper
    Friend gcPlayBook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook
    Friend gcSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents
    Friend geSource As GalraNo.Epm.Components.Misc.SourceApplication
    Friend gcLicense As GalraNo.Shared.Licensing.License.ZENREROLicense
    Private mbHideEncChg As Boolean = True
    Private mbSysInfo As Boolean = False
    Friend gcTransMisc As MITAREXTransMisc
    ''' <summary>
    ''' The batch and message strings below are public and mutable. Anything that changes them
    ''' changes them for every caller in the application domain.
    ''' </summary>
    Public gsBatchInfo As String
    Public gsActiveBatchDate As String
    Public gsActiveBatchNbr As String
    Public gsActiveBatchPracID As String
    Public gsErrorMessage As String
    Public gbDebugMode As Boolean
    Public gbHoldCharge As Boolean
    Public gsSessionSettingsClosingDate As String
    'Class Level Constants
    Public Const mmEmptyCurrency As Decimal = -99999999999.9999D
    ''' <summary>
    ''' A date literal with only a time part takes the default date, so this equals the minimum Date
    ''' value. It is a field, not a Const, so code can overwrite it.
    ''' </summary>
    Public mmEmptyDate As Date = #12:00:00 AM#
    Public gbCancelDefaultChargesPrompt As Boolean
    Public gbCancelEMRChargesPrompt As Boolean
    Public gbCancelExtChargesPrompt As Boolean
    Public gsPendingChargeErrMsg As String
    Private msLocationId As String = String.Empty
    Public gbRefreshEncounterOnly As Boolean
    'Optek Version 2.0 Changes
    Public gsOptikMessage As String
    Public geOptikReturnStatus As MITAREXBusinessEnums.OptikReturnCodeConstants
    'Variables used in populating the grids on the screen
    Private mlNumRows As Integer
    Private miNumCols As Short
    'variable to control minimum form dimensions
    Private mfMinFormWidth As Single
    'arrays used for bulk loading Tran Codes
    Private masThirdPartyPayCodes(,) As String
    Private masSelfPayPayCodes(,) As String
    Private masThirdPartyAdjCodes(,) As String
    Private masSelfPayAdjCodes(,) As String
    'Transaction code caching complete
    Private mbTranCodeCacheLoaded As Boolean
    Private mcTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
#End Region

#Region "Variables"
    Private Const mmPreListDescription As String = "Agency Bad Debt Write Off "
    '<summary>
    ' Used in PaymentInfo.frm, determines if the screen will perform a pendingApproval
    ' type of transaction.  This is used because both Pending Approval and Pending Approval - Unnaprovied Credit
    ' use Payment entry, this is to keep them separate.
    '</summary>
    '<remarks></remarks>
    Private mbChkTransPendAppr As Boolean
#End Region
    Private mTaskAction As GalraNo.Epm.Components.Tasks.Action.TaskActions
#Region "Functions&subs"

#Region "BizGetSimLibForInvoice"

    ''' <summary>
    ''' A new manager on its default connection handles each call. Any exception is discarded
    ''' without logging, and the function then returns Guid.Empty. Callers must read Guid.Empty as
    ''' "no library found or lookup failed". On failure, simLibSource may hold whatever it held at
    ''' that point.
    ''' </summary>
    Public Function BizGetSimLibForInvoice(invoiceId As Guid, enterpriseId As String, practiceId As String, providerId As Guid, locationId As Guid, serviceDate As Date, ByRef simLibSource As ServiceItemLibrarySource) As Guid
        Try
            Dim loEpmFinancialTransactionManager As New EpmFinancialTransactionManager()
            Return loEpmFinancialTransactionManager.GetSimLibIdForInvoice(invoiceId, enterpriseId, practiceId, providerId, locationId, serviceDate, simLibSource)
        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "BizGetSimLibByInvoice"

    ''' <summary>
    ''' Same pattern as the invoice lookup above, keyed only by the invoice. Errors are swallowed
    ''' silently and give Guid.Empty.
    ''' </summary>
    Public Function BizGetSimLibByInvoice(invoiceId As Guid, ByRef simLibSource As ServiceItemLibrarySource) As Guid
        Try
            Dim loEpmFinancialTransactionManager As New EpmFinancialTransactionManager()
            Return loEpmFinancialTransactionManager.GetSimLibIdByInvoice(invoiceId, simLibSource)
        Catch ex As Exception

        End Try

    End Function

#End Region
#Region "BizGetSimLibIdForEncounter"
    ''' <summary>
    ''' Logs a begin line and the resolved id. On an exception it logs the full exception text,
    ''' copies only the message into the optional ByRef errorMsg, and returns Guid.Empty. A caller
    ''' that omits errorMsg sees only the empty Guid.
    ''' </summary>
    Public Function BizGetSimLibIdForEncounter(encounterId As Guid, enterpriseId As String, practiceId As String, providerId As Guid, payerId As Guid, locationId As Guid, pricingRegionLibraryId As Guid, serviceDate As Date, ByRef simLibSource As ServiceItemLibrarySource, Optional ByRef errorMsg As String = "") As Guid
        Try
            Dim loEpmFinancialTransactionManager As New EpmFinancialTransactionManager()
            gcMisc.WriteToDebugLogFile("      In MITAREXBusinessModel::BizGetSimLibIdForEncounter: Begin")
            Dim guidSimLibId As Guid = loEpmFinancialTransactionManager.GetSimLibIdForEncounter(encounterId, enterpriseId, practiceId, providerId, payerId, locationId, pricingRegionLibraryId, serviceDate, simLibSource)
            gcMisc.WriteToDebugLogFile("      In MITAREXBusinessModel::BizGetSimLibIdForEncounter: guidSimLibId = " & guidSimLibId.ToString)
            Return guidSimLibId
        Catch ex As Exception
            gcMisc.WriteToDebugLogFile("      In MITAREXBusinessModel::BizGetSimLibIdForEncounter: Err = " & ex.ToString)
            errorMsg = ex.Message.ToString()
        End Try
    End Function

    ''' <summary>
    ''' This overload builds the manager from explicit connection values. Note that the constructor
    ''' takes them as DSN, user name, password, not in this method's parameter order. On failure it
    ''' only logs and returns Guid.Empty, with no error message for the caller.
    ''' </summary>
    Public Function BizGetSimLibIdForEncounter(encounterId As Guid, enterpriseId As String, practiceId As String, providerId As Guid, payerId As Guid, locationId As Guid, pricingRegionLibraryId As Guid, serviceDate As Date, ByRef simLibSource As ServiceItemLibrarySource, DBUsername As String, DBPW As String, DBDSN As String) As Guid
        Try
            Dim loEpmFinancialTransactionManager As New EpmFinancialTransactionManager(DBDSN, DBUsername, DBPW)
            gcMisc.WriteToDebugLogFile("      In MITAREXBusinessModel::BizGetSimLibIdForEncounter override: Begin")
            Dim guidSimLibId As Guid = loEpmFinancialTransactionManager.GetSimLibIdForEncounter(encounterId, enterpriseId, practiceId, providerId, payerId, locationId, pricingRegionLibraryId, serviceDate, simLibSource)
            gcMisc.WriteToDebugLogFile("      In MITAREXBusinessModel::BizGetSimLibIdForEncounter override: guidSimLibId = " & guidSimLibId.ToString)
            Return guidSimLibId
        Catch ex As Exception
            gcMisc.WriteToDebugLogFile("      In MITAREXBusinessModel::BizGetSimLibIdForEncounter override: Err = " & ex.ToString)
        End Try
    End Function
#End Region

#Region "BizGetSimLibIdByEncounter"
    ''' <summary>
    ''' Looks up by encounter alone on the default connection. A failure is logged and the function
    ''' falls through to Guid.Empty.
    ''' </summary>
    Public Function BizGetSimLibIdByEncounter(encounterId As Guid, ByRef simLibSource As ServiceItemLibrarySource) As Guid
        Try
            Dim loEpmFinancialTransactionManager As New EpmFinancialTransactionManager()
            Return loEpmFinancialTransactionManager.GetSimLibIdByEncounter(encounterId, simLibSource)
        Catch ex As Exception
            gcMisc.WriteToDebugLogFile("      In MITAREXBusinessModel::BizGetSimLibIdByEncounter: Err = " & ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Same lookup on a connection built from the explicit DSN, user name and password. Errors are
    ''' logged and give Guid.Empty.
    ''' </summary>
    Public Function BizGetSimLibIdByEncounter(encounterId As Guid, ByRef simLibSource As ServiceItemLibrarySource, DBUsername As String, DBPW As String, DBDSN As String) As Guid
        Try
            Dim loEpmFinancialTransactionManager As New EpmFinancialTransactionManager(DBDSN, DBUsername, DBPW)
            Return loEpmFinancialTransactionManager.GetSimLibIdByEncounter(encounterId, simLibSource)
        Catch ex As Exception
            gcMisc.WriteToDebugLogFile("      In MITAREXBusinessModel::BizGetSimLibIdByEncounter: Err = " & ex.ToString)
        End Try

    End Function
#End Region

#Region "Validate SIM is present in a valid alternate library or not."

    ''' <summary>
    ''' Forwards the check to the manager, which may set the ByRef alert text. If an exception
    ''' occurs it is logged and the function falls through to False. So False means either "not in a
    ''' valid alternate library" or "check failed".
    ''' </summary>
    Public Function BizSimExistsInValidAlternateLibrary(serviceItemId As String, enterpriseId As String, practiceId As String, encounterId As Guid, simLibId As Guid, ByRef alert As String) As Boolean
        Try
            Dim loEpmFinancialTransactionManager As New EpmFinancialTransactionManager()
            gcMisc.WriteToDebugLogFile("      In MITAREXBusinessModel::BizGetSimLibIdForEncounter: Begin")
            Dim simExistsInValidAlternateLibrary As Boolean = loEpmFinancialTransactionManager.SimExistsInValidAlternateLibrary(serviceItemId, enterpriseId, practiceId, encounterId, simLibId, alert)
            Return simExistsInValidAlternateLibrary
        Catch ex As Exception
            gcMisc.WriteToDebugLogFile("      In MITAREXBusinessModel::BizGetSimLibIdForEncounter: Err = " & ex.ToString)
        End Try
    End Function
#End Region
#Region "Get tax rate encounter info"
    '**
    ' * To get the tax rate encounter information
    ' *
    Public Function GetTaxRateEncounterInfo(ByVal bGetAmt As Boolean, ByVal sSIMExcInd As String, ByVal sTaxRateID As String, ByVal sSourceID As String, ByRef cAmount As Double) As Integer
        ' Has two modes. With bGetAmt it sums isnull(amt,0) of the matching charges into cAmount
        ' and returns the row count; two charges of 10.00 and 5.50 give cAmount 15.5 and return 2.
        ' Without it, the query is count(*) and the single value is returned. If the load does not
        ' report -1, the result is 0 and cAmount is left as passed in.
        Dim sList(,) As String = New String(0, 0) {}
        Dim lCnt As Integer = 0
        Dim lNumRows As Integer
        Dim iFetchRows As Short
        Dim iRetVal As Short
        Dim lCtr As Integer
        Dim loTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType()
        With loTrans
            .Trans = "select"
            .Table = "charges"
            If bGetAmt Then
                .Columns = "charge_id, isnull(amt,0)"
            Else
                .Columns = "count(*)"
            End If
            ' Only charges of the current practice and the given source with no link_id qualify.
            ' Single quotes are doubled so the values cannot end the SQL string literal.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and source_id = '" & Replace(sSourceID, "'", "''") & "' and link_id is null "
            ' A charge qualifies when the tax rate lists no valid items at all. Otherwise the
            ' exclude indicator decides: "Y" keeps charges whose item is not listed, and any other
            ' value keeps only listed items. Both branches append the ")" that closes the OR group
            ' opened here.
            .Where = .Where & " and ( (select count(*) from tax_rate_valid_sims where tax_rate_id = '" & Replace(sTaxRateID, "'", "''") & "') = 0 "
            If sSIMExcInd = "Y" Then
                .Where = .Where & " or charges.service_item_id not in (select service_item_id from tax_rate_valid_sims where tax_rate_id = '" & Replace(sTaxRateID, "'", "''") & "' and charges.service_item_id = tax_rate_valid_sims.service_item_id) )"
            Else
                .Where = .Where & " or charges.service_item_id in (select service_item_id from tax_rate_valid_sims where tax_rate_id = '" & Replace(sTaxRateID, "'", "''") & "' and charges.service_item_id = tax_rate_valid_sims.service_item_id) )"
            End If
        End With
        ' The filled array is indexed column first, then row, both starting at 1: sList(2, row) is
        ' the amount and sList(1, 1) is the count. The result of gcMisc.Process is treated as
        ' success only when it equals -1.
        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(loTrans, sList, iFetchRows, lNumRows, Nothing))
        If iRetVal = -1 Then
            If bGetAmt Then
                cAmount = CDbl(0)
                If lNumRows > 0 Then
                    For lCtr = 1 To lNumRows Step 1
                        cAmount = cAmount + CDbl(sList(2, lCtr))
                    Next
                End If
            Else
                If lNumRows > 0 Then
                    ' The count query returns one row, so its value replaces the row count and
                    ' becomes the result. A count of 3 returns 3.
                    lNumRows = CInt(sList(1, 1))
                End If
            End If
            lCnt = lNumRows
        End If
        loTrans = Nothing
        GetTaxRateEncounterInfo = lCnt
    End Function
#End Region

#Region "Get tax rate information by library ID."


    ''' <summary>
    ''' Scans the library's tax rates that are in effect on sDOS, in seq_nbr order, and stops at the
    ''' first that passes the self-pay, item and payer checks. That row fills a new objTaxRate and
    ''' the function returns True. If no rate passes, objTaxRate is set to Nothing and the function
    ''' returns False. An empty library ID returns False and leaves objTaxRate untouched.
    ''' </summary>
    Public Function GetTaxRateLibraryTaxPerc(ByVal sLibraryID As String, ByVal sDOS As String, ByVal sPayerId As String, ByVal sSIM As String, ByVal bCalledInEncMode As Boolean, ByRef objTaxRate As MITAREXTaxRate, ByVal sSourceID As String) As Boolean
        Dim sList(,) As String = New String(0, 0) {}
        Dim sPayerList(,) As String = New String(0, 0) {}
        Dim bRecFnd As Boolean
        Dim lCtr As Integer
        Dim cnt As Integer
        Dim iFetchRows As Short
        Dim lPayerNumRows As Integer
        Dim sTaxRateID As String
        Dim lErrPtr As Short
        Dim lValidSimNumRows As Integer
        Dim lValidPayerNumRows As Integer
        Dim loTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType()
        sTaxRateID = vbNullString
        sList = Nothing
        GetTaxRateLibraryTaxPerc = False
        If sLibraryID = vbNullString Then
        Else
            With loTrans
                .Trans = "select"
                .Table = "tax_rate_mstr tr, library_mstr lm"
                .Columns = "include_self_pay_enc_ind, self_pay_enc_mode, tax_rate_id, " _
                                & "sim_exclude_ind, eff_date, exp_date, " _
                                & "tr.description, cpt4_code_id, tax_rate_perc, " _
                                & "addtl1_tax_rate_ind, addtl1_tax_rate_perc, addtl1_cpt4_code_id, lm.description "
                ' sDOS is reformatted as MM/DD/YYYY and passed through DBFormat before it is
                ' compared with the effective and expiry dates. Rows flagged as deleted are
                ' skipped.
                .Where = "where tr.library_id = lm.library_id and " _
                        & "tr.library_id = '" & Replace(sLibraryID, "'", "''") & "' and " _
                        & "'" & modPass.gcODBC.DBFormat(VB6.Format(sDOS, "MM/DD/YYYY"), GalraNo.Epm.Components.Odbc.TransTypeFormat.FormatDateTime, False) & "' between eff_date and exp_date and " _
                        & "isnull(tr.delete_ind,'N') = 'N'"
                .OrderBy = "order by seq_nbr "
            End With
            ' Column positions used later: 1 self-pay include flag, 2 self-pay mode, 3 tax rate
            ' id, 4 item exclude flag, 5 and 6 the date range, 7 to 12 the rate details, and 13
            ' the library description.
            lErrPtr = gcMisc.Process(gcODBC.DBLoadArray(loTrans, sPayerList, iFetchRows, lPayerNumRows, Nothing))
            For lCtr = 1 To lPayerNumRows Step 1
                sTaxRateID = Trim(sPayerList(3, lCtr))
                bRecFnd = True
                ' For the SELF payer, a rate must have the self-pay include flag "Y". Mode "E"
                ' then matches only in encounter mode and "L" only outside it; for example, mode
                ' "L" called in encounter mode skips the rate. Any other mode value leaves the
                ' rate eligible.
                If sPayerId = "SELF" Then
                    If sPayerList(1, lCtr) = "Y" Then
                        If sPayerList(2, lCtr) = "E" And bCalledInEncMode = True Then
                            bRecFnd = True
                        ElseIf sPayerList(2, lCtr) = "E" And bCalledInEncMode = False Then
                            bRecFnd = False
                        ElseIf sPayerList(2, lCtr) = "L" And bCalledInEncMode = True Then
                            bRecFnd = False
                        ElseIf sPayerList(2, lCtr) = "L" And bCalledInEncMode = False Then
                            bRecFnd = True
                        End If
                    Else
                        bRecFnd = False
                    End If
                End If
                If bRecFnd = True Then
                    If bCalledInEncMode = True Then
                        ' In encounter mode a rate passes only if at least one charge on sSourceID
                        ' meets its item rule. The count form is used, so the literal 0 passed for
                        ' the amount is never written.
                        If (GetTaxRateEncounterInfo(False, sPayerList(4, lCtr), sTaxRateID, sSourceID, 0)) > 0 Then
                            bRecFnd = True
                        Else
                            bRecFnd = False
                        End If
                    Else
                        With loTrans
                            .Trans = "select"
                            .Table = "tax_rate_valid_sims tr, tax_rate_mstr tm"
                            .Columns = "service_item_id, sim_exclude_ind"
                            .Where = "where tr.tax_rate_id = '" & Replace(sTaxRateID, "'", "''") & "' and tr.tax_rate_id = tm.tax_rate_id"
                            .OrderBy = "order by seq_nbr "
                        End With
                        lErrPtr = gcMisc.Process(gcODBC.DBLoadArray(loTrans, sList, iFetchRows, lValidSimNumRows, Nothing))
                        ' Outside encounter mode the rate matches when it lists no items at
                        ' all, or when sSIM is listed with an exclude indicator other than
                        ' "Y". With "Y" the list excludes: an item missing from the list
                        ' matches and a listed item does not.
                        bRecFnd = False
                        If lValidSimNumRows > 0 Then
                            If sList(2, 1) = "Y" Then
                                bRecFnd = True
                            End If
                            For cnt = 1 To lValidSimNumRows Step 1
                                If sSIM = sList(1, cnt) Then
                                    If sList(2, cnt) = "Y" Then
                                        bRecFnd = False
                                        Exit For
                                    Else
                                        bRecFnd = True
                                        Exit For
                                    End If
                                End If
                            Next
                        Else
                            bRecFnd = True
                        End If
                    End If
                    ' Payer rules apply only to non-SELF payers whose rate has already passed. The
                    ' first row's exclude flag sets the mode for the whole list. With "Y", listed
                    ' payers are excluded: for list {P1, P2}, P2 fails and P3 passes. Otherwise
                    ' only listed payers pass, and an empty list lets every payer pass.
                    If sPayerId <> "SELF" And bRecFnd Then
                        'Note:-Valid Payer search of tax rate
                        With loTrans
                            .Trans = "select"
                            .Table = "tax_rate_valid_payers tr, tax_rate_mstr tm"
                            .Columns = "payer_id, payer_exclude_ind"
                            .Where = "where tr.tax_rate_id = '" & Replace(sTaxRateID, "'", "''") & "' and tr.tax_rate_id = tm.tax_rate_id"
                            .OrderBy = "order by seq_nbr "
                        End With
                        ' sList is reused and overwritten here, so nothing from the item query
                        ' remains available after this point.
                        lErrPtr = gcMisc.Process(gcODBC.DBLoadArray(loTrans, sList, iFetchRows, lValidPayerNumRows, Nothing))
                        If lValidPayerNumRows > 0 Then
                            If sList(2, 1) = "Y" Then
                                bRecFnd = True
                            Else
                                bRecFnd = False
                            End If
                            For cnt = 1 To lValidPayerNumRows Step 1
                                If sList(2, 1) = "Y" Then
                                    If sPayerId = sList(1, cnt) Then
                                        bRecFnd = False
                                        Exit For
                                    End If
                                Else
                                    If sPayerId = sList(1, cnt) Then
                                        bRecFnd = True
                                        Exit For
                                    End If
                                End If
                            Next
                        Else
                            bRecFnd = True
                        End If
                    End If
                End If
                ' The first passing rate ends the scan. lCtr then still points at that row, and
                ' the property assignments below read from it.
                If bRecFnd Then
                    Exit For
                End If
            Next lCtr
            ' bRecFnd stays False if the library has no rows in effect, so the function then
            ' returns False as well.
            If bRecFnd Then
                objTaxRate = New MITAREXTaxRate()
                With objTaxRate
                    .TaxRateID = sTaxRateID
                    .TaxRateLibID = sLibraryID
                    .ProcessType = sPayerList(2, lCtr)
                    .SIMExcludeInd = sPayerList(4, lCtr)
                    .EffDate = sPayerList(5, lCtr)
                    .ExpDate = sPayerList(6, lCtr)
                    .TaxRateDesc = sPayerList(7, lCtr)
                    .Cpt4CodeId = sPayerList(8, lCtr)
                    .TaxRatePerc = sPayerList(9, lCtr)
                    .AddtlTaxRateInd = sPayerList(10, lCtr)
                    .AddtlTaxRatePerc = sPayerList(11, lCtr)
                    .AddtlCpt4CodeId = sPayerList(12, lCtr)
                    .TaxLibDesc = sPayerList(13, lCtr)
                End With
                GetTaxRateLibraryTaxPerc = True
            Else
                ' Clearing the ByRef argument drops any object the caller passed in, so a caller
                ' cannot keep a stale rate after a failed lookup.
                objTaxRate = Nothing
                GetTaxRateLibraryTaxPerc = False
            End If
        End If
        loTrans = Nothing
    End Function

#End Region

#End Region

End Module
