Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook

Partial Public Class MITAREXCharge

    '*-----------------------------------------------------------------------------*
    '| Summary :  Saves a charge object.                                           |
    '| Remarks :  This includes saving the charge, protocol diagnoses, charge      |
    '|            discount, and running managed care processes.                    |
    '*-----------------------------------------------------------------------------*
    '| Arguments:                                                                  |
    '|   bPrompt   Add:     Flag to prompt user to save changes.                   |
    '|                      By default, this flag is set to True.                  |
    '|             Pass:    Optional, ByVal                                        |
    '|             Data Type: Boolean                                              |
    '|             Valid Range: True, False                                        |
    '|   bSuppressAlerts                                                           |
    '|             Add:     Flag to prevent alerts.                                |
    '|                      By default, this flag is set to False.                 |
    '|             Pass:    Optional, ByVal                                        |
    '|             Data Type: Boolean                                              |
    '|             Valid Range: True, False                                        |
    '|    bCalledFromBizModel                                                      |
    '|             Add:     Flag to determin if charge save in MITAREXBizModel      |
    '|                      By default, this flag is set to False.                 |
    '|             Pass:    Optional, ByVal                                        |
    '|             Data Type: Boolean                                              |
    '|             Valid Range: True, False                                        |
    '+-----------------------------------------------------------------------------+
    '| Returns:                                                                    |
    '|             MITAREXBusinessEnums.ReturnCodeConstants                         |
    '|             Valid Range: mmReturnCodeFailure                                |
    '|                          mmReturnCodeCancel                                 |
    '|                          mmReturnCodeSuccess                                |
    '+-----------------------------------------------------------------------------+

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Public Function Save(Optional ByVal bPrompt As Boolean = True, Optional ByVal bSuppressAlerts As Boolean = False, Optional bCalledFromBizModel As Boolean = False) As MITAREXBusinessEnums.ReturnCodeConstants

        ' Any runtime error in Save jumps to ERROR_HANDLER, which records it and then leaves
        ' through EXIT_HERE.
        On Error GoTo ERROR_HANDLER
        Dim bAdjusted As Boolean
        Dim bUpdateVoid As Boolean
        Dim bPatResp As Boolean
        Dim bUpdateDiscount As Boolean
        Dim bUpdateDiags As Boolean
        Dim lRetVal As MITAREXBusinessEnums.ManagedCareProcessTypeConstants
        Dim lReturn As MITAREXBusinessEnums.ReturnCodeConstants
        Dim nResponse As Short
        Dim ncMgdCare As MITAREXManagedCare
        Dim sMsg As String
        Dim sEncounterID As String


        If Not bCalledFromBizModel Then
            sMsg = "The charge component was called incorrectly.  Please contact technical support."
            modPass.gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Exclamation, "")
            gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
        End If

        '+++ VB/Rig Begin Pop +++'
        'The following statement is here so that the original code structure still may be used.
        If (Parent Is Nothing) Then
            '+++ VB/Rig End +++'
        Else
            ' The user is prompted only when bPrompt is set and not in silent mode. Otherwise
            ' the code saves without asking, but it stops early when nothing is dirty.
            If bPrompt And Not gcMisc.SilentMode Then

                ' When nothing changed, Save reports Success without writing anything.
                If (Dirty("")) Then

                    'Setup default buttons that suggest update (i.e. Yes, save
                    'but make sure a "no" answer is available.
                    Select Case modPass.gcMisc.ShowMessageBox("Charge Modified, Save Changes?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "")

                        ' Yes falls out of this Select and continues to the save. No rolls an
                        ' existing charge back to its last checkpoint, while a new charge is
                        ' left as it is.
                        Case MsgBoxResult.No

                            'Undo any charge changes since last check point.
                            If Not NewCharge Then UndoChanges()

                            Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeKillAction
                            GoTo EXIT_HERE

                        Case MsgBoxResult.Cancel

                            Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
                            GoTo EXIT_HERE

                    End Select

                Else

                    '+++ VB/Rig End +++'
                    Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
                    GoTo EXIT_HERE

                End If
            ElseIf Not Dirty("") Then

                ' Save is not assigned on this path, and the only record of why is this
                ' message in gsErrorMessage.
                gsErrorMessage = gsErrorMessage & vbCrLf & "No changes were detected on this charge.  The charge will not be inserted/updated."
                GoTo EXIT_HERE

            End If

            'Make sure we have the ID
            If Not mbNewCharge And Len(Id) = 0 Then

                sMsg = "Internal error: Missing charge id (" & TypeName(Me) & ".Save)." & vbCrLf & modPass.gcMisc.ErrorContactMsg
                gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
                ' In silent mode the raised error goes to ERROR_HANDLER instead of showing a
                ' message box.
                If modPass.gcMisc.SilentMode Then
                    Err.Raise(30003, TypeName(Me) & ".Save", Err.Description)
                Else
                    modPass.gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical, "")
                End If


                'Make sure we have enough information to process charge.
            ElseIf Not ValidateData() Then

                If bPrompt And Not gcMisc.SilentMode Then

                    ' The practice preference changes only the wording of the prompt, not the
                    ' result.
                    If modPass.gcODBC.GetPracticePref(PreferenceKeyID.mmPRACTICE_CHARGE_DISC, False) Then

                        nResponse = modPass.gcMisc.ShowMessageBox("Not enough information was entered to complete the charge.  Or, this charge was entered with data that failed validation checks.  Resume editing?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")

                    Else

                        nResponse = modPass.gcMisc.ShowMessageBox("Not enough information was entered to complete the charge.  Resume editing?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")

                    End If

                    Select Case nResponse

                        ' Yes means resume editing. No, which is the default button, cancels
                        ' the save.
                        Case MsgBoxResult.Yes

                            Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeResume

                        Case Else

                            Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel

                    End Select

                Else

                    ' Without a prompt, or in silent mode, a validation failure is reported as
                    ' Failure and recorded in gsErrorMessage.
                    gsErrorMessage = gsErrorMessage & vbCrLf & "Not enough information was entered to complete the charge."
                    Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure

                End If
                'Make sure we checked the ICD codes against the ICD indicator
            ElseIf Not DiagnosisCheck() Then

                Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeResume

                'If the encounters diagnosis changed then cancel out of saving the charge.
            ElseIf EncounterDiagnosisChanged() Then

                Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel

            ElseIf Not CheckEncounterInvoice() Then
                Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeKillActionReloadSource
            Else
                '------------------------------------------------------------------------
                'Run managed care
                '------------------------------------------------------------------------

                'Instantiate managed care object
                ncMgdCare = New MITAREXManagedCare(modPass.gcMisc, modPass.gcODBC, gcPlayBook, gcSigEvents)
                With ncMgdCare
                    .SuppressAlerts = bSuppressAlerts
                    'MR 39424 - Medical Billing integration changes
                    .ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModChgEntry
                    'End MR 39424
                    'need to set IsOverrideChargeEntryCurrentContractEdits property to be true to overwrite contract fee
                    .OverrideChargeEntryContractEdits = OverrideChargeEntryContractEdits
                End With

                'Set the SQLTransType to insert If this is a new charge
                If mbNewCharge Then
                    SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert
                Else
                    'Set an update flag
                    SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate
                End If
                'Set the charge property for the managed care object
                ncMgdCare.Charge = Me

                'Status message
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                If Not gcMisc.SilentMode Then gcPlayBook.MMStatusMsg(StatusMsgCalls.MMClientStartProgress, "Conducting managed care edits...")
                'Check for any "Managed care" edits or processing.
                If SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate Then
                    'if service inits or fee changed and full edit, delete auto adjustment
                    'if the charge amount change, prorate is set true
                    If ((Dirty("SIM") Or Dirty("UnitPrice") Or Dirty("Amount")) _
                           AndAlso EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull) Then
                        DeleteAutoAdjustment(Nothing, Nothing, Nothing, False, Nothing, Nothing, False)
                    End If
                    If Dirty("Amount") AndAlso TypeOf (Parent) Is MITAREXEncounter Then
                        ' Prorate stays True through ProcessCharge and the invoice steps
                        ' below, and it is cleared again for encounter parents at 346.
                        Parent.Prorate = True
                        bUpdateDiscount = True

                    End If

                End If
                'Lets begin the SQL process
                If SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
                    'Indicate that the process we are running is for an insert
                    lRetVal = MITAREXBusinessEnums.ManagedCareProcessTypeConstants.mmManCareProcessTypeInsert
                    If (TypeOf (Parent) Is MITAREXEncounter) Then bUpdateDiscount = True
                ElseIf SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate Then
                    'Indicate that the process we are running is for an update
                    lRetVal = MITAREXBusinessEnums.ManagedCareProcessTypeConstants.mmManCareProcessTypeUpdate
                Else
                    'Type mismatch error
                    sMsg = "Internal error: Invalid SQLTransType property value (" & TypeName(Me) & ".Save)." & vbCrLf & modPass.gcMisc.ErrorContactMsg
                    gsErrorMessage = gsErrorMessage & vbCrLf & sMsg
                    If modPass.gcMisc.SilentMode Then
                        ' In silent mode this error goes to ERROR_HANDLER, which then also
                        ' exits through EXIT_HERE.
                        Err.Raise(30026, TypeName(Me) & ".Save")
                    Else
                        modPass.gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical, "")
                    End If
                    'Abort the save
                    Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                    GoTo EXIT_HERE
                End If 'lRetVal

                'Preload the EMR info if it exists
                If (modBusinessModel.gcLicense.ValidateLicense(GalraNo.Shared.Licensing.License.Product.mmProductManCare)) AndAlso (lRetVal = MITAREXBusinessEnums.ManagedCareProcessTypeConstants.mmManCareProcessTypeUpdate) Then
                    If Not (mobjEMRPatProcSQL Is Nothing) Then ncMgdCare.EMRPatProcSQL = mobjEMRPatProcSQL

                End If
                'Check the silentmode flag before running the managed care object
                If gcMisc.SilentMode Or bSuppressAlerts Then


                    ncMgdCare.SuppressAlerts = True

                Else

                    ncMgdCare.SuppressAlerts = False

                End If

                If Trim(ParentTaxLinkID) <> vbNullString And lRetVal <> MITAREXBusinessEnums.ManagedCareProcessTypeConstants.mmManCareProcessTypeUpdate Then
                    lRetVal = MITAREXBusinessEnums.ManagedCareProcessTypeConstants.mmManCareProcessTypeInsert
                End If


                'Do any managed care processing.
                If ncMgdCare.ProcessCharge(lRetVal, Parent.DBSourceKeyType, bAdjusted, bUpdateVoid, bPatResp) Then

                    'Success, but watch out If return code already set to alert the
                    'user of some other status other than successful completion.
                    If bPatResp Then

                        Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoPatResp

                    ElseIf bAdjusted Then

                        Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoAdj

                    ElseIf bUpdateVoid Then

                        Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoSlidingFee

                    Else

                        Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess

                    End If

                Else

                    'Failure. Abort the save.
                    Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                    ' Messages build up in gsPendingChargeErrMsg across calls, each ending
                    ' with a space.
                    modBusinessModel.gsPendingChargeErrMsg = modBusinessModel.gsPendingChargeErrMsg & "Charge failed during managed care. "

                End If

                'Update Invoice status
                If Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess _
                        Or Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoAdj _
                        Or Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoPatResp _
                        Or Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoSlidingFee Then

                    'Check for the balance status of the charge and refresh the charge object
                    'If the balance flag changes.
                    If Not modPass.gcMisc.SilentMode() Then
                        ' The balance check runs only when not silent. Its result is shown to
                        ' the user and does not change Save.
                        If Not BizCheckChargeBalance(msID) Then
                            modPass.gcMisc.ShowMessageBox("Internal Error:  The current charge is out of balance. " & _
                                "Please use balance control to reconcile the charge.", MsgBoxStyle.Critical, "")
                        End If
                    End If


                    'If temporary encounter then send encounter ID
                    If TypeOf (Parent) Is MITAREXEncounter Then
                        sEncounterID = Parent.EncounterID
                    Else
                        sEncounterID = Parent.Id
                    End If

                    ' The final argument is True only when this save was an insert.
                    BizUpdateEncounterInvoiceStatus(sEncounterID, Parent.DBSourceKeyType, _
                        "Charge", Me.Id, Nothing, SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert)


                    'Update current rendering if present
                    If RenderingID <> vbNullString _
                        And (TypeOf Parent Is MITAREXEncounter Or TypeOf Parent Is MITAREXInvoice) Then
                        DefaultRendering(sEncounterID, Parent.DBSourceKeyType, RenderingID, SIM, SIMLibraryID)
                    End If

                    'Set party level filter
                    If TypeOf Parent Is MITAREXInvoice Then
                        gcPlayBook.MMPostMessage(QBCalls.MMInvoiceSetFilterLvl, Me, Parent.Id, Parent.Parent.Id)
                    ElseIf TypeOf Parent Is MITAREXEncounter Then
                        'Check for pat resp date removal due to DOS change.
                        ncMgdCare.MMCheckPatRespDate(Parent.EncounterID)
                        'Checks for a void discount due to a full void and applies the credit to an invoice.
                        lReturn = AutoUtilizeCredit(Parent, Me)
                        ' AutoUtilizeCredit can only raise Save to SuccessWithAutoAdj. Any
                        ' other return leaves Save unchanged.
                        If lReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoAdj Then Save = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoAdj
                        'Set party level filter
                        gcPlayBook.MMPostMessage(QBCalls.MMEncounterSetFilterLvl, Me, Parent.EncounterID, Parent.Parent.PersonID)
                    End If
                    'New code for state S when adding a charge - added a placeholder guid in the macroID to trigger
                    'new charge state logic if this is a new charge - if it was, reset the macroId to null.
                    msMacroID = vbNullString

                End If

                'The prorate property has to be reset to false/original value before exiting charge save
                If TypeOf Parent Is MITAREXEncounter Then
                    Parent.Prorate = False
                End If

                ' Inserts never reach this, so for them bUpdateDiags stays False when
                ' DiagMappings runs, and the original values are not tracked.
                If SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate Then
                    bUpdateDiags = True
                    ' The flag is set before TrackChargeFields records the values of the
                    ' updated charge.
                    mbOrigChargeValuesSaved = True
                    TrackChargeFields()
                End If

                'MR-1228 Apply discounts on the transaction level if the flag is set.
                'MR-8719 - PPC Discount logic added  
                'If it is a Encounter level discount, we need to only reapply on the highest level (Encounter) when charge added
                'If the gsource Is Minimal...always apply Transaction Discounts
                If bUpdateDiscount AndAlso TypeOf (Parent) Is MITAREXEncounter Then
                    If Not Parent.ReapplyDiscount Then
                        Dim objTrans As MITAREXTransaction
                        For Each objTrans In DirectCast(Parent, MITAREXEncounter).Transactions
                            'If the transaction is a not null discount i.e. either 5 (charge discount) or 6 (invoice discount) but
                            'donot reapply discounts if already reversed at the time of returning charge
                            If (CInt(objTrans.DiscLevel) <> vbNullString) AndAlso Not objTrans.DiscReversalInd Then
                                If objTrans.DiscLevel = TransDiscLevelConstants.mmTransDiscLevelEncounter Then
                                    ' In minimal source mode this only flags the encounter
                                    ' with ReapplyDiscount and does not reapply the discounts
                                    ' here.
                                    If modBusinessModel.geSource = SourceApplication.mmSOURCE_MINIMAL Then
                                        Parent.ReapplyDiscount = True
                                    Else
                                        Dim objChargeDisc As New MITAREXChargeDiscount
                                        objChargeDisc.ReapplyDiscounts(Parent)     'TTP 5065
                                        objChargeDisc = Nothing
                                    End If
                                    ' This Exit For leaves the transaction loop. An
                                    ' encounter-level discount is reapplied once for the whole
                                    ' encounter, not once per transaction.
                                    Exit For
                                ElseIf objTrans.DiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem Then
                                    Dim objTransDetail As MITAREXTransDetail
                                    For Each objTransDetail In objTrans.Details
                                        If objTransDetail.ChargeID = Id Then
                                            If modBusinessModel.geSource = SourceApplication.mmSOURCE_MINIMAL Then
                                                Parent.ReapplyDiscount = True
                                            Else
                                                Dim objChargeDisc As New MITAREXChargeDiscount
                                                objChargeDisc.ReapplyDiscounts(Parent) 'TTP 5065
                                                objChargeDisc = Nothing
                                            End If
                                            ' This Exit For leaves only the detail loop, and the
                                            ' outer transaction loop goes on. As a result,
                                            ' several line-item discounts that touch this charge
                                            ' can each call ReapplyDiscounts.
                                            Exit For
                                        End If
                                    Next objTransDetail
                                End If
                            End If
                        Next objTrans
                    End If
                End If

                ' This runs whatever Save holds, including after a managed care failure.
                If TypeOf (Parent) Is MITAREXEncounter Then
                    'Save the current diagnoses.
                    Call DiagMappings(False, bUpdateDiags)
                End If

            End If
        End If  '---End If Parent Is Nothing

