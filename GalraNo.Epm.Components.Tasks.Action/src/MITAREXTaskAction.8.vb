' Turns printed forms, printed collection letters, posted reason codes and waitlist events into
' task actions, and checks whether an appointment may be deleted or unlinked. Most methods fill a
' MITAREXTransType (Init, then Trans, Table, Columns and Where) and run it through
' gcODBC.DBLoadArray. They read the returned string array as sArr(column, row), counting from 1,
' for lRecs2 rows. They then pass each row's source ids to ProcessTaskAction with a TaskActions
' code. The waitlist methods read the mbTaskUpdateSuccess and msTaskID fields after
' ProcessTaskAction returns, and they clear the flag before they exit. Free-text ids placed in SQL
' go through EscapeSqlText.
#Region "Imports"


Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Tasks.Misc
Imports GalraNo.Epm.Utilities

Imports System
Imports System.Data
Imports System.Data.Odbc
Imports System.Windows.Forms
Imports GalraNo.NextMD.UI
#End Region

Partial Public Class MITAREXTaskAction

#Region "Symbolic Constants"
#End Region

#Region "Class Variable Declarations"
#End Region

#Region "Class Properties"
#End Region

#Region "Class Methods"
    ''' <summary>
    ''' Raises mmFormTemplatePrinted for each account, appointment or encounter named in avIDs(2,
    ''' 2), which holds either one id or an array of ids. Each matching row passes its first three
    ''' columns as source ids, sFormID as the form, and its fourth column in the source-number
    ''' position.
    ''' </summary>
    Public Sub CheckFormTemplatePrinted(ByVal sSourceType As String, ByVal avIDs(,) As Object, ByVal sFormID As String)
        Dim oTrans As New MITAREXTransType
        Dim lRecs As Int16
        Dim lRecs2 As Int32
        Dim sArr(,) As String
        Dim iError As Int16
        Dim idx As Int32
        Dim sSource1ID As String
        Dim sSource2ID As String
        Dim sSource3ID As String

        ' When the first dimension ends at index 0, there is no row 2 for the avIDs(2, 2) read
        ' below.
        If UBound(avIDs, 1) = 0 Then
            Return
        End If

        ' Only these three source types have a query. The Case Else further down repeats this
        ' guard.
        If sSourceType <> "acct_id" And sSourceType <> "appt_id" And sSourceType <> "enc_id" Then
            Return
        End If

        sArr = Nothing

        Dim sIDList As String = String.Empty
        Dim oIDs = avIDs(2, 2)
        If IsArray(oIDs) Then
            sIDList = "("
            ' The loop starts at 1, so element 0 of the id array is never used. For example,
            ' elements 1 and 2 holding 5 and 7 give " IN ('5','7')". If there is nothing past
            ' element 0, no quoted ids are added and the text ends as " IN ()".
            For idx = 1 To UBound(oIDs)
                sIDList = sIDList & "'" & EscapeSqlText(oIDs(idx)) & "',"
            Next idx
            If Strings.Right(sIDList, 1) = "," Then sIDList = Strings.Left(sIDList, Len(sIDList) - 1)
            sIDList = " IN " & sIDList & ")"
        Else
            ' A scalar id becomes an equality test, for example " = '5'", which the Where clauses
            ' append after the id column name.
            sIDList = " = '" & EscapeSqlText(avIDs(2, 2)) & "'"
        End If

        ' Every branch selects exactly four columns, so the loop can read sArr(1..4, idx) for any
        ' source. Appointments use empty literals for columns 3 and 4, and encounters use one for
        ' column 3.
        Select Case sSourceType
            Case "acct_id"
                With oTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "accounts"
                    .Columns = "acct_id, guar_id, guar_type, acct_nbr"
                    .Where = "where practice_id = '" & gcMisc.PracticeID & "' and acct_id " & sIDList
                End With
            Case "appt_id"
                With oTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "appointments"
                    .Columns = "person_id, appt_id, '', ''"
                    .Where = "where practice_id = '" & gcMisc.PracticeID & "' and appt_id " & sIDList
                End With
            Case "enc_id"
                With oTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "patient_encounter"
                    .Columns = "person_id, enc_id, '', enc_nbr"
                    .Where = "where practice_id = '" & gcMisc.PracticeID & "' and enc_id " & sIDList
                End With
            Case Else
                Return
        End Select

        ' The return code from DBLoadArray is handed to gcMisc.Process. sArr receives the rows and
        ' lRecs2 receives the row count, which drives the loop. With zero rows, no task action is
        ' raised.
        iError = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sArr, lRecs, lRecs2))

        For idx = 1 To lRecs2
            ' These values are passed as loaded, without the Trim that
            ' CheckDemandCollectionLetterPrinted applies.
            sSource1ID = sArr(1, idx)
            sSource2ID = sArr(2, idx)
            sSource3ID = sArr(3, idx)

            ProcessTaskAction(sSource1ID, sSource2ID, sSource3ID, TaskActions.mmFormTemplatePrinted, sFormID,
                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, sArr(4, idx), Nothing,
                              Nothing, Nothing)
        Next idx

        oTrans = Nothing
    End Sub

    ''' <summary>
    ''' Raises mmCollectionLetterPrinted. For type "A", sSourceID is an account id and one action is
    ''' raised directly. For "V" or "C", sSourceID is a person id and one action is raised per
    ''' account row found. Any other type does nothing.
    ''' </summary>
    Public Sub CheckDemandCollectionLetterPrinted(ByVal sSourceID As String, ByVal sType As String)
        '**Process the Task Action record and update the task record.
        Dim oTrans As New MITAREXTransType
        Dim sArr(,) As String
        Dim iError As Int16
        Dim lRecs As Int16
        Dim lRecs2 As Int32
        Dim idx As Int32
        Dim sSource1ID As String = String.Empty
        Dim sSource2ID As String = String.Empty
        Dim sSource3ID As String = String.Empty
        Dim sTransNbr As String = String.Empty

        ' The method returns only when both values are empty. An empty id with type "V" still runs
        ' the query, with person_id = ''.
        If sSourceID = String.Empty And sType = String.Empty Then Return
        sArr = Nothing

        Select Case sType
            Case "A"
                ' sSource2ID, sSource3ID and sTransNbr start empty. They are handed to
                ' GetAccountKeyData before ProcessTaskAction receives them.
                GetAccountKeyData(sSourceID, sSource2ID, sSource3ID, sTransNbr)
                ProcessTaskAction(sSourceID, sSource2ID, sSource3ID, TaskActions.mmCollectionLetterPrinted,
                                  Nothing, Nothing, Nothing, Nothing,
                                  Nothing, Nothing, Nothing, Nothing, sTransNbr)
            Case "V", "C"
                With oTrans
                    .Init()
                    .Trans = "Select"
                    ' Accounts are found by joining the person's billable encounters on guarantor
                    ' id and type. A person with several billable encounters under one guarantor
                    ' gives one row per encounter, so the same account can reach ProcessTaskAction
                    ' more than once.
                    .Table = "patient_encounter v, accounts a"
                    .Columns = "acct_id, a.guar_id, a.guar_type, acct_nbr"
                    .Where = "where a.practice_id = '" & gcMisc.PracticeID & _
                             "' and a.practice_id = v.practice_id and v.person_id = '" & _
                             EscapeSqlText(sSourceID) & "' and a.guar_id = v.guar_id and a.guar_type = v.guar_type and v.billable_ind = 'Y'"
                End With
                iError = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sArr, lRecs, lRecs2))
                If lRecs2 > 0 Then
                    For idx = 1 To lRecs2
                        sSource1ID = Trim(sArr(1, idx))
                        sSource2ID = Trim(sArr(2, idx))
                        sSource3ID = Trim(sArr(3, idx))
                        sTransNbr = Trim(sArr(4, idx))
                        ProcessTaskAction(sSource1ID, sSource2ID, sSource3ID, TaskActions.mmCollectionLetterPrinted,
                                          Nothing, Nothing, Nothing, Nothing,
                                          Nothing, Nothing, Nothing, Nothing, sTransNbr, Nothing, Nothing, Nothing,
                                          Nothing)
                    Next idx
                End If
        End Select
        oTrans = Nothing
    End Sub

    ''' <summary>
    ''' Raises reason-code task actions for a posted payment in two passes. Charge-level links (type
    ''' 'D') for the transaction and charge raise mmReasonCodeUsedOnPostedPayment. Transaction-level
    ''' links (type 'T') raise mmReasonCodeUsedOnPostedTranPayment. Both pass "C" where
    ''' ProcessTaskReasonCodeSubgroups passes "S".
    ''' </summary>
    Private Sub ProcessTaskReasonCodes(ByVal sSource1ID As String, ByVal sSource2ID As String,
                                       ByVal sSource3ID As String, ByVal sTransID As String,
                                       ByVal sChargeId As String, ByVal sProcessedTransIDs As String,
                                       ByVal sSourceNbr As String, ByVal sRsnCodeRespPayer As String)
        Dim oTrans As New MITAREXTransType
        Dim sArr(,) As String
        Dim iError As Int16
        Dim lRecs As Int16
        Dim lRecs2 As Int32
        Dim idx As Int32
        Dim sReasonCodeID As String
        Dim sSaveSource1ID, sSaveSource2ID, sSaveSource3ID As String

        sArr = Nothing

        ' The caller's ids are kept so that every ProcessTaskAction call in both loops starts from
        ' them, even if an earlier call leaves these variables changed.
        sSaveSource1ID = sSource1ID
        sSaveSource2ID = sSource2ID
        sSaveSource3ID = sSource3ID

        '**Verify if we should generate transaction level reasoncode tasks. Get reason codes 
        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "reason_code_links "
            .Columns = "library_id,reason_code_id"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and trans_id = '" & EscapeSqlText(sTransID) &
                     "' AND charge_id = '" & EscapeSqlText(sChargeId) & "' AND reason_code_type = 'D'"
        End With
        iError = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sArr, lRecs, lRecs2))

        For idx = 1 To lRecs2
            ' The reason code is passed as "library_id,reason_code_id". For example, a library L1
            ' and code R9 give "L1,R9".
            sReasonCodeID =
                Trim(sArr(1, idx)) & "," & Trim(sArr(2, idx))
            sSource1ID = sSaveSource1ID
            sSource2ID = sSaveSource2ID
            sSource3ID = sSaveSource3ID
            ProcessTaskAction(sSource1ID, sSource2ID, sSource3ID, TaskActions.mmReasonCodeUsedOnPostedPayment, "C",
                              sReasonCodeID, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, sSourceNbr,
                              Nothing, Nothing, Nothing,
                              sRsnCodeRespPayer)
        Next idx

        ' The transaction-level pass is skipped when sTransID already appears in
        ' sProcessedTransIDs. InStr is a plain substring test, so a match anywhere in that text
        ' counts, including inside a longer id.
        If InStr(sProcessedTransIDs, sTransID) > 0 Then Return

        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "reason_code_links "
            .Columns = "library_id,reason_code_id"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and trans_id = '" & EscapeSqlText(sTransID) &
                     "' AND reason_code_type = 'T'"
        End With
        ' The same oTrans and sArr are reused. This load replaces the charge-level rows, and
        ' lRecs2 now counts transaction-level rows.
        iError = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sArr, lRecs, lRecs2))

        For idx = 1 To lRecs2
            sReasonCodeID =
                Trim(sArr(1, idx)) & "," & Trim(sArr(2, idx))
            sSource1ID = sSaveSource1ID
            sSource2ID = sSaveSource2ID
            sSource3ID = sSaveSource3ID
            ProcessTaskAction(sSource1ID, sSource2ID, sSource3ID, TaskActions.mmReasonCodeUsedOnPostedTranPayment,
                              "C", sReasonCodeID, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                              sSourceNbr, Nothing,
                              Nothing, Nothing,
                              sRsnCodeRespPayer)
        Next idx

        oTrans = Nothing
    End Sub


    ''' <summary>
    ''' Works like ProcessTaskReasonCodes, but acts on reason-code subgroups rather than the codes
    ''' themselves. Each subgroup is passed with "S", False and a description taken from
    ''' GetReasonCodeDesc. The transaction-level pass is skipped under the same substring test on
    ''' sProcessedTransIDs.
    ''' </summary>
    Private Sub ProcessTaskReasonCodeSubgroups(ByVal sSource1ID As String, ByVal sSource2ID As String,
                                               ByVal sSource3ID As String, ByVal sTransID As String,
                                               ByVal sChargeId As String, ByVal sProcessedTransIDs As String,
                                               ByVal sSourceNbr As String, ByVal sRsnCodeRespPayer As String)
        Dim oTrans As New MITAREXTransType
        Dim sArr(,) As String
        Dim iError As Int16
        Dim lRecs As Int16
        Dim lRecs2 As Int32
        Dim idx As Int32
        Dim sReasonCodeID As String
        Dim sReasonCodeDesc As String
        Dim sSaveSource1ID, sSaveSource2ID, sSaveSource3ID As String

        sArr = Nothing

        sSaveSource1ID = sSource1ID
        sSaveSource2ID = sSource2ID
        sSaveSource3ID = sSource3ID

        '**Verify if we should generate transaction level reasoncode subgroup tasks. Get reason codes 
        'subgroups associated with reasons codes linked to the item (charge level).
        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "mstr_lists, reason_code_mstr "
            .Columns = "distinct mstr_list_item_id"
            ' A subgroup is a mstr_lists item of type 'reason_code_subgrouping' that matches
            ' either subgrouping column of a linked reason code. The subquery ties each link to
            ' its code through library_id. DISTINCT returns a subgroup once even when several
            ' linked codes share it.
            .Where =
                "where mstr_list_type = 'reason_code_subgrouping' and (mstr_list_item_id = reason_code_subgrouping1_id or mstr_list_item_id = reason_code_subgrouping2_id)  " &
                "and reason_code_id in(select reason_code_id from reason_code_links where practice_id = '" &
                gcMisc.PracticeID & "' and trans_id = '" & EscapeSqlText(sTransID) & "' AND charge_id = '" & EscapeSqlText(sChargeId) &
                "' AND reason_code_type = 'D' and reason_code_links.library_id = reason_code_mstr.library_id)"
        End With
        iError = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sArr, lRecs, lRecs2))

        For idx = 1 To lRecs2
            sReasonCodeID = Trim(sArr(1, idx))
            ' GetReasonCodeDesc depends only on sTransID and sChargeId, so every iteration of this
            ' loop passes the same description.
            sReasonCodeDesc = GetReasonCodeDesc(sTransID, sChargeId)
            sSource1ID = sSaveSource1ID
            sSource2ID = sSaveSource2ID
            sSource3ID = sSaveSource3ID
            ProcessTaskAction(sSource1ID, sSource2ID, sSource3ID, TaskActions.mmReasonCodeUsedOnPostedPayment, "S",
                              sReasonCodeID, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, sSourceNbr,
                              Nothing, Nothing, Nothing,
                              sRsnCodeRespPayer, False, Nothing, Nothing, sReasonCodeDesc)
        Next idx

        If InStr(sProcessedTransIDs, sTransID) > 0 Then Return

        '**Verify if we should generate transaction level reasoncode subgroup tasks. Get reason codes 
        'subgroups associated with reasons codes linked to the transaction.
        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "mstr_lists, reason_code_mstr "
            .Columns = "distinct mstr_list_item_id"
            .Where =
                "where mstr_list_type = 'reason_code_subgrouping' and (mstr_list_item_id = reason_code_subgrouping1_id or mstr_list_item_id = reason_code_subgrouping2_id)  " &
                "and reason_code_id in(select reason_code_id from reason_code_links where practice_id = '" &
                gcMisc.PracticeID & "' and trans_id = '" & EscapeSqlText(sTransID) &
                "' AND reason_code_type = 'T' and reason_code_links.library_id = reason_code_mstr.library_id)"
        End With
        iError = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sArr, lRecs, lRecs2))

        For idx = 1 To lRecs2
            sReasonCodeID = Trim(sArr(1, idx))
            ' The transaction-level pass still passes sChargeId to GetReasonCodeDesc, so this
            ' description matches the one in the charge-level loop.
            sReasonCodeDesc = GetReasonCodeDesc(sTransID, sChargeId)
            sSource1ID = sSaveSource1ID
            sSource2ID = sSaveSource2ID
            sSource3ID = sSaveSource3ID
            ProcessTaskAction(sSource1ID, sSource2ID, sSource3ID,
                              TaskActions.mmReasonCodeUsedOnPostedTranPayment, "S", sReasonCodeID, Nothing, Nothing,
                              Nothing, Nothing, Nothing, Nothing, sSourceNbr, Nothing, Nothing, Nothing,
                              sRsnCodeRespPayer, False, Nothing, Nothing, sReasonCodeDesc)
        Next idx

        oTrans = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when the appointment may be deleted (iType 0) or unlinked (any other iType). It
    ''' runs three count checks. Each nonzero count adds one reason and makes the result False, and
    ''' all reasons are then shown in a single message box.
    ''' </summary>
    Public Function AllowUnlinkDeleteAppt(ByVal sPracticeID As String, ByVal sPersonID As String,
                                          ByVal sApptID As String, ByVal bNotify As Boolean,
                                          Optional ByVal iType As Short = 0) As Boolean
        Dim sMsg() As String
        Dim TransObj As New MITAREXTransType
        Dim iCheck As Short
        Dim iTotalErrors, iError As Short
        Dim RecsTotal As Short
        Dim recs, i As Integer
        Dim flag As Boolean
        Dim sMsgStr As String = String.Empty
        Dim sArr(,) As String

        flag = True
        sArr = Nothing
        sMsg = Nothing
        ' A missing person id is looked up from the appointment. If it is still empty, or the
        ' appointment id is empty, the method returns True without running any check.
        If sPersonID = String.Empty Then
            sPersonID = GetPersonIDFromAppt(sApptID)
        End If

        If sPersonID = String.Empty Then
            Return True
        End If

        If sApptID = String.Empty Then
            Return True
        End If

        ' Check 0 counts schedule-generated tasks (task_source_type 'CC') linked to this person
        ' and appointment. Check 1 counts the appointment when it has an encounter. Check 2 counts
        ' notes on the appointment that are not marked deleted. Each check sets the reason text
        ' that goes with it.
        For iCheck = 0 To 2
            Select Case iCheck
                Case 0
                    With TransObj
                        'Task generated by Schedule
                        .Init()
                        .Trans = "select"
                        .Table =
                            "task_mstr t join task_appointment_xref ta on t.task_id = ta.task_id and t.practice_id = ta.practice_id and t.enterprise_id = ta.enterprise_id "

                        .Columns = "count(*) as taskcount"
                        .Where =
                            "where t.practice_id = '" & EscapeSqlText(sPracticeID) & "' and t.enterprise_id = '" &
                            gcMisc.EnterpriseID & "' and (ta.person_id = '" & EscapeSqlText(sPersonID) &
                            "' and  ta.appointment_id = '" & EscapeSqlText(sApptID) & "' and t.task_source_type = 'CC')"
                    End With
                    sMsgStr = "It has associated tasks. Delete the associated tasks "
                Case 1
                    With TransObj
                        .Init()
                        .Trans = "select"
                        .Table = "appointments"
                        .Columns = "count(*) as apptcount"
                        .Where = "where enc_id is not null and appt_id = '" & EscapeSqlText(sApptID) & "'"
                    End With
                    sMsgStr = "It has an attached Encounter. Delete the attached Encounter "
                Case 2
                    'Check notes
                    With TransObj
                        .Init()
                        .Trans = "select"
                        .Table = "notes"
                        .Columns = "count(*) as notecount"
                        .Where =
                            "where appt_id is not null and appt_id = '" & EscapeSqlText(sApptID) & "' and practice_id = '" &
                            EscapeSqlText(sPracticeID) & "' and delete_ind <> 'Y'"
                    End With
                    sMsgStr = "It has associated notes. Delete the associated notes "
            End Select
            ' The return code is not passed to gcMisc.Process here. count(*) yields one row, so
            ' sArr(1, 1) holds the count; for example, "2" converts to 2 and records a reason.
            iError = gcODBC.DBLoadArray(TransObj, sArr, RecsTotal, recs)

            If CShort(sArr(1, 1)) > 0 Then
                ' iTotalErrors starts at 0, so ReDim Preserve grows sMsg to indexes 1..n and
                ' leaves index 0 empty. If checks 0 and 2 fail, their reasons land in sMsg(1) and
                ' sMsg(2).
                iTotalErrors = iTotalErrors + 1
                ReDim Preserve sMsg(iTotalErrors)
                sMsg(iTotalErrors) = sMsgStr
                flag = False
            End If
        Next iCheck

        If Not flag Then
            sMsgStr = String.Empty
            ' Starting at 1 skips the empty slot 0. Each reason becomes a line such as "   - It
            ' has an attached Encounter. Delete the attached Encounter first.".
            For i = 1 To UBound(sMsg)
                sMsgStr = sMsgStr & "   - " & sMsg(i) & "first." & vbNewLine
            Next i
            gcMisc.ShowMessageBox(
                    ("This appointment cannot be " & IIf(iType = 0, "deleted", "unlinked") & " because: " &
                     vbNewLine & vbNewLine & sMsgStr), MsgBoxStyle.Exclamation, "")
        End If


        TransObj = Nothing
        sArr = Nothing
        Return flag
    End Function

    Public Function AllowDeleteEncounter(ByVal sPracticeID As String, ByVal sEncounterID As String) As Boolean
    End Function


    ''' <summary>
    ''' Returns the department of the service item a charge uses, matched on service item library
    ''' and id. An empty charge id or no matching row gives an empty string, and only the first row
    ''' is read.
    ''' </summary>
    Private Function GetSIMDepartment(ByVal sChargeId As String) As String
        Dim oTrans As New MITAREXTransType
        GetSIMDepartment = String.Empty
        If sChargeId = String.Empty Then Return String.Empty

        Dim sArr(,) As String
        Dim iError As Int16
        Dim lRecs As Int16
        Dim lRecs2 As Int32
        sArr = Nothing
        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "service_item_mstr sim, charges ch"
            .Columns = "department"
            .Where =
                " where ch.charge_id = '" & EscapeSqlText(sChargeId) & "' and ch.service_item_lib_id = sim.service_item_lib_id and ch.service_item_id = sim.service_item_id"
        End With
        iError = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sArr, lRecs, lRecs2))
        If lRecs2 > 0 Then
            GetSIMDepartment = Trim(sArr(1, 1))
        End If
        sArr = Nothing
        oTrans = Nothing
    End Function

    ''' <summary>
    ''' Returns True when the contract has a fee schedule row for the charge's CPT4 code and that
    ''' row's effective-to-expiry range covers both the begin and end dates of service. A row that
    ''' covers the begin date but expires before the end date does not count.
    ''' </summary>
    Private Function VerifyCPT4InContract(ByVal sChargeId As String, ByVal sContractId As String) As Boolean
        Dim oTrans As New MITAREXTransType

        If sChargeId = String.Empty Then Return False

        Dim sArr(,) As String
        Dim iError As Int16
        Dim lRecs As Int16
        Dim lRecs2 As Int32
        sArr = Nothing
        VerifyCPT4InContract = False
        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "fee_schedules fs, charges ch"
            .Columns = "ch.cpt4_code_id"
            .Where = " where ch.charge_id = '" & EscapeSqlText(sChargeId) & "' and ch.cpt4_code_id = " &
                     "fs.cpt4_code_id and fs.eff_date <= ch.begin_date_of_service and fs.exp_date >= ch.begin_date_of_service and " &
                     "fs.eff_date <= ch.end_date_of_service and fs.exp_date >= ch.end_date_of_service and " &
                     "fs.contract_id = '" & EscapeSqlText(sContractId) & "'"
        End With
        iError = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sArr, lRecs, lRecs2))
        If lRecs2 > 0 Then
            If Trim(sArr(1, 1)) <> String.Empty Then
                Return True
            End If
        End If
        sArr = Nothing
        oTrans = Nothing
    End Function

    ''' <summary>
    ''' Returns True only when the task type's delete_ind is "Y". An empty id, an unknown id or any
    ''' other flag value gives False.
    ''' </summary>
    Private Function CheckIfHiddenTaskType(ByVal sTaskTypeID As String) As Boolean
        Dim oTrans As New MITAREXTransType

        If sTaskTypeID = String.Empty Then Return False

        Dim sArr(,) As String
        Dim iError As Int16
        Dim lRecs As Int16
        Dim lRecs2 As Int32
        sArr = Nothing
        CheckIfHiddenTaskType = False
        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "task_type_mstr"
            .Columns = "delete_ind"
            .Where = " where task_type_id = '" & EscapeSqlText(sTaskTypeID) & "' "
        End With
        iError = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sArr, lRecs, lRecs2))
        If lRecs2 > 0 Then
            If Trim(sArr(1, 1)) = "Y" Then
                Return True
            End If
        End If
        sArr = Nothing
        oTrans = Nothing
    End Function

    ''' <summary>
    ''' Raises mmWaitlistOpenSlot with the person as the first source id and the waitlist as the
    ''' second. If ProcessTaskAction sets mbTaskUpdateSuccess, the waitlist row's task_id is set to
    ''' msTaskID.
    ''' </summary>
    Public Sub CheckWaitlistOpenSlot(ByVal sWaitlistID As String, ByVal sPersonID As String)
        Dim oTransWL As New MITAREXTransType
        Dim avValues() As Object = Nothing
        Dim iError As Short

        If sWaitlistID = String.Empty Or sPersonID = String.Empty Then Return
        ProcessTaskAction(sPersonID, sWaitlistID, String.Empty, TaskActions.mmWaitlistOpenSlot)
        If mbTaskUpdateSuccess = True Then
            With oTransWL
                .Init()
                .Trans = "UPDATE"
                .Table = "appointment_waitlist"
                .Columns = String.Empty
                ' Each name in VarColumns is paired in order with Vars, starting at 1, so Vars(1)
                ' supplies task_id.
                .VarColumns =
                    "task_id"
                .Where = "where person_id = '" & EscapeSqlText(sPersonID) & "' and waitlist_id = '" & EscapeSqlText(sWaitlistID) & "'"
                .Vars(1) = msTaskID
            End With

            iError = gcMisc.Process(gcODBC.DBTransSingle(avValues, oTransWL))
        End If
        ' The flag is cleared whatever the outcome, so a later waitlist call does not act on this
        ' call's success.
        mbTaskUpdateSuccess = False
        avValues = Nothing
        oTransWL = Nothing
    End Sub

    ''' <summary>
    ''' Raises mmWaitlistBookedAppt. On success, it blanks the availability columns and task_id of
    ''' the waitlist row that still carries sWLTaskID.
    ''' </summary>
    Public Sub CheckWaitlistBookedAppt(ByVal sWaitlistID As String, ByVal sPersonID As String,
                                       ByVal sWLTaskID As String)
        Dim oTransWL As New MITAREXTransType
        Dim avValues() As Object = Nothing
        Dim iError As Short

        If sWaitlistID = String.Empty Or sPersonID = String.Empty Then Return

        ProcessTaskAction(sPersonID, sWaitlistID, String.Empty, TaskActions.mmWaitlistBookedAppt)

        If mbTaskUpdateSuccess = True Then
            With oTransWL
                .Init()
                .Trans = "UPDATE"
                .Table = "appointment_waitlist"
                .Columns = String.Empty
                .VarColumns =
                    "avail_startdate, avail_begintime, avail_endtime, avail_resource_id, task_id"
                ' The task_id condition means a row whose task id no longer equals sWLTaskID is
                ' left untouched.
                .Where = "where person_id = '" & EscapeSqlText(sPersonID) & "' and waitlist_id = '" & EscapeSqlText(sWaitlistID) &
                         "' and task_id = '" & EscapeSqlText(sWLTaskID) & "'"
                ' The five Vars follow the order of the five VarColumns names. Each is an empty
                ' string with format FmtPstring.
                .Vars(1) = String.Empty
                .VarFormat(1) = TransTypeFormat.FmtPstring
                .Vars(2) = String.Empty
                .VarFormat(2) = TransTypeFormat.FmtPstring
                .Vars(3) = String.Empty
                .VarFormat(3) = TransTypeFormat.FmtPstring
                .Vars(4) = String.Empty
                .VarFormat(4) = TransTypeFormat.FmtPstring
                .Vars(5) = String.Empty
                .VarFormat(5) = TransTypeFormat.FmtPstring
            End With

            iError = gcMisc.Process(gcODBC.DBTransSingle(avValues, oTransWL))
        End If
        ' This clears the flag for the same reason as in CheckWaitlistOpenSlot.
        mbTaskUpdateSuccess = False
        avValues = Nothing
        oTransWL = Nothing
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal; for example, it's
    ''' becomes it''s. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Shared Function EscapeSqlText(ByVal oValue As Object) As String
        Return Convert.ToString(oValue).Replace("'", "''")
    End Function
#End Region
End Class
