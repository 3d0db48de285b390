' Creates and completes tasks for one event, according to the task actions configured for it.
' ProcessTaskAction picks a join and a column layout for the task action group and loads all
' member rows for the action and practice in one select. For each row that is not hidden and
' passes ValidateParms, it calls stored procedures: action type 1 checks ng_allow_add_task, adds a
' task, then looks for an auto-worker, and action type 2 checks ng_allow_complete_task and
' auto-completes. Source IDs are saved before a row changes them and restored after it, as are the
' basis parameters for the approval amount actions. Results come back through mbTaskUpdateSuccess,
' which is cleared on entry, and msTaskID.
#Region " Imports "
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Tasks.Misc

#End Region

Partial Public Class MITAREXTaskAction

#Region " Procedural Code "

#Region " Task Action Code "

#Region "ProcessTaskAction Code"
    ''*******************************************************************************
    ''Procedure:   ProcessTaskAction Code
    ''Purpose:     Process the task actions
    ''Parameters:  eTaskActionID
    ''Returns:     
    ''*******************************************************************************
    Private Sub ProcessTaskAction( _
       ByVal sSourceID1 As String, _
       ByVal sSourceID2 As String, _
       ByVal sSourceID3 As String, _
       ByVal eTaskActionID As TaskActions, _
       Optional ByVal sParm1 As String = Nothing, _
       Optional ByVal sParm2 As String = Nothing, _
       Optional ByVal sParm3 As String = Nothing, _
       Optional ByVal sParm4 As String = Nothing, _
       Optional ByVal sParm5 As String = Nothing, _
       Optional ByVal sParm6 As String = Nothing, _
       Optional ByVal sParm7 As String = Nothing, _
       Optional ByVal sParm8 As String = Nothing, _
       Optional ByVal sSourceNbr As String = Nothing, _
       Optional ByVal AltParm1 As String = Nothing, _
       Optional ByVal sAttachmentType As String = Nothing, _
       Optional ByVal sAttachmentID As String = Nothing, _
       Optional ByVal sRsnCodeRespPayer As String = Nothing, _
       Optional ByVal bCheckTaskCreation As Boolean = False, _
       Optional ByVal sParm9 As String = Nothing, _
       Optional ByVal sParm10 As String = Nothing, _
       Optional ByVal sRsnCodeDesc As String = Nothing, _
       Optional ByVal sPractice As String = Nothing)
        '******************************************************************************
        'Purpose: process the tasks based on the parameters passed
        'Params:  Refer to the argument list
        '******************************************************************************
        Dim TransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        ' DBLoadArray fills this as (column, row), both counted from 1, and column n is the nth
        ' expression in .Columns. In every branch below, sValidArray(1, r) is action_type, (2, r)
        ' source_type, (3, r) task_type_id, (4, r) the member ID and (5, r) completion_reason for
        ' row r.
        Dim sValidArray(,) As String = Nothing

        ' Holds the result of ValidateParms for the current row; only True lets the row add,
        ' auto-work or complete a task.
        Dim bValid As Boolean
        ' One select command is built per call, and its Table, Columns, Where and column formats
        ' depend on the action group chosen below.
        Dim tSQLCommand As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim iCount As Integer
        ' iSequence walks the result rows from 1 to iCount. iAutoWorkerID receives po_AutoWorkerID
        ' from ng_allow_auto_work_task, and zero or less means no auto-worker runs.
        Dim iSequence, iAutoWorkerID As Short
        ' Receives po_Count from both the allow-add and the allow-complete checks, so it only has
        ' meaning right after each check.
        Dim iRowCount As Short
        Dim iRetVal As Short
        Dim iArrayCount As Short
        Dim sLogText, sActionStatus As String
        ' Copies of the incoming source IDs, taken at the top of each row and written back at its
        ' end, because an account-sourced row may blank sSourceID2 and sSourceID3.
        Dim sSourceID1Save As String = String.Empty
        Dim sSourceID2Save As String = String.Empty
        Dim sSourceID3Save As String = String.Empty

        ' Copies of the basis parameters, filled only for the approval amount actions, which
        ' overwrite sParm1 to sParm9 with configured values on each row.
        Dim sParm1Save As String = String.Empty
        Dim sParm2Save As String = String.Empty
        Dim sParm3Save As String = String.Empty
        Dim sParm4Save As String = String.Empty
        Dim sParm5Save As String = String.Empty
        Dim sParm6Save As String = String.Empty

        Dim sParm7Save As String = String.Empty
        Dim sParm8Save As String = String.Empty
        Dim sParm9Save As String = String.Empty
        sActionStatus = String.Empty
        ' Set from sParm5 only for the approval amount actions and passed to ValidateParms for
        ' each row; for all other actions it stays empty.
        Dim sApprovalAmountType As String = String.Empty
        ' The practice used in every query and procedure call defaults to gcMisc.PracticeID.
        Dim sPractice_ID As String = gcMisc.PracticeID

        ' Cleared on each call, so a caller reads True only when this call added a task for one of
        ' the actions tested after ng_add_task, or when bCheckTaskCreation found that a task could
        ' be added.
        mbTaskUpdateSuccess = False

        ' Any sPractice that is not Nothing replaces the default, an empty string included.
        If Not sPractice Is Nothing Then
            sPractice_ID = sPractice
        End If

        With tSQLCommand
            ' The command is reset and set up as a select. Every branch joins task_type_action to
            ' task_type_action_members on task_type_action_id and keeps only members of the
            ' practice.
            .Init()
            .Trans = "select"

            ' Each action group reads a different join and set of columns, so the configured
            ' parameter values land at different indexes of sValidArray; the per-row remapping
            ' further down depends on these exact positions.
            Select Case eTaskActionID
                Case TaskActions.mmEventScheduled, TaskActions.mmFormTemplatePrinted, TaskActions.mmDocTypeIndexed, TaskActions.mmDocTypeIndexedSigned, _
                TaskActions.mmDocTypeSigned, TaskActions.mmReasonCodeUsedOnPostedPayment, TaskActions.mmReasonCodeUsedOnPostedTranPayment, TaskActions.mmPrivacyReasonChanged, TaskActions.mmFeeTicketDocTypePosted
                    ' Event, form, document, privacy, fee ticket and reason-code actions also join
                    ' the member parameter table and keep only members whose parm_value equals a
                    ' passed value. Columns 8 and 9 are selected as literal nulls.
                    .Table = "task_type_action tta, task_type_action_members ttam, task_typ_act_mbr_parms ttamp"
                    .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id," & _
                       " completion_reason, task_type_action_parm1, parm_value, null, null " 'Select statement action,source,task type,memID,comp reason,parm1,parm2,parm3,parm4
                    ' Replace doubles any single quote in the practice ID so the value stays
                    ' inside its SQL literal; the action ID is inserted as its enum number.
                    .Where = "where tta.task_action_id = " & eTaskActionID & _
                       " and tta.task_type_action_id = ttam.task_type_action_id" & _
                       " and ttam.practice_id = '" & Replace(sPractice_ID, "'", "''") & "'" & _
                       " and ttam.practice_id = ttamp.practice_id" & _
                       " and ttam.task_type_action_member_id = ttamp.task_type_action_member_id"
                    ' The two posted-payment reason-code actions match parm_value against sParm2;
                    ' every other action in this group matches against sParm1.
                    If eTaskActionID = TaskActions.mmReasonCodeUsedOnPostedPayment Or eTaskActionID = TaskActions.mmReasonCodeUsedOnPostedTranPayment Then
                        .Where = .Where & " and parm_value = '" & Replace(sParm2, "'", "''") & "'"
                    Else
                        .Where = .Where & " and parm_value = '" & Replace(sParm1, "'", "''") & "'"
                    End If
                    ' Column 6 is task_type_action_parm1 and is loaded with ForceText; column 7 is
                    ' the matched parm_value.
                    .FormatCol(6) = TransTypeFormat.ForceText
                ' The two CPT4 payment actions select parm1, the matched parm_value and parm3 into
                ' columns 6 to 8. Column 9 holds parm4 for the renewal variant only.
                Case TaskActions.mmCheckPaymentFinancialCPT4, TaskActions.mmCheckPaymentFinRenCPT4

                    ' When GetFinClassPayer returns P for parm1 of this action, parm_value is
                    ' matched against AltParm1; any other result uses the else branch, which
                    ' matches against sParm2. Both branches select the same columns.
                    If GetFinClassPayer(eTaskActionID, "task_type_action_parm1") = "P" Then
                        .Table = "task_type_action tta, task_type_action_members ttam, task_typ_act_mbr_parms ttamp"
                        .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, " & _
                           "completion_reason, task_type_action_parm1, parm_value, task_type_action_parm3, " 'Select statement action,source,task type,memID,comp reason,parm1,parm2,parm3,parm4
                        ' The renewal variant adds parm4 as column 9 with ForceText, and the other
                        ' action selects NULL there, so both layouts have nine columns.
                        If eTaskActionID = TaskActions.mmCheckPaymentFinRenCPT4 Then
                            .Columns = .Columns + "task_type_action_parm4"
                            .FormatCol(9) = TransTypeFormat.ForceText
                        Else
                            .Columns = .Columns + "NULL"
                        End If

                        ' This branch matches on AltParm1, with single quotes doubled.
                        .Where = "where tta.task_action_id = " & eTaskActionID & _
                           " and tta.task_type_action_id = ttam.task_type_action_id" & _
                           " and ttam.practice_id = '" & Replace(sPractice_ID, "'", "''") & "'" & _
                           " and ttam.practice_id = ttamp.practice_id" & _
                           " and ttam.task_type_action_member_id = ttamp.task_type_action_member_id and parm_value = '" & Replace(AltParm1, "'", "''") & "'"
                        ' Columns 6 and 8, parm1 and parm3, get ForceText here.
                        .FormatCol(6) = TransTypeFormat.ForceText
                        .FormatCol(8) = TransTypeFormat.ForceText
                    Else

                        .Table = "task_type_action tta, task_type_action_members ttam, task_typ_act_mbr_parms ttamp"
                        .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, " & _
                           "completion_reason, task_type_action_parm1, parm_value, task_type_action_parm3, " 'Select statement action,source,task type,memID,comp reason,parm1,parm2,parm3,parm4
                        If eTaskActionID = TaskActions.mmCheckPaymentFinRenCPT4 Then
                            .Columns = .Columns + "task_type_action_parm4"
                            .FormatCol(9) = TransTypeFormat.ForceText
                        Else
                            .Columns = .Columns + "NULL"
                        End If

                        ' Same layout as the branch above, but parm_value must equal the caller's
                        ' sParm2.
                        .Where = "where tta.task_action_id = " & eTaskActionID & _
                           " and tta.task_type_action_id = ttam.task_type_action_id" & _
                           " and ttam.practice_id = '" & Replace(sPractice_ID, "'", "''") & "'" & _
                           " and ttam.practice_id = ttamp.practice_id" & _
                           " and ttam.task_type_action_member_id = ttamp.task_type_action_member_id and parm_value = '" & Replace(sParm2, "'", "''") & "'"
                        .FormatCol(6) = TransTypeFormat.ForceText
                        .FormatCol(8) = TransTypeFormat.ForceText
                    End If
                ' The SIM reason action selects parm1 to parm4 into columns 6 to 9, the matched
                ' parm_value into column 10, and NULL into column 11.
                Case TaskActions.mmCheckPaymentReasonSIMFin
                    ' GetFinClassPayer is asked about parm4 here. P matches parm_value against
                    ' AltParm1, and any other result matches it against sParm5.
                    If GetFinClassPayer(eTaskActionID, "task_type_action_parm4") = "P" Then
                        .Table = "task_type_action tta, task_type_action_members ttam, task_typ_act_mbr_parms ttamp"
                        .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, " & _
                           "completion_reason, task_type_action_parm1, task_type_action_parm2, task_type_action_parm3, " & _
                           "task_type_action_parm4, parm_value, NULL" 'Select statement action,source,task type,memID,comp reason,parm1,parm2,parm3,parm4
                        .Where = "where tta.task_action_id = " & eTaskActionID & _
                           " and tta.task_type_action_id = ttam.task_type_action_id" & _
                           " and ttam.practice_id = '" & Replace(sPractice_ID, "'", "''") & "'" & _
                           " and ttam.practice_id = ttamp.practice_id" & _
                           " and ttam.task_type_action_member_id = ttamp.task_type_action_member_id and parm_value = '" & Replace(AltParm1, "'", "''") & "'"
                        ' Only columns 6 to 8 get ForceText in this layout; column 9, parm4, is
                        ' left without a format.
                        .FormatCol(6) = TransTypeFormat.ForceText
                        .FormatCol(7) = TransTypeFormat.ForceText
                        .FormatCol(8) = TransTypeFormat.ForceText
                    Else
                        .Table = "task_type_action tta, task_type_action_members ttam, task_typ_act_mbr_parms ttamp"
                        .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, " & _
                           "completion_reason, task_type_action_parm1, task_type_action_parm2, task_type_action_parm3, " & _
                           "task_type_action_parm4, parm_value, NULL" 'Select statement action,source,task type,memID,comp reason,parm1,parm2,parm3,parm4
                        .Where = "where tta.task_action_id = " & eTaskActionID & _
                           " and tta.task_type_action_id = ttam.task_type_action_id" & _
                           " and ttam.practice_id = '" & Replace(sPractice_ID, "'", "''") & "'" & _
                           " and ttam.practice_id = ttamp.practice_id" & _
                           " and ttam.task_type_action_member_id = ttamp.task_type_action_member_id and parm_value = '" & Replace(sParm5, "'", "''") & "'"
                        .FormatCol(6) = TransTypeFormat.ForceText
                        .FormatCol(7) = TransTypeFormat.ForceText
                        .FormatCol(8) = TransTypeFormat.ForceText
                    End If
                ' The SIM modifier action selects parm1 to parm5 into columns 6 to 10 and the
                ' matched parm_value into column 11.
                Case TaskActions.mmCheckPaymentReasonSIMModFin
                    ' Here GetFinClassPayer checks parm5. P matches parm_value against AltParm1,
                    ' and any other result matches it against sParm6.
                    If GetFinClassPayer(eTaskActionID, "task_type_action_parm5") = "P" Then
                        .Table = "task_type_action tta, task_type_action_members ttam, task_typ_act_mbr_parms ttamp"
                        .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, " & _
                           "completion_reason, task_type_action_parm1, task_type_action_parm2, task_type_action_parm3, " & _
                           "task_type_action_parm4, task_type_action_parm5, parm_value" 'Select statement action,source,task type,memID,comp reason,parm1,parm2,parm3,parm4
                        .Where = "where tta.task_action_id = " & eTaskActionID & _
                           " and tta.task_type_action_id = ttam.task_type_action_id" & _
                           " and ttam.practice_id = '" & Replace(sPractice_ID, "'", "''") & "'" & _
                           " and ttam.practice_id = ttamp.practice_id" & _
                           " and ttam.task_type_action_member_id = ttamp.task_type_action_member_id and parm_value = '" & Replace(AltParm1, "'", "''") & "'"
                        .FormatCol(6) = TransTypeFormat.ForceText
                        .FormatCol(7) = TransTypeFormat.ForceText
                        .FormatCol(8) = TransTypeFormat.ForceText
                        .FormatCol(9) = TransTypeFormat.ForceText
                    Else

                        .Table = "task_type_action tta, task_type_action_members ttam, task_typ_act_mbr_parms ttamp"
                        .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, " & _
                           "completion_reason, task_type_action_parm1, task_type_action_parm2, task_type_action_parm3, " & _
                           "task_type_action_parm4, task_type_action_parm5, parm_value" 'Select statement action,source,task type,memID,comp reason,parm1,parm2,parm3,parm4
                        .Where = "where tta.task_action_id = " & eTaskActionID & _
                           " and tta.task_type_action_id = ttam.task_type_action_id" & _
                           " and ttam.practice_id = '" & Replace(sPractice_ID, "'", "''") & "'" & _
                           " and ttam.practice_id = ttamp.practice_id" & _
                           " and ttam.task_type_action_member_id = ttamp.task_type_action_member_id and parm_value = '" & Replace(sParm6, "'", "''") & "'"
                        .FormatCol(6) = TransTypeFormat.ForceText
                        .FormatCol(7) = TransTypeFormat.ForceText
                        .FormatCol(8) = TransTypeFormat.ForceText
                        .FormatCol(9) = TransTypeFormat.ForceText
                    End If

                ' The approval amount actions join approval profiles instead of member parameters.
                ' They select fourteen columns: parm1, parm2, parm4, parm5, parm6, parm7, parm3,
                ' parm8 and parm9 fill columns 6 to 14, in that order.
                Case TaskActions.mmApprovalAdjAmt, TaskActions.mmApprovalRefundAmt, TaskActions.mmApprovalPayAmt

                    ' When sParm7 is 4, members are found through the approval profile on the
                    ' member row and a cross-reference row with delete_ind N whose location_id
                    ' equals sParm2. Any other value joins practice_tasks and uses its
                    ' account_profile_id as the approval profile.
                    If sParm7 = "4" Then
                        .Table = "task_type_action tta, task_type_action_members ttam, approval_profile_xref apx, approval_profile_mstr apm "
                        .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, " & _
                        "completion_reason, task_type_action_parm1, task_type_action_parm2, task_type_action_parm4, task_type_action_parm5, task_type_action_parm6, task_type_action_parm7, task_type_action_parm3, task_type_action_parm8, task_type_action_parm9  "
                        .Where = "where tta.task_action_id = " & eTaskActionID & _
                           " and tta.task_type_action_id = ttam.task_type_action_id" & _
                           " and ttam.practice_id = '" & Replace(sPractice_ID, "'", "''") & "'" & _
                           " and apm.practice_id = ttam.practice_id and apm.approval_profile_id = ttam.approval_profile_id" & _
                           " and apm.delete_ind = 'N' and apx.approval_profile_id = apm.approval_profile_id and apx.delete_ind = 'N' and apx.location_id = '" & Replace(sParm2, "'", "''") & "' "
                        ' Only columns 6 to 9 get ForceText, although this layout runs to column
                        ' 14.
                        .FormatCol(6) = TransTypeFormat.ForceText
                        .FormatCol(7) = TransTypeFormat.ForceText
                        .FormatCol(8) = TransTypeFormat.ForceText
                        .FormatCol(9) = TransTypeFormat.ForceText
                    Else
                        .Table = "task_type_action tta, task_type_action_members ttam, practice_tasks pt, approval_profile_mstr apm "
                        .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, " & _
                        "completion_reason, task_type_action_parm1, task_type_action_parm2, task_type_action_parm4, task_type_action_parm5, task_type_action_parm6, task_type_action_parm7, task_type_action_parm3, task_type_action_parm8, task_type_action_parm9 "
                        ' Only profiles with delete_ind N are kept, and this branch applies no
                        ' location filter.
                        .Where = "where tta.task_action_id = " & eTaskActionID & _
                           " and tta.task_type_action_id = ttam.task_type_action_id" & _
                           " and ttam.practice_id = '" & Replace(sPractice_ID, "'", "''") & "'" & _
                           " and apm.practice_id = ttam.practice_id and apm.approval_profile_id = pt.account_profile_id and apm.practice_id = pt.practice_id " & _
                           " and apm.delete_ind = 'N' "
                        .FormatCol(6) = TransTypeFormat.ForceText
                        .FormatCol(7) = TransTypeFormat.ForceText
                        .FormatCol(8) = TransTypeFormat.ForceText
                        .FormatCol(9) = TransTypeFormat.ForceText
                    End If
                    ' The caller's sParm5 is taken here, before the loop can overwrite sParm5 with
                    ' configured values.
                    sApprovalAmountType = sParm5

                ' The encounter approval actions always use the location cross-reference join on
                ' sParm2. They select twelve columns, with parm3 last in column 12.
                Case TaskActions.mmApprovalEncVoid, TaskActions.mmApprovalEncChangesServDates, TaskActions.mmApprovalEncChangesLoc, _
                    TaskActions.mmApprovalEncChangesPrimPayer
                    .Table = "task_type_action tta, task_type_action_members ttam, approval_profile_xref apx, approval_profile_mstr apm "
                    .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, " & _
                    "completion_reason, task_type_action_parm1, task_type_action_parm2, task_type_action_parm4, task_type_action_parm5, task_type_action_parm6, task_type_action_parm7, task_type_action_parm3 "
                    .Where = "where tta.task_action_id = " & eTaskActionID & _
                       " and tta.task_type_action_id = ttam.task_type_action_id" & _
                       " and ttam.practice_id = '" & Replace(sPractice_ID, "'", "''") & "'" & _
                       " and apm.practice_id = ttam.practice_id and apm.approval_profile_id = ttam.approval_profile_id" & _
                       " and apm.delete_ind = 'N' and apx.approval_profile_id = apm.approval_profile_id and apx.delete_ind = 'N' and apx.location_id = '" & Replace(sParm2, "'", "''") & "' "
                    .FormatCol(6) = TransTypeFormat.ForceText
                    .FormatCol(7) = TransTypeFormat.ForceText
                    .FormatCol(8) = TransTypeFormat.ForceText
                    .FormatCol(9) = TransTypeFormat.ForceText

                ' All other actions read only the action and member tables, with parm1 to parm4 in
                ' columns 6 to 9 and no parm_value filter.
                Case Else
                    .Table = "task_type_action tta, task_type_action_members ttam"
                    .Columns = "tta.action_type, tta.source_type, ttam.task_type_id, ttam.task_type_action_member_id, " & _
                    "completion_reason, task_type_action_parm1, task_type_action_parm2, task_type_action_parm3, task_type_action_parm4 "
                    .Where = "where tta.task_action_id = " & eTaskActionID & _
                       " and tta.task_type_action_id = ttam.task_type_action_id" & _
                       " and ttam.practice_id = '" & Replace(sPractice_ID, "'", "''") & "'"
                    .FormatCol(6) = TransTypeFormat.ForceText
                    .FormatCol(7) = TransTypeFormat.ForceText
                    .FormatCol(8) = TransTypeFormat.ForceText
                    .FormatCol(9) = TransTypeFormat.ForceText

            End Select

            ' Rows are sorted by action_type descending. For example, when an action has members
            ' of type 2 and type 1, the type 2 (complete) rows are handled before the type 1 (add)
            ' rows.
            .OrderBy = "order by tta.action_type desc"
        End With
        ' DBLoadArray runs the select, filling sValidArray and setting iCount to the number of
        ' rows; its status goes through gcMisc.Process.
        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(tSQLCommand, sValidArray, iArrayCount, iCount, Nothing))

        ' With no configured member row for this action and practice there is nothing to do, and
        ' mbTaskUpdateSuccess stays False.
        If iCount = 0 Then
            Exit Sub
        End If

        'Send a task to all member contained in the action
        For iSequence = 1 To iCount
            'Some actions replace these variables, so need to save the original values and reload them as needed.
            sSourceID1Save = sSourceID1
            sSourceID2Save = sSourceID2
            sSourceID3Save = sSourceID3

            ' A row whose task type (column 3) CheckIfHiddenTaskType reports as hidden is skipped
            ' whole, including validation and the restore steps at the end of the loop body.
            If Not CheckIfHiddenTaskType(sValidArray(3, iSequence)) Then

                ' The caller's four basis parameters are compared in pairs with the row's columns
                ' 6 to 9. The approval amount actions also pass column 12, which is
                ' task_type_action_parm3 in their layout, along with sApprovalAmountType.
                Select Case eTaskActionID
                    Case TaskActions.mmApprovalAdjAmt, TaskActions.mmApprovalRefundAmt, TaskActions.mmApprovalPayAmt
                        bValid = ValidateParms( _
                        eTaskActionID, _
                        sParm1, sValidArray(6, iSequence), _
                           sParm2, sValidArray(7, iSequence), _
                           sParm3, sValidArray(8, iSequence), _
                           sParm4, sValidArray(9, iSequence), sApprovalAmountType, sValidArray(12, iSequence))
                    Case Else
                        bValid = ValidateParms( _
                        eTaskActionID, _
                        sParm1, sValidArray(6, iSequence), _
                           sParm2, sValidArray(7, iSequence), _
                           sParm3, sValidArray(8, iSequence), _
                           sParm4, sValidArray(9, iSequence), sApprovalAmountType, Nothing)

                End Select

                ' A row that fails validation creates and completes nothing, but its source IDs
                ' and parameters are still restored below.
                If bValid Then
                    ' The source type text in column 2 is trimmed and converted by
                    ' TranslateSourceTypeToEnum. Only the account type changes the source IDs; the
                    ' third-party case leaves them as passed.
                    Select Case mcTaskMisc.TranslateSourceTypeToEnum(Trim(sValidArray(2, iSequence)))

                        Case TaskSourceType.mmSTypeAcct

                            ' The document actions listed here keep their second and third source
                            ' IDs, even for account-sourced members.
                            If Not eTaskActionID = TaskActions.mmDocTypeIndexed And _
                               Not eTaskActionID = TaskActions.mmDocTypeIndexedSigned And _
                               Not eTaskActionID = TaskActions.mmDocTypeSigned And _
                                    Not eTaskActionID = TaskActions.mmDocRefiledAndRecalledFromPortalImageNotViewed And _
                                    Not eTaskActionID = TaskActions.mmDocRefiledAndRecalledFromPortalImageViewed And _
                                    Not eTaskActionID = TaskActions.mmDocRecalledFromPortalImageNotViewed And _
                                    Not eTaskActionID = TaskActions.mmDocRecalledFromPortalImageViewed Then
                                ' For all other actions, an account-sourced member gets empty
                                ' source 2 and 3 IDs, which the calls below pass with NullIfEmpty.
                                ' The copies saved at the top of the row bring the IDs back before
                                ' the next row.
                                sSourceID2 = String.Empty
                                sSourceID3 = String.Empty
                            End If
                        Case TaskSourceType.mmSType3rdPty

                    End Select

                    ' For the CPT4 and SIM actions, the row's configured values replace the basis
                    ' parameters sent to ng_add_task. These replacements are not restored, so a
                    ' later row is validated against the values copied from the earlier row.
                    If eTaskActionID = TaskActions.mmCheckPaymentFinancialCPT4 Then
                        ' In the CPT4 layout, sParm1 becomes parm1, sParm2 the matched parm_value
                        ' and sParm3 parm3; the renewal variant also takes parm4 into sParm4.
                        sParm1 = sValidArray(6, iSequence)
                        sParm2 = sValidArray(7, iSequence)
                        sParm3 = sValidArray(8, iSequence)
                    ElseIf eTaskActionID = TaskActions.mmCheckPaymentFinRenCPT4 Then
                        sParm1 = sValidArray(6, iSequence)
                        sParm2 = sValidArray(7, iSequence)
                        sParm3 = sValidArray(8, iSequence)
                        sParm4 = sValidArray(9, iSequence)
                    ElseIf eTaskActionID = TaskActions.mmCheckPaymentReasonSIMFin Then
                        sParm1 = sValidArray(6, iSequence)
                        sParm2 = sValidArray(7, iSequence)
                        sParm3 = sValidArray(8, iSequence)
                        sParm4 = sValidArray(9, iSequence)
                        ' Column 10 is the matched parm_value in the SIM reason layout, and sParm6
                        ' keeps the value passed in.
                        sParm5 = sValidArray(10, iSequence)
                    ElseIf eTaskActionID = TaskActions.mmCheckPaymentReasonSIMModFin Then
                        sParm1 = sValidArray(6, iSequence)
                        sParm2 = sValidArray(7, iSequence)
                        sParm3 = sValidArray(8, iSequence)
                        sParm4 = sValidArray(9, iSequence)
                        ' Here sParm5 takes parm5 from column 10, and sParm6 takes the matched
                        ' parm_value from column 11.
                        sParm5 = sValidArray(10, iSequence)
                        sParm6 = sValidArray(11, iSequence)
                    ElseIf eTaskActionID = TaskActions.mmApprovalAdjAmt Or eTaskActionID = TaskActions.mmApprovalPayAmt Or eTaskActionID = TaskActions.mmApprovalRefundAmt Then
                        ' The approval amount actions first save all nine basis parameters,
                        ' because these are put back after the row.
                        sParm1Save = sParm1
                        sParm2Save = sParm2
                        sParm3Save = sParm3
                        sParm4Save = sParm4
                        sParm5Save = sParm5
                        sParm6Save = sParm6
                        sParm7Save = sParm7
                        sParm8Save = sParm8
                        sParm9Save = sParm9

                        ' The caller's sParm1 moves to sParm8 before it is replaced. The rest are
                        ' remapped from the fourteen-column layout: sParm3 takes column 13 (parm8)
                        ' and sParm9 takes column 14 (parm9), while sParm7 and sParm10 stay as
                        ' passed.
                        sParm8 = sParm1
                        sParm1 = sValidArray(6, iSequence)
                        sParm2 = sValidArray(7, iSequence)
                        sParm3 = sValidArray(13, iSequence)
                        sParm4 = sValidArray(9, iSequence)
                        sParm5 = sValidArray(10, iSequence)
                        sParm6 = sValidArray(11, iSequence)
                        sParm9 = sValidArray(14, iSequence)
                        ' A missing or empty configured parm8 is sent as N; for example, a row
                        ' whose column 13 is empty gives pi_BasisParm3 = N.
                        If Not sParm3 Is Nothing Then
                            If sParm3 = String.Empty Then
                                sParm3 = "N"
                            End If
                        Else
                            sParm3 = "N"
                        End If

                    ElseIf eTaskActionID = TaskActions.mmApprovalEncVoid Or eTaskActionID = TaskActions.mmApprovalEncChangesServDates Or _
                        eTaskActionID = TaskActions.mmApprovalEncChangesLoc Or eTaskActionID = TaskActions.mmApprovalEncChangesPrimPayer Then
                        ' The encounter approval actions replace only sParm6, with column 12
                        ' (parm3), and also turn Nothing or empty into N.
                        sParm6 = sValidArray(12, iSequence)
                        If Not sParm6 Is Nothing Then
                            If sParm6 = String.Empty Then
                                sParm6 = "N"
                            End If
                        Else
                            sParm6 = "N"
                        End If

                    End If

                    ' Column 1 chooses the work: 1 means check and add, followed by an auto-work
                    ' check, and 2 means check and complete.
                    Select Case Trim(sValidArray(1, iSequence))
                        Case CStr(1)
                            ' Each procedure call rebuilds TransTS with only index 1 filled and
                            ' reads its output parameters from that element after DBExecManyTS.
                            ReDim TransTS(1)
                            TransTS(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                            With TransTS(1).Procedure
                                .Init()
                                ' ng_allow_add_task receives the source IDs and this row's source
                                ' type and task type, and returns po_Count.
                                .ProcedureName = "ng_allow_add_task"
                                .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.None)
                                .AddParmVar("pi_PracticeID", sPractice_ID, TransTypeFormat.None)
                                .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_Source3ID", sSourceID3, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_SourceType", Trim(sValidArray(2, iSequence)), TransTypeFormat.None)
                                .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_TaskTypeID", Trim(sValidArray(3, iSequence)), TransTypeFormat.None)
                            End With
                            iRetVal = gcMisc.Process(gcODBC.DBExecManyTS(TransTS, False, False))
                            ' po_Count is converted with CShort, and only a count of zero leads to
                            ' an add.
                            iRowCount = CShort(TransTS(1).Procedure.Parm("po_Count").ParmValue)

                            If iRowCount = 0 Then
                                ' With bCheckTaskCreation set, nothing is added, and
                                ' mbTaskUpdateSuccess only reports that a task could have been
                                ' added.
                                If Not bCheckTaskCreation Then
                                    ReDim TransTS(1)
                                    TransTS(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                                    With TransTS(1).Procedure
                                        .Init()
                                        ' ng_add_task gets this row's task type, member ID and the
                                        ' action ID, all ten basis parameters after any remapping
                                        ' above, the attachment and reason-code values, the system
                                        ' task origin and the current user.
                                        .ProcedureName = "ng_add_task"
                                        .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.None)
                                        .AddParmVar("pi_PracticeID", sPractice_ID, TransTypeFormat.None)
                                        .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_Source3ID", sSourceID3, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_SourceType", Trim(sValidArray(2, iSequence)), TransTypeFormat.None)
                                        .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_TaskTypeID", Trim(sValidArray(3, iSequence)), TransTypeFormat.None)
                                        .AddParmVar("pi_TaskTypeActionMemID", Trim(sValidArray(4, iSequence)), TransTypeFormat.None)
                                        .AddParmVar("pi_TaskActionID", eTaskActionID, TransTypeFormat.None)
                                        .AddParmVar("pi_BasisParm1", sParm1, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_BasisParm2", sParm2, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_BasisParm3", sParm3, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_BasisParm4", sParm4, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_BasisParm5", sParm5, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_BasisParm6", sParm6, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_BasisParm7", sParm7, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_BasisParm8", sParm8, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_BasisParm9", sParm9, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_BasisParm10", sParm10, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_TaskOrigin", mcTaskMisc.TaskOriginSystem, TransTypeFormat.None)
                                        .AddParmVar("pi_CreatedBy", gcMisc.User, TransTypeFormat.None)
                                        .AddParmVar("pi_AttachmentID", sAttachmentID, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_AttachmentType", sAttachmentType, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_RsnCodeRespPayer", sRsnCodeRespPayer, TransTypeFormat.NullIfEmpty)
                                        .AddParmVar("pi_RsnCodeDesc", sRsnCodeDesc, TransTypeFormat.NullIfEmpty)

                                    End With
                                    iRetVal = gcMisc.Process(gcODBC.DBExecManyTS(TransTS, False, False))
                                    ' Only these actions report back: mbTaskUpdateSuccess is set
                                    ' and msTaskID takes the new task ID from pio_TaskID. For any
                                    ' other action the add runs without changing either field.
                                    If eTaskActionID = TaskActions.mmBadFFAddressData Or eTaskActionID = TaskActions.mmAgentType Or eTaskActionID = TaskActions.mmWaitlistBookedAppt _
                                        Or eTaskActionID = TaskActions.mmWaitlistOpenSlot Or eTaskActionID = TaskActions.mmWaitlistCompleted Or eTaskActionID = TaskActions.mmWaitlistModifiedDeleted _
                                        Or eTaskActionID = TaskActions.mmApprovalAdjAmt Or eTaskActionID = TaskActions.mmApprovalRefundAmt Or eTaskActionID = TaskActions.mmApprovalPayAmt _
                                        Or eTaskActionID = TaskActions.mmApprovalEncVoid Or eTaskActionID = TaskActions.mmApprovalEncChangesServDates Or _
                                        eTaskActionID = TaskActions.mmApprovalEncChangesLoc Or eTaskActionID = TaskActions.mmApprovalEncChangesPrimPayer Then ' CP -348
                                        mbTaskUpdateSuccess = True
                                        msTaskID = TransTS(1).Procedure.Parm("pio_TaskID").ParmValue
                                    End If
                                Else
                                    mbTaskUpdateSuccess = True
                                End If

                            End If

                            ' The auto-work check runs for each valid type 1 row, whether or not a
                            ' task was added just before.
                            ReDim TransTS(1)
                            TransTS(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                            With TransTS(1).Procedure
                                .Init()
                                .ProcedureName = "ng_allow_auto_work_task"
                                .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.None)
                                .AddParmVar("pi_PracticeID", sPractice_ID, TransTypeFormat.None)
                                .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_Source3ID", String.Empty, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_SourceType", Trim(sValidArray(2, iSequence)), TransTypeFormat.None)
                                .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_TaskTypeID", Trim(sValidArray(3, iSequence)), TransTypeFormat.None)
                            End With
                            iRetVal = gcMisc.Process(gcODBC.DBExecManyTS(TransTS, False, False))
                            iAutoWorkerID = CShort(TransTS(1).Procedure.Parm("po_AutoWorkerID").ParmValue)

                            ' A positive po_AutoWorkerID is passed on to ng_auto_work_task for the
                            ' same source IDs and task type.
                            If iAutoWorkerID > 0 Then
                                ReDim TransTS(1)
                                TransTS(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                                With TransTS(1).Procedure
                                    .Init()
                                    .ProcedureName = "ng_auto_work_task"
                                    .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.None)
                                    .AddParmVar("pi_PracticeID", sPractice_ID, TransTypeFormat.None)
                                    .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.NullIfEmpty)
                                    .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.NullIfEmpty)
                                    .AddParmVar("pi_Source3ID", String.Empty, TransTypeFormat.NullIfEmpty)
                                    .AddParmVar("pi_SourceType", Trim(sValidArray(2, iSequence)), TransTypeFormat.None)
                                    .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.NullIfEmpty)
                                    .AddParmVar("pi_TaskTypeID", Trim(sValidArray(3, iSequence)), TransTypeFormat.None)
                                    .AddParmVar("pi_AutoWorkerID", iAutoWorkerID, TransTypeFormat.None)
                                End With
                                iRetVal = gcMisc.Process(gcODBC.DBExecManyTS(TransTS, False, False))

                                ' Auto-worker ID 12 also calls SendOnlineFormSet with the first
                                ' source ID and this row's task type, after ng_auto_work_task.
                                If iAutoWorkerID = 12 Then
                                    SendOnlineFormSet(sSourceID1, iAutoWorkerID, Trim(sValidArray(3, iSequence)))
                                End If
                            End If

                        ' Type 2 rows complete tasks: ng_allow_complete_task returns po_Count, and
                        ' a positive count runs ng_auto_complete_task.
                        Case CStr(2)
                            ReDim TransTS(1)
                            TransTS(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType

                            With TransTS(1).Procedure
                                .Init()
                                .ProcedureName = "ng_allow_complete_task"
                                .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.None)
                                .AddParmVar("pi_PracticeID", sPractice_ID, TransTypeFormat.None)
                                .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_Source3ID", sSourceID3, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_SourceType", Trim(sValidArray(2, iSequence)), TransTypeFormat.None)
                                .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.NullIfEmpty)
                                .AddParmVar("pi_TaskTypeID", Trim(sValidArray(3, iSequence)), TransTypeFormat.None)
                            End With
                            iRetVal = gcMisc.Process(gcODBC.DBExecManyTS(TransTS, False, False))
                            iRowCount = CShort(TransTS(1).Procedure.Parm("po_Count").ParmValue)

                            If iRowCount > 0 Then
                                ReDim TransTS(1)
                                TransTS(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                                With TransTS(1).Procedure
                                    .Init()
                                    .ProcedureName = "ng_auto_complete_task"
                                    .AddParmVar("pi_EnterpriseID", gcMisc.EnterpriseID, TransTypeFormat.None)
                                    .AddParmVar("pi_PracticeID", sPractice_ID, TransTypeFormat.None)
                                    .AddParmVar("pi_Source1ID", sSourceID1, TransTypeFormat.NullIfEmpty)
                                    .AddParmVar("pi_Source2ID", sSourceID2, TransTypeFormat.NullIfEmpty)
                                    .AddParmVar("pi_Source3ID", sSourceID3, TransTypeFormat.NullIfEmpty)
                                    .AddParmVar("pi_SourceType", Trim(sValidArray(2, iSequence)), TransTypeFormat.None)
                                    .AddParmVar("pi_Source3Type", sSourceID3, TransTypeFormat.NullIfEmpty)
                                    .AddParmVar("pi_TaskTypeID", Trim(sValidArray(3, iSequence)), TransTypeFormat.None)
                                    ' The completion reason comes from column 5 of the row.
                                    .AddParmVar("pi_Reason", Trim(sValidArray(5, iSequence)), TransTypeFormat.NullIfEmpty)
                                End With
                                iRetVal = gcMisc.Process(gcODBC.DBExecManyTS(TransTS, False, False))
                            End If
                        ' Any other action_type, an empty one included, ends the whole method at
                        ' once. The remaining rows are not processed, and this row's source IDs
                        ' and parameters are not restored.
                        Case Else
                            Exit Sub
                    End Select

                End If

                ' The source IDs go back to the values saved at the top of this row, so blanking
                ' done for an account-sourced member does not carry into the next row.
                sSourceID1 = sSourceID1Save
                sSourceID2 = sSourceID2Save
                sSourceID3 = sSourceID3Save

                ' The approval amount actions get their nine basis parameters back, but only when
                ' the saved sParm1 is not empty. For example, a call with sParm1 set to an empty
                ' string keeps the row's configured values for the next row's validation.
                If eTaskActionID = TaskActions.mmApprovalAdjAmt Or eTaskActionID = TaskActions.mmApprovalPayAmt Or eTaskActionID = TaskActions.mmApprovalRefundAmt Then
                    If sParm1Save.Length > 0 Then
                        sParm1 = sParm1Save
                        sParm2 = sParm2Save
                        sParm3 = sParm3Save
                        sParm4 = sParm4Save
                        sParm5 = sParm5Save
                        sParm6 = sParm6Save
                        sParm7 = sParm7Save
                        sParm8 = sParm8Save
                        sParm9 = sParm9Save

                    End If

                End If

            End If 'CheckIfHiddenTaskType
        Next

        ' Drops the local reference to the command once all rows are handled.
        tSQLCommand = Nothing

    End Sub
#End Region
#End Region

#End Region

End Class
