' Validates, normalizes, deletes and announces a single charge that belongs to either an encounter
' or an invoice. ValidateData checks required fields and ORs a distinct bit per failure into one
' code, which it raises through ValidationError while appending text to the global gsErrorMessage
' and gsPendingChargeErrMsg strings. Delete first refuses locked charges or charges with
' transactions. Otherwise it collects SQL statements into one array and runs them in a single
' DBExecManyTS call. Only when that call succeeds does it update the parent status, call
' PostMessage, log events, reapply discounts and remove the charge from its parent's Charges
' collection.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Claims.Misc

Partial Public Class MITAREXCharge

    ''' <summary>
    ''' Chooses the message type from the parent and grandparent pair: encounter under patient, or
    ''' invoice under account. For any other pairing nothing is posted.
    ''' </summary>
    Private Sub PostMessage()
        'Writing the following QB message for the Encounter 5003
        'Writing the following QB message for the Invoice 5002

        On Error GoTo PROC_ERR

        ' Both levels are checked before the TypeOf tests below, which reach Parent.Parent
        ' members.
        If Me.Parent Is Nothing Then Exit Sub
        If Me.Parent.Parent Is Nothing Then Exit Sub


        If TypeOf Me.Parent Is MITAREXEncounter And TypeOf Me.Parent.Parent Is MITAREXPatient Then
            gcPlayBook.MMPostMessage(QBCalls.qb_ClassEncounterAction, Me, Me.Parent.EncounterID, Me.Parent.Parent.PersonID)
        ElseIf TypeOf Me.Parent Is MITAREXInvoice And TypeOf Me.Parent.Parent Is MITAREXAccount Then
            gcPlayBook.MMPostMessage(QBCalls.qb_ClassInvoiceAction, Me, Me.Parent.Id, Me.Parent.Parent.Id)
        End If

PROC_EXIT:

        Exit Sub

