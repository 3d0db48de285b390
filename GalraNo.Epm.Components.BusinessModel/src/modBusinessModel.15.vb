' Keeps an encounter's or invoice's status, and the statuses of its charges, in step after
' billing, charge-deletion, charge and transaction events. It also holds helpers that pick default
' transaction codes and a secondary-payer detail status. BizUpdateEncounterInvoiceStatus reads the
' current header status and, for transactions, the charge IDs that have trans_detail rows. It then
' chooses a new header status and charge status from the action, the zero test on d and the charge
' checks. Both updates go out in one DBExecManyTS call, followed by event logging and a PlayBook
' message. Queries share the module-level miNumCols and mlNumRows counters, so each load
' overwrites the previous counts, and the other routines report errors through MMErrorMsg while
' appending to gsErrorMessage.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports DBMS = GalraNo.Epm.Components.Odbc

Partial Module modBusinessModel


    '--- Stores the generated error message

    Public Function BizUpdateEncounterInvoiceStatus(sID As String, sType As String, sAction As String, Optional vChargeID As Object = Nothing, Optional vTransCurrentStatus As Object = Nothing, Optional bNewCharge As Boolean = False) As Boolean

        ' Works out and applies a new status for one encounter (sType V, table patient_encounter)
        ' or invoice (sType I, table invoices) and for its charges, driven by sAction: Billed,
        ' Delete Charge, Charge or Transaction; any other action changes nothing. Returns True
        ' only when a header status was chosen and gcMisc.Process returned nonzero for the batch;
        ' every early exit through the cleanup label and every no-change path leaves the default
        ' False.
        Dim vStatus As String
        Dim vSetStatusTo As String = String.Empty
        Dim vSetSubStatusTo As String = String.Empty
        Dim vWhere As String
        Dim vChargeIDs As String = String.Empty
        Dim lTrans As Integer
        Dim bEncStatusFound As Boolean
        Dim d As Double
        Dim bEncExists As Boolean
        Dim iRet As Short
        ' RebillAction and ReinstateAction share the letter R but serve different roles: the first
        ' is a target header status, the second is only matched against the value passed in
        ' vTransCurrentStatus.
        Const RebillAction As String = "R"
        Const BillingAction As String = "B"
        Const HoldingAction As String = "H"
        Dim oTransaction As New DBMS.MITAREXTransType
        Dim aEncEvents(,) As String
        Dim bRetval As Boolean
        Dim tnsType() As DBMS.MITAREXTransTSType
        ' Quotes are doubled only for use inside SQL literals, e.g. A'1 becomes A''1; the raw sID
        ' is still used in messages and in the helper calls.
        Dim sSqlID As String = Replace(sID, "'", "''")

        bEncStatusFound = False

        Const RebilledAction As String = "S"
        Const BilledAction As String = "T"
        Const ReinstateAction As String = "R"


        ' d holds the result of BizSQLEncounterInvoiceBal; every action branch below splits only
        ' on whether it is exactly zero.
        d = BizSQLEncounterInvoiceBal(sID, sType)

        With oTransaction
            .Init()
            .Trans = "Select"
            If sType = "V" Then
                .Table = "patient_encounter"
                .Columns = "enc_status"
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' " _
                       & "and enc_id = '" & sSqlID & "'"
            ElseIf sType = "I" Then
                .Table = "invoices"
                .Columns = "status"
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' " _
                       & "and invoice_id = '" & sSqlID & "'"
            Else
                gcMisc.ShowMessageBox("Unexpected sType passed to UpdateEncounterInvoiceStatus. sType = " & sType & ".", MsgBoxStyle.Exclamation)
                GoTo BizUpdateEncounterInvoiceStatus_CleanUp
            End If
        End With
        ' DBLoadArray fills the module-level miNumCols and mlNumRows, and the array is indexed
        ' (column, row) from 1, so aEncEvents(1, 1) is the status of the first row.
        iRet = gcMisc.Process(gcODBC.DBLoadArray(oTransaction, aEncEvents, miNumCols, mlNumRows))

        ' Exactly one header row is required; zero or several rows are reported as integrity
        ' problems and end the function, returning False with nothing written.
        Select Case mlNumRows
            Case 1
                bEncExists = True
                ' Trim removes padding so the single-letter comparisons below can match.
                vStatus = Trim(aEncEvents(1, 1))
            Case 0
                If sType = "V" Then
                    gcMisc.ShowMessageBox("Database Integrity Issue: Can't find a encounter for Encounter_ID = " & sID, MsgBoxStyle.Critical)
                    gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::BizUpdateEncounterInvoiceStatus -- Query that failed:  " & oTransaction.Sql & "")
                ElseIf sType = "I" Then
                    gcMisc.ShowMessageBox("Database Integrity Issue: Can't find an invoice for Invoice_ID = " & sID, MsgBoxStyle.Critical)
                Else
                    gcMisc.ShowMessageBox("Unexpected sType passed to UpdateEncounterInvoiceStatus. sType = " & sType & ".", MsgBoxStyle.Exclamation)
                End If
                GoTo BizUpdateEncounterInvoiceStatus_CleanUp
            Case Else
                If sType = "V" Then
                    gcMisc.ShowMessageBox("Database Integrity Issue: Multiple encounters found for Encounter_ID = " & sID, MsgBoxStyle.Critical)
                ElseIf sType = "I" Then
                    gcMisc.ShowMessageBox("Database Integrity Issue: Multiple invoices found for Invoice_ID = " & sID, MsgBoxStyle.Critical)
                Else
                    gcMisc.ShowMessageBox("Unexpected sType passed to UpdateEncounterInvoiceStatus. sType = " & sType & ".", MsgBoxStyle.Exclamation)
                End If
                GoTo BizUpdateEncounterInvoiceStatus_CleanUp
        End Select

        ' Only for the Transaction action: gathers the charges of this source that also appear in
        ' trans_detail, so the later charge update can be limited to them.
        If sAction = "Transaction" Then
            aEncEvents = Nothing
            With oTransaction
                .Init()
                .Trans = "Select"
                .Table = "charges ch"
                .Columns = "ch.charge_id"
                .Where = "where ch.practice_id = '" & gcMisc.PracticeID & "' " _
                    & "and ch.source_id = '" & sSqlID & "' " _
                    & "and ch.source_type = '" & sType & "'"
                .Where = .Where & " and ch.charge_id in (select td.charge_id from trans_detail td " _
                    & "where td.practice_id = '" & gcMisc.PracticeID & "' " _
                    & "and td.source_id = '" & sSqlID & "' " _
                    & "and td.source_type = '" & sType & "')"
            End With

            ' Reuses the module-level row counter, so from here mlNumRows counts charge rows, not
            ' header rows.
            iRet = gcMisc.Process(gcODBC.DBLoadArray(oTransaction, aEncEvents, miNumCols, mlNumRows))

            If mlNumRows > 0 Then

                ' Builds a quoted, comma-separated list; for rows C1 and C2 the text is 'C1','C2',
                ' with a trailing comma that is cut off before wrapping.
                For lTrans = 1 To mlNumRows
                    vChargeIDs = vChargeIDs & "'" & Trim(aEncEvents(1, lTrans)) & "',"
                Next lTrans

                ' Gives e.g. and charges.charge_id in ('C1','C2') and charges.status <> 'U'. With
                ' no matching rows vChargeIDs stays empty, so a Transaction update that uses it
                ' reaches every charge of the source.
                vChargeIDs = " and charges.charge_id in (" _
                    & Left(vChargeIDs, Len(vChargeIDs) - 1) & ") and charges.status <> 'U'"
            End If
        End If
        'Added ability to pass in a where condition into the update of the charges table.
        vWhere = Nothing
        ' Nothing marks no change; in VB string comparison Nothing equals an empty string, so the
        ' <> Nothing tests below treat both the same way.
        vSetStatusTo = Nothing
        vSetSubStatusTo = Nothing
        Select Case sAction
            Case "Billed"
                If d = 0# Then
                    If vStatus <> "H" And vStatus <> "I" Then
                        If BizCheckEncounterInvoiceCharges(sID, sType) = 3 Then
                            vSetStatusTo = HoldingAction
                            vSetSubStatusTo = HoldingAction
                        End If
                    End If
                ElseIf vStatus = "B" Then
                    If IsChargeClaimIndChecked(sID) Then
                        vSetStatusTo = RebillAction
                    End If
                End If
                Exit Select
            Case "Delete Charge"
                If d = 0# Then
                    If vStatus <> "U" And vStatus <> "I" Then
                        If BizCheckEncounterInvoiceCharges(sID, sType) = 3 Then
                            vSetStatusTo = HoldingAction
                            vSetSubStatusTo = HoldingAction
                        End If
                    End If
                Else
                    If vStatus = "H" Then
                        vSetStatusTo = BillingAction
                        vSetSubStatusTo = BillingAction
                    End If
                    If vStatus = "R" And IsChargeClaimIndChecked(sID) = False Then
                        vSetStatusTo = BillingAction
                    End If
                End If
                Exit Select
            ' Charge: the two tests under a zero d are independent; the first needs R or B, and
            ' the second needs H plus a new charge.
            Case "Charge"
                If d = 0# Then
                    If vStatus = "R" Or vStatus = "B" Then
                        If BizCheckEncounterInvoiceCharges(sID, sType) = 3 Then
                            vSetStatusTo = HoldingAction
                            vSetSubStatusTo = HoldingAction
                        End If
                    End If
                    If vStatus = "H" And bNewCharge Then
                        ' An H header with a new charge returns to R while its other charges go to
                        ' B; the new charge itself is kept out through vWhere, e.g. and charge_id
                        ' not in ('C9').
                        vSetStatusTo = "R"
                        ' Without vChargeID the exclusion cannot be built, so the update is
                        ' abandoned with a message and the function returns False.
                        If IsNothing(vChargeID) Then
                            gcMisc.ShowMessageBox("Unexpected condition.  Attempting to reinstate a history encounter or invoice to a rebill status and was not passed in the Charge_ID which caused this condition.", MsgBoxStyle.Exclamation)
                            GoTo BizUpdateEncounterInvoiceStatus_CleanUp
                        End If
                        vSetSubStatusTo = BillingAction
                        vWhere = " and charge_id not in ('" & Replace(CStr(vChargeID), "'", "''") & "')"
                    End If
                Else
                    ' With a nonzero d, an H header goes to R when the charge is new or a charge
                    ' is flagged, and to B otherwise; the passed charge is again kept out of the
                    ' charge update.
                    If vStatus = "H" Then
                        If bNewCharge Or IsChargeClaimIndChecked(sID) Then
                            vSetStatusTo = "R"
                        Else
                            vSetStatusTo = "B"
                        End If
                        If IsNothing(vChargeID) Then
                            gcMisc.ShowMessageBox("Unexpected condition.  Attempting to reinstate a history encounter or invoice to a rebill status and was not passed in the Charge_ID which caused this condition.", MsgBoxStyle.Exclamation)
                            GoTo BizUpdateEncounterInvoiceStatus_CleanUp
                        End If
                        vSetSubStatusTo = BillingAction
                        vWhere = " and charge_id not in ('" & Replace(CStr(vChargeID), "'", "''") & "')"
                    ElseIf vStatus = "B" Then
                        ' A missing charge ID counts as not voided. A voided charge keeps a B
                        ' header at B, which still runs the update, logs and posts; an unvoided
                        ' one turns the header to R only if a charge is flagged.
                        If IsNothing(vChargeID) Then
                            bRetval = False
                        Else
                            bRetval = IsChargeVoided(vChargeID)
                        End If
                        If bRetval Then
                            vSetStatusTo = "B"
                        Else
                            If IsChargeClaimIndChecked(sID) Then
                                vSetStatusTo = "R"
                            End If
                        End If
                    ElseIf vStatus = "R" AndAlso IsChargeClaimIndChecked(sID) = False Then
                        vSetStatusTo = "B"
                    End If
                End If
                Exit Select
            Case "Transaction"
                If d = 0# Then
                    Select Case vStatus
                        Case "U", "I"
                        Case "H"
                        Case Else
                            ' vTransCurrentStatus is an Object compared against String constants
                            ' under Option Strict Off; Nothing or an unmatched value falls to Case
                            ' Else.
                            Select Case vTransCurrentStatus
                                Case ReinstateAction, RebilledAction, BilledAction
                                    If BizCheckEncounterInvoiceCharges(sID, sType) = 3 Then
                                        vSetStatusTo = HoldingAction
                                        vSetSubStatusTo = HoldingAction
                                    Else
                                        vSetStatusTo = RebillAction
                                        vSetSubStatusTo = BillingAction
                                        ' vWhere reuses the trans_detail charge list, so only
                                        ' those charges, and only those not in status U, are set
                                        ' to B.
                                        vWhere = vChargeIDs
                                    End If
                                Case Else
                                    Select Case BizCheckEncounterInvoiceCharges(sID, sType)
                                        Case 3
                                            vSetStatusTo = HoldingAction
                                            vSetSubStatusTo = HoldingAction
                                        Case 1
                                            If IsChargeClaimIndChecked(sID) Then
                                                vSetStatusTo = RebillAction
                                            Else
                                                vSetStatusTo = BillingAction
                                            End If
                                            vSetSubStatusTo = BillingAction
                                            vWhere = vChargeIDs
                                        Case Else
                                            vSetStatusTo = RebillAction
                                            vSetSubStatusTo = BillingAction
                                            vWhere = vChargeIDs
                                    End Select
                            End Select
                    End Select
                Else
                    ' Nonzero d: H or B headers go to R when vTransCurrentStatus is R, S or T or
                    ' when the check returns 0 or 2, and go to B otherwise; U and unlisted header
                    ' statuses are left alone.
                    Select Case vStatus
                        Case "H", "B"
                            Select Case vTransCurrentStatus
                                Case ReinstateAction, RebilledAction, BilledAction
                                    vSetStatusTo = RebillAction
                                    vSetSubStatusTo = BillingAction
                                    vWhere = vChargeIDs
                                Case Else
                                    Select Case BizCheckEncounterInvoiceCharges(sID, sType)
                                        Case 0, 2
                                            vSetStatusTo = RebillAction
                                            vSetSubStatusTo = BillingAction
                                            vWhere = vChargeIDs
                                        Case Else
                                            vSetStatusTo = BillingAction
                                            vSetSubStatusTo = BillingAction
                                            vWhere = vChargeIDs
                                    End Select
                            End Select
                        Case "U"
                        ' An R header changes only when vTransCurrentStatus is F; any other value
                        ' leaves both statuses unset, so nothing is written and the function
                        ' returns False.
                        Case "R"
                            Select Case vTransCurrentStatus
                                Case "F"
                                    Select Case BizCheckEncounterInvoiceCharges(sID, sType)
                                        Case 0, 2
                                            vSetStatusTo = RebillAction
                                            vSetSubStatusTo = BillingAction
                                            vWhere = vChargeIDs
                                        Case Else
                                            If IsChargeClaimIndChecked(sID) Then
                                                vSetStatusTo = RebillAction
                                            Else
                                                vSetStatusTo = BillingAction
                                            End If
                                            vSetSubStatusTo = BillingAction
                                            vWhere = vChargeIDs
                                    End Select
                            End Select
                    End Select
                End If
        End Select

        ' Index 0 stays unset; slot 1 carries the charge update and slot 2 the header update, and
        ' both are sent together in the execute below.
        ReDim tnsType(2)
        tnsType(1) = New DBMS.MITAREXTransTSType
        tnsType(2) = New DBMS.MITAREXTransTSType

        'Encounters
        If vSetSubStatusTo <> Nothing Then
            ' With the practice preference on, an A encounter that would go to H keeps its charges
            ' at A instead.
            If sType = "V" And vSetSubStatusTo = HoldingAction And vStatus = "A" And gcODBC.GetPracticePref(PreferenceKeyID.UpdateEncSubStatusOnlyOnBdUseEncStatus) Then
                tnsType(1).Sql = "UPDATE charges SET status = '" & vStatus &
                                 "' WHERE charges.practice_id = '" & gcMisc.PracticeID &
                                 "' AND charges.source_id = '" & sSqlID &
                                 "' AND charges.source_type = '" & sType & "'" & vWhere
            Else
                tnsType(1).Sql = "UPDATE charges SET status = '" & vSetSubStatusTo &
                                 "' WHERE charges.practice_id = '" & gcMisc.PracticeID &
                                 "' AND charges.source_id = '" & sSqlID &
                                 "' AND charges.source_type = '" & sType & "'" & vWhere
            End If

            ' A V source moving both header and charges to B is rebuilt without vWhere, so every
            ' charge of the encounter becomes B, regardless of the trans_detail list or an
            ' excluded charge ID.
            If sType = "V" And vSetSubStatusTo = BillingAction And vSetStatusTo = BillingAction Then
                tnsType(1).Sql = "UPDATE charges SET status = '" & vSetSubStatusTo &
                                 "' WHERE charges.practice_id = '" & gcMisc.PracticeID &
                                 "' AND charges.source_id = '" & sSqlID &
                                 "' AND charges.source_type = '" & sType & "'"
            End If

        End If

        '--- Encounter status update.
        If vSetStatusTo <> Nothing Then
            If sType = "V" Then
                ' Uses the same preference as the charge update. When it is on, an A encounter
                ' keeps enc_status A but gets pre_list_ind and zero_bal_ind set to Y, and
                ' UpdateBadDebtEncounterNote runs before the batch executes; when it is off, the
                ' encounter moves to H with its pre-list fields cleared.
                If (vStatus = "A" And vSetStatusTo = HoldingAction) Then
                    If gcODBC.GetPracticePref(PreferenceKeyID.UpdateEncSubStatusOnlyOnBdUseEncStatus) Then
                        tnsType(2).Sql = "UPDATE patient_encounter SET pre_list_ind = 'Y'" &
                                         ", enc_status = '" & vStatus & "'" &
                                         ",zero_bal_ind = 'Y'" &
                                         " WHERE practice_id = '" & gcMisc.PracticeID &
                                         "' and enc_id = '" & sSqlID & "'"
                        tnsType(2).Signature = SignatureFormat.SignatureFormatEncounterPrelist
                        UpdateBadDebtEncounterNote(sID)
                    Else
                        tnsType(2).Sql = "UPDATE patient_encounter SET pre_list_ind = 'N', agency_id = null, pre_list_eff_date = ''" &
                                         ", enc_status = '" & vSetStatusTo & "'" &
                                         " WHERE practice_id = '" & gcMisc.PracticeID &
                                         "' and enc_id = '" & sSqlID & "'"
                        tnsType(2).Signature = SignatureFormat.SignatureFormatEncounterPrelist
                    End If
                ElseIf (vStatus = BillingAction) And (vSetStatusTo = HoldingAction) Then
                    tnsType(2).Sql = "update patient_encounter SET pre_list_ind = 'N', agency_id = null, pre_list_eff_date = ''" &
                                     ", enc_status = '" & vSetStatusTo & "'" &
                                     " WHERE practice_id = '" & gcMisc.PracticeID &
                                     "' and enc_id = '" & sSqlID & "'"
                    tnsType(2).Signature = SignatureFormat.SignatureFormatEncounterPrelist
                Else
                    tnsType(2).Sql = "update patient_encounter set enc_status = '" & vSetStatusTo &
                                     "' where practice_id = '" & gcMisc.PracticeID &
                                     "' and enc_id = '" & sSqlID & "'"
                    tnsType(2).Signature = SignatureFormat.SignatureFormatEncounterPrelist
                End If
            ElseIf sType = "I" Then
                ' Invoice updates set only the status column.
                tnsType(2).Sql = "update invoices set status = '" & vSetStatusTo & "'" & " where practice_id = '" & gcMisc.PracticeID & "' and invoice_id = '" & sSqlID & "'"
                tnsType(2).Signature = SignatureFormat.SignatureFormatEncounterPrelist
            End If

            ' Both statements go through one DBExecManyTS call; gcMisc.Process turns its result
            ' into iRet, which sets the return value.
            iRet = gcMisc.Process(gcODBC.DBExecManyTS(tnsType))

            ' Significant events are logged only for encounters: the preference with an A-to-H
            ' change uses LogSigEvents, and every other change passes the old and new status to
            ' MMLogSigEvents.
            If sType = "V" Then
                ' Log the history event for updating status
                If gcODBC.GetPracticePref(PreferenceKeyID.UpdateEncSubStatusOnlyOnBdUseEncStatus) And
                   vStatus = "A" And vSetStatusTo = HoldingAction Then
                    LogSigEvents(sID)
                Else
                    MMLogSigEvents(sID, vStatus, vSetStatusTo)
                End If
            End If

            ' Posted after every applied change, for invoices as well as encounters.
            gcPlayBook.MMPostMessage(QBCalls.PlayBook_UpdateEncounterInvoiceStatus, Nothing, Nothing, sID)

            BizUpdateEncounterInvoiceStatus = iRet <> 0
        End If

