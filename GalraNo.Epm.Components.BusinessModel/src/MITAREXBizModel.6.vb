' Deletes an encounter procedure and its charge, picking the path from the source application and
' from meAppMode, which DetermineAppMode sets from the EMR, inpatient EMR and EPM licenses. On the
' EPM paths, the procedure's charge is looked up first as a charge request, then in the holding
' tank. A charge request leads to a delete or a void through mcCharge, and in Both mode the
' patient procedure is then deleted. Failures set the result to False and most append a reason to
' the shared gsErrorMessage. SetAction derives meAction from whichever of mcCharge or mcPatProc is
' loaded, and GetChargeEditState reports the edit state for msUniqID and msChargeID.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.Licensing

Partial Public Class MITAREXBizModel


#Region "DeleteEPMEMRProcedure"
    ''' <summary>
    ''' Starts as True and is switched to False by each failing branch. The non-Optika paths all
    ''' read mcPatProc.UniqID, so mcPatProc must be loaded; if it is Nothing, the error goes to
    ''' PROC_ERR and the function returns False.
    ''' </summary>
    Private Function DeleteEPMEMRProcedure(sEncID As String) As Boolean
        Dim lsChargeReq As String = String.Empty
        Dim lbDeletePatProc As String = String.Empty
        Dim vPossVoidCharge As Boolean
        Dim vPossDelete As Boolean
        Dim vPossEnterCharge As Boolean
        Dim vPossFullChg As Boolean
        Dim vChargeNum As String = String.Empty
        Dim vProcCode As String = String.Empty
        Dim lbChargeResult As Boolean = False
        Dim ev() As MITAREXTransTSType = Nothing

        ' These permission checks run before On Error is set, so an error raised here leaves the
        ' function rather than reaching PROC_ERR. Only the void branch reads the flags.
        vPossVoidCharge = gcSecurity.CheckOperation(BusinessModelPermissions.EnterChargePossVoidCharge)
        vPossDelete = gcSecurity.CheckOperation(BusinessModelPermissions.EnterChargePossDelete)
        vPossEnterCharge = gcSecurity.CheckOperation(BusinessModelPermissions.EnterChargePossEnter)
        vPossFullChg = gcSecurity.CheckOperation(BusinessModelPermissions.VoidAndEnterChargeInit)
        On Error GoTo PROC_ERR
        DeleteEPMEMRProcedure = True

        ' An Optika source skips the app-mode logic entirely, and its result is whatever
        ' DeleteOptikCharge returns.
        If geSource = SourceApplication.Optika Then  'Optik 1.0
            DeleteEPMEMRProcedure = DeleteOptikCharge(sEncID)
        ElseIf meAppMode = BizModelApplicationMode.ngBizAppModeBoth Or _
                meAppMode = BizModelApplicationMode.ngBizAppModeEPMOnly Then
            ' An empty charge request sends control to the holding-tank and bare-procedure paths;
            ' any other value goes to the charge delete or void path.
            lsChargeReq = GetChargeInfo(mcPatProc.UniqID)
            If lsChargeReq = vbNullString Then  'No charge request
                If GetChargeFromHoldingTank(mcPatProc.UniqID) Then
                    ' Delete charge from holding tank
                    If DeleteHoldingTankCharge(mcPatProc.UniqID) Then
                        ' Delete patient procedure
                        If EncounterLocked(sEncID) And Not ((gcODBC.GetPracticePref(PreferenceKeyID.GCChargesCanBeDisabled, False) _
                                   AndAlso (geSource = SourceApplication.Claims OrElse geSource = SourceApplication.PaymentPosting)) OrElse _
                                   (gcODBC.GetPracticePref(PreferenceKeyID.GCInsuranceChargesCanBeDisabled, False) _
                                       AndAlso (geSource = SourceApplication.Insurance _
                                  OrElse geSource = SourceApplication.EV))) Then
                            ' Deletion is refused only when the encounter is locked and neither
                            ' exemption holds: the charges preference with a Claims or
                            ' PaymentPosting source, or the insurance-charges preference with an
                            ' Insurance or EV source. For example, a locked encounter with
                            ' GCChargesCanBeDisabled on and a Claims source gives Not(True), so
                            ' the delete goes ahead. Because And does not short-circuit, the
                            ' preferences are read even when the encounter is unlocked.
                            DeleteEPMEMRProcedure = False
                            gsErrorMessage = gsErrorMessage & vbCrLf & "The encounter is locked, the procedure can not be deleted."
                        Else
                            ' In encounter void mode the holding-tank charge is removed but the
                            ' patient procedure is kept, and the result stays True.
                            If EncounterVoidMode = False Then
                                lbDeletePatProc = DeletePatientProcedure(mcPatProc.UniqID, False)
                                If Len(lbDeletePatProc) = 0 Then
                                    ' An empty string from DeletePatientProcedure means failure,
                                    ' and no message is added here. On success, the charge number
                                    ' and procedure code are fetched and the delete is logged. The
                                    ' encounter and person IDs fall back to msEncID and msPersonID
                                    ' when the procedure's own values are blank.
                                    DeleteEPMEMRProcedure = False
                                Else
                                    'log the delete procedure significant event for unlocked encounter
                                    'get charge number
                                    Call GetProcedureDetails(mcPatProc.UniqID, vChargeNum, vProcCode)
                                    'log significant event
                                    LogLockedEncSigEvent(CStr(IIf(mcPatProc.EncID = vbNullString, msEncID, mcPatProc.EncID)), IIf(mcPatProc.PersonID = vbNullString, msPersonID, mcPatProc.PersonID), vProcCode, vChargeNum, GetEncNbr(mcPatProc.EncID), ActionModes.ngActionDelete)

                                End If
                            End If
                        End If
                    Else
                        ' The holding-tank charge could not be removed, so the patient procedure
                        ' is left untouched.
                        DeleteEPMEMRProcedure = False
                        gsErrorMessage = gsErrorMessage & vbCrLf & "An error occurred deleting the charge from the holding tank."
                    End If
                Else
                    ' The charge is in neither the charge request table nor the holding tank, so
                    ' only the lock rule guards the procedure delete.
                    If EncounterLocked(sEncID) And Not ((gcODBC.GetPracticePref(PreferenceKeyID.GCChargesCanBeDisabled, False) _
                               AndAlso (geSource = SourceApplication.Claims OrElse geSource = SourceApplication.PaymentPosting)) OrElse _
                               (gcODBC.GetPracticePref(PreferenceKeyID.GCInsuranceChargesCanBeDisabled, False) _
                                   AndAlso (geSource = SourceApplication.Insurance _
                              OrElse geSource = SourceApplication.EV))) Then
                        DeleteEPMEMRProcedure = False
                        gsErrorMessage = gsErrorMessage & vbCrLf & "The encounter is locked, the procedure can not be deleted."
                    Else
                        ' delete patient procedure (charge is not in the chargereq table or holding tank.)
                        lbDeletePatProc = DeletePatientProcedure(mcPatProc.UniqID, False)
                        If Len(lbDeletePatProc) = 0 Then
                            DeleteEPMEMRProcedure = False
                        Else
                            'log the delete procedure significant event for unlocked encounter
                            'get charge number
                            Call GetProcedureDetails(mcPatProc.UniqID, vChargeNum, vProcCode)
                            'log significant event
                            LogLockedEncSigEvent(CStr(IIf(mcPatProc.EncID = vbNullString, msEncID, mcPatProc.EncID)), IIf(mcPatProc.PersonID = vbNullString, msPersonID, mcPatProc.PersonID), vProcCode, vChargeNum, GetEncNbr(mcPatProc.EncID), ActionModes.ngActionDelete)
                        End If
                    End If
                End If
            Else
                ' A charge request exists. The lock rule is checked first, and the charge object
                ' is loaded only if mcCharge is still Nothing, because AndAlso skips
                ' LoadChargeObject when a charge is already held.
                If EncounterLocked(sEncID) And Not ((gcODBC.GetPracticePref(PreferenceKeyID.GCChargesCanBeDisabled, False) _
                                  AndAlso (geSource = SourceApplication.Claims OrElse geSource = SourceApplication.PaymentPosting)) OrElse _
                                  (gcODBC.GetPracticePref(PreferenceKeyID.GCInsuranceChargesCanBeDisabled, False) _
                                      AndAlso (geSource = SourceApplication.Insurance _
                                 OrElse geSource = SourceApplication.EV))) Then
                    DeleteEPMEMRProcedure = False
                    gsErrorMessage = gsErrorMessage & vbCrLf & "The encounter is locked, the procedure can not be deleted."
                ElseIf mcCharge Is Nothing AndAlso Not LoadChargeObject(sEncID, lsChargeReq) Then
                    ' A failed load stops the path before mcCharge is used.
                    gsErrorMessage = gsErrorMessage & vbCrLf & "Loading the charge failed, the charge can not be deleted/voided."
                    DeleteEPMEMRProcedure = False
                Else
                    ' A charge in the full edit state can be deleted outright; any other state
                    ' goes to a void.
                    If mcCharge.EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull Then
                        ' Delete charge
                        lbChargeResult = mcCharge.Delete(mbPrompt)
                    Else
                        ' don't allow manual delete of a charge when in EMR Only mode.
                        If vPossFullChg Then
                            ' Holding the Void and Enter Charge permission blocks the manual void.
                            ' The function exits through PROC_EXIT with False and leaves the
                            ' procedure in place.
                            Call gcMisc.ShowMessageBox("Procedures/charges must be voided with the Void and Enter Charge process.", MsgBoxStyle.OkOnly, "")
                            gsErrorMessage = gsErrorMessage & vbCrLf & "Procedures/charges must be voided with the Void and Enter Charge process."
                            DeleteEPMEMRProcedure = False
                            GoTo PROC_EXIT
                        ElseIf vPossVoidCharge Or vPossDelete Or vPossEnterCharge Then
                            ' check to see if the procedure is pending approval for an encounter change
                            If ApprovalPending(mcPatProc.EncID, "E"c) Then
                                ' The pending-approval check uses type "E" and only runs when one
                                ' of the void, delete or enter permissions is held. A pending
                                ' approval blocks the void.
                                Call gcMisc.ShowMessageBox("This encounter is pending approval for an encounter change.  Procedures/charges cannot be voided until the task is approved.", MsgBoxStyle.OkOnly, "")
                                gsErrorMessage = gsErrorMessage & vbCrLf & "This encounter is pending approval for an encounter change.  Procedures/charges cannot be voided until the task is approved."
                                DeleteEPMEMRProcedure = False
                                GoTo PROC_EXIT
                            End If
                        End If


                        'Optional parameter added to not show available voided charge details
                        lbChargeResult = mcCharge.Void(mbPrompt, True, ev, False)
                    End If
                    ' The patient procedure is deleted only after the charge delete or void
                    ' succeeds, and only in Both mode. In EPM-only mode this path ends after the
                    ' charge step.
                    If lbChargeResult And meAppMode = BizModelApplicationMode.ngBizAppModeBoth Then
                        ' Delete patient procedure
                        lbDeletePatProc = DeletePatientProcedure(mcPatProc.UniqID, False)
                        If Len(lbDeletePatProc) = 0 Then
                            ' Unlike the other procedure-delete failures, this one adds a message
                            ' pointing to the ODBC error log.
                            gsErrorMessage = gsErrorMessage & vbCrLf & "Deleting the patient procedure failed.  The procedure could not be deleted.  Check ODBC error log for possible details."
                            DeleteEPMEMRProcedure = False
                        Else
                            'log the delete procedure significant event for unlocked encounter
                            'get charge number
                            Call GetProcedureDetails(mcPatProc.UniqID, vChargeNum, vProcCode)
                            'log significant event
                            LogLockedEncSigEvent(CStr(IIf(mcPatProc.EncID = vbNullString, msEncID, mcPatProc.EncID)), IIf(mcPatProc.PersonID = vbNullString, msPersonID, mcPatProc.PersonID), vProcCode, vChargeNum, GetEncNbr(mcPatProc.EncID), ActionModes.ngActionDelete)
                        End If
                    End If
                End If
            End If




        ElseIf meAppMode = BizModelApplicationMode.ngBizAppModeEMROnly Then

            ' In EMR-only mode there is no charge handling; the same lock rule gates a plain
            ' procedure delete.
            If EncounterLocked(sEncID) And Not ((gcODBC.GetPracticePref(PreferenceKeyID.GCChargesCanBeDisabled, False) _
                     AndAlso (geSource = SourceApplication.Claims OrElse geSource = SourceApplication.PaymentPosting)) OrElse _
                     (gcODBC.GetPracticePref(PreferenceKeyID.GCInsuranceChargesCanBeDisabled, False) _
                         AndAlso (geSource = SourceApplication.Insurance _
                    OrElse geSource = SourceApplication.EV))) Then
                DeleteEPMEMRProcedure = False
                gsErrorMessage = gsErrorMessage & vbCrLf & "The encounter is locked, the procedure can not be deleted."
            Else
                lbDeletePatProc = DeletePatientProcedure(mcPatProc.UniqID, False)
                If Len(lbDeletePatProc) = 0 Then
                    DeleteEPMEMRProcedure = False
                Else
                    'log the delete procedure significant event for unlocked encounter
                    'get charge number
                    Call GetProcedureDetails(mcPatProc.UniqID, vChargeNum, vProcCode)
                    'log significant event
                    LogLockedEncSigEvent(CStr(IIf(mcPatProc.EncID = vbNullString, msEncID, mcPatProc.EncID)), IIf(mcPatProc.PersonID = vbNullString, msPersonID, mcPatProc.PersonID), vProcCode, vChargeNum, GetEncNbr(mcPatProc.EncID), ActionModes.ngActionDelete)
                End If
            End If
        Else
            ' An undefined app mode, such as one with no valid license, returns False without
            ' adding a message here.
            DeleteEPMEMRProcedure = False
        End If
PROC_EXIT:
        ' Every exit passes through here: normal completion, the early GoTo exits, and the jump
        ' back from PROC_ERR.
        gcMisc.ReRaiseError()

        Exit Function
PROC_ERR:
        ' The error handler forces False, reports the error, appends the description tagged with
        ' the class and method name, and then rejoins the common exit.
        DeleteEPMEMRProcedure = False
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteEPMEMRProcedure")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".DeleteEPMEMRProcedure"
        GoTo PROC_EXIT


    End Function
#End Region

#Region "Set Action"
    ''' <summary>
    ''' A loaded charge takes precedence over the procedure. A new charge maps to Insert and an
    ''' existing one to Update, whatever mcPatProc.Action holds. Only when both objects are Nothing
    ''' does the action become Undefined.
    ''' </summary>
    Private Sub SetAction()

        If Not mcCharge Is Nothing Then
            If mcCharge.NewCharge Then
                meAction = ActionModes.ngActionInsert
            Else
                meAction = ActionModes.ngActionUpdate
            End If
        ElseIf Not mcPatProc Is Nothing Then
            meAction = mcPatProc.Action
        Else
            meAction = ActionModes.ngActionUndefined
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Any EMR license, standard or inpatient, combined with an EPM license gives Both. For
    ''' example, InPatientEMR plus EPM gives Both, EMR alone gives EMROnly, and EPM alone gives
    ''' EPMOnly. Since Or and And do not short-circuit, each license can be validated more than
    ''' once.
    ''' </summary>
    Private Sub DetermineAppMode()

        If (gcLicense.ValidateLicense(License.Product.EMR) Or _
            gcLicense.ValidateLicense(License.Product.InPatientEMR)) And _
           gcLicense.ValidateLicense(License.Product.EPM) Then
            meAppMode = BizModelApplicationMode.ngBizAppModeBoth
        ElseIf gcLicense.ValidateLicense(License.Product.EMR) Or _
               gcLicense.ValidateLicense(License.Product.InPatientEMR) Then
            meAppMode = BizModelApplicationMode.ngBizAppModeEMROnly
        ElseIf gcLicense.ValidateLicense(License.Product.EPM) Then
            meAppMode = BizModelApplicationMode.ngBizAppModeEPMOnly
        Else
            meAppMode = BizModelApplicationMode.ngBizAppModeUndefined
            ' Undefined mode makes DeleteEPMEMRProcedure fail for every source except Optika.
            gsErrorMessage = gsErrorMessage & vbCrLf & "Invalid Licensing:  A valid license was not found for the EMR or EPM." & vbCrLf & _
                  "Please verify the licensing and retry."
        End If

    End Sub


#Region "Get Charge Edit State"
    ''' <summary>
    ''' Returns Undefined when VerifyObjects fails or when both IDs are empty. If either ID is set,
    ''' both are passed to ChargeEditState. For example, an empty msUniqID with a set msChargeID
    ''' still performs the lookup.
    ''' </summary>
    Public Function GetChargeEditState() As MITAREXBusinessEnums.ChargeEditStateConstants
        If VerifyObjects() Then
            If msUniqID = vbNullString And msChargeID = vbNullString Then
                GetChargeEditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateUndefined
            Else
                GetChargeEditState = ChargeEditState(msUniqID, msChargeID)
            End If
        Else
            GetChargeEditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateUndefined
        End If
    End Function
#End Region

End Class