' Every exit from Save comes through here, including the No, Cancel, Success and failure branches
' and the error handler. This resets the status bar and the cursor, releases the managed care
' object, and only then re-raises any pending error.
EXIT_HERE:
        If Not gcMisc.SilentMode Then
            gcPlayBook.MMStatusMsg(StatusMsgCalls.MMClientNormalStatus, vbNullString)
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ncMgdCare = Nothing
        Call gcMisc.ReRaiseError()

        Exit Function

ERROR_HANDLER:

        ' Save keeps whatever it was assigned before the error. If nothing was assigned, it
        ' returns the zero value of ReturnCodeConstants.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Save")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Save"
        GoTo EXIT_HERE

    End Function


    'This function will check to determine If the raf diagnosis codes changed.
    Private Function EncounterDiagnosisChanged() As Boolean

        Dim nRecCount As Short
        Dim nRtn As Short
        Dim colEncounterDiags As String(,)
        Dim objEncDxSQL As New MITAREXTransType
        Dim sTimeStamp As String = String.Empty
        Dim bChanged As Boolean
        Dim lCount As Integer
        On Error GoTo ERROR_HANDLER


        colEncounterDiags = Nothing
        bChanged = False

        ' With no parent, or a parent that is not an encounter, no conflict is reported.
        If Parent Is Nothing Then

        ElseIf TypeOf (Parent) Is MITAREXEncounter Then

            'Get the timestamp from the encounter
            With objEncDxSQL
                .Init()
                .Trans = "Select"
                .Table = "encounter_diags"
                .Columns = "max(row_timestamp)"
                ' Single quotes are doubled so the ids can be placed inside the SQL string
                ' literals.
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id = '" & Replace(CStr(Parent.EncounterID), "'", "''") & "'"
            End With
            nRtn = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(objEncDxSQL, colEncounterDiags, nRecCount, lCount, Nothing))

            ' With no rows, sTimeStamp stays empty and no conflict is reported.
            If lCount > 0 Then
                ' The query returns a single value, max(row_timestamp), which is read from
                ' element (1, 1).
                sTimeStamp = colEncounterDiags(1, 1)
            End If

            'Check for encounter diag changes.  If the diag changed then return a cancel so that
            'the charge is not saved.  Without a timestamp on both sides there is no conflict to report.
            If Not Parent.Diagnoses.TimeStamp Is Nothing And sTimeStamp <> String.Empty AndAlso Parent.Diagnoses.TimeStamp <> sTimeStamp Then

                modPass.gcMisc.ShowMessageBox("A change has been detected with the encounter diagnosis codes.  Please cancel out of saving this charge and then re-enter it.", MsgBoxStyle.Exclamation, "")
                bChanged = True

            End If

        End If