PROC_ERR:
        ' Appends this method's name to the accumulated error text before ReRaiseError passes the
        ' error on.
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".PostMessage"
        gcMisc.ReRaiseError()
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Returns True only when no check sets a bit. Each failure ORs its own flag into iError, so
    ''' several failures combine; for example, a missing SIM (8) plus a missing location (32) gives
    ''' the code 40.
    ''' </summary>
    Private Function ValidateData() As Boolean
        'We want the use of any brackets to dealt with as follows:
        '   use the mm before the standard vb variables
        '   use the ms prefix for the string based concatenated strings
        Dim iError As Integer
        Dim sPrefValue As String = String.Empty
        Dim sMsg As String = String.Empty
        ' Place of service is required only for charges under an encounter. Because this message
        ' is assigned rather than appended, it replaces whatever gsPendingChargeErrMsg held before
        ' this call.
        If Not Me.Parent Is Nothing AndAlso TypeOf Me.Parent Is MITAREXEncounter AndAlso Len(Me.PlaceOfService) = 0 Then
            iError = iError Or 1
            sMsg = "The place of service is blank.  This is a required field and must be specified on the service item or on the location."
            gsPendingChargeErrMsg = sMsg
            gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
        End If
        If Me.BeginServiceDate = mmEmptyDate Then
            iError = iError Or 2
            gsPendingChargeErrMsg = gsPendingChargeErrMsg & "Begin service date is missing. "
        End If
        If Me.EndServiceDate = mmEmptyDate Then
            iError = iError Or 4
            gsPendingChargeErrMsg = gsPendingChargeErrMsg & "End service date is missing. "
        End If
        If Len(Me.SIM) = 0 Then
            iError = iError Or 8
            gsPendingChargeErrMsg = gsPendingChargeErrMsg & "SIM code is missing. "
        End If
        ' OrElse keeps CSng from running on an empty quantity. A zero quantity is accepted only
        ' when BHBillingInd is "Y".
        If Len(Me.Quantity) = 0 OrElse (CSng(Me.Quantity) = 0 AndAlso Not Me.BHBillingInd = "Y") Then
            iError = iError Or 16
            sMsg = "The quantity is blank and must be a value greater than zero. "
            gsPendingChargeErrMsg = gsPendingChargeErrMsg & sMsg
            gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
        End If
        'only test for modifier hole if the status is not in progress
        If Me.Status <> MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress Then
            ' A modifier hole means a later slot is filled while an earlier one is empty, such as
            ' modifier 1 blank and modifier 3 set to "25". All three patterns set flag 256 and add
            ' no message text; in-progress charges skip this check.
            If Len(Me.CPT4Modifier1) = 0 And (Len(Me.CPT4Modifier2) <> 0 Or Len(Me.CPT4Modifier3) <> 0 Or Len(Me.CPT4Modifier4) <> 0) Then
                iError = iError Or 256
            ElseIf Len(Me.CPT4Modifier2) = 0 And (Len(Me.CPT4Modifier3) <> 0 Or Len(Me.CPT4Modifier4) <> 0) Then
                iError = iError Or 256
            ElseIf Len(Me.CPT4Modifier3) = 0 And Len(Me.CPT4Modifier4) <> 0 Then
                iError = iError Or 256
            End If
        End If
        If Len(Me.LocationID) = 0 Then
            iError = iError Or 32
            gsPendingChargeErrMsg = gsPendingChargeErrMsg & "Location is missing. "
        End If
        ' TFS 162121 point 3 if the user tries to adjust/modify the mednet amount then show the error
        If geSource = SourceApplication.ngSrcMedNet And (Me.NewCharge Or (Not Me.NewCharge And Me.Dirty("Amount"))) Then

            If Not Me.DefaultedCharge Then
                ' The cap applies only to charges that were not defaulted and have no macro, and
                ' only when the preference value is numeric. For example, a preference of "500"
                ' and an Amount of 600 sets flag 128.
                If gcODBC.GetPracticePref(PreferenceKeyID.ngPrcChargEnterpriseArgeementUsed, False) Then
                    If Me.MacroID = vbNullString Then
                        sPrefValue = gcODBC.GetPracticePref(PreferenceKeyID.ngPrcEncounterEnterpriseAgreementAmount, False)
                        If IsNumeric(sPrefValue) AndAlso Me.Amount > CDbl(sPrefValue) Then
                            iError = iError Or 128
                            sMsg = "The charge extended amount might be greater than the max extended amount setup in practice preferences. "
                            gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
                            gsPendingChargeErrMsg = gsPendingChargeErrMsg & vbNewLine & sMsg
                        End If
                    End If
                End If
            End If
        End If

        ' Any nonzero mask counts as failure, and listeners to ValidationError receive the whole
        ' combined mask.
        If iError Then
            RaiseEvent ValidationError(iError)
            gsErrorMessage = gsErrorMessage & vbNewLine & "Charge failed validation check in MITAREXCharge.ValidateData.  The error code is: " & iError
            ValidateData = False
        Else
            ValidateData = True
        End If

    End Function

    ''' <summary>
    ''' Keeps at most two characters, uppercased, and checks only the last one against the digits
    ''' and A-Z. For example, "2a" becomes "2A", "2-" becomes "2", "-" becomes an empty string, and
    ''' "-5" stays "-5" because its first character is not checked. Empty input is returned as
    ''' given.
    ''' </summary>
    Private Function ValidateCPT4Modifier(ByVal sValue As String) As String
        'This function accepts the value string and then returns either 
        '   a valid value or ""
        If Len(sValue) > 0 Then
            sValue = UCase(Left(sValue, 2))
            Select Case Asc(Right(sValue, 1))
                Case 48 To 57, 65 To 90
                Case Else
                    If Len(sValue) = 2 Then
                        sValue = Left(sValue, 1)
                    Else
                        sValue = vbNullString
                    End If
            End Select
        End If
        ValidateCPT4Modifier = sValue
    End Function

    ''' <summary>
    ''' The default overload prompts the user and does not force discount handling.
    ''' </summary>
    Public Function Delete() As Boolean
        Delete = Delete(True)
    End Function
    Public Function Delete(ByVal bPrompt As Boolean) As Boolean
        Delete = Delete(bPrompt, False)
    End Function
    ''' <summary>
    ''' Returns True only after the batched SQL succeeds and the charge leaves its parent's
    ''' collection. Refusals and a cancelled prompt leave the result False.
    ''' </summary>
    Public Function Delete(ByVal bPrompt As Boolean, ByVal bDisc As Boolean) As Boolean
        'Standardize the code so that we are doing it in the same manner as other versions

        'We want the use of any brackets to dealt with as follows:
        '   use the mm before the standard vb variables
        '   use the ms prefix for the string based concatenated strings
        On Error GoTo PROC_ERR

        Dim sAdjustmentID As String
        Dim bCancel As Boolean
        Dim encID As String = ""
        Dim aTransID() As MITAREXTransTSType
        Dim aDiscTransID() As MITAREXTransTSType
        Dim msMessage As String
        Dim objDiscount As New MITAREXChargeDiscount
        Dim miDiscCount As Integer = 0
        ' Shown when the edit state is partial; the message text ties this to a process-date
        ' change.
        Const msLockedMessage As String = "This charge cannot be deleted because the process date has changed (24 hour rule)."
        Const msHasTrans As String = "Transactions have been entered against this charge item." & vbNewLine & vbNewLine & "This charge cannot be deleted."
        Dim msAlertMsg As String
        Dim mbLinkedProc As Boolean
        Dim arAdj(,) As String
        Dim msAdjusmentID As String
        Dim msInProgressAdjustmentID As String
        Dim miArrayindex As Short
        Dim oTransaction As MITAREXTransType
        Dim miIndex As Short
        Dim iChargeLoop As Integer

        'STARS 49880
        If Me.EMRUniqID <> String.Empty Then
            ' The result here is discarded; the encounter branch further down repeats the call and
            ' keeps the result.
            LinkedProcedure(Me.EMRUniqID, SourceApplication.ngSrcMedNet)
        End If
        'End STARS 49880


        ReDim arAdj(0, 0)

        ' Each refusal branch below records the reason in gsErrorMessage. The first raises 30019
        ' in silent mode. The other two raise 30020 only when silent and the source is MedNet;
        ' otherwise they show a message box.
        If Me.EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStatePartial Then
            msAlertMsg = msLockedMessage
            gsErrorMessage = gsErrorMessage & vbNewLine & msAlertMsg
            If gcMisc.SilentMode Then
                Err.Raise(30019, TypeName(Me) & ".Delete")
            Else
                gcMisc.ShowMessageBox(msAlertMsg, MsgBoxStyle.Exclamation, "")
            End If
        ElseIf Me.Status <> MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress AndAlso BizNonAutoAdjTransCount(Me.PracticeID, Me.Id) > 0 Then
            msAlertMsg = msHasTrans
            gsErrorMessage = gsErrorMessage & vbNewLine & msAlertMsg
            If gcMisc.SilentMode And geSource = SourceApplication.ngSrcMedNet Then
                Err.Raise(30020, TypeName(Me) & ".Delete")
            Else
                gcMisc.ShowMessageBox(msAlertMsg, MsgBoxStyle.Exclamation, "")
            End If
        ElseIf Me.msTaxchgCount > 0 AndAlso CheckTransExistforTaxCharges(Id) Then
            msAlertMsg = "This charge has tax detail(s) that potentially have other transactions applied.   This charge cannot be deleted."
            gsErrorMessage = gsErrorMessage & vbNewLine & msAlertMsg
            If gcMisc.SilentMode And geSource = SourceApplication.ngSrcMedNet Then
                Err.Raise(30020, TypeName(Me) & ".Delete")
            Else
                gcMisc.ShowMessageBox(msAlertMsg, MsgBoxStyle.Exclamation, "")
            End If
        Else
            ' The linked procedure flag survives only if the encounter is locked and the auto-lock
            ' preference for the current source is on. That means 3M auto-lock for MedNet or the
            ' portal, or superbill auto-lock for superbill or tablet. Clearing the flag skips
            ' procedure deletion and the locked-encounter event.
            If TypeOf Me.Parent Is MITAREXEncounter AndAlso Me.EMRUniqID <> vbNullString Then
                mbLinkedProc = LinkedProcedure(Me.EMRUniqID, SourceApplication.ngSrcMedNet)
                If mbLinkedProc Then
                    If EncounterLocked(Me.Parent.EncounterID) AndAlso _
                                (((gcODBC.GetPracticePref(PreferenceKeyID.ngPrcCodeTo3MAutoLock, False)) AndAlso (geSource = SourceApplication.ngSrcMedNet OrElse geSource = SourceApplication.ngSrcPortal)) OrElse _
                                ((gcODBC.GetPracticePref(PreferenceKeyID.ngPrcSuperBillAutoLock, False)) AndAlso (geSource = SourceApplication.ngSrcSuperbill OrElse geSource = SourceApplication.ngSrcTabletApp))) = False Then
                        mbLinkedProc = False
                    End If
                End If
            End If
            ' The confirmation box defaults to its second button, Cancel, and is skipped in silent
            ' mode or when bPrompt is False.
            If bPrompt And Not gcMisc.SilentMode Then
                Select Case gcMisc.ShowMessageBox("Confirm delete of this charge?", MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, "")
                    Case MsgBoxResult.Cancel, MsgBoxResult.No
                        bCancel = True
                End Select
            End If
            If Not bCancel Then
                ' Discounts are looked up when discount handling was requested, or when the source
                ' is not MedNet, provided the practice auto-creates discounts. Any active discount
                ' forces bDisc on and fills arAdj for the reapply step after the delete.
                If TypeOf Me.Parent Is MITAREXEncounter AndAlso ((Not bDisc And Not (geSource = SourceApplication.ngSrcMedNet)) Or bDisc) AndAlso gcODBC.GetPracticePref(PreferenceKeyID.ngPrcAutomaticallyCreateDiscounts, False) Then
                    miDiscCount = objDiscount.GetActiveDiscount(Parent.EncounterID, arAdj)
                    If miDiscCount > 0 Then
                        bDisc = True
                    End If
                End If
                sAdjustmentID = AutoAdjustmentID(False)
                If TypeOf Me.Parent Is MITAREXEncounter Then ' only put on patient responsibility when the encounter is active
                    If bDisc Then
                        msAdjusmentID = AutoAdjustmentID(True, Me.Parent.EncounterID)
                    End If
                End If
                ' Slot 0 is never filled. Slot 1 holds the charge delete, and slots 2 and 3 take
                ' the auto-adjustment statements when an adjustment exists. miArrayindex always
                ' names the next free slot.
                If Len(sAdjustmentID) > 0 Then
                    ReDim aTransID(3)
                    aTransID(1) = New MITAREXTransTSType
                    aTransID(2) = New MITAREXTransTSType
                    aTransID(3) = New MITAREXTransTSType
                    Me.DeleteAutoAdjustment(sAdjustmentID, aTransID(2), aTransID(3))
                    miArrayindex = 4
                Else
                    ReDim aTransID(1)
                    aTransID(1) = New MITAREXTransTSType
                    miArrayindex = 2
                End If
                ' The discount adjustment is removed through its own aDiscTransID array, outside
                ' the main batch executed below.
                If Len(msAdjusmentID) > 0 Then
                    ReDim aDiscTransID(1)
                    aDiscTransID(1) = New MITAREXTransTSType
                    DeleteAutoAdjustment(msAdjusmentID, Nothing, Nothing, True, Nothing, aDiscTransID)
                End If
                'Delete all transactions on taxcharges first then delete the charges
                aTransID(1).Sql = "DELETE charges WHERE practice_id = '" & Replace(PracticeID, "'", "''") & "' AND (charge_id = '" & Replace(Id, "'", "''") & "' or parent_tax_link_id = '" & Replace(Id, "'", "''") & "')"
                ' Renumbers the parent's charges from this charge's Index to the end. For example,
                ' with Index 2 and five charges, statements set seq_nbr 2, 3 and 4 on the charges
                ' at collection positions 2, 3 and 4.
                For miIndex = Index To Parent.Charges.Count - 1
                    ReDim Preserve aTransID(miArrayindex)
                    aTransID(miArrayindex) = New MITAREXTransTSType
                    aTransID(miArrayindex).Sql = "UPDATE charges SET seq_nbr = " & miIndex & " WHERE practice_id = '" & Replace(PracticeID, "'", "''") & "' AND charge_id = '" & Replace(Parent.Charges(miIndex).Id, "'", "''") & "'"
                    miArrayindex += 1
                Next
                'STARS 51825
                If Me.Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress Then
                    msInProgressAdjustmentID = InProgressAdjustmentID()
                    If Len(msInProgressAdjustmentID) > 0 Then
                        ' Appends two statements filled by DeleteInProgressAdjustment for the
                        ' in-progress adjustment.
                        ReDim Preserve aTransID(miArrayindex + 2)
                        aTransID(miArrayindex + 1) = New MITAREXTransTSType
                        aTransID(miArrayindex + 2) = New MITAREXTransTSType
                        DeleteInProgressAdjustment(msInProgressAdjustmentID, aTransID(miArrayindex + 1), aTransID(miArrayindex + 2))
                        miArrayindex = miArrayindex + 2
                    End If
                End If
                'STARS 51825
                If TaxChargeViewable() And TaxchgCount > 0 Then
                    ReDim Preserve aTransID(miArrayindex + 1)
                    aTransID(miArrayindex + 1) = New MITAREXTransTSType
                    DeleteTaxCharges(Me.Id, aTransID(miArrayindex + 1))
                    miArrayindex = miArrayindex + 1
                End If
                If TypeOf Me.Parent Is MITAREXEncounter AndAlso Me.EMRUniqID <> vbNullString Then
                    If mbLinkedProc Then  'NG-300
                        msMessage = vbNullString
                        ' DeletePatientProcedure returns SQL text; an empty result adds nothing to
                        ' the batch.
                        msMessage = DeletePatientProcedure(Me.EMRUniqID, True)

                        If Len(msMessage) > 0 Then
                            ' Appends after the current upper bound, whatever earlier steps added.
                            miIndex = UBound(aTransID)
                            ReDim Preserve aTransID(miIndex + 1)
                            aTransID(miIndex + 1) = New MITAREXTransTSType
                            aTransID(miIndex + 1).Sql = msMessage
                        End If
                    End If
                End If
                ' This runs immediately and independently, not as part of the batch executed next.
                DeleteEncounterDiagnosis()  'NG-5552
                ' Every statement collected above runs in this one call. All follow-up work below,
                ' including removing the charge from memory, happens only when it reports success.
                If gcMisc.Process(gcODBC.DBExecManyTS(aTransID, False, False)) = True Then

                    If Me.Parent IsNot Nothing Then
                        If TypeOf Me.Parent Is MITAREXEncounter Then
                            encID = Me.Parent.EncounterID
                        Else
                            encID = Me.Parent.Id
                        End If
                        ' Encounters are identified by EncounterID and invoices by Id when the
                        ' status update is recorded.
                        BizUpdateEncounterInvoiceStatus(encID, Me.Parent.DBSourceKeyType, "Delete Charge", Me.Id)
                    End If

                    Call PostMessage()

                    If Me.Parent IsNot Nothing Then
                        If TypeOf Me.Parent Is MITAREXEncounter Then
                            MMLogSigEvents(EventIDConstants.ngEventIDDeleteCharge)
                            If mbLinkedProc Then    'NG-300
                                LogLockedEncSigEvent(encID, Me.Parent.PersonID, Me.SIM, Me.BeginServiceDate, Me.Parent.EncounterNbr, MITAREXBizModel.ActionModes.ngActionDelete)
                            End If
                        ElseIf TypeOf Me.Parent Is MITAREXInvoice Then
                            MMLogSigEvents(EventIDConstants.ngEventIDDeleteInvoiceCharge)
                        End If
                    End If

                    ' delete linked discount
                    If TypeOf Me.Parent Is MITAREXEncounter Then
                        ' Discounts are reapplied only when bDisc is set and either void mode is
                        ' off, or void mode is on and the edit state is full. Every other case
                        ' jumps straight to cleanup.
                        If bDisc AndAlso Not EncVoidMode Then
                        ElseIf bDisc AndAlso EncVoidMode AndAlso EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull Then
                        Else
                            GoTo Delete_exit
                        End If
                        ' One reapply covers all discounts. It runs once, as soon as any discount
                        ' row has "E" in column 11, with recalculation suppressed.
                        For iChargeLoop = 1 To miDiscCount
                            If arAdj(11, iChargeLoop) = "E" Then
                                objDiscount.NoRecalcMode = True
                                objDiscount.ReapplyDiscounts(arAdj, miDiscCount, Me.Id, False)
                                Exit For
                            End If
                        Next

                    End If
