' Turns a fired task action into task work for a practice. ProcessERATaskAction loads the task
' type action rows configured for the action and validates each row against the caller's
' parameters. For rows that pass, it calls stored procedures to add, auto-work or auto-complete
' tasks, and for some actions it records the result in the shared fields mbTaskUpdateSuccess and
' msTaskID. GetReasonCodeDesc reads a transaction's type 'D' reason code link as a library and
' code pair. SendOnlineFormSet first asks IsPersonEnrolledInGaldaRel, then uses GetTemplateSetIds
' to find the template sets to export through a portal services object created by type name.
' Queries and procedure calls are built in MITAREXTransType or MITAREXTransTSType objects and run
' through gcODBC, and result sets arrive as (column, row) string arrays indexed from 1.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Tasks.Misc
Imports GalraNo.GaldaRel


Partial Public Class MITAREXTaskAction

    ''' <summary>
    ''' Callers pass up to three source IDs for the record, the action that fired and up to eight
    ''' basis parameters; sParm2 is read as a location ID when sParm7 is "4". The parameters are
    ''' ByVal, so the remapping inside the loop never reaches the caller, and results come back only
    ''' through mbTaskUpdateSuccess and msTaskID.
    ''' </summary>
    Private Sub ProcessERATaskAction(ByVal sSourceID1 As String, ByVal sSourceID2 As String, ByVal sSourceID3 As String, ByVal eTaskActionID As TaskActions, ByVal sPracticeID As String, Optional ByVal sParm1 As String = Nothing, Optional ByVal sParm2 As String = Nothing, Optional ByVal sParm3 As String = Nothing, Optional ByVal sParm4 As String = Nothing, Optional ByVal sParm5 As String = Nothing, Optional ByVal sParm6 As String = Nothing, Optional ByVal sParm7 As String = Nothing, Optional ByVal sParm8 As String = Nothing, Optional ByVal sSourceNbr As String = Nothing, Optional ByVal AltParm1 As String = Nothing, Optional ByVal sAttachmentType As String = Nothing, Optional ByVal sAttachmentID As String = Nothing, Optional ByVal sRsnCodeRespPayer As String = Nothing, Optional bCheckTaskCreation As Boolean = False)

        Dim iI As Short
        Dim iEnt As Short
        Dim sSource1ID_Save As String
        Dim sSource2ID_Save As String
        Dim sSource3ID_Save As String
        Dim sAutoCreate As String
        Dim sParm1_Save As String
        Dim sParm2_Save As String
        Dim sParm3_Save As String
        Dim sParm4_Save As String
        Dim sParm5_Save As String
        Dim sParm6_Save As String
        Dim sParm7_Save As String
        Dim sParm8_Save As String
        ' Filled by DBLoadArray as (column, row), both starting at 1, with columns in the order
        ' listed in .Columns below.
        Dim asTaskAction(,) As String
        Dim nCount As Short
        Dim lCount As Integer
        Dim bl_ValidateParms As Boolean
        Dim lTT As New MITAREXTransType
        ' Each stored procedure call uses a freshly built array whose only used element is index
        ' 1.
        Dim lTa() As MITAREXTransTSType


        sSource1ID_Save = String.Empty
        sSource2ID_Save = String.Empty
        sSource3ID_Save = String.Empty
        sAutoCreate = String.Empty
        sParm1_Save = String.Empty
        sParm2_Save = String.Empty
        sParm3_Save = String.Empty
        sParm4_Save = String.Empty
        sParm5_Save = String.Empty
        sParm6_Save = String.Empty
        sParm7_Save = String.Empty
        sParm8_Save = String.Empty
        asTaskAction = Nothing
        ' Reset first so a caller reading it afterwards sees only this call's outcome; it becomes
        ' True only after an add for one of the actions listed further down.
        mbTaskUpdateSuccess = False

        With lTT
            .Init()
            .Trans = "select"

            ' When sParm7 is "4", approval profiles are matched through approval_profile_xref on
            ' the location in sParm2; otherwise they are matched through the account profile in
            ' practice_tasks. Both branches return the same thirteen columns in the same order, so
            ' the index-based reads below work for either.
            If sParm7 = "4" Then

                .Table = "task_type_action tta, task_type_action_members ttam, approval_profile_xref apx, approval_profile_mstr apm "
                .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, completion_reason, task_type_action_parm1, task_type_action_parm2, task_type_action_parm4, task_type_action_parm5, task_type_action_parm6, task_type_action_parm7, task_type_action_parm3, task_type_action_parm8  "
                .Where = "where tta.task_action_id = " & CStr(eTaskActionID) & " and tta.task_type_action_id = ttam.task_type_action_id and ttam.practice_id = '" & Replace(sPracticeID, "'", "''") & "' and apm.practice_id = ttam.practice_id and apm.approval_profile_id = ttam.approval_profile_id and apm.delete_ind = 'N' and apx.approval_profile_id = apm.approval_profile_id and apx.location_id = '" & Replace(sParm2, "'", "''") & "' "
                ' Columns 6 to 9 are task_type_action_parm1, parm2, parm4 and parm5, loaded with
                ' integer formatting; they are the values ValidateParms compares, together with
                ' column 12.
                .FormatCol(6) = TransTypeFormat.FC_INTEGER
                .FormatCol(7) = TransTypeFormat.FC_INTEGER
                .FormatCol(8) = TransTypeFormat.FC_INTEGER
                .FormatCol(9) = TransTypeFormat.FC_INTEGER
            Else
                .Table = "task_type_action tta, task_type_action_members ttam, practice_tasks pt, approval_profile_mstr apm "
                .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, completion_reason, task_type_action_parm1, task_type_action_parm2, task_type_action_parm4, task_type_action_parm5, task_type_action_parm6, task_type_action_parm7, task_type_action_parm3, task_type_action_parm8 "
                .Where = "where tta.task_action_id = " & CStr(eTaskActionID) & " and tta.task_type_action_id = ttam.task_type_action_id and ttam.practice_id = '" & Replace(sPracticeID, "'", "''") & "' and apm.practice_id = ttam.practice_id and apm.approval_profile_id = pt.account_profile_id and apm.practice_id = pt.practice_id  and apm.delete_ind = 'N' "
                .FormatCol(6) = TransTypeFormat.FC_INTEGER
                .FormatCol(7) = TransTypeFormat.FC_INTEGER
                .FormatCol(8) = TransTypeFormat.FC_INTEGER
                .FormatCol(9) = TransTypeFormat.FC_INTEGER
            End If

            ' Captured before the loop because sParm5 is overwritten inside it, so every row's
            ' validation still sees the caller's fifth parameter.
            sAutoCreate = sParm5

            ' Descending action type puts completion rows (type 2) ahead of add rows (type 1), so
            ' for one action any completion runs before a new task is added.
            .OrderBy = "order by tta.action_type desc"
        End With

        iEnt = gcMisc.Process(gcODBC.DBLoadArray(lTT, asTaskAction, nCount, lCount, Nothing))

        ' No configured rows for this action and practice means there is nothing to do, and
        ' mbTaskUpdateSuccess stays False.
        If lCount = 0 Then
            Exit Sub
        End If

        For iI = 1 To lCount
            ' The source IDs are copied here and written back at the bottom of each iteration that
            ' gets that far.
            sSource1ID_Save = sSourceID1
            sSource2ID_Save = sSourceID2
            sSource3ID_Save = sSourceID3
            'cache data 

            'Hiding check on actionable task types
            Dim hiddenTaskTypeBln As Boolean
            ' Column 3 is the task type ID. Rows whose type CheckIfHiddenTaskType flags are
            ' skipped before any parameter is touched, so they need no restore.
            hiddenTaskTypeBln = CheckIfHiddenTaskType(asTaskAction(3, iI))

            If hiddenTaskTypeBln Then
                Continue For 'returns control to the top of the loop
            End If


            ' Pairs sParm1 with column 6, sParm2 with column 7, sParm3 with column 8 and sParm4
            ' with column 9, plus the saved auto-create value with column 12. Only rows that pass
            ' lead to stored procedure calls.
            bl_ValidateParms = ValidateParms(eTaskActionID, sParm1, asTaskAction(6, iI), sParm2, asTaskAction(7, iI), sParm3, asTaskAction(8, iI), sParm4, asTaskAction(9, iI), sAutoCreate, asTaskAction(12, iI))


            If bl_ValidateParms = True Then
                ' The caller's values are saved before the remap below so they can be put back for
                ' the approval amount actions.
                sParm1_Save = sParm1
                sParm2_Save = sParm2
                sParm3_Save = sParm3
                sParm4_Save = sParm4
                sParm5_Save = sParm5
                sParm6_Save = sParm6
                sParm7_Save = sParm7
                sParm8_Save = sParm8
                'cache end 

                sParm8 = sParm1
                ' The caller's first parameter moves into sParm8 before it is replaced, so it
                ' reaches ng_add_task as pi_BasisParm8. Basis parms 1 and 2 come from columns 6
                ' and 7, parm 3 from column 13 (task_type_action_parm8), and parms 4 to 6 from
                ' columns 9 to 11; sParm7 keeps the caller's value. Example: a caller sParm1 of
                ' "500" with column 6 set to "100" sends BasisParm1 "100" and BasisParm8 "500".
                sParm1 = asTaskAction(6, iI)
                sParm2 = asTaskAction(7, iI)
                sParm3 = asTaskAction(13, iI)
                sParm4 = asTaskAction(9, iI)
                sParm5 = asTaskAction(10, iI)
                sParm6 = asTaskAction(11, iI)

                ' Column 1 is the action type. Type 1 adds a task and then tries auto-work, and
                ' type 2 completes tasks. Any other value leaves the method at once, skipping the
                ' remaining rows and the parameter restore.
                Select Case Trim$(asTaskAction(1, iI))
                    Case 1
                        ' Resized and rebuilt before each procedure so no parameters from the
                        ' previous call remain; element 0 is never used.
                        ReDim lTa(1)

                        lTa(1) = New MITAREXTransTSType

                        With lTa(1).Procedure
                            .Init()
                            ' Asks the database whether a task may be added for this source and
                            ' task type; the answer comes back in the output parameter po_Count.
                            .ProcedureName = "ng_allow_add_task"
                            .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.FC_CHAR)
                            .AddParmVar("pi_PracticeID", sPracticeID, TransTypeFormat.FC_CHAR)
                            .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.FC_VARCHAR)
                            .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.FC_VARCHAR)
                            .AddParmVar("pi_Source3ID", sSourceID3, TransTypeFormat.FC_VARCHAR)
                            .AddParmVar("pi_SourceType", Trim$(asTaskAction(2, iI)), TransTypeFormat.FC_CHAR)
                            .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.FC_VARCHAR)
                            .AddParmVar("pi_TaskTypeID", Trim$(asTaskAction(3, iI)), TransTypeFormat.FC_CHAR)
                        End With

                        iEnt = gcMisc.Process(gcODBC.DBExecManyTS(lTa, False, False))

                        nCount = lTa(1).Procedure.Parm("po_Count").ParmValue

                        ' The add runs only when the check returns zero.
                        If nCount = 0 Then
                            ReDim lTa(1)

                            lTa(1) = New MITAREXTransTSType

                            With lTa(1).Procedure
                                .Init()
                                .ProcedureName = "ng_add_task"
                                .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_PracticeID", sPracticeID, TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_Source3ID", sSourceID3, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_SourceType", Trim$(asTaskAction(2, iI)), TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_TaskTypeID", Trim$(asTaskAction(3, iI)), TransTypeFormat.FC_CHAR)
                                ' Column 4 ties the new task to the configured member row that
                                ' produced it.
                                .AddParmVar("pi_TaskTypeActionMemID", Trim$(asTaskAction(4, iI)), TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_TaskActionID", eTaskActionID, TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_BasisParm1", sParm1, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_BasisParm2", sParm2, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_BasisParm3", sParm3, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_BasisParm4", sParm4, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_BasisParm5", sParm5, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_BasisParm6", sParm6, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_BasisParm7", sParm7, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_BasisParm8", sParm8, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_TaskOrigin", mcTaskMisc.TaskOriginSystem, TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_CreatedBy", gcMisc.User, TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_AttachmentID", sAttachmentID, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_AttachmentType", sAttachmentType, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_RsnCodeRespPayer", sRsnCodeRespPayer, TransTypeFormat.FC_VARCHAR)
                            End With

                            iEnt = gcMisc.Process(gcODBC.DBExecManyTS(lTa, False, False))
                            ' Only these actions report the new task back, setting the success
                            ' flag and taking the ID from output parameter pio_TaskID. Other
                            ' actions add the task without touching either field. When several
                            ' rows add tasks, msTaskID ends with the last one.
                            If eTaskActionID = TaskActions.mmBadFFAddressData Or eTaskActionID = TaskActions.mmAgentType Or eTaskActionID = TaskActions.mmWaitlistBookedAppt Or eTaskActionID = TaskActions.mmWaitlistOpenSlot Or eTaskActionID = TaskActions.mmWaitlistCompleted Or eTaskActionID = TaskActions.mmWaitlistModifiedDeleted Or eTaskActionID = TaskActions.mmApprovalAdjAmt Or eTaskActionID = TaskActions.mmApprovalRefundAmt Or eTaskActionID = TaskActions.mmApprovalPayAmt Or eTaskActionID = TaskActions.mmApprovalEncVoid Or eTaskActionID = TaskActions.mmApprovalEncChangesServDates Or eTaskActionID = TaskActions.mmApprovalEncChangesLoc Or eTaskActionID = TaskActions.mmApprovalEncChangesPrimPayer Then
                                mbTaskUpdateSuccess = True
                                msTaskID = lTa(1).Procedure.Parm("pio_TaskID").ParmValue
                            End If

                        End If

                        ' Auto-work is checked for every type 1 row that passed validation,
                        ' whether or not a task was just added.
                        ReDim lTa(1)

                        lTa(1) = New MITAREXTransTSType

                        With lTa(1).Procedure
                            .Init()
                            .ProcedureName = "ng_allow_auto_work_task"
                            .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.FC_CHAR)
                            .AddParmVar("pi_PracticeID", sPracticeID, TransTypeFormat.FC_CHAR)
                            .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.FC_VARCHAR)
                            .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.FC_VARCHAR)
                            ' Unlike the add calls, both auto-work calls pass an empty Source3 ID
                            ' while still sending sSourceID3 as the Source3 type.
                            .AddParmVar("pi_Source3ID", String.Empty, TransTypeFormat.FC_VARCHAR)
                            .AddParmVar("pi_SourceType", Trim$(asTaskAction(2, iI)), TransTypeFormat.FC_CHAR)
                            .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.FC_VARCHAR)
                            .AddParmVar("pi_TaskTypeID", Trim$(asTaskAction(3, iI)), TransTypeFormat.FC_CHAR)
                        End With

                        iEnt = gcMisc.Process(gcODBC.DBExecManyTS(lTa, False, False))

                        ' A positive worker ID from the check selects the auto worker; zero or
                        ' below skips the auto-work call.
                        Dim sAutoWorker As Short = lTa(1).Procedure.Parm("po_AutoWorkerID").ParmValue

                        If sAutoWorker > 0 Then

                            ReDim lTa(1)

                            lTa(1) = New MITAREXTransTSType


                            With lTa(1).Procedure
                                .Init()
                                .ProcedureName = "ng_auto_work_task"
                                .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_PracticeID", sPracticeID, TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_Source3ID", String.Empty, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_SourceType", Trim$(asTaskAction(2, iI)), TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_TaskTypeID", Trim$(asTaskAction(3, iI)), TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_AutoWorkerID", sAutoWorker, TransTypeFormat.FC_CHAR)
                            End With


                            iEnt = gcMisc.Process(gcODBC.DBExecManyTS(lTa, False, False))

                        End If

                    Case 2
                        ReDim lTa(1)

                        lTa(1) = New MITAREXTransTSType

                        With lTa(1).Procedure
                            .Init()
                            ' Type 2 rows first ask whether matching tasks may be completed for
                            ' this source and task type.
                            .ProcedureName = "ng_allow_complete_task"
                            .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.FC_CHAR)
                            .AddParmVar("pi_PracticeID", sPracticeID, TransTypeFormat.FC_CHAR)
                            .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.FC_VARCHAR)
                            .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.FC_VARCHAR)
                            .AddParmVar("pi_Source3ID", sSourceID3, TransTypeFormat.FC_VARCHAR)
                            .AddParmVar("pi_SourceType", Trim$(asTaskAction(2, iI)), TransTypeFormat.FC_CHAR)
                            .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.FC_VARCHAR)
                            .AddParmVar("pi_TaskTypeID", Trim$(asTaskAction(3, iI)), TransTypeFormat.FC_CHAR)
                        End With

                        iEnt = gcMisc.Process(gcODBC.DBExecManyTS(lTa, False, False))

                        nCount = lTa(1).Procedure.Parm("po_Count").ParmValue

                        ' Completion runs only when the check reports a count above zero, and it
                        ' closes tasks with the row's completion reason from column 5.
                        If nCount > 0 Then
                            ReDim lTa(1)

                            lTa(1) = New MITAREXTransTSType

                            With lTa(1).Procedure
                                .Init()
                                .ProcedureName = "ng_auto_complete_task"
                                .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_PracticeID", sPracticeID, TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_Source3ID", sSourceID3, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_SourceType", Trim$(asTaskAction(2, iI)), TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.FC_VARCHAR)
                                .AddParmVar("pi_TaskTypeID", Trim$(asTaskAction(3, iI)), TransTypeFormat.FC_CHAR)
                                .AddParmVar("pi_Reason", Trim$(asTaskAction(5, iI)), TransTypeFormat.FC_VARCHAR)
                            End With

                            iEnt = gcMisc.Process(gcODBC.DBExecManyTS(lTa, False, False))

                        End If

                    Case Else
                        GoTo ExitProcedure
                End Select


            End If
            'cache variables

            sSourceID1 = sSource1ID_Save
            sSourceID2 = sSource2ID_Save
            sSourceID3 = sSource3ID_Save

            ' The caller's parameters are put back only for the adjust and pay approval actions,
            ' and only once a caller value was saved (sParm1_Save non-empty). The next row is then
            ' validated against the caller's values. For any other action, the remapped values
            ' from a passing row remain, and ValidateParms compares those on the following rows.
            If ((eTaskActionID = TaskActions.mmApprovalAdjAmt Or eTaskActionID = TaskActions.mmApprovalPayAmt) AndAlso sParm1_Save.Length > 0) Then
                sParm1 = sParm1_Save
                sParm2 = sParm2_Save
                sParm3 = sParm3_Save
                sParm4 = sParm4_Save
                sParm5 = sParm5_Save
                sParm6 = sParm6_Save
                sParm7 = sParm7_Save
                sParm8 = sParm8_Save
            End If
        Next

        lTT = Nothing