EXIT_HERE:
        objEncDxSQL = Nothing
        EncounterDiagnosisChanged = bChanged

        Exit Function

ERROR_HANDLER:

        ' On error, bChanged keeps its value, which is normally False, so Save goes ahead.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "EncounterDiagnosisChanged")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".EncounterDiagnosisChanged"
        GoTo EXIT_HERE

    End Function


    '*---------------------------------------------------------------------------*
    '| Description: Set save points for object and persist values.               |
    '*---------------------------------------------------------------------------*
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Sub SetCheckPoint(Optional ByVal colPropertyValues As Collection = Nothing)


        'Build the property collection.  This collection is used to persist
        'the values of the properties so that we know when a charge is dirty.
        If colPropertyValues Is Nothing Then
            ' With no collection passed in, this is a full checkpoint. It snapshots the
            ' properties, checkpoints the diagnoses and clears the new charge flag.
            BuildPropertyCollection(mcolProperties)

            '--------------------------------
            ' Set save points for each object
            '--------------------------------

            Diagnoses.SetCheckPoint()

            'reset new charge flag
            If NewCharge Then
                NewCharge = False
            End If
        Else
            ' With a collection passed in, only that collection is filled. The diagnosis
            ' checkpoint and NewCharge are left untouched.
            BuildPropertyCollection(colPropertyValues)
        End If

        Dim mobjDiagnosis As MITAREXDiagnosis
        ' The diagnosis snapshot is taken in both cases, but only for an encounter parent
        ' whose save collection exists.
        If Parent Is Nothing Then

            '--------------
            ' Parent not set
            '--------------
            'Do nothing...cannot set save points without parent object reference.

        ElseIf TypeOf (Parent) Is MITAREXEncounter AndAlso Not (mobjSaveDiagnoses Is Nothing) Then

            '-------------------------
            ' Capture values for RAFs
            '-------------------------
            mobjSaveDiagnoses.Clear()
            For Each mobjDiagnosis In Diagnoses

                mobjSaveDiagnoses.Add(Nothing, False, False, mobjDiagnosis, -1)

            Next 'Next diag
            mobjDiagnosis = Nothing

        End If
        mobjDiagnosis = Nothing

    End Sub

End Class
