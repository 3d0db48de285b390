' Applies business rules to encounter charges and financial transactions. It reads charge and
' transaction rows, picks default transaction codes from practice preferences or the
' practice_payers table, and passes tax and recalculation work to EpmFinancialTransactionManager.
' Every query here is built on a MITAREXTransType object (Init, then Trans, Table, Columns, Where
' and OrderBy) and run by gcODBC.DBLoadArray, which fills a 2-D string array read as (column, row)
' from 1. Every query filters on gcMisc.PracticeID and doubles single quotes in embedded values.
' The On Error routines append to gsErrorMessage and jump to an exit label, while the manager
' routines use Try/Catch and call gcMisc.ReRaiseError in Finally.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.PaymentProcessing
Imports System
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Manager.EPM.FinancialTransaction
Imports GalraNo.Contract.FinancialTransaction

Partial Module modBusinessModel

#Region " Module Definitions and Constants "

#End Region


    ''' <summary>
    ''' Returns a bit sum for the charges of source sID/sType: 1 when no charge has status U, plus 2
    ''' when every charge's net, COB 1-3 and patient amounts are zero and no COB claim indicator is
    ''' Y. Example: two charges with status B, all amounts 0 and indicators N give 3; the same rows
    ''' with one charge in status U give 2. With no charge rows every loop is skipped, all flags
    ''' stay True, and the result is 3. An error raised before the step loop leaves the result at 0.
    ''' </summary>
    Public Function BizCheckEncounterInvoiceCharges(ByVal sID As String, ByVal sType As String) As Short
        On Error GoTo ERROR_HANDLER

        Dim iStatus As Short
        Dim lRecords As Integer
        Dim vResult(,) As String

        Dim bUC As Boolean  'flag for all charges status as U
        Dim bZeroCharges As Boolean ' flag for all charges 0
        Dim bShow As Boolean

        Dim sSQL As MITAREXTransType
        Dim iRow As Short
        Dim iStep As Short
        Dim ExtendedAmount As Decimal

        Dim iRetVal As Short

        vResult = Nothing

        Const STEPCOUNT As Short = 3

        sSQL = New MITAREXTransType

        With sSQL

            .Init()

            .Trans = "SELECT"
            ' The trans_detail conditions sit in the ON clause rather than WHERE, so charges with
            ' no posted detail for this source still come back, and ISNULL turns their missing
            ' paid and adjusted amounts into 0.
            .Table = "charges ch LEFT JOIN trans_detail td "
            .Table = .Table & "ON (ch.charge_id = td.charge_id "
            .Table = .Table & "AND td.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
            .Table = .Table & "AND td.source_id = '" & Replace(sID, "'", "''") & "' "
            .Table = .Table & "AND td.source_type = '" & Replace(sType, "'", "''") & "' "
            .Table = .Table & "AND td.post_ind = 'Y') "
            ' Column order is relied on below: 1 charge_id, 2 status, 3 net amount, 4-6 COB 1-3
            ' amounts, 7 patient amount, 8-10 COB claim indicators. The net amount is amt plus the
            ' summed paid and adjusted amounts, e.g. 100 + (-60) + (-40) = 0.
            .Columns = "ch.charge_id, ch.status, ISNULL(ch.amt,0) + SUM(ISNULL(td.paid_amt,0)) + SUM(ISNULL(td.adj_amt,0)), "
            .Columns = .Columns & "ISNULL(ch.cob1_amt,0), ISNULL(ch.cob2_amt,0), ISNULL(ch.cob3_amt,0), ISNULL(ch.pat_amt,0), "
            .Columns = .Columns & "ch.proc_claim_cob1_ind, ch.proc_claim_cob2_ind, ch.proc_claim_cob3_ind "
            .Where = "WHERE ch.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
            .Where = .Where & "AND ch.source_id = '" & Replace(sID, "'", "''") & "' "
            .Where = .Where & "AND ch.source_type = '" & Replace(sType, "'", "''") & "' "
            ' OrderBy carries both the GROUP BY and the ORDER BY text. Every non-aggregated
            ' selected column is grouped, so each SUM is taken per charge.
            .OrderBy = "GROUP BY ch.charge_id, ch.status, ch.amt, ch.cob1_amt, ch.cob2_amt, ch.cob3_amt, ch.pat_amt, "
            .OrderBy = .OrderBy & "ch.proc_claim_cob1_ind, ch.proc_claim_cob2_ind, ch.proc_claim_cob3_ind "
            .OrderBy = .OrderBy & "ORDER BY ch.charge_id, ch.status, ch.amt"

        End With

        ' lRecords receives the row count that bounds every loop below, and iRow is then reused as
        ' the loop counter.
        iStatus = gcODBC.DBLoadArray(sSQL, vResult, iRow, lRecords, Nothing)
        iRetVal = gcMisc.Process(iStatus)

        bUC = True
        ' Status is trimmed and upper-cased before the compare, so " u" counts as U, and the first
        ' such row ends the scan.
        For iRow = 1 To CShort(lRecords)
            If UCase(Trim(vResult(2, iRow))) = "U" Then
                '  charge in hold status
                bUC = False
                Exit For
            End If
        Next iRow
        '  if all charge lines are financially 0, show, even if charge status <> 'U'
        bZeroCharges = True
        For iRow = 1 To CShort(lRecords)
            ' Each amount string is converted with CInt. The first non-zero value in any of
            ' columns 3-7 on any row clears the flag and stops the scan.
            If CInt(vResult(3, iRow)) <> 0 Then
                '  at least one charge line has a $ amount
                bZeroCharges = False
                Exit For
            End If
            If CInt(vResult(4, iRow)) <> 0 Then
                '  at least one cob 1 amount
                bZeroCharges = False
                Exit For
            End If
            If CInt(vResult(5, iRow)) <> 0 Then
                '  at least one cob 2 amount
                bZeroCharges = False
                Exit For
            End If
            If CInt(vResult(6, iRow)) <> 0 Then
                '  at least one cob 3 amount
                bZeroCharges = False
                Exit For
            End If
            If CInt(vResult(7, iRow)) <> 0 Then
                '  at least one patient amount
                bZeroCharges = False
                Exit For
            End If
        Next iRow
        '  don't show if an invoice is already out for cob or patient
        bShow = True
        For iRow = 1 To CShort(lRecords)
            ' Unlike the status check, the indicators are compared to "Y" exactly, with no trim or
            ' case change.
            If vResult(8, iRow) = "Y" Then
                '  cob 1 invoice already out
                bShow = False
                Exit For
            End If
            If vResult(9, iRow) = "Y" Then
                '  cob 2 invoice already out
                bShow = False
                Exit For
            End If
            If vResult(10, iRow) = "Y" Then
                '  cob 3 invoice already out
                bShow = False
                Exit For
            End If
        Next iRow

        'If a charge sums to 0 do not print it
        If bZeroCharges Then
            For iRow = 1 To CShort(lRecords)

                ExtendedAmount = ExtendedAmount + CInt(vResult(3, iRow))

            Next iRow
            '  if the charges have a net of 0 then process them if they are not in U status
            If ExtendedAmount = 0 Then
                bZeroCharges = True
            End If
        End If

        ' Each step adds its own value, so steps 1 and 2 can combine to 3. Step 3 matches no Case
        ' and adds nothing.
        For iStep = 1 To STEPCOUNT

            Select Case iStep

                Case 1

                    If bUC Then
                        '  charge not in hold status
                        BizCheckEncounterInvoiceCharges = BizCheckEncounterInvoiceCharges + 1
                    End If

                Case 2

                    ' Both conditions must hold. Example: all amounts 0 but proc_claim_cob2_ind is
                    ' Y on one row, so bShow is False and 2 is not added.
                    If bZeroCharges And bShow Then
                        '  all charges have a zero balance and invoices have not already been printed for patient/cob
                        BizCheckEncounterInvoiceCharges = BizCheckEncounterInvoiceCharges + 2
                    End If

            End Select

        Next iStep

' Normal flow and the error handler both finish here.
SHOW_EXIT:

        sSQL = Nothing

        Exit Function

ERROR_HANDLER:

        ' The error is reported and its text is appended to gsErrorMessage, and the function then
        ' returns whatever value it had built so far.
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "BizCheckEncounterInvoiceCharges")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.BizCheckEncounterInvoiceCharges"
        GoTo SHOW_EXIT

    End Function

    ''' <summary>
    ''' Maps a patient transaction type and source to a practice preference and returns that
    ''' preference as a string. Payments and adjustments/refunds each have one preference for
    ''' encounter sources and one shared by account, invoice and budget sources. Any other type or
    ''' source returns an empty string.
    ''' </summary>
    Public Function BizGetPatientDefaultTransCode(ByVal eTransactionType As TransactionTypeConstants, ByVal eTransactionSourceType As TransactionSourceTypeConstants) As String

        BizGetPatientDefaultTransCode = String.Empty

        Select Case eTransactionType

            Case TransactionTypeConstants.mmTransTypePayment

                Select Case eTransactionSourceType

                    Case TransactionSourceTypeConstants.mmTransSourceTypeEncounter

                        ' An encounter payment uses the service-level patient payment preference.
                        BizGetPatientDefaultTransCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.U_PREF_DEF_PAY_PAT_SVC, False))

                    Case TransactionSourceTypeConstants.mmTransSourceTypeAccount, TransactionSourceTypeConstants.mmTransSourceTypeInvoice, TransactionSourceTypeConstants.mmTransSourceTypeBudget

                        '  at present there is no preference for account level patient payments.  Use patient invoice level.
                        BizGetPatientDefaultTransCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.U_PREF_DEF_PAY_PAT_INV, False))

                End Select

            ' Refunds share the adjustment preferences, so changing one of those keys changes both
            ' transaction types.
            Case TransactionTypeConstants.mmTransTypeAdjustment, TransactionTypeConstants.mmTransTypeRefund

                Select Case eTransactionSourceType

                    Case TransactionSourceTypeConstants.mmTransSourceTypeEncounter

                        BizGetPatientDefaultTransCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.U_PREF_DEF_ADJ_PAT_SVC, False))

                    Case TransactionSourceTypeConstants.mmTransSourceTypeAccount, TransactionSourceTypeConstants.mmTransSourceTypeInvoice, TransactionSourceTypeConstants.mmTransSourceTypeBudget

                        '  at present there is no preference for account level patient payments.  Use patient invoice level, must be used for a refund too!!!!!
                        BizGetPatientDefaultTransCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.U_PREF_DEF_ADJ_PAT_INV, False))

                End Select

        End Select

    End Function
    ''' <summary>
    ''' Reads the payer's row from practice_payers and returns one of four code columns. Payments
    ''' read the pay columns and adjustments and refunds read the adj columns, in the same order:
    ''' default, alternate, bad-debt default, alternate bad-debt. With no row, or any other
    ''' transaction type, the result is an empty string.
    ''' </summary>
    Public Function BizGetThirdPartyDefaultTransCode(ByVal sPayerID As String, ByVal eTransactionType As TransactionTypeConstants, ByVal bProcessAsAlternatePayer As Boolean, ByVal bUseBadDebtEncCd As Boolean) As String

        Dim oSQL As MITAREXTransType
        Dim vResult(,) As String
        Dim iRowSize As Short
        Dim lRowCount As Integer
        Dim iStatus As Short
        Dim sWhere As String = String.Empty

        BizGetThirdPartyDefaultTransCode = String.Empty
        vResult = Nothing

        Select Case eTransactionType

            Case TransactionTypeConstants.mmTransTypePayment
                '  third party payments
                oSQL = New MITAREXTransType
                With oSQL
                    .Init()
                    .Trans = "SELECT"
                    .Columns = "def_pay_tran, alt_def_pay_tran, def_pay_tran_bad_debt_only, alt_def_pay_tran_bad_debt_only "
                    .Table = "practice_payers"
                    .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and "
                    ' An empty or Nothing sPayerID (both equal vbNullString in a VB string
                    ' compare) gives the unquoted text payer_id = NULL instead of a quoted value.
                    If sPayerID = vbNullString Then
                        sWhere = "payer_id = NULL"
                    Else
                        sWhere = "payer_id = '" & Replace(sPayerID, "'", "''") & "'"
                    End If
                    .Where = .Where & sWhere
                End With
                iStatus = gcMisc.Process(gcODBC.DBLoadArray(oSQL, vResult, iRowSize, lRowCount, Nothing))
                ' Only the first returned row is read.
                If lRowCount > 0 Then

                    ' On the bad-debt path the alternate payer tries column 4 and then column 3,
                    ' and a non-alternate payer tries only column 3. This path never falls back to
                    ' columns 1 or 2, so blank bad-debt columns give an empty string.
                    If bUseBadDebtEncCd Then

                        If bProcessAsAlternatePayer Then
                            If Len(Trim(vResult(4, 1))) > 0 Then
                                BizGetThirdPartyDefaultTransCode = Trim(vResult(4, 1))
                            ElseIf Len(Trim(vResult(3, 1))) > 0 Then
                                BizGetThirdPartyDefaultTransCode = Trim(vResult(3, 1))
                            End If
                        Else
                            If Len(Trim(vResult(3, 1))) > 0 Then
                                BizGetThirdPartyDefaultTransCode = Trim(vResult(3, 1))
                            End If
                        End If
                    Else

                        ' Otherwise an alternate payer gets column 2 if it is non-blank, else
                        ' column 1. Example: column 1 "PAY", column 2 blank, alternate True gives
                        ' "PAY".
                        If bProcessAsAlternatePayer Then
                            If Len(Trim(vResult(2, 1))) > 0 Then
                                BizGetThirdPartyDefaultTransCode = Trim(vResult(2, 1))
                            Else
                                BizGetThirdPartyDefaultTransCode = Trim(vResult(1, 1))
                            End If
                        Else
                            BizGetThirdPartyDefaultTransCode = Trim(vResult(1, 1))
                        End If

                    End If
                End If

            ' Same selection rules as the payment branch, applied to the adjustment columns.
            Case TransactionTypeConstants.mmTransTypeAdjustment, TransactionTypeConstants.mmTransTypeRefund
                '  third party adjustments
                oSQL = New MITAREXTransType
                With oSQL
                    .Init()
                    .Trans = "SELECT"
                    .Columns = "def_adj_tran, alt_def_adj_tran, def_adj_tran_bad_debt_only, alt_def_adj_tran_bad_debt_only "
                    .Table = "practice_payers"
                    .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and "
                    If sPayerID = vbNullString Then
                        sWhere = "payer_id = NULL"
                    Else
                        sWhere = "payer_id = '" & Replace(sPayerID, "'", "''") & "'"
                    End If
                    .Where = .Where & sWhere
                End With
                iStatus = gcMisc.Process(gcODBC.DBLoadArray(oSQL, vResult, iRowSize, lRowCount, Nothing))
                If lRowCount > 0 Then

                    If bUseBadDebtEncCd Then

                        If bProcessAsAlternatePayer Then
                            If Len(Trim(vResult(4, 1))) > 0 Then
                                BizGetThirdPartyDefaultTransCode = Trim(vResult(4, 1))
                            ElseIf Len(Trim(vResult(3, 1))) > 0 Then
                                BizGetThirdPartyDefaultTransCode = Trim(vResult(3, 1))
                            End If
                        Else
                            If Len(Trim(vResult(3, 1))) > 0 Then
                                BizGetThirdPartyDefaultTransCode = Trim(vResult(3, 1))
                            End If
                        End If
                    Else

                        If bProcessAsAlternatePayer Then
                            If Len(Trim(vResult(2, 1))) > 0 Then
                                BizGetThirdPartyDefaultTransCode = Trim(vResult(2, 1))
                            Else
                                BizGetThirdPartyDefaultTransCode = Trim(vResult(1, 1))
                            End If
                        Else
                            BizGetThirdPartyDefaultTransCode = Trim(vResult(1, 1))
                        End If

                    End If
                End If

        End Select

        oSQL = Nothing
        vResult = Nothing

    End Function

    ''' <summary>
    ''' Only payments return a code. EFT and Check pick a preference by vendor, and Cash uses one
    ''' preference whatever the vendor. eTransactionSourceType is not read, and any other method,
    ''' vendor or transaction type returns an empty string.
    ''' </summary>
    Public Function BizGetPatientDefaultETransCode(ByVal eTransactionType As TransactionTypeConstants, ByVal eTransactionSourceType As TransactionSourceTypeConstants, _
                                                   ByVal ePayMethods As PayMethods, ByVal eETVendors As ETVendors) As String

        BizGetPatientDefaultETransCode = String.Empty

        ' instead of hardcoding preference keys, just map using enumerated positive values
        Select Case eTransactionType
            Case TransactionTypeConstants.mmTransTypePayment
                Select Case ePayMethods
                    Case PayMethods.EFT, PayMethods.Check
                        Select Case eETVendors
                            Case ETVendors.Cashnet
                                BizGetPatientDefaultETransCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.U_PREF_DEF_PAY_CASHNET_KEY, False))
                            Case ETVendors.TouchNet
                                BizGetPatientDefaultETransCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.U_PREF_DEF_PAY_TOUCHNET_KEY, False))
                            Case ETVendors.CardServe
                                BizGetPatientDefaultETransCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.U_PREF_DEF_PAY_CARDSERVE_KEY, False))
                            Case ETVendors.Planetauth
                                BizGetPatientDefaultETransCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.U_PREF_DEF_PAY_PLANETAUTH_KEY, False))
                        End Select
                    Case PayMethods.Cash
                        BizGetPatientDefaultETransCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.U_PREF_DEF_PAY_NG_CASH_KEY, False))
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Hands tax charge creation for the encounter to the manager. An ApplicationException is shown
    ''' as an information message box and any other exception goes to MMErrorMsg. ReRaiseError runs
    ''' in Finally on every path, including success. No return value is assigned, so the Boolean
    ''' result is False.
    ''' </summary>
    Public Function BizTaxRateByEncounter(ByVal practiceId As String, ByVal encounterId As Guid) As Boolean
        Dim m As New EpmFinancialTransactionManager()
        Try
            m.CreateTaxChargesWithEncounterId(encounterId, practiceId)
        Catch ex As ApplicationException
            gcMisc.ShowMessageBox(ex.Message, MsgBoxStyle.Information, "modBusinessModel - BizTaxRateByEncounter")
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "modBusinessModel", "BizTaxRateByEncounter")
        Finally
            gcMisc.ReRaiseError()
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as BizTaxRateByEncounter, keyed by invoice instead of encounter.
    ''' </summary>
    Public Function BizTaxRateByInvoice(ByVal practiceId As String, ByVal invoiceId As Guid) As Boolean
        Dim m As New EpmFinancialTransactionManager()
        Try
            m.CreateTaxChargesWithInvoiceId(invoiceId, practiceId)
        Catch ex As ApplicationException
            gcMisc.ShowMessageBox(ex.Message, MsgBoxStyle.Information, "modBusinessModel - BizTaxRateByInvoice")
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "modBusinessModel", "BizTaxRateByInvoice")
        Finally
            gcMisc.ReRaiseError()
        End Try
    End Function

    ''' <summary>
    ''' Creates tax charges for one charge, using the parent's type to choose the encounter-keyed or
    ''' the invoice-keyed manager call. A Nothing charge, or a parent of any other type, makes no
    ''' call. An id that is not a valid GUID makes Guid.Parse throw a FormatException, which goes to
    ''' the general Exception handler.
    ''' </summary>
    Public Function BizTaxRateByLineItem(charge As MITAREXCharge) As Boolean
        Try
            If Not charge Is Nothing Then
                Dim m As New EpmFinancialTransactionManager()
                If TypeOf charge.Parent Is MITAREXEncounter Then
                    m.CreateTaxChargesWithEncounterIdAndChargeId(Guid.Parse(charge.Parent.EncounterID), Guid.Parse(charge.Id), charge.PracticeID)
                ElseIf TypeOf charge.Parent Is MITAREXInvoice Then
                    m.CreateTaxChargesWithInvoiceIdAndChargeId(Guid.Parse(charge.Parent.ID), Guid.Parse(charge.Id), charge.PracticeID)
                End If
            End If
        Catch ex As ApplicationException
            gcMisc.ShowMessageBox(ex.Message, MsgBoxStyle.Information, "modBusinessModel - BizTaxRateByLineItem")
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "modBusinessModel", "BizTaxRateByLineItem")
        Finally
            gcMisc.ReRaiseError()
        End Try
    End Function

    ''' <summary>
    ''' Recalculates one encounter charge through the manager, passing bEditCharge through. If any
    ''' returned result has ReapplyDiscount set, the parent's ReapplyDiscount flag is set to True;
    ''' it is never cleared here. The list created on the declaration line is replaced by the
    ''' manager's result.
    ''' </summary>
    Public Function BizRecalcChargeForEncounter(charge As MITAREXCharge, Optional ByVal bEditCharge As Boolean = False) As Boolean
        Try
            If Not charge Is Nothing Then
                Dim m As New EpmFinancialTransactionManager()
                Dim results As New List(Of FinancialTransactionResult)
                results = m.RecalculateChargeForEncounter(Guid.Parse(charge.Id), Guid.Parse(charge.Parent.EncounterID), bEditCharge)
                If results.Where(Function(c) c.ReapplyDiscount).Any() Then
                    charge.Parent.ReapplyDiscount = True
                End If
            End If
        Catch ex As ApplicationException
            gcMisc.ShowMessageBox(ex.Message, MsgBoxStyle.Information, "modBusinessModel - BizRecalcChargeForEncounter")
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "modBusinessModel", "BizRecalcChargeForEncounter")
        Finally
            gcMisc.ReRaiseError()
        End Try
    End Function

    ''' <summary>
    ''' Declared with no As clause, so under Option Strict Off it returns Object. It returns Nothing
    ''' when the payer or detail is Nothing or no row matches; otherwise it returns the negated
    ''' tran_amt of the first matching auto-adjustment transaction as a Double, e.g. "-25.50" gives
    ''' 25.5.
    ''' </summary>
    Public Function ThirdPartyAutoAdjAmt(ByVal objPayer As MITAREXPayer, ByVal objDetail As MITAREXTransDetail)

        On Error GoTo ERROR_HANDLER

        Dim vResult(,) As String
        Dim oSQL As MITAREXTransType
        Dim iStatus As Integer
        Dim vCriteria As Object = Nothing
        Dim iCol As Integer
        Dim iRows As Integer

        ThirdPartyAutoAdjAmt = Nothing
        vResult = Nothing

        ' The empty branch sends a Nothing payer straight to the exit label with the result still
        ' Nothing.
        If objPayer Is Nothing Then
        Else
            ' A Nothing detail leaves through Exit Function and skips the exit label.
            If objDetail Is Nothing Then Exit Function
            ' use tran_amt and not paid_amt since posting could have taken place
            oSQL = New MITAREXTransType
            With oSQL
                .Init()
                .Trans = "select"
                .Columns = "t.tran_amt"
                .Table = "transactions t, trans_detail d"
                ' Matches transactions of source type V, for this payer, in batch AADJ, that have
                ' a detail row for the detail's charge.
                .Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " & _
                         "d.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " & _
                         "t.trans_id = d.trans_id and " & _
                         "t.source_id = '" & Replace(objDetail.ParentTransaction.SourceID, "'", "''") & "' and " & _
                         "t.source_type = 'V' and " & _
                         "t.payer_id = '" & Replace(objPayer.Id, "'", "''") & "' and " & _
                         "t.batch_nbr = 'AADJ' and " & _
                         "d.charge_id = '" & Replace(objDetail.ChargeID, "'", "''") & "'"
            End With
            iStatus = gcMisc.Process(gcODBC.DBLoadArray(oSQL, vResult, iCol, iRows, vCriteria))
            If iRows > 0 Then
                ' Only the first row is used if several auto-adjustments match.
                ThirdPartyAutoAdjAmt = CDbl(vResult(1, 1)) * -1
            End If
        End If

TP_AUTO_ADJ_AMT_EXIT:

        'UPGRADE_NOTE: Object oSQL may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        oSQL = Nothing

        Exit Function

ERROR_HANDLER:

        ' The first text passed to MMErrorMsg is the one reported, while gsErrorMessage receives
        ' the function's own name.
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "ThirdPartyAutoAdjAmtExist")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.ThirdPartyAutoAdjAmt"
        GoTo TP_AUTO_ADJ_AMT_EXIT

    End Function

    ''' <summary>
    ''' Uses the same filter as ThirdPartyAutoAdjAmt and returns True when at least one AADJ-batch
    ''' transaction exists for the payer and charge. A Nothing payer or detail, no match, or an
    ''' error returns False.
    ''' </summary>
    Public Function ThirdPartyAutoAdjExist(ByVal objPayer As MITAREXPayer, ByVal objDetail As MITAREXTransDetail) As Boolean

        On Error GoTo ERROR_HANDLER

        Dim oSQL As MITAREXTransType
        Dim iStatus As Integer
        Dim vResult(,) As String
        Dim vCriteria As Object = Nothing
        Dim iCol As Integer
        Dim iRows As Integer

        ThirdPartyAutoAdjExist = False
        vResult = Nothing

        If objPayer Is Nothing Then
        Else
            If objDetail Is Nothing Then Exit Function
            oSQL = New MITAREXTransType
            With oSQL
                .Init()
                .Trans = "select"
                .Columns = "1"
                .Table = "transactions t, trans_detail d"
                .Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " & _
                         "d.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " & _
                         "t.trans_id = d.trans_id and " & _
                         "t.source_id = '" & Replace(objDetail.ParentTransaction.SourceID, "'", "''") & "' and " & _
                         "t.source_type = 'V' and " & _
                         "t.payer_id = '" & Replace(objPayer.Id, "'", "''") & "' and " & _
                         "t.batch_nbr = 'AADJ' and " & _
                         "d.charge_id = '" & Replace(objDetail.ChargeID, "'", "''") & "'"
            End With
            iStatus = gcMisc.Process(gcODBC.DBLoadArray(oSQL, vResult, iCol, iRows, vCriteria))
            ' Selecting the constant 1 is enough here, because only the row count is checked.
            If iRows > 0 Then ThirdPartyAutoAdjExist = True

        End If

