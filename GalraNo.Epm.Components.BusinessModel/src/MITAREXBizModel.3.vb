Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Collections
Imports Galrano.Shared.Concurrency.common
Imports GalraNo.Epm.Components.BusinessModel.BizModel_UBService
Imports GalraNo.Epm.Components.BusinessModel.UBService
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Audit.Client

Partial Public Class MITAREXBizModel

    Public Function ProcessEPMEMRProcedure() As MITAREXBusinessEnums.ReturnCodeConstants
        Dim saKeyValues(,) As String
        Dim bSIMGroup As Boolean
        Dim iCharge As Integer
        Dim iParentSeq As Integer
        Dim sEncID As String = String.Empty
        Dim sChargeID, sGroupID As String
        Dim sNewSIM As String = String.Empty
        sChargeID = String.Empty
        sGroupID = String.Empty
        Dim bCheckSIM As Boolean = False
        Dim sLibID As String = String.Empty
        On Error GoTo ProcessEPMEMRProcedureError

        saKeyValues = Nothing

        '-- Set the default, optimistic value for the return
        meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
        ' Messages are appended with a leading newline throughout, so the text starts from a
        ' cleared state on each call.
        gsErrorMessage = Nothing

        ' Cancels when the required objects cannot be created; cleanup at the exit label still
        ' runs.
        If Not VerifyObjects() Then
            gcMisc.ShowMessageBox("Internal error loading business model.  Could not instance required objects.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
            GoTo ProcessEPMEMRProcedureExit
        End If

        gcMisc.WriteToDebugLogFile("--------------------------------------------------------------------")
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessEPMEMRProcedure -- Top of Procedure ")
        gcMisc.ClearError()

        ' Optik calls suppress message boxes for the whole call; this is switched off again at the
        ' exit label.
        If geSource = SourceApplication.ngSourceOptik Then
            gcMisc.SilentMode = True
        End If

        If Not (mcCharge Is Nothing) Then

            If TypeOf mcCharge.Parent Is MITAREXEncounter Then
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessEPMEMRProcedure -- Charge Enc ID is " & mcCharge.Parent.EncounterNbr)
            End If

            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessEPMEMRProcedure -- Charge SIM is " & mcCharge.SIM)
            ' And binds tighter than Or, so this cancels when (the charge is not dirty and not
            ' defaulted) or it has no parent. Every operand is evaluated, so Dirty and
            ' DefaultedCharge are read even when Parent is Nothing.
            If (Not mcCharge.Dirty("")) And (mcCharge.DefaultedCharge = False) Or mcCharge.Parent Is Nothing Then
                ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
                GoTo ProcessEPMEMRProcedureExit
            End If
        End If

        ' A source must be set before auditing or action handling, since both branch on geSource.
        If geSource = SourceApplication.ngSourceNone Then
            gcMisc.ShowMessageBox("Internal error loading business model.  Source application not set.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
            GoTo ProcessEPMEMRProcedureExit
        End If

        ' The audit context is set before any action, so every audited change made below is tagged
        ' with the calling source.
        SetAdvancedAuditingContext()
        SetAction()
        mbLinkedProc = False
        ' Optik updates and deletes keep the charge ID already set on the model. Every other case
        ' clears it so a stale ID is not reused.
        If (geSource = SourceApplication.ngSourceOptik) And ((meAction = ActionModes.ngActionUpdate) Or (meAction = ActionModes.ngActionDelete)) Then
        Else
            msChargeID = Nothing

        End If

        If (mcCharge Is Nothing) And (Not mcPatProc Is Nothing) Then
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessEPMEMRProcedure -- Pat Proc Enc ID is " & mcPatProc.EncID)
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessEPMEMRProcedure -- Pat Proc SIM is " & mcPatProc.ServiceItemID)
            sEncID = mcPatProc.EncID
            If meAction <> ActionModes.ngActionDelete _
                    AndAlso (mcPatProc.EncTypeBillable = "N" Or mcPatProc.EncTypeBillable = Nothing) Then

                SetPatientEncounterBillableInd(sEncID)
                'Set the Patient.EncounterTypeBillable property based on
                'the EpisodeMappings table.
            End If
            If meAction = ActionModes.ngActionUpdate Then
                ' Linked-procedure lookup uses the caller's source here. The charge-only path
                ' below always checks against PN.
                mbLinkedProc = LinkedProcedure(mcPatProc.UniqID, geSource)
            End If
        ElseIf (mcPatProc Is Nothing) And (Not mcCharge Is Nothing) Then
            ' A charge whose parent is an invoice is a cash entry. It is saved directly, bypassing
            ' app mode, approval and group checks, and still passes through the cleanup at the
            ' exit label.
            If TypeOf mcCharge.Parent Is MITAREXInvoice Then
                'Cash entry
                ProcessEPMEMRProcedure = SaveCharge()
                GoTo ProcessEPMEMRProcedureExit
            End If
            sEncID = mcCharge.Parent.EncounterID
            If meAction = ActionModes.ngActionUpdate Then
                mbLinkedProc = LinkedProcedure(mcCharge.EMRUniqID, SourceApplication.ngSourcePN)
            End If

        Else
            '-- A pointer to an MITAREXPatProc object must be supplied
            '-- Or we must point to an opened connection to the APDB
            ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
            GoTo ProcessEPMEMRProcedureExit
        End If
        If mcPatProc IsNot Nothing Then
            DebugPatProcValues()
        End If

        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessEPMEMRProcedure -- BEGIN CONNECTION INFO")
        gcMisc.WriteToDebugLogFile("      gcMisc.EnterpriseID: " & gcMisc.EnterpriseID)
        gcMisc.WriteToDebugLogFile("      gcMisc.PracticeID: " & gcMisc.PracticeID)
        gcMisc.WriteToDebugLogFile("      gcMisc.User: " & gcMisc.User)
        gcMisc.WriteToDebugLogFile("      gsDSN: " & gsDSN)
        gcMisc.WriteToDebugLogFile("      gsDBUser: " & gsDBUser)
        gcMisc.WriteToDebugLogFile("      gcODBC.DBName: " & gcODBC.DBName)
        gcMisc.WriteToDebugLogFile("      gcODBC.DBMSName: " & gcODBC.DBMSName)
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessEPMEMRProcedure -- END CONNECTION INFO")

        DetermineAppMode()

        If meAppMode = BizModelApplicationMode.ngBizAppModeUndefined Then
            ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel

        ElseIf meAction = ActionModes.ngActionDelete Then
            'Check to see if this is a charge undo of a EMR itemization charge.  If it is, then
            'manage taxes before deleting the charge
            ''Purposefully I do not put the following code to delete des et like because It's little diff logic used during deletion and
            ''Also if I do the following changes then in LoadPatProcFromDB, I have to do lot of changes which I don't want to US as if I do so
            ''then I guess It will again break the functionality
            ''So I just left the deletion code as it is
            If DeleteEPMEMRProcedure(sEncID) Then
                ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
            Else
                ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
            End If

        ElseIf meAction = ActionModes.ngActionUndefined Then
            'Return the same failure code on undefined mode.
            gcMisc.ShowMessageBox("Invalid action value." & vbNewLine & gcMisc.ErrorContactMsg, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
            gsErrorMessage = gsErrorMessage & vbNewLine & "Invalid mode passed to the Business Model, mode must be Insert, Update or Delete."
        Else
            If meAction = ActionModes.ngActionInsert Then
                Dim securityPatPatPermission = gcSecurity.CheckOperation(PermPosOperation.SecurityPosPatientPatientEdit)
                Dim securityPatPermission = gcSecurity.CheckOperation(PermPosOperation.SecurityPosPatientEdit)
                Dim securityPermission = gcSecurity.CheckOperation((PermPosOperation.SecurityPosEncounterEdit))
                Dim securityEPMPermission = gcSecurity.CheckOperation((PermPosOperation.SecurityPosEPMEntry))
                'Cannot proceed if there is a void and enter pending on the same encounter or patient
                If (securityPatPatPermission Or securityPatPermission Or securityPermission Or securityEPMPermission) AndAlso ApprovalPending(sEncID, "E"c) Then
                    ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                    gsErrorMessage = gsErrorMessage & vbNewLine & "This encounter is pending approval for either an encounter change or void and enter charges.  Charges cannot be added to this encounter until the task is approved."
                    GoTo ProcessEPMEMRProcedureExit
                End If
            End If

            ' The group name and sequence are cleared before ProcessSimGroup reads the procedure.
            If Not mcPatProc Is Nothing Then
                ' Since we put the Service item group from PN into the description field, it leaves the service item group columns
                ' blank, so in here if we set the groupname and SeqNumber to Nothing, it will not delete that item from the GUI Grid, when we refresh
                'the grid
                mcPatProc.ServiceItemGroupName = Nothing
                mcPatProc.ServiceItemGroupSeqNbr = Nothing
            End If

            bSIMGroup = ProcessSimGroup(iCharge, saKeyValues)

            If meAction = ActionModes.ngActionUpdate Then
                ' Three update shapes are accepted: patient procedure with a charge ID, patient
                ' procedure without one (its UniqID is used), or charge only. bCheckSIM tells
                ' PatProcSIM whether the ID is a charge ID.
                If (mcCharge Is Nothing And Not mcPatProc Is Nothing) And (ChargeID <> String.Empty) Then
                    sChargeID = ChargeID
                    sGroupID = mcPatProc.ServiceItemID
                    sLibID = mcPatProc.ServiceItemLibID
                    bCheckSIM = True
                ElseIf (mcCharge Is Nothing And Not mcPatProc Is Nothing) And (ChargeID = String.Empty) Then
                    sChargeID = mcPatProc.UniqID
                    sGroupID = mcPatProc.ServiceItemID
                    sLibID = mcPatProc.ServiceItemLibID
                    bCheckSIM = False
                ElseIf (mcPatProc Is Nothing And Not mcCharge Is Nothing) Then
                    sChargeID = mcCharge.Id
                    sGroupID = mcCharge.SIM
                    sLibID = mcCharge.SIMLibraryID
                    bCheckSIM = True
                Else
                    ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
                    gsErrorMessage = gsErrorMessage & vbNewLine & "Updating a procedure with a service item group is not allowed, please pick a service item and try the update again."
                    GoTo ProcessEPMEMRProcedureExit
                End If


                sNewSIM = PatProcSIM(sChargeID, bCheckSIM)
                ' A changed service item is only refused when the new ID is not a service item for
                ' this procedure but is a service item group.
                If Trim(sNewSIM) <> Trim(sGroupID) Then
                    Dim bProcInSIM As Boolean
                    Dim bProcInSIMGroup As Boolean
                    'safety check
                    If mcPatProc Is Nothing And Not mcCharge Is Nothing Then
                        bProcInSIM = ProcedureExistinSIM(sGroupID, sLibID, mcCharge.SIMDescription)
                    Else
                        bProcInSIM = ProcedureExistinSIM(sGroupID, sLibID, mcPatProc.ServiceItemDesc)
                    End If
                    bProcInSIMGroup = ProcedureExistInSIMGroup(sGroupID)
                    If Not bProcInSIM And bProcInSIMGroup Then
                        gcMisc.ShowMessageBox("Updating a procedure with a service item group is not allowed, please pick a service item and try the update again.", MsgBoxStyle.Information, "")
                        ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
                        gsErrorMessage = gsErrorMessage & vbNewLine & "Updating a procedure with a service item group is not allowed, please pick a service item and try the update again."
                        GoTo ProcessEPMEMRProcedureExit
                    End If
                End If
            End If

            ' An update always runs a single pass, even for a service item group. Otherwise the
            ' pass count comes from ProcessSimGroup; a group that yields zero charges runs no
            ' pass.
            If meAction = ActionModes.ngActionUpdate Then bSIMGroup = False
            If Not bSIMGroup Then
                iCharge = 1
            End If

            For iParentSeq = 1 To iCharge
                If bSIMGroup Then
                    'Updates charge if item is from a procedure prefix group
                    PopulateSIMInfoForSIMGroup(iParentSeq, saKeyValues)
                End If

                ' Optik and encounter void mode never touch the patient procedure. Otherwise it is
                ' processed only when the lock rule below allows.
                If Not (geSource = SourceApplication.ngSourceOptik) And Not EncounterVoidMode Then
                    ' And binds tighter than OrElse, so this reads: not locked, OrElse
                    ' (void-routing pref And source is PN or Interface), OrElse (check-in pref And
                    ' source is EHR or EDR). Both GetPracticePref calls run even when the source
                    ' does not match, because And does not short-circuit.
                    Dim shouldLock = Not EncounterLocked(sEncID) OrElse CBool(gcODBC.GetPracticePref(PreferenceKeyID.VoidChargeWorkflowRoutingPref, False)) And (geSource = SourceApplication.ngSourcePN Or geSource = SourceApplication.ngSourceInterface) OrElse CBool(gcODBC.GetPracticePref(PreferenceKeyID.EPMCheckinPref, False)) And (geSource = SourceApplication.ngSourceEHR Or geSource = SourceApplication.ngSourceEDR)
                    If shouldLock Then
                        ProcessPatProc()
                    End If
                End If
                ' No charge is built in EMR-only mode, for holding-tank charges, or once an
                ' earlier step has set failure. The code tables are refreshed immediately before
                ' each ProcessCharge.
                If Not meAppMode = BizModelApplicationMode.ngBizAppModeEMROnly AndAlso
                               Not HoldingTankCharge(True) AndAlso
                               Not meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure Then
                    If Not RefreshODBCMasters() Then
                        gsErrorMessage = gsErrorMessage & _
                            vbNewLine & "Code tables could not be refreshed.  Could not save the EPM charge."
                        ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                        GoTo ProcessEPMEMRProcedureExit
                    End If
                    Call ProcessCharge()
                End If
            Next

            ' meReturn starts as success and may be changed by ProcessPatProc or ProcessCharge
            ' inside the loop. A failure there also stops ProcessCharge on later passes.
            ProcessEPMEMRProcedure = meReturn
        End If


        'Wrap up
ProcessEPMEMRProcedureExit:

        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessEPMEMRProcedure -- In ProcessEPMEMRProcedureError -- gsErrorMessage message is " & gsErrorMessage)
        'The responsibility to return to an appropriate return code before exiting the BM will now be
        'handled by the function that calls the BM - EPM forms for one.
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessEPMEMRProcedure -- Bottom of Procedure - Return Value is " & CStr(meReturn))
        gcMisc.WriteToDebugLogFile("--------------------------------------------------------------------")

        ' This cleanup runs on every exit, including after errors. For PN the objects are only
        ' dereferenced; every other source has Destroy called on them first.
        mcPatProc = Nothing
        mcException = Nothing
        ' Restores the silent mode switched on for Optik at the top.
        If geSource = SourceApplication.ngSourceOptik Then
            gcMisc.SilentMode = False
        End If
        If Not mcCharge Is Nothing Then
            If Not geSource = SourceApplication.ngSourcePN Then
                mcCharge.Destroy()
            End If
            mcCharge = Nothing
        End If

        If Not mcCharges Is Nothing Then
            If Not geSource = SourceApplication.ngSourcePN Then
                mcCharges.Destroy()
            End If
            mcCharges = Nothing
        End If

        If Not mcPatient Is Nothing Then
            If Not geSource = SourceApplication.ngSourcePN Then
                mcPatient.Destroy()
            End If
            mcPatient = Nothing
        End If

        If Not mcEncounter Is Nothing Then
            If Not geSource = SourceApplication.ngSourcePN Then
                mcEncounter.Destroy()
            End If
            mcEncounter = Nothing
        End If

        mcDBPatProc = Nothing
        mcEMRPatProcSQL = Nothing
        msUniqID = Nothing
        ' Stops the normal path from falling into the error handler.
        Exit Function

ProcessEPMEMRProcedureError:

        ' Any runtime error in the method lands here because of the On Error at the top.
        ProcessEPMEMRProcedure = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure

        gcMisc.MMErrorMsg(Err, CStr(TypeName(Me)), "ProcessEPMEMRProcedure")

        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & _
            ":  " & TypeName(Me) & ".ProcessEPMEMRProcedure"

        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::ProcessEPMEMRProcedure -- In ProcessEPMEMRProcedureError -- Error message is " & Err.Description)
        gcMisc.ShowMessageBox(gsErrorMessage, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
        ' Jumps back so cleanup still runs. The return value stays failure, while the exit log
        ' line reports meReturn.
        GoTo ProcessEPMEMRProcedureExit

    End Function

    ''' <summary>
    ''' Sets the EventSource attribute for the Advanced Auditing library, and it's associated event properties
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetAdvancedAuditingContext()
        ' Report, None and PN set no context. Any source not listed is audited as EHR.
        Select Case geSource
            Case SourceApplication.ngSourceEHR
                AuditLog.SetContext("EHR", _
                                    gcMisc.EnterpriseID, _
                                    gcMisc.PracticeID, _
                                    gcSecurity.UserID, _
                                    gcSecurity.LoginID)
            Case SourceApplication.ngSourceOptik
                AuditLog.SetContext("Optik", _
                                    gcMisc.EnterpriseID, _
                                    gcMisc.PracticeID, _
                                    gcSecurity.UserID, _
                                    gcSecurity.LoginID)
            Case SourceApplication.ngSourceInterface
                AuditLog.SetContext("Interface", _
                                    gcMisc.EnterpriseID, _
                                    gcMisc.PracticeID, _
                                    gcSecurity.UserID, _
                                    gcSecurity.LoginID)
            Case SourceApplication.ngSourceEDR
                AuditLog.SetContext("EDR", _
                                    gcMisc.EnterpriseID, _
                                    gcMisc.PracticeID, _
                                    gcSecurity.UserID, _
                                    gcSecurity.LoginID)
            Case SourceApplication.ngSourceReport ' This is no longer used
            Case SourceApplication.ngSourceNone
            Case SourceApplication.ngSourcePN
            Case Else
                ' If none of the others are handled, write EHR anyway
                AuditLog.SetContext("EHR", _
                                    gcMisc.EnterpriseID, _
                                    gcMisc.PracticeID, _
                                    gcSecurity.UserID, _
                                    gcSecurity.LoginID)
        End Select
    End Sub

    ''' <summary>
    ''' Returns True only after the charge loads and Void succeeds. Every other path, including the
    ''' error handler, leaves the default False.
    ''' </summary>
    Private Function VoidCharge() As Boolean
        On Error GoTo ProcessVoidChargeError
        Dim transTSTypeArray() As MITAREXTransTSType

        ' Comparing a String to Nothing in VB is also true for an empty string, so empty IDs are
        ' rejected here too.
        If msChargeID = Nothing Then
            gsErrorMessage = gsErrorMessage & _
                vbNewLine & "A valid charge id was not passed into the MITAREXBizModel."
            Exit Function
        ElseIf msEncID = Nothing Then
            gsErrorMessage = gsErrorMessage & _
                vbNewLine & "A valid encounter id was not passed into the MITAREXBizModel."
            Exit Function
        End If

        'Load the charge object with the passed in charge ID.
        If LoadChargeObject(msEncID, msChargeID) Then
            'It is expected that the passed in charge ID will be a valid charge ID
            'and that correctly formed void charges and associated reversal charges
            'will be generated.

            If Not mcCharge.Void(mbPrompt, True, transTSTypeArray, False) Then
                Exit Function
            End If
        Else
            Exit Function
        End If

        Return True

ProcessVoidChargeError:
        gcMisc.MMErrorMsg(Err, CStr(TypeName(Me)), "VoidCharge")
        gsErrorMessage = gsErrorMessage & _
            vbNewLine & Err.Description & _
            ":  " & TypeName(Me) & ".VoidCharge"
        Exit Function

    End Function

    ''' <summary>
    ''' Converts the string object to null if it is empty String.  
    ''' This is needed to store the database value as nothing in the ODBC Transaction table. 
    ''' This also coverts the string object (i.e. GUID object) to a nullable GUID type.
    ''' </summary>
    ''' <param name="sValue"></param>
    ''' <returns>The nullable GUID</returns>
    ''' <remarks></remarks>
    Private Function ToNullableGuid(ByVal sValue As String) As Nullable(Of System.Guid)
        Dim result As Nullable(Of System.Guid) = Nothing

        If (Not String.IsNullOrEmpty(sValue)) Then
            Dim tempGuid As New System.Guid()
            ' A non-empty string that fails to parse still returns a value, not Nothing. Only null
            ' or empty input gives Nothing.
            System.Guid.TryParse(sValue, tempGuid)
            result = tempGuid
        End If
        Return result
    End Function

    ''' <summary>
    ''' ToNullableDate - Converts the string input to a nullable date.  If the string value is empty, it converts it to null.
    ''' This is needed to store the database value as nothing in the ODBC Transaction table.
    ''' </summary>
    ''' <param name="sValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ToNullableDate(ByVal sValue As String) As Nullable(Of DateTime)
        Dim result As Nullable(Of DateTime) = Nothing

        If (Not String.IsNullOrEmpty(sValue)) Then
            Dim tempDateTime As New DateTime()
            ' As with ToNullableGuid, unparseable non-empty input returns the default DateTime
            ' rather than Nothing. TryParse uses the current culture.
            DateTime.TryParse(sValue, tempDateTime)
            result = tempDateTime
        End If
        Return result

    End Function

    Public Function TaxRateByEncounter(ByVal practiceId As String, ByVal encounterID As System.Guid) As Boolean
        'This method is exposed for the web front-end. 
        Try
            ' Errors are logged, and ReRaiseError in Finally runs whether or not an exception
            ' occurred.
            BizTaxRateByEncounter(practiceId, encounterID)
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, CStr(TypeName(Me)), "TaxRate(GalraNo.Epm.Components.BusinessModel.MITAREXEncounter)")
        Finally
            gcMisc.ReRaiseError()
        End Try
    End Function

    Public Function TaxRateByInvoice(ByVal practiceId As String, ByVal invoiceID As System.Guid) As Boolean
        'This method is exposed for the web front-end.
        Try
            ' Same error handling as TaxRateByEncounter.
            BizTaxRateByInvoice(practiceId, invoiceID)
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, CStr(TypeName(Me)), "TaxRateInvoice")
        Finally
            gcMisc.ReRaiseError()
        End Try
    End Function

    Private Sub ReOrderChargeTaxSeq(ByVal sChargeId As String, ByVal iTaxCount As Short, ByVal iParentChargeSeq As Short, ByVal sEncID As String)
        'Update the sequence of the charges after the EMR modified charge sequence + the number of taxes
        Dim odbcData As New MITAREXTransType
        Dim iSeq As Short
        Dim iRow As Integer
        Dim iCount As Long
        Dim saChargeIDs(,) As String = New String(0, 0) {}
        ' Single quotes are doubled because the IDs are pasted straight into SQL string literals.
        Dim sSafeEncID As String = Replace(sEncID, "'", "''")
        Dim sSafeChargeId As String = Replace(sChargeId, "'", "''")

        ' Example: parent at seq 3 with iTaxCount 2. Other charges at 4 and 5 move to 6 and 7,
        ' then the two taxes take 4 and 5. The shift must run first so the taxes land in a free
        ' range.
        With odbcData
            .Init()
            .Trans = "UPDATE"
            .Table = "charges"
            .VarColumns = "seq_nbr"
            ' SQL AND binds tighter than OR, so the excluded set is the charge itself on this
            ' encounter plus every tax linked to it. Only the remaining charges after the parent's
            ' sequence are shifted.
            .Where = "from charges c1 where source_id = '" & sSafeEncID & "' and charge_id not in(select charge_id from charges c2 where source_id ='" & sSafeEncID & "' and charge_id = '" & sSafeChargeId & "' or parent_tax_link_id = '" & sSafeChargeId & "')and seq_nbr > " & iParentChargeSeq & " "
            .Vars(1) = "(c1.seq_nbr + " & iTaxCount & ")"
            .VarFormat(1) = TransTypeFormat.ngLongType
        End With
        iSeq = gcMisc.Process(gcODBC.DBTransSingle(Nothing, odbcData, Nothing))

        'Update the sequence of the taxes
        With odbcData
            .Init()
            .Trans = "SELECT"
            .Table = "charges c"
            .Columns = "charge_id"
            .Where = " where c.parent_tax_link_id ='" & sSafeChargeId & "'"
            .OrderBy = "order by c.seq_nbr"
        End With

        iSeq = gcMisc.Process(gcODBC.DBLoadArray(odbcData, saChargeIDs, iRow, iCount))

        If iCount > 0 Then
            ' Taxes are renumbered in their current seq_nbr order, so their relative order is
            ' kept. DBLoadArray rows are read from index 1, with charge_id in the first column.
            For iRow = 1 To iCount
                With odbcData
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "charges"
                    .VarColumns = "seq_nbr"
                    .Where = "where charge_id = '" & Replace(saChargeIDs(1, iRow), "'", "''") & "'"
                    .Vars(1) = iParentChargeSeq + iRow
                    .VarFormat(1) = TransTypeFormat.ngLongType
                End With
                iSeq = gcMisc.Process(gcODBC.DBTransSingle(Nothing, odbcData, Nothing))
            Next
        End If
        'Finally dispose of the class object.
        odbcData = Nothing
    End Sub

End Class