' Reached both after the discount step and when that step is skipped; the transaction details
' object is released here.
Delete_exit:
                    If Not mobjTransDetails Is Nothing Then 'NG-58
                        Call mobjTransDetails.Destroy() : mobjTransDetails = Nothing
                    End If
                    ' For encounters, a managed care check of the patient responsibility date
                    ' follows each successful delete.
                    If TypeOf Me.Parent Is MITAREXEncounter Then 'NG-776
                        Dim oManagedCare As GalraNo.Epm.Components.BusinessModel.MITAREXManagedCare

                        oManagedCare = New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
                        Call oManagedCare.MMCheckPatRespDate(CStr(Me.Parent.EncounterID))
                    End If
                    ' The in-memory collection is changed only after the database statements
                    ' succeeded, so a failed execution leaves the charge in place.
                    Me.Parent.Charges.Remove(Me.Id)
                    Delete = True
                Else
                    Delete = False
                End If
            End If
        End If

' Both the normal and the error paths end here, and ReRaiseError runs on each.
NormalExit:

        oTransaction = Nothing
        aTransID = Nothing
        objDiscount = Nothing
        gcMisc.ReRaiseError()

        Exit Function

PROC_ERR:
        ' Reports the error, appends the method name to gsErrorMessage and forces a False result
        ' before the shared exit.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Delete")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Delete"
        Delete = False
        GoTo NormalExit
    End Function

End Class