REIMB_SERVICE_LIMIT_EXIT:

        'UPGRADE_NOTE: Object oSQL may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        oSQL = Nothing

        Exit Function

ERROR_HANDLER:

        gcMisc.MMErrorMsg(Err, "modBusinessModel", "ThirdPartyAutoAdjExist")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.ThirdPartyAutoAdjExist"
        GoTo REIMB_SERVICE_LIMIT_EXIT

    End Function

    ''' <summary>
    ''' Counterpart to ThirdPartyAutoAdjExist: the same filter with batch_nbr &lt;&gt; 'AADJ', so it
    ''' returns True when a non-auto-adjustment transaction exists for the payer and charge. A
    ''' Nothing payer or detail, no match, or an error returns False.
    ''' </summary>
    Public Function ThirdPartyPaymentExist(ByVal objPayer As MITAREXPayer, ByVal objDetail As MITAREXTransDetail) As Boolean

        On Error GoTo ERROR_HANDLER

        Dim oSQL As MITAREXTransType
        Dim iStatus As Short
        Dim vResult(,) As String
        Dim vCriteria As Object = Nothing
        Dim iCol As Short
        Dim iRows As Integer

        ThirdPartyPaymentExist = False
        vResult = Nothing

        If objPayer Is Nothing Then
        Else
            If objDetail Is Nothing Then Exit Function
            oSQL = New MITAREXTransType
            With oSQL
                .Init()
                .Trans = "select"
                .Columns = "1"
                .Table = "transactions t, trans_detail d"
                .Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " & _
                         "d.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " & _
                         "t.trans_id = d.trans_id and " & _
                         "t.source_id = '" & Replace(objDetail.ParentTransaction.SourceID, "'", "''") & "' and " & _
                         "t.source_type = 'V' and " & _
                         "t.payer_id = '" & Replace(objPayer.Id, "'", "''") & "' and " & _
                         "t.batch_nbr <> 'AADJ' and " & _
                         "d.charge_id = '" & Replace(objDetail.ChargeID, "'", "''") & "'"
            End With
            iStatus = gcMisc.Process(gcODBC.DBLoadArray(oSQL, vResult, iCol, iRows, vCriteria))
            If iRows > 0 Then ThirdPartyPaymentExist = True

        End If

TP_PMT_EXIT:

        'UPGRADE_NOTE: Object oSQL may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        oSQL = Nothing

        Exit Function

ERROR_HANDLER:

        ' The error is reported under this function's name, and the text appended to
        ' gsErrorMessage carries the plural form ThirdPartyPaymentExists.
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "ThirdPartyPaymentExist")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.ThirdPartyPaymentExists"
        GoTo TP_PMT_EXIT

    End Function

End Module
