' Decides where the open balance of a third-party, encounter-sourced transaction detail goes next,
' by setting the detail's Status to stay with the current payer, move to another payer, or stay
' empty. BizSetTransDetailStatus is the entry point: it finds the encounter, checks guards, then
' branches on the number of encounter payers and the current payer's COB position. It calls
' SettleToPayer to test each candidate payer, and SettleToPayer in turn uses PayerActiveEffective,
' practice preferences, the payer form default and IsCoordinatedPayerSIM. GetAltReqBothPaymentsID
' looks up the paired transaction when an alternate payer must also pay. State shared across calls
' includes gsErrorMessage, which collects error text; gcMisc.SilentMode, which chooses between
' raising and showing a message box; and the transaction's ShowInactivePayerMsg flag, which limits
' skipped-payer notices to one per transaction.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Core.Components.Interop
Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Epm.Components.PaymentProcessing


Partial Module modBusinessModel

    ''' <summary>
    ''' Only recomputes a status that is empty (None, the NullString constant or 0). With a
    ''' non-negative line balance it picks the next payer and then optionally raises the
    ''' detail-change event. With a negative balance it can instead copy the status from the
    ''' matching detail of the associated transaction. bRaiseEvent set to False lets a caller update
    ''' many details without an event for each.
    ''' </summary>
    Public Sub BizSetTransDetailStatus(ByVal objDetail As MITAREXTransDetail, Optional ByVal bRaiseEvent As Boolean = True)
        On Error GoTo ErrLabel
        Dim cDetail As Decimal
        Dim objSecDetail As MITAREXTransDetail
        Dim objEncounter As MITAREXEncounter
        Dim objTrans As MITAREXTransaction
        Dim sErrMsg As String
        Dim sMsg As String
        Dim nPayersCount As Short
        ' With no parent transaction nothing is changed, and control falls through to the cleanup
        ' block.
        If objDetail.ParentTransaction Is Nothing Then
            'case 34075
        Else
            objTrans = objDetail.ParentTransaction
            ' Any other payer or source type leaves the status untouched.
            If objTrans.PayerType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty AndAlso objTrans.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then
                ' The encounter is taken from the transaction's Parent first, then from
                ' AssociatedSource; if neither yields an encounter, the method reports an internal
                ' error and exits.
                If TypeOf objTrans.Parent Is MITAREXEncounter Then
                    objEncounter = CType(objTrans.Parent, MITAREXEncounter)
                Else
                    If objTrans.AssociatedSource IsNot Nothing Then
                        If TypeOf objTrans.AssociatedSource Is MITAREXEncounter Then
                            objEncounter = CType(objTrans.AssociatedSource, MITAREXEncounter)
                        Else
                            sErrMsg = "Internal error: Unexpected AssociatedSource Value" & "(modTransactionMisc.BizSetTransDetailStatus)." & vbNewLine & gcMisc.ErrorContactMsg
                            gsErrorMessage = gsErrorMessage & vbNewLine & sErrMsg
                            ' Because On Error GoTo ErrLabel is active, this raise is caught by
                            ' ErrLabel in this same method, which re-raises it to the caller as
                            ' error 30003 carrying this error's description; sErrMsg has already
                            ' been appended to gsErrorMessage.
                            If gcMisc.SilentMode Then
                                Err.Raise(30133, "modBusinessModel.BizSetTransDetailStatus")
                            Else
                                gcMisc.ShowMessageBox(sErrMsg, MsgBoxStyle.Critical, "")
                            End If
                            Exit Sub
                        End If
                    Else
                        sErrMsg = "Internal error: Encounters Load Failure " & "(modTransactionMisc.BizSetTransDetailStatus)." & vbNewLine & gcMisc.ErrorContactMsg
                        gsErrorMessage = gsErrorMessage & vbNewLine & sErrMsg
                        If gcMisc.SilentMode Then
                            Err.Raise(30134, "modBusinessModel.BizSetTransDetailStatus")
                        Else
                            gcMisc.ShowMessageBox(sErrMsg, MsgBoxStyle.Critical, "")
                        End If
                        Exit Sub
                    End If
                End If
                ' Each guard exits with the status unchanged; the branches below dereference the
                ' encounter, ParentCharge and Payer, so none of them may be Nothing.
                If objEncounter Is Nothing Then Exit Sub
                If objDetail.ParentCharge Is Nothing Then Exit Sub
                If objTrans.Payer Is Nothing Then Exit Sub
                If objDetail.ParentTransaction.SourceType <> TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then Exit Sub
                If objDetail.ParentTransaction.PayerType <> TransactionPayerTypeConstants.mmTransPayerTypeThirdParty Then Exit Sub
                If (objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone Or _
                    objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNullString Or _
                    objDetail.Status = 0) Then
                    ' The ElseIf paired with this If handles a negative balance; a negative
                    ' balance with status None matches neither branch and is left alone.
                    If objDetail.ParentCharge.ExpressLineItemBalance >= 0 Then
                        ' When both payments are required from an alternate payer and no paired
                        ' transaction exists, the status is pinned to None, an alternate default
                        ' reason code is set, and the method exits before the detail-change event.
                        If objTrans.Payer.AltPayerExist And objTrans.Payer.AltReqBothPayments Then
                            ' Passing Not objTrans.AlternatePayer makes the lookup find the other
                            ' half of the pair, not this transaction.
                            objTrans.AltReqBothPaymentsID = GetAltReqBothPaymentsID(objTrans.SourceID, objTrans.DBSourceType, objTrans.PayerID, Not objTrans.AlternatePayer)
                            If objTrans.AltReqBothPaymentsID = vbNullString Then 'Case 37491
                                objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                                SetAltDefaultReasonCode(objDetail, objTrans.Payer)
                                Exit Sub
                            End If
                        End If
                        ' Dispatch by payer count: 1 keeps the balance on this payer, 2 handles
                        ' primary and secondary, 3 or more also handles tertiary (only Payers(0)
                        ' to Payers(2) are considered), and 0 gives None.
                        nPayersCount = objEncounter.Payers.Count
                        If nPayersCount = 1 Then
                            objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusSetToSelf
                        ElseIf nPayersCount = 2 Then
                            ' A COB value not handled here leaves the status as it was, but the
                            ' event below is still raised.
                            Select Case objTrans.Payer.COB
                                Case 1 'Primary
                                    ' By how they are used here, Payers(0), Payers(1) and
                                    ' Payers(2) are the primary, secondary and tertiary payers. If
                                    ' the secondary can be settled, BizGetSecondaryStatus chooses
                                    ' the exact status; otherwise the balance stays with this
                                    ' payer.
                                    If SettleToPayer(objEncounter.Payers(1), objDetail, VB6.Format(objEncounter.DateTime, "YYYYMMDD"), objEncounter.EncounterID) Then
                                        objDetail.Status = BizGetSecondaryStatus(objEncounter.Payers(1), objDetail)
                                    Else
                                        objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusSetToSelf
                                        ' The flag is cleared after the first notice, so later
                                        ' details of the same transaction do not repeat it.
                                        If (objTrans.ShowInactivePayerMsg) Then
                                            sMsg = "Skipping " & BuildPayerStatusMsg(objEncounter.Payers(1), VB6.Format(objEncounter.DateTime, "YYYYMMDD")) & ". " & BuildActiveStatusMsg(Nothing, objDetail.Status)
                                            gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Information, "")
                                            objTrans.ShowInactivePayerMsg = False
                                        End If
                                    End If

                                Case 2 'Secondary
                                    ' A blank DBAmount counts as 0. For example, DBAmount -40 with
                                    ' COB2Amount 40 sums to 0, so the <= 0 branch runs; with
                                    ' COB2Amount 50 the sum is 10 and the status becomes
                                    ' SetToSelf.
                                    cDetail = IIf(Len(Trim(objDetail.DBAmount)) > 0, objDetail.DBAmount, 0)
                                    If cDetail + objDetail.ParentCharge.COB2Amount <= 0 Then
                                        ' Only with EnforcePrimaryPayerPayments on can a cleared
                                        ' secondary share send the balance back to the primary,
                                        ' and only if the primary share plus this amount is still
                                        ' positive and the primary passes SettleToPayer.
                                        If CBool(gcODBC.GetPracticePref(App.PreferenceKeyID.EnforcePrimaryPayerPayments, False)) Then
                                            If cDetail + objDetail.ParentCharge.COB1Amount <= 0 Then
                                                objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                                            ElseIf SettleToPayer(objEncounter.Payers(0), objDetail, Format(objEncounter.DateTime, "YYYYMMDD"), objEncounter.EncounterID) Then
                                                objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusSetToPrim
                                            Else
                                                objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                                            End If
                                        Else
                                            objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                                        End If
                                    Else
                                        objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusSetToSelf
                                    End If
                                Case Else        '0 out of expected range
                                    'case 34075
                            End Select   'objTrans.Payer.COB
                        ElseIf nPayersCount >= 3 Then
                            ' Same rules as the two-payer case, extended so that each COB position
                            ' can also consider the tertiary payer.
                            Select Case objTrans.Payer.COB
                                Case 1 'Primary
                                    ' The primary tries the secondary first, then the tertiary,
                                    ' and keeps the balance only when neither can be settled.
                                    If SettleToPayer(objEncounter.Payers(1), objDetail, VB6.Format(objEncounter.DateTime, "YYYYMMDD"), objEncounter.EncounterID) Then
                                        objDetail.Status = BizGetSecondaryStatus(objEncounter.Payers(1), objDetail)
                                    ElseIf SettleToPayer(objEncounter.Payers(2), objDetail, VB6.Format(objEncounter.DateTime, "YYYYMMDD"), objEncounter.EncounterID) Then
                                        'case 82034 -> a Tertiary payer exist that needs to be settled
                                        'Implementation for case 34075
                                        objDetail.Status = BizGetTertiaryStatus(objEncounter.Payers(2), objTrans.Payer.ClaimType)
                                        ' The notice names the skipped secondary and the tertiary
                                        ' payer that was chosen.
                                        If (objTrans.ShowInactivePayerMsg) Then
                                            sMsg = "Skipping " & BuildPayerStatusMsg(objEncounter.Payers(1), VB6.Format(objEncounter.DateTime, "YYYYMMDD")) & ". " & BuildActiveStatusMsg(objEncounter.Payers(2), objDetail.Status)
                                            gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Information, "")
                                            objTrans.ShowInactivePayerMsg = False
                                        End If
                                    Else
                                        'case 83943 - code predates the implementation of Case 37145
                                        objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusSetToSelf
                                        ' Both skipped payers are named, because the balance
                                        ' stayed with the primary.
                                        If (objTrans.ShowInactivePayerMsg) Then
                                            sMsg = "Skipping " & BuildPayerStatusMsg(objEncounter.Payers(1), VB6.Format(objEncounter.DateTime, "YYYYMMDD")) & " and " & BuildPayerStatusMsg(objEncounter.Payers(2), VB6.Format(objEncounter.DateTime, "YYYYMMDD")) & ". " & BuildActiveStatusMsg(Nothing, objDetail.Status)
                                            gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Information, "")
                                            objTrans.ShowInactivePayerMsg = False
                                        End If
                                    End If

                                ' With a remaining secondary share, the balance moves on to the
                                ' tertiary when it passes SettleToPayer; the enforced-primary
                                ' fallback is identical to the two-payer case.
                                Case 2 'Secondary
                                    cDetail = IIf(Len(Trim(objDetail.DBAmount)) > 0, objDetail.DBAmount, 0)
                                    If cDetail + objDetail.ParentCharge.COB2Amount <= 0 Then
                                        If CBool(gcODBC.GetPracticePref(App.PreferenceKeyID.EnforcePrimaryPayerPayments, False)) Then
                                            If cDetail + objDetail.ParentCharge.COB1Amount <= 0 Then
                                                objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                                            ElseIf SettleToPayer(objEncounter.Payers(0), objDetail, Format(objEncounter.DateTime, "YYYYMMDD"), objEncounter.EncounterID) Then
                                                objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusSetToPrim
                                            Else
                                                objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                                            End If
                                        Else
                                            objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                                        End If
                                    ElseIf SettleToPayer(objEncounter.Payers(2), objDetail, Format(objEncounter.DateTime, "YYYYMMDD"), objEncounter.EncounterID) Then
                                        'TFS Case 37145 - Implement Tertiary (Additional) payer processing to handle three payers
                                        objDetail.Status = BizGetTertiaryStatus(objEncounter.Payers(2), objTrans.Payer.ClaimType)
                                    Else
                                        ' The notice names only the tertiary payer, since that is
                                        ' the one that was skipped.
                                        objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusSetToSelf
                                        If (objTrans.ShowInactivePayerMsg) Then
                                            sMsg = "Skipping " & BuildPayerStatusMsg(objEncounter.Payers(2), Format(objEncounter.DateTime, "YYYYMMDD")) & ". " & BuildActiveStatusMsg(Nothing, objDetail.Status)
                                            gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Information, "")
                                            objTrans.ShowInactivePayerMsg = False
                                        End If
                                    End If

                                ' A cleared tertiary share under the enforce preference walks back
                                ' down the payers. If the secondary share is still positive, it
                                ' tries the secondary and then the primary. If the secondary share
                                ' is also cleared, it tries the primary only when the primary
                                ' share is positive. For example, with amount -30, COB2Amount 30
                                ' and COB1Amount 50, the secondary sum is 0 and the primary sum is
                                ' 20, so only Payers(0) is tried.
                                Case 3  '3 Tert
                                    cDetail = IIf(Len(Trim(objDetail.DBAmount)) > 0, objDetail.DBAmount, 0)
                                    If cDetail + objDetail.ParentCharge.COB3Amount <= 0 Then
                                        If CBool(gcODBC.GetPracticePref(App.PreferenceKeyID.EnforcePrimaryPayerPayments, False)) Then
                                            If cDetail + objDetail.ParentCharge.COB2Amount <= 0 Then
                                                If cDetail + objDetail.ParentCharge.COB1Amount <= 0 Then
                                                    objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                                                ElseIf SettleToPayer(objEncounter.Payers(0), objDetail, Format(objEncounter.DateTime, "YYYYMMDD"), objEncounter.EncounterID) Then
                                                    objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusSetToPrim
                                                Else
                                                    objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                                                End If
                                            ElseIf SettleToPayer(objEncounter.Payers(1), objDetail, Format(objEncounter.DateTime, "YYYYMMDD"), objEncounter.EncounterID) Then
                                                objDetail.Status = BizGetSecondaryStatus(objEncounter.Payers(1), objDetail)
                                            ElseIf SettleToPayer(objEncounter.Payers(0), objDetail, Format(objEncounter.DateTime, "YYYYMMDD"), objEncounter.EncounterID) Then
                                                objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusSetToPrim
                                            Else
                                                objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                                            End If
                                        Else
                                            objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                                        End If
                                    Else
                                        objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusSetToSelf
                                    End If
                                    'case 83710
                                Case Else        '0 out of expected range
                                    'case 34075
                            End Select   'objTrans.Payer.COB
                        Else
                            ' Reached only when the encounter has no payers.
                            objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNone
                        End If
                        ' Raised after any status decision in the non-negative balance path,
                        ' including the case where the status was left unchanged.
                        If bRaiseEvent Then
                            objTrans.RaiseDetailChange(objDetail)
                        End If
                    ElseIf (objDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNullString Or objDetail.Status = 0) _
                AndAlso Not objTrans.AssociatedTransaction Is Nothing Then
                        ' Details are keyed as "<associated transaction Id>,<ChargeID>". Only a
                        ' NullString or 0 status on that detail is skipped, so a None status is
                        ' copied as well. No event is raised on this path.
                        objSecDetail = objTrans.AssociatedTransaction.Details(objTrans.AssociatedTransaction.Id & "," & objDetail.ChargeID)
                        If Not objSecDetail Is Nothing Then
                            If (Not objSecDetail.Status = TransDetailStatusConstants.mmTransDetailStatusNullString And Not objSecDetail.Status = 0) Then
                                objDetail.Status = objSecDetail.Status
                            End If
                        End If
                    End If
                End If
            End If
        End If
' Normal completion also falls through here, so references are released on every exit that passes
' this point.
ErrHandler:
        objEncounter = Nothing
        objTrans = Nothing
        objSecDetail = Nothing
        Exit Sub
' In silent mode the raise inside the active handler passes straight to the caller, so the append
' to gsErrorMessage and the cleanup run only on the message-box path. If objTrans was never set,
' TypeName yields "Nothing" in the source text.
ErrLabel:
        If gcMisc.SilentMode Then
            Err.Raise(30003, TypeName(objTrans) & ".BizSetTransDetailStatus", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, "modBusinessModel", "BizSetTransDetailStatus")
        End If
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(objTrans) & ".BizSetTransDetailStatus"
        GoTo ErrHandler
    End Sub

    ''' <summary>
    ''' Returns True only when the payer is active for the encounter date, has no posted third-party
    ''' payment when that check is enforced, has a form default other than PATIENT, and matches the
    ''' form by its dental flag. A blocked payer is flagged through PostedTransactionExist.
    ''' </summary>
    Private Function SettleToPayer(ByVal objPayer As MITAREXPayer, ByVal objDetail As MITAREXTransDetail, ByVal sEncounterDate As String, ByVal sEncounterID As String) As Boolean
        Dim sForm As String
        Dim sPracticeFormPref As String
        Dim dtExpDate As Date
        Dim dtExpDateVal As String = String.Empty
        SettleToPayer = False
        ' If TryParse fails, dtExpDate keeps Date's default value, which formats as 00010101 and
        ' therefore compares earlier than any encounter date.
        If Not String.IsNullOrEmpty(objPayer.ExpirationDate) Then
            Date.TryParse(objPayer.ExpirationDate, dtExpDate)
            dtExpDateVal = dtExpDate.ToString("yyyyMMdd")
        End If

        ' Both dates are yyyyMMdd strings, so PayerActiveEffective can compare them as text.
        If PayerActiveEffective(objPayer.ActiveIndicator, dtExpDateVal, sEncounterDate) Then
            'case 57216: If payer is inactive or inactive effective - do not settle
            If CBool(gcODBC.GetPracticePref(App.PreferenceKeyID.EnforcePrimaryPayerPayments, False)) Then
                ' The payer is marked as already holding a posted transaction, and the function
                ' returns its initial False.
                If ThirdPartyPaymentExist(objPayer, objDetail) Then
                    objPayer.PostedTransactionExist = True
                    Exit Function
                End If
            End If

            ' The form default depends on payer, service date, SIM, rendering provider, location
            ' and encounter.
            sForm = BizGetCurrentPayerFormDefault(objPayer.Id, VB6.Format(objDetail.ParentCharge.BeginServiceDate, "yyyymmdd"), objDetail.ParentCharge.SIM, objDetail.ParentCharge.RenderingID, _
           objDetail.ParentCharge.LocationID, sEncounterID)
            ' An empty default falls back to the charge's SIM form; PATIENT means the balance must
            ' never move to this payer.
            If sForm = vbNullString Then
                sForm = objDetail.ParentCharge.SIMForm
            ElseIf sForm = "PATIENT" Then
                SettleToPayer = False
                Exit Function
            End If

            ' A dental form settles only to a dental payer, and any other form only to a
            ' non-dental payer. Without a primary claim form preference, any non-dental payer
            ' qualifies; with one, IsCoordinatedPayerSIM decides.
            If sForm = mmFormDental Then
                If objPayer.DentalPayer Then
                    SettleToPayer = True
                End If
            Else
                If Not objPayer.DentalPayer Then
                    sPracticeFormPref = gcODBC.GetPracticePref(App.PreferenceKeyID.PrimaryClaimFormPref, False)
                    If (sPracticeFormPref = vbNullString) Then
                        SettleToPayer = True
                    Else
                        SettleToPayer = IsCoordinatedPayerSIM(objDetail.ParentCharge, objPayer)
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Checks the practice's non-coordinated SIM library for the charge's SIM. If the library has
    ''' no rule, the payer may be settled. If rules exist, the payer qualifies only when it appears
    ''' as a parm_type 2 value on a configuration line that either has no parm_type 3 rows, or has a
    ''' parm_type 3 row naming a payer ahead of it in the encounter's payer order.
    ''' </summary>
    Private Function IsCoordinatedPayerSIM(ByVal Charge As MITAREXCharge, ByVal objPayerToSettle As MITAREXPayer) As Boolean
        Dim sNCType As Short
        Dim sNCCount As Integer
        Dim iRet As Short
        Dim bCoordSIMFound As Boolean
        Dim bCoordSIMFoundOpioid As Boolean
        Dim sLowCOB As Short
        Dim sLoop As Short
        Dim sLoop1 As Short
        Dim sArgRet(,) As String
        Dim gsArg As MITAREXTransType
        Dim iCounter As Short
        Dim objPayer As MITAREXPayer
        Dim objLoopPayer As MITAREXPayer

        bCoordSIMFound = False
        bCoordSIMFoundOpioid = False

        ' Matches SettleToPayer: with no preference there is nothing to restrict.
        If gcODBC.GetPracticePref(App.PreferenceKeyID.PrimaryClaimFormPref, False) = Nothing Then Return True

        sNCType = -1
        sLowCOB = 0

        ' Configuration lines are filtered by the charge's begin service date against eff_date and
        ' exp_date, inclusive at both ends.
        Dim sDate As String = gcODBC.DBFormat(VB6.Format(Charge.BeginServiceDate, "mm/dd/yyyy"), TransTypeFormat.DB_DATE, False)

        gsArg = New MITAREXTransType

        With gsArg
            .Init()
            .Trans = "Select" : .Table = "nc_sim_lib_detail nsld inner join nc_sim_lib_Config nslc on nslc.nc_sim_line_id = nsld.nc_sim_line_id"
            .Columns = "parm_value, parm_type, nslc.bal_ctrl_move_to_payer, nslc.auto_adj_payer_not_present, nslc.nc_sim_line_id, nslc.check_bal_moved_for_bill"
            ' Returns parm_type 2 and 3 rows from every configuration line that belongs to the
            ' practice's non-coordinated library, is effective on the service date, and has a
            ' parm_type 1 row equal to the charge's SIM.
            .Where = "where (parm_type=2 or parm_type=3) and  nslc.nc_sim_line_id in (select nsld.nc_sim_line_id from practice_misc pm, nc_sim_lib_mstr nslm, nc_sim_lib_Config nslc, nc_sim_lib_detail nsld "
            .Where = .Where & "where pm.practice_id = '" & Replace(Charge.PracticeID, "'", "''") & "' and pm.non_coord_sim_lib_id = nslm.nc_sim_lib_id and nslm.nc_sim_lib_id = nslc.nc_sim_lib_id and nslc.nc_sim_line_id = nsld.nc_sim_line_id "
            .Where = .Where & "AND (nslc.eff_date <= '" & Replace(sDate, "'", "''") & "' AND  nslc.exp_date >= '" & Replace(sDate, "'", "''") & "') AND parm_type=1 and parm_value = '" & Replace(Charge.SIM, "'", "''") & "')"
        End With

        ' Result columns are 1-based in the order listed: column 1 is parm_value, column 2 is
        ' parm_type and column 5 is nc_sim_line_id; rows run from 1 to sNCCount.
        gcMisc.Process(gcODBC.DBLoadArray(gsArg, sArgRet, iRet, sNCCount))

        ' No matching library line means the SIM is unrestricted.
        If sNCCount = 0 Then
            Return True
        End If

        objPayer = objPayerToSettle
        sLowCOB = objPayerToSettle.COB

        ' Rows are scanned for a parm_type 2 entry naming the payer being settled; each such row
        ' is judged against the parm_type 3 rows of its own line.
        For sLoop1 = 1 To CShort(sNCCount)
            If sArgRet(2, sLoop1) = 2 And sArgRet(1, sLoop1) = objPayer.Id Then
                bCoordSIMFoundOpioid = False
                bCoordSIMFound = False
                For sLoop = 1 To CShort(sNCCount)
                    If sArgRet(2, sLoop) = 3 And sArgRet(5, sLoop) = sArgRet(5, sLoop1) Then
                        bCoordSIMFoundOpioid = True
                        iCounter = 0
                        For Each objLoopPayer In Charge.Parent.Payers
                            iCounter = iCounter + 1
                            ' iCounter numbers the charge's encounter payers from 1 in collection
                            ' order. Only payers before the settled payer's COB count; for
                            ' example, settling to COB 3 checks positions 1 and 2.
                            If iCounter < sLowCOB Then
                                If sArgRet(2, sLoop) = 3 And sArgRet(1, sLoop) = objLoopPayer.Id Then
                                    bCoordSIMFound = True
                                End If
                            End If
                        Next
                    End If
                Next
                ' True when the line has no parm_type 3 rows at all, or when one of them names an
                ' earlier payer.
                If Not bCoordSIMFoundOpioid Or bCoordSIMFound Then
                    Return True
                End If
            End If
        Next

        ' Reached when no parm_type 2 row names this payer, or when every line that names it
        ' failed the earlier-payer test.
        Return False

    End Function

    ''' <summary>
    ''' Requires the active flag. With no expiration date the payer is active. Otherwise it is
    ''' active when the encounter date string is less than or equal to the expiration string; an
    ''' encounter on the expiration day itself still counts as active.
    ''' </summary>
    Private Function PayerActiveEffective(ByVal bPayerActiveInd As Boolean, ByVal sPayerExpirationDate As String, ByVal sEncounterDate As String) As Boolean
        PayerActiveEffective = False
        If bPayerActiveInd Then
            If Len(sPayerExpirationDate) = 0 Then
                PayerActiveEffective = True
            ElseIf sEncounterDate <= sPayerExpirationDate Then
                PayerActiveEffective = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the trans_id of this practice's transaction with the same source, source type and
    ''' payer and the requested alternate-payer flag. Zero or several matches give an empty string,
    ''' which the caller treats as no paired transaction.
    ''' </summary>
    Private Function GetAltReqBothPaymentsID(ByVal sTransSourceID As String, ByVal sTransSourceType As String, ByVal sTransPayerID As String, ByVal bAltPayer As Boolean) As String
        On Error GoTo ErrLabel

        Dim tTrans As MITAREXTransType
        Dim tRet(,) As String
        Dim iRet As Short
        Dim iCnt As Integer
        tTrans = New MITAREXTransType
        tRet = Nothing

        With tTrans
            .Init()
            .Trans = "select"
            .Table = "transactions"
            .Columns = "trans_id"
            .Where = " where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and source_id = '" & Replace(sTransSourceID, "'", "''") & _
                     "' and source_type = '" & Replace(sTransSourceType, "'", "''") & "' and payer_id = '" & Replace(sTransPayerID, "'", "''") & "'"

            ' Alternate transactions are marked 'Y'; a null or any other value counts as
            ' non-alternate.
            If bAltPayer Then
                .Where = .Where & " and alt_payer_ind = 'Y'"
            Else
                .Where = .Where & " and (alt_payer_ind is null or alt_payer_ind <> 'Y')"
            End If
        End With

        gcMisc.Process(gcODBC.DBLoadArray(tTrans, tRet, iRet, iCnt))

        ' tRet is read as column 1, row 1, which is the only trans_id returned.
        If iCnt = 1 Then
            GetAltReqBothPaymentsID = tRet(1, 1)
        Else
            GetAltReqBothPaymentsID = String.Empty
        End If

' Normal completion falls through here to release references.
ErrHandler:
        tTrans = Nothing
        tRet = Nothing
        Exit Function

' On the message-box path the function returns without a trans_id assigned; the caller's
' comparison with vbNullString then treats the result as not found.
ErrLabel:
        If gcMisc.SilentMode Then
            Err.Raise(30003, "modBusinessModel.GetAltReqBothPaymentsID", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, "modBusinessModel", "GetAltReqBothPaymentsID")
        End If
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.GetAltReqBothPaymentsID"
        GoTo ErrHandler
    End Function

End Module