' Reached either by finishing the loop or directly from an unknown action type.
ExitProcedure:

    End Sub

    ''' <summary>
    ''' Returns "library_id,reason_code_id" from the transaction's reason code links of type 'D',
    ''' optionally narrowed to one charge.
    ''' </summary>
    Private Function GetReasonCodeDesc(sTransID As String, Optional sChargeId As String = Nothing) As String

        Dim i As Integer
        Dim asReasonCode(,) As String
        Dim nCount As Short
        Dim lCount As Integer
        Dim lTT As New MITAREXTransType


        ' VB string equality treats Nothing as empty, so a missing transaction ID also returns an
        ' empty string without running a query.
        If sTransID = String.Empty Then
            GetReasonCodeDesc = String.Empty
            Exit Function
        End If

        GetReasonCodeDesc = String.Empty
        asReasonCode = Nothing

        ' Likewise, an empty charge ID counts as none and selects the transaction-wide query.
        If sChargeId = Nothing Then

            With lTT
                .Init()
                .Trans = "Select"
                .Table = "reason_code_links "
                .Columns = "library_id,reason_code_id"
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' and trans_id = '" & Replace(sTransID, "'", "''") & "' AND reason_code_type = 'D'"
            End With


            gcMisc.Process(gcODBC.DBLoadArray(lTT, asReasonCode, nCount, lCount, Nothing))

        Else

            With lTT
                .Init()
                .Trans = "Select"
                .Table = "reason_code_links "
                .Columns = "library_id,reason_code_id"
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' and trans_id = '" & Replace(sTransID, "'", "''") & "' AND charge_id = '" & Replace(sChargeId, "'", "''") & "' AND reason_code_type = 'D'"
            End With


            gcMisc.Process(gcODBC.DBLoadArray(lTT, asReasonCode, nCount, lCount, Nothing))
        End If

        If lCount > 0 Then

            ' Each row overwrites the result, so rows (L1, R1) and (L2, R2) give "L2,R2"; with no
            ' rows the result stays empty.
            For i = 1 To lCount
                GetReasonCodeDesc = Trim$(asReasonCode(1, i)) & "," & Trim$(asReasonCode(2, i))
            Next

        End If

        asReasonCode = Nothing
        lTT = Nothing

    End Function

   
    ''' <summary>
    ''' Exports each template set configured for the auto worker and task type to the person, but
    ''' only when the person is enrolled. Nothing is returned and no failure is reported to the
    ''' caller.
    ''' </summary>
    Private Sub SendOnlineFormSet(ByVal sPersonID As String, ByVal sAutoWorkerID As Short, ByVal sTaskTypeID As String)
        Try

            Dim isEnrolledInGaldaRel As Boolean = Me.IsPersonEnrolledInGaldaRel(sPersonID)
            If isEnrolledInGaldaRel Then
                ' GaldaRelServices is the portal's NextMDServices (part 011, GalraNo.NextMD.UI), whose project builds on
                ' this one (011 > 095 > 001 > 113 > 211): it is made from its assembly by name, as the report designer (010) does.
                Dim [nexT] As Object = Activator.CreateInstance(Type.GetType("GalraNo.NextMD.NextMDServices, GalraNo.NextMD.UI", True))
                ' Late binding through Object lets SetSession and ExportTemplate be called without
                ' a compile-time reference. GetType with True throws if the type cannot be loaded,
                ' and the Catch below absorbs that.
                [nexT].SetSession(gcMisc.User, gcMisc.EnterpriseID, gcMisc.PracticeID)

                ' The configured value is a semicolon-separated list: for "A; ;B" the blank entry
                ' is skipped and "A" and "B" are exported trimmed. If no row is configured, the
                ' result is Nothing, Split throws, and the Catch ends the method with nothing
                ' exported.
                Dim templateSetId As String = GetTemplateSetIds(sAutoWorkerID, sTaskTypeID)
                Dim sTemplateArray As String() = templateSetId.Split(";"c)

                For Each templateSet As String In sTemplateArray
                    If Not Trim(templateSet) = "" Then
                        [nexT].ExportTemplate(sPersonID, Trim(templateSet))
                    End If
                Next
            End If

        Catch ex As Exception
        End Try

    End Sub

   
    ''' <summary>
    ''' Reads task_type_auto_worker_parm1 from the first matching member row for the current
    ''' practice, auto worker and task type; returns Nothing when no row matches.
    ''' </summary>
    Private Function GetTemplateSetIds(ByVal sAutoWorkerID As Short, ByVal sTaskTypeID As String) As String
        Dim i As Short
        Dim nCount As Short
        ' A runtime error is reported through gcMisc.MMErrorMsg, and the function then returns
        ' whatever had been set before it.
        On Error GoTo CheckERR

        Dim asUploads(,) As String = Nothing
        Dim lTT As New MITAREXTransType

        With lTT
            .Init()
            .Trans = "SELECT"
            .Table = "task_type_auto_worker_mbrs"
            .Columns = "task_type_auto_worker_parm1"
            .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' AND task_type_auto_worker_id = '" & sAutoWorkerID & "' AND  task_type_id = '" & Replace(sTaskTypeID, "'", "''") & "'"
        End With

        ' Argument order differs from the other queries here: i takes the column-count slot and
        ' nCount the row-count slot, so nCount is what the test below checks.
        gcMisc.Process(gcODBC.DBLoadArray(lTT, asUploads, i, nCount, Nothing))

        If nCount > 0 Then
            ' Only the first row is used, even if several match.
            GetTemplateSetIds = asUploads(1, 1)
        End If

CheckERR_Exit:

        lTT = Nothing

        Exit Function

CheckERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetTemplateSetIds")
        GoTo CheckERR_Exit
    End Function


    ''' <summary>
    ''' True only when the person has an enrollment with status 3 whose portal practice maps to the
    ''' current practice through brilelix_practices.
    ''' </summary>
    Private Function IsPersonEnrolledInGaldaRel(ByVal sPersonID As String) As Boolean
        Dim lReturn As Integer
        Dim lTT As New MITAREXTransType
        Dim lCount As Long
        Dim asArray(,) As String
        Dim nRet As Integer

        asArray = Nothing

        Try
            IsPersonEnrolledInGaldaRel = False

            ' A Nothing or empty ID returns False without a query, since = treats the two alike.
            If sPersonID = Nothing Then
                Exit Function
            End If

            With lTT
                .Init()
                .Trans = "Select"
                ' Only the row count matters, so a constant null column is selected.
                .Columns = "null"
                .Table = "ngweb_enrollments nge, brilelix_practices np"
                .Where = "where  nge.person_id = '" & Replace(sPersonID, "'", "''") & "' and nge.enrollment_status = 3  AND nge.nx_practice_id = np.nx_practice_id AND np.practice_id = '" & gcMisc.PracticeID & "'"
            End With

            nRet = gcMisc.Process(gcODBC.DBLoadArray(lTT, asArray, lReturn, lCount, Nothing))

            If lCount > 0 Then
                IsPersonEnrolledInGaldaRel = True
            End If

        Catch ex As Exception
            ' Any exception counts as not enrolled, so SendOnlineFormSet then exports nothing.
            IsPersonEnrolledInGaldaRel = False
        End Try
    End Function
End Class