' Reached by normal flow and by every early GoTo; all early jumps happen before anything is
' written.
BizUpdateEncounterInvoiceStatus_CleanUp:
        oTransaction = Nothing
        tnsType = Nothing

    End Function

    ''' <summary>
    ''' Returns True as soon as one charge row for the source has status U, or Y in any of the three
    ''' proc_claim_cob indicator columns; no rows gives False. It filters on source_id only, not
    ''' source_type, and uses local counters, so the caller's module-level mlNumRows keeps its
    ''' value.
    ''' </summary>
    Private Function IsChargeClaimIndChecked(sEncID As String) As Boolean

        Dim vCharges(,) As String
        Dim lChargeIdx As Integer
        Dim iRet As Short
        Dim oTransaction As New DBMS.MITAREXTransType
        vCharges = Nothing
        Dim mlNR As Integer, miNC As Short
        Dim bRetVal As Boolean = False

        With oTransaction
            .Init()
            .Trans = "Select"
            .Table = "charges"
            .Columns = "status, proc_claim_cob1_ind, proc_claim_cob2_ind, proc_claim_cob3_ind"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and source_id = '" & Replace(sEncID, "'", "''") & "' "
        End With
        iRet = gcMisc.Process(gcODBC.DBLoadArray(oTransaction, vCharges, miNC, mlNR))


        ' Column positions follow the .Columns order: 1 is status, and 2 to 4 are the cob1 to cob3
        ' indicators.
        For lChargeIdx = 1 To mlNR
            If vCharges(1, lChargeIdx) = "U" Or vCharges(2, lChargeIdx) = "Y" _
                Or vCharges(3, lChargeIdx) = "Y" Or vCharges(4, lChargeIdx) = "Y" Then
                bRetVal = True
                Exit For
            End If
        Next
        oTransaction = Nothing

        Return bRetVal

    End Function

    ''' <summary>
    ''' Fills TransactionCode from the payer type. Patient payers use transaction type and source
    ''' type, and third-party payers use payer ID, transaction type and alternate payer. Any other
    ''' payer type, or a Nothing transaction, leaves the code unchanged.
    ''' </summary>
    Public Sub BizSetDefaultTransCode(objTransaction As MITAREXTransaction)

        On Error GoTo BizSetDefaultTransCode_Error

        Dim bSkipNewTransactions As Boolean

        '    Set the default transaction code for the specified transaction

        If objTransaction Is Nothing Then
            Exit Sub

        End If


        With objTransaction
            Select Case .PayerType
                Case TransactionPayerTypeConstants.mmTransPayerTypePatient
                    .TransactionCode = BizGetPatientDefaultTransCode(.TransactionType, .SourceType)

                Case TransactionPayerTypeConstants.mmTransPayerTypeThirdParty
                    ' New transaction codes are skipped only when the associated source is in
                    ' bad-debt status and the BadDebtSkipNewTransCodes preference is on; And
                    ' evaluates both sides, so the preference is read for every third-party
                    ' transaction.
                    bSkipNewTransactions = False
                    If .AssociatedSource.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBadDebt And gcODBC.GetPracticePref(PreferenceKeyID.BadDebtSkipNewTransCodes) Then
                        bSkipNewTransactions = True
                    End If

                    .TransactionCode = BizGetThirdPartyDefaultTransCode(.PayerID, .TransactionType, .AlternatePayer, bSkipNewTransactions)
            End Select
        End With

        Exit Sub

' Errors are shown through MMErrorMsg and appended to gsErrorMessage with the routine name, so
' callers can read the accumulated text; TransactionCode may be left as it was.
BizSetDefaultTransCode_Error:
        gcMisc.MMErrorMsg(Err(), "modBusinessModel", "BizSetDefaultTransCode")

        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.BizSetDefaultTransCode"

    End Sub


    ''' <summary>
    ''' Variant of BizSetDefaultTransCode that also passes the ETransaction pay method and vendor;
    ''' only patient payers get a code, and all other payer types are left unchanged.
    ''' </summary>
    Public Sub BizSetDefaultETransCode(objTransaction As MITAREXTransaction)

        On Error GoTo BizSetDefaultTransCode_Error

        '    Set the default transaction code for the specified transaction

        If objTransaction Is Nothing Then
            Exit Sub
        End If


        With objTransaction
            Select Case .PayerType
                Case TransactionPayerTypeConstants.mmTransPayerTypePatient
                    .TransactionCode = BizGetPatientDefaultETransCode(.TransactionType, .SourceType, .ETransaction.PayMethod, .ETransaction.Vendor)
            End Select
        End With

        Exit Sub

BizSetDefaultTransCode_Error:
        gcMisc.MMErrorMsg(Err(), "modBusinessModel", "BizSetDefaultETransCode")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.BizSetDefaultETransCode"

    End Sub

    ''' <summary>
    ''' Returns ForToSec when the parent payer's claim type has the same code-file description as
    ''' the HCFA secondary claim type and the payer is a crossover, and SetToSec otherwise. A
    ''' Nothing payer or detail, or an error, returns the enum's zero value.
    ''' </summary>
    Public Function BizGetSecondaryStatus(objPayer As MITAREXPayer, objDetail As MITAREXTransDetail) As TransDetailStatusConstants
        On Error GoTo BizGetSecondaryStatus_Error

        ' Display the warning message if third party payment already exists.
        ' The wording is different from other ThirdPartyPaymentExist Calls
        ' because the count is not returned from the function
        ' and this ending is more useful in this case.

        If objPayer Is Nothing Then
            Exit Function
        End If

        If objDetail Is Nothing Then
            Exit Function
        End If

        ' The message is informational only and does not affect the returned status.
        If ThirdPartyPaymentExist(objPayer, objDetail) Then
            gcMisc.ShowMessageBox("Secondary payer transactions have been received for this line item. Access balance control to review the balance of each payer.", vbInformation)
        End If

        With objDetail
            ' Claim types are compared by their ct_claim_type descriptions rather than their
            ' codes, so two codes that share a description count as a match.
            If gcODBC.DBGetCodeFileDesc("ct_claim_type", gcClaimMisc.ClaimType(ClaimTypeEnum.ctHCFASecondary), 0) = gcODBC.DBGetCodeFileDesc("ct_claim_type", objDetail.ParentTransaction.Payer.ClaimType, 0) And objPayer.CrossOver Then
                BizGetSecondaryStatus = TransDetailStatusConstants.mmTransDetailStatusForToSec
            Else
                BizGetSecondaryStatus = TransDetailStatusConstants.mmTransDetailStatusSetToSec
            End If
        End With

        Exit Function

' Reports the error the same way as the other routines and leaves the function result at its zero
' value.
BizGetSecondaryStatus_Error:
        gcMisc.MMErrorMsg(Err(), "modBusinessModel", "BizGetSecondaryStatus")

        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.BizGetSecondaryStatus"

    End Function


End Module
