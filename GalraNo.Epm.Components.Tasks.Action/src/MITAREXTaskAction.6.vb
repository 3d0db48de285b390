' Decides whether a payment, adjustment or refund needs an approval task, hands the work to
' ProcessTaskAction, and emails the approvers. CheckTransactionApproval first loads the
' transaction with its source: an encounter, an account or budget account, or an invoice. It skips
' any transaction that an open approval task already covers for the same amount. For each row it
' flags open tasks whose recorded amount no longer matches, then dispatches by transaction type.
' Afterwards it reads the class members mbTaskUpdateSuccess and msTaskID to set its result and to
' decide whether to call SendTransApprovalEmail. ForceTransApprovalResubmit must run before that
' lookup, and every query goes through the csFunc builder and gcODBC.DBLoadArray, which fills a
' 1-based array indexed (column, row).
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Utilities
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class MITAREXTaskAction

#Region "Task Entry Points"

    ''' <summary>
    ''' Returns False for an empty ID, an unknown source type or a query with no rows. Otherwise it
    ''' returns the outcome of the last row that reached the approval branch, and a row reaches it
    ''' only when its amount differs from the task amount it was compared with.
    ''' </summary>
    Public Function CheckTransactionApproval(ByVal sTransID As String, ByVal iSourceType As Integer,
                                             ByVal bCheckTaskCreation As Boolean, Optional bForceResubmit As Boolean = False) As Boolean

        Dim csFunc As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim iCnt As Integer
        Dim iRetCode As Short
        Dim iColCnt As Short
        Dim iTranCnt As Integer
        Dim arr_rec(,) As String
        Dim arr_recApproval(,) As String
        Dim iApprovalCnt As Integer
        Dim iApprovalColCnt As Short
        Dim dTranAmt As Double
        Dim dApprovalAmt As Double
        Dim sTaskID As String
        ' Starts as False and is overwritten only inside the approval branch, so rows that skip
        ' that branch leave the previous value in place.
        Dim mvarTransApprovalResult As Boolean
        ' Despite its name, this holds tcm.sign_type (column 7), not a total. It is passed to
        ' ProcessTaskAction and used later as a multiplier for negative amounts.
        Dim dTotAmt As Double = 0
        Dim sAlertTranType As String
        Dim sComment As String = String.Empty
        Dim sTaskText As String = String.Empty
        Dim sLocation As String = String.Empty
        Dim sPatientID As String = String.Empty
        Dim sAmount As String = String.Empty
        Dim sTranType As String = String.Empty
        Dim sStatus As String = String.Empty

        'Initialize
        CheckTransactionApproval = False
        csFunc = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        ' An empty ID leaves before any database work, including the resubmit step, so the result
        ' is False.
        If sTransID = String.Empty Then Exit Function

        ' The resubmit step runs before the lookup so the open task is flagged and its resubmit
        ' action is processed before a task is evaluated for the current amount.
        If bForceResubmit Then
            ForceTransApprovalResubmit(sTransID)
        End If

        'Get current trans amount
        Select Case iSourceType
            ' Encounter rows need a non-null location. The NOT EXISTS drops the transaction when
            ' an open task (status other than '2') already records an approval amount equal to
            ' tran_amt, so an unchanged, already pending transaction returns no rows and the
            ' function returns False.
            Case modMain.TransSource_Enc
                With csFunc
                    .Init()
                    .Trans = "Select"
                    .Table = "transactions t, patient_encounter pe, tran_code_mstr tcm "

                    ' This column order fixes the indexes read in the loop: 1 source_id, 2
                    ' tran_amt, 3 type, 4 person, 5 location, 6 tran_code_id, 7 sign_type, 8
                    ' status. The account and invoice branches keep the same count and positions.
                    .Columns = "t.source_id, t.tran_amt, t.type, t.person_id, " &
                            " pe.location_id, t.tran_code_id, tcm.sign_type, pe.enc_status "

                    .Where = "where t.practice_id = '" & gcMisc.PracticeID & "' " & _
                             "and t.trans_id = '" & Replace(sTransID, "'", "''") & "' " & _
                             "and t.source_id = pe.enc_id " & _
                             "and t.practice_id = pe.practice_id " & _
                             "and pe.location_id is not null " & _
                             "and t.tran_code_id = tcm.tran_code_id " & _
                             "and not exists (select 1 from task_trans_approval_xref tx1 " & _
                                             "inner join task_mstr tm on tx1.task_id = tm.task_id and tx1.practice_id = tm.practice_id " & _
                                             "where t.practice_id = tx1.practice_id " & _
                                             "and t.trans_id = tx1.trans_id " & _
                                             "and tm.task_status != '2' " & _
                                             "and t.tran_amt = tx1.approval_amt) "
                End With

            ' Account and budget-account sources both join accounts. The guarantor id fills column
            ' 4, location is NULL and status is the constant 'B', so the loop reads the same
            ' positions as for encounters.
            Case modMain.TransSource_HAcct, modMain.TransSource_Acct
                With csFunc
                    .Init()
                    .Trans = "Select"
                    .Table = "transactions t, accounts a, tran_code_mstr tcm "
                    .Columns = "t.source_id, t.tran_amt, t.type, a.guar_id, " &
                            "NULL AS location_id, t.tran_code_id, tcm.sign_type, 'B' AS enc_status "

                    .Where = "where t.practice_id = '" & gcMisc.PracticeID & "' " & _
                             "and t.trans_id = '" & Replace(sTransID, "'", "''") & "' " & _
                             "and t.source_id = a.acct_id " & _
                             "and t.practice_id = a.practice_id " & _
                             "and t.tran_code_id = tcm.tran_code_id " & _
                             "and not exists (select 1 from task_trans_approval_xref tx1 " & _
                                             "inner join task_mstr tm on tx1.task_id = tm.task_id and tx1.practice_id = tm.practice_id " & _
                                             "where t.practice_id = tx1.practice_id " & _
                                             "and t.trans_id = tx1.trans_id " & _
                                             "and tm.task_status != '2' " & _
                                             "and t.tran_amt = tx1.approval_amt) "
                End With

            ' Invoices reach the guarantor through the invoice's account, and column 8 carries the
            ' invoice status instead of an encounter status.
            Case modMain.TransSource_Invoice
                With csFunc
                    .Init()
                    .Trans = "Select"
                    .Table = "transactions t, invoices i, tran_code_mstr tcm, accounts a "
                    .Columns = "t.source_id, t.tran_amt, t.type, a.guar_id, " &
                            "NULL AS location_id, t.tran_code_id, tcm.sign_type, i.status "
                    .Where = "where t.practice_id = '" & gcMisc.PracticeID & "' " & _
                             "and t.trans_id = '" & Replace(sTransID, "'", "''") & "' " & _
                             "and t.source_id = i.invoice_id " & _
                             "and t.practice_id = i.practice_id " & _
                             "and t.tran_code_id = tcm.tran_code_id " & _
                             "and i.acct_id = a.acct_id " & _
                             "and i.practice_id = a.practice_id " & _
                             "and not exists (select 1 from task_trans_approval_xref tx1 " & _
                                             "inner join task_mstr tm on tx1.task_id = tm.task_id and tx1.practice_id = tm.practice_id " & _
                                             "where t.practice_id = tx1.practice_id " & _
                                             "and t.trans_id = tx1.trans_id " & _
                                             "and tm.task_status != '2' " & _
                                             "and t.tran_amt = tx1.approval_amt) "
                End With

            ' Any other source type leaves with False, and no query runs.
            Case Else
                Exit Function

        End Select

        ' Only the row count in iTranCnt decides what happens next. The return code is passed to
        ' gcMisc.Process and is not tested here.
        iRetCode = gcMisc.Process(gcODBC.DBLoadArray(csFunc, arr_rec, iColCnt, iTranCnt))

        If iTranCnt > 0 Then
            For iCnt = 1 To iTranCnt
                'Get the current transaction amount from the Transaction table
                sAmount = Trim$(arr_rec(2, iCnt))
                ' A non-numeric or empty amount becomes 0. IsNumeric guards the implicit
                ' string-to-Double conversion that Option Strict Off allows.
                If IsNumeric(sAmount) Then
                    dTranAmt = sAmount
                Else
                    dTranAmt = 0
                End If
                '-- get the signtype for the current transaction
                sAmount = Trim$(arr_rec(7, iCnt))
                ' A non-numeric sign type becomes 0, which later keeps the negative-amount
                ' multiplication from applying.
                If IsNumeric(sAmount) Then
                    dTotAmt = sAmount
                Else
                    dTotAmt = 0
                End If
                ' The variable names do not match their contents: sComment holds the transaction
                ' type code and sTaskText holds the source ID. They go to ProcessTaskAction by
                ' position, so the argument order matters more than the names.
                sPatientID = Trim$(arr_rec(4, iCnt))     'original patient ID
                sComment = Trim$(arr_rec(3, iCnt))       'original transaction type
                sTaskText = Trim$(arr_rec(1, iCnt))      'original source ID
                sLocation = Trim$(arr_rec(5, iCnt))      'original location ID
                sTranType = Trim$(arr_rec(6, iCnt))      'original transaction code ID
                sStatus = Trim$(arr_rec(8, iCnt))        'original account status(Invoice status)

                ' This check is skipped when forcing a resubmit, because
                ' ForceTransApprovalResubmit has already acted on the open task.
                If Not bForceResubmit Then
                    'Now check for an existing task where the transaction dollar amounts do not match
                    With csFunc
                        .Init()
                        .Trans = "Select"
                        .Table = "task_trans_approval_xref tx inner join task_mstr tm on tx.practice_id = tm.practice_id and tx.task_id = tm.task_id"
                        .Columns = "tx.task_id, tx.approval_amt "
                        ' Finds open tasks for this transaction whose stored approval_amt differs
                        ' from the current tran_amt in transactions, that is, tasks raised before
                        ' the amount changed.
                        .Where = "where tx.practice_id = '" & gcMisc.PracticeID & "' " & _
                            "and tx.trans_id = '" & Replace(sTransID, "'", "''") & "' " & _
                            "and tm.task_status != '2' " & _
                            "and not exists (select 1 from transactions t where t.trans_id = tx.trans_id " & _
                            "and t.practice_id = tx.practice_id and tx.approval_amt = t.tran_amt)"
                    End With

                    iRetCode = gcMisc.Process(gcODBC.DBLoadArray(csFunc, arr_recApproval, iApprovalColCnt, iApprovalCnt))

                    'Determine if task amount matches current transaction amount
                    If iApprovalCnt > 0 Then
                        ' Only the first returned row is read, even if several open tasks
                        ' mismatch.
                        sTaskID = Trim$(arr_recApproval(1, 1))
                        sAmount = Trim$(arr_recApproval(2, 1))
                        If IsNumeric(sAmount) Then
                            dApprovalAmt = sAmount
                        Else
                            dApprovalAmt = 0
                        End If

                        ' The changed-amount action is raised before the type-specific action
                        ' below, so it runs ahead of any new task for the current amount.
                        If sTaskID.Length > 0 Then
                            ProcessTaskAction(sPatientID, sTaskText, sTransID, TaskActions.mmApprovalTransChanged)
                        End If

                    End If
                End If

                ' A mismatching task found above always differs from the current amount by
                ' construction, so the branch is taken. Without one, dApprovalAmt is 0 here. For
                ' example, an amount of -50 enters the branch, while an amount of 0 with no
                ' mismatch compares 0 = 0 and skips it.
                If dApprovalAmt <> dTranAmt Then
                    '-- if type C then it is Payment, R--Refund, A--Adjustment
                    'does trans ID dollar amount match existing task approval amount?
                    Select Case sComment
                        Case "C"
                            sAlertTranType = "Payment"
                            ' Passes amount, location, tran code, status, sign type and source
                            ' type by position, with bCheckTaskCreation in the last supplied slot.
                            ' The Adjustment and Refund calls differ only in the action value.
                            ProcessTaskAction(sPatientID, sTaskText, sTransID, TaskActions.mmApprovalPayAmt,
                                              dTranAmt, sLocation, sTranType, sStatus, dTotAmt, , iSourceType, , , , , , , bCheckTaskCreation)

                        Case "A"
                            sAlertTranType = "Adjustment"
                            ProcessTaskAction(sPatientID, sTaskText, sTransID, TaskActions.mmApprovalAdjAmt,
                                              dTranAmt, sLocation, sTranType, sStatus, dTotAmt, , iSourceType, , , , , , , bCheckTaskCreation)

                        Case "R"
                            sAlertTranType = "Refund"
                            ProcessTaskAction(sPatientID, sTaskText, sTransID, TaskActions.mmApprovalRefundAmt,
                                              dTranAmt, sLocation, sTranType, sStatus, dTotAmt, , iSourceType, , , , , , , bCheckTaskCreation)
                    End Select

                    'Check if valid approval process exists for amount returned then pick first approver
                    If (mbTaskUpdateSuccess And msTaskID.Length > 0) Then
                        mvarTransApprovalResult = True

                        'Send Alert
                        If (dTranAmt < 0 And dTotAmt < 0) Then
                            dTranAmt = dTranAmt * dTotAmt
                        End If

                        ' Uses the default approver sequence 1 and, with no task id passed,
                        ' msTaskID, so the first approval step's recipients are mailed.
                        SendTransApprovalEmail(iSourceType, sAlertTranType, dTranAmt)

                    ElseIf mbTaskUpdateSuccess = True Then
                        mvarTransApprovalResult = True
                    Else
                        mvarTransApprovalResult = False
                    End If

                End If
            Next
        End If

        csFunc = Nothing
        CheckTransactionApproval = mvarTransApprovalResult
    End Function

    '-- when it is force resubmit, then update task_trans_approval_xref table with force_resubmit_ind as 'Y' to track the resubmit value to be saved while entering transaction
    Private Sub ForceTransApprovalResubmit(ByVal sTransID As String)
        ' Looks up the open xref row for the transaction, marks it with force_resubmit_ind 'Y',
        ' then raises the resubmit task action.
        Dim csFunc As GalraNo.Epm.Components.Odbc.MITAREXTransType

        Dim arrayParm() As Object
        Dim arr_rec(,) As String
        Dim iRetCode As Short
        Dim iColCnt As Short
        Dim iTranCnt As Integer
        Dim sApprovalTaskId As String = String.Empty
        Dim sApprovalUserId As String = String.Empty
        Dim sSourceId As String = String.Empty

        csFunc = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        ' Selects xref rows for this transaction whose task status is not '2', the same open-task
        ' test used in CheckTransactionApproval.
        With csFunc
            .Init()
            .Trans = "Select"
            .Table = "task_trans_approval_xref tx inner join task_mstr tm on tx.practice_id = tm.practice_id and tx.task_id = tm.task_id"
            .Columns = "tx.task_id, tx.person_id, tx.source_id "
            .Where = "where tx.practice_id = '" & gcMisc.PracticeID & "' " & _
                "and tx.trans_id = '" & Replace(sTransID, "'", "''") & "' " & _
                "and tm.task_status != '2' "

        End With

        iRetCode = gcMisc.Process(gcODBC.DBLoadArray(csFunc, arr_rec, iColCnt, iTranCnt))

        'Mark the open approval task as resubmitted
        If iTranCnt > 0 Then
            ' Only the first row is used. The person id and source id read here are passed later
            ' in the same positions CheckTransactionApproval uses for patient and source.
            sApprovalTaskId = Trim$(arr_rec(1, 1))
            sApprovalUserId = Trim$(arr_rec(2, 1))
            sSourceId = Trim$(arr_rec(3, 1))

            ' With no open task, nothing is updated and no action is raised.
            If sApprovalTaskId.Length > 0 Then
                With csFunc
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "task_trans_approval_xref"
                    .Columns = Nothing 'Will force an UPDATE of all non-key fields
                    ' VarColumns names the single column to set and Vars(1) carries its value, so
                    ' the update touches only force_resubmit_ind for that task in this practice.
                    .VarColumns = "force_resubmit_ind "
                    .Where = "where practice_id = '" & gcMisc.PracticeID & "' and task_id = '" & Replace(sApprovalTaskId, "'", "''") & "'"
                    .Vars(1) = "Y"
                    .GenSQL = 0
                End With

                ' DBTransSingle executes the UPDATE built in csFunc.
                iRetCode = gcMisc.Process(gcODBC.DBTransSingle(arrayParm, csFunc))

                ' Raised after the flag is written, so whatever ProcessTaskAction reads from the
                ' xref row already sees 'Y'.
                ProcessTaskAction(sApprovalUserId, sSourceId, sTransID, TaskActions.mmApprovalTransResubmit)

            End If
        End If
        csFunc = Nothing
        arrayParm = Nothing
    End Sub

    ''' <summary>
    ''' Sends one email to the approvers at step approverSeqNbr of the task's approval profile.
    ''' approverType "U" matches assigned_to_user straight to approver addresses, and any other
    ''' value treats it as a workgroup and mails every member. An empty sTaskID falls back to
    ''' msTaskID, and bReturned prefixes the subject.
    ''' </summary>
    Public Sub SendTransApprovalEmail(ByVal iSourceType As Integer, ByVal sTransType As String,
                        ByVal dTranAmt As Double, Optional ByVal approverSeqNbr As Integer = 1, Optional ByVal sTaskID As String = "",
                        Optional ByVal approverType As String = "U", Optional ByVal bReturned As Boolean = False)

        Dim csFunc As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim oEmailHelper As New GalraNo.Epm.Utilities.EmailHelper
        Dim iCnt As Integer
        Dim iRetCode As Integer
        Dim lRecCnt As Long
        Dim arrRecords(,) As String
        Dim arrResults(,) As String
        Dim iColCnt As Integer
        Dim sAmount As String = ""
        Dim sFrom As String
        Dim sTo As String = String.Empty
        Dim sCC As String
        Dim sUserName As String
        Dim sPassword As String
        Dim iAuthType As Integer
        Dim sServer As String
        Dim sBody As String
        Dim sTranApprovalText As String
        Dim sSource As String = String.Empty
        Dim sSource1 As String

        ' FormatCurrency uses the current culture with two decimals; for example, 125 becomes
        ' "$125.00" under a US culture.
        sAmount = FormatCurrency(dTranAmt, 2)

        ' The fallback relies on msTaskID, which the class holds from earlier task processing.
        If sTaskID = String.Empty Then sTaskID = msTaskID

        Select Case iSourceType

            ' Profiles qualify only when email_ind is 'Y' and all three delete_ind columns are
            ' 'N'. The encounter's location must match the profile cross-reference location, and
            ' the xref source_type must be 'V'.
            Case modMain.TransSource_Enc
                If approverType = "U" Then
                    With csFunc
                        .Init()
                        .Trans = "select distinct "
                        .Table = "approver_emailids ae, approval_profile_xref apx, approval_profile_mstr apm, approval_profile_detail apd, " & _
                            "patient_encounter pe, practice p, location_mstr lm, task_trans_approval_xref ttax, user_mstr um "
                        ' The column positions drive the message built below: 1 profile
                        ' description, 2 last name, 3 first name, 4 email, 5 encounter number, 6
                        ' location, 7 practice.
                        .Columns = "apm.description, um.last_name, um.first_name, ae.email_address, pe.enc_nbr, lm.location_name, p.practice_name "
                        .Where = "where ttax.approval_profile_id = apm.approval_profile_id " & _
                                        "AND ttax.practice_id = apm.practice_id " & _
                                        "AND apd.approval_profile_id = apm.approval_profile_id " & _
                                        "AND apd.approval_profile_id = apx.approval_profile_id " & _
                                        "AND apd.location_group_id = apx.location_group_id " & _
                                        "AND apx.email_ind = 'Y' " & _
                                        "AND apd.assigned_to_user = ae.user_id " & _
                                        "AND apm.delete_ind = 'N' " & _
                                        "AND apd.delete_ind = 'N' " & _
                                        "AND apx.delete_ind = 'N' " & _
                                        "AND ttax.source_id = pe.enc_id " & _
                                        "AND ttax.source_type = 'V' " & _
                                        "AND ttax.practice_id = pe.practice_id " & _
                                        "AND um.user_id = ae.user_id " & _
                                        "AND p.practice_id = ttax.practice_id " & _
                                        "AND pe.location_id = lm.location_id " & _
                                        "AND apx.location_id = pe.location_id " & _
                                        "AND ttax.task_id = '" & Replace(sTaskID, "'", "''") & "' " & _
                                        "AND ttax.practice_id = '" & gcMisc.PracticeID & "' " & _
                                        "and apd.seq_nbr = " & approverSeqNbr
                    End With
                Else
                    ' The workgroup variant adds task_workgroup_user_xref, so each member of the
                    ' assigned workgroup who has an address produces a row.
                    With csFunc
                        .Init()
                        .Trans = "select distinct "
                        .Table = "approver_emailids ae, approval_profile_xref apx, approval_profile_mstr apm, approval_profile_detail apd, " & _
                                 "patient_encounter pe, practice p, location_mstr lm, task_trans_approval_xref ttax, user_mstr um, task_workgroup_user_xref twux "
                        .Columns = "apm.description, um.last_name, um.first_name, ae.email_address, pe.enc_nbr, lm.location_name, p.practice_name "
                        .Where = "where ttax.approval_profile_id = apm.approval_profile_id " & _
                                 "AND ttax.practice_id = apm.practice_id " & _
                                 "AND apd.approval_profile_id = apm.approval_profile_id " & _
                                 "AND apd.approval_profile_id = apx.approval_profile_id " & _
                                 "AND apd.location_group_id = apx.location_group_id " & _
                                 "AND apx.email_ind = 'Y' " & _
                                 "AND apd.assigned_to_user = twux.workgroup_id " & _
                                 "AND twux.user_id = ae.user_id " & _
                                 "AND apm.delete_ind = 'N' " & _
                                 "AND apd.delete_ind = 'N' " & _
                                 "AND apx.delete_ind = 'N' " & _
                                 "AND ttax.source_id = pe.enc_id " & _
                                 "AND ttax.source_type = 'V' " & _
                                 "AND ttax.practice_id = pe.practice_id " & _
                                 "AND um.user_id = ae.user_id " & _
                                 "AND p.practice_id = ttax.practice_id " & _
                                 "AND pe.location_id = lm.location_id " & _
                                 "AND apx.location_id = pe.location_id " & _
                                 "AND ttax.task_id = '" & Replace(sTaskID, "'", "''") & "' " & _
                                 "AND ttax.practice_id = '" & gcMisc.PracticeID & "' " & _
                                 "and apd.seq_nbr = " & approverSeqNbr
                    End With
                End If
                sSource = "Encounter"

            ' Account sources match xref source_type 'A' or 'B' and have no location filter. They
            ' return six columns, with the account number at 5 and the practice at 6.
            Case modMain.TransSource_HAcct, modMain.TransSource_Acct
                If approverType = "U" Then
                    With csFunc
                        .Init()
                        .Trans = "select distinct "
                        .Table = "approver_emailids ae, approval_profile_xref apx, approval_profile_mstr apm, approval_profile_detail apd, " & _
                                                    "accounts a, practice p, task_trans_approval_xref ttax, user_mstr um "
                        .Columns = "apm.description, um.last_name, um.first_name, ae.email_address, a.acct_nbr, p.practice_name "
                        .Where = "where ttax.approval_profile_id = apm.approval_profile_id " & _
                                        "AND ttax.practice_id = apm.practice_id " & _
                                        "AND apd.approval_profile_id = apm.approval_profile_id " & _
                                        "AND apd.approval_profile_id = apx.approval_profile_id " & _
                                        "AND apd.location_group_id = apx.location_group_id " & _
                                        "AND apx.email_ind = 'Y' " & _
                                        "AND apd.assigned_to_user = ae.user_id " & _
                                        "AND apm.delete_ind = 'N' " & _
                                        "AND apd.delete_ind = 'N' " & _
                                        "AND apx.delete_ind = 'N' " & _
                                        "AND ttax.source_id = a.acct_id " & _
                                        "AND ttax.source_type IN ('A','B') " & _
                                        "AND ttax.practice_id = a.practice_id " & _
                                        "AND um.user_id = ae.user_id " & _
                                        "AND p.practice_id = ttax.practice_id " & _
                                        "AND ttax.task_id = '" & Replace(sTaskID, "'", "''") & "' " & _
                                        "AND ttax.practice_id = '" & gcMisc.PracticeID & "' " & _
                                        "and apd.seq_nbr = " & approverSeqNbr
                    End With
                Else
                    With csFunc
                        .Init()
                        .Trans = "select distinct "
                        .Table = "approver_emailids ae, approval_profile_xref apx, approval_profile_mstr apm, approval_profile_detail apd, " & _
                                 "accounts a, practice p, task_trans_approval_xref ttax, user_mstr um, task_workgroup_user_xref twux "
                        .Columns = "apm.description, um.last_name, um.first_name, ae.email_address, a.acct_nbr, p.practice_name "
                        .Where = "where ttax.approval_profile_id = apm.approval_profile_id " & _
                                 "AND ttax.practice_id = apm.practice_id " & _
                                 "AND apd.approval_profile_id = apm.approval_profile_id " & _
                                 "AND apd.approval_profile_id = apx.approval_profile_id " & _
                                 "AND apd.location_group_id = apx.location_group_id " & _
                                 "AND apx.email_ind = 'Y' " & _
                                 "AND apd.assigned_to_user = twux.workgroup_id " & _
                                 "AND twux.user_id = ae.user_id " & _
                                 "AND apm.delete_ind = 'N' " & _
                                 "AND apd.delete_ind = 'N' " & _
                                 "AND apx.delete_ind = 'N' " & _
                                 "AND ttax.source_id = a.acct_id " & _
                                 "AND ttax.source_type IN ('A','B') " & _
                                 "AND ttax.practice_id = a.practice_id " & _
                                 "AND um.user_id = ae.user_id " & _
                                 "AND p.practice_id = ttax.practice_id " & _
                                 "AND ttax.task_id = '" & Replace(sTaskID, "'", "''") & "' " & _
                                 "AND ttax.practice_id = '" & gcMisc.PracticeID & "' " & _
                                 "and apd.seq_nbr = " & approverSeqNbr
                    End With
                End If

                ' Only TransSource_Acct is labelled Account; the other account source shares the
                ' query but is labelled Budget.
                If iSourceType = modMain.TransSource_Acct Then
                    sSource = "Account"
                Else
                    sSource = "Budget"
                End If
            ' Invoices match xref source_type 'I', with the invoice number at column 5 and the
            ' practice at column 6.
            Case modMain.TransSource_Invoice
                If approverType = "U" Then
                    With csFunc
                        .Init()
                        .Trans = "select distinct "
                        .Table = "approver_emailids ae, approval_profile_xref apx, approval_profile_mstr apm, approval_profile_detail apd, " & _
                                   "invoices i, practice p, task_trans_approval_xref ttax, user_mstr um "
                        .Columns = "apm.description, um.last_name, um.first_name, ae.email_address, i.invoice_nbr, p.practice_name "
                        .Where = "where ttax.approval_profile_id = apm.approval_profile_id " & _
                                        "AND ttax.practice_id = apm.practice_id " & _
                                        "AND apd.approval_profile_id = apm.approval_profile_id " & _
                                        "AND apd.approval_profile_id = apx.approval_profile_id " & _
                                        "AND apd.location_group_id = apx.location_group_id " & _
                                        "AND apx.email_ind = 'Y' " & _
                                        "AND apd.assigned_to_user = ae.user_id " & _
                                        "AND apm.delete_ind = 'N' " & _
                                        "AND apd.delete_ind = 'N' " & _
                                        "AND apx.delete_ind = 'N' " & _
                                        "AND ttax.source_id = i.invoice_id " & _
                                        "AND ttax.source_type = 'I' " & _
                                        "AND ttax.practice_id = i.practice_id " & _
                                        "AND um.user_id = ae.user_id " & _
                                        "AND p.practice_id = ttax.practice_id " & _
                                        "AND ttax.task_id = '" & Replace(sTaskID, "'", "''") & "' " & _
                                        "AND ttax.practice_id = '" & gcMisc.PracticeID & "' " & _
                                        "and apd.seq_nbr = " & approverSeqNbr
                    End With
                Else
                    With csFunc
                        .Init()
                        .Trans = "select distinct "
                        .Table = "approver_emailids ae, approval_profile_xref apx, approval_profile_mstr apm, approval_profile_detail apd, " & _
                                 "invoices i, practice p, task_trans_approval_xref ttax, user_mstr um, task_workgroup_user_xref twux  "
                        .Columns = "apm.description, um.last_name, um.first_name, ae.email_address, i.invoice_nbr, p.practice_name "
                        .Where = "where ttax.approval_profile_id = apm.approval_profile_id " & _
                                 "AND ttax.practice_id = apm.practice_id " & _
                                 "AND apd.approval_profile_id = apm.approval_profile_id " & _
                                 "AND apd.approval_profile_id = apx.approval_profile_id " & _
                                 "AND apd.location_group_id = apx.location_group_id " & _
                                 "AND apx.email_ind = 'Y' " & _
                                 "AND apd.assigned_to_user = twux.workgroup_id " & _
                                 "AND twux.user_id = ae.user_id " & _
                                 "AND apm.delete_ind = 'N' " & _
                                 "AND apd.delete_ind = 'N' " & _
                                 "AND apx.delete_ind = 'N' " & _
                                 "AND ttax.source_id = i.invoice_id " & _
                                 "AND ttax.source_type = 'I' " & _
                                 "AND ttax.practice_id = i.practice_id " & _
                                 "AND um.user_id = ae.user_id " & _
                                 "AND p.practice_id = ttax.practice_id " & _
                                 "AND ttax.task_id = '" & Replace(sTaskID, "'", "''") & "' " & _
                                 "AND ttax.practice_id = '" & gcMisc.PracticeID & "' " & _
                                 "and apd.seq_nbr = " & approverSeqNbr
                    End With
                End If
                sSource = "Invoice"

            ' Any other source type leaves without sending.
            Case Else
                Exit Sub
        End Select

        ' lRecCnt receives the approver row count; when it is zero no preferences are read and no
        ' mail goes out.
        iRetCode = gcMisc.Process(gcODBC.DBLoadArray(csFunc, arrRecords, iColCnt, lRecCnt))

        If lRecCnt > 0 Then
            'Retrieve recipients from resultset
            For iCnt = 1 To lRecCnt
                ' Builds two strings from every row: sSource1 as "addr1;addr2;" for delivery, and
                ' sTo as "Last, First [addr]" lines that are appended to the body.
                sSource1 = sSource1 & arrRecords(4, iCnt) + ";"
                sTo = String.Concat(sTo, arrRecords(2, iCnt), ", ", arrRecords(3, iCnt), " [", arrRecords(4, iCnt), "]", vbCrLf)
            Next

            'Obtain mail server details
            With csFunc
                .Init()
                .Trans = "select "
                .Table = "ngemailhelper_preferences"
                .Columns = "smtp_server_name, smtp_auth_type_code, notification_from_addr, smtp_user_name, smtp_password"
            End With

            ' lRecCnt is reused here, so it now counts preference rows rather than recipients.
            iRetCode = gcMisc.Process(gcODBC.DBLoadArray(csFunc, arrResults, iColCnt, lRecCnt))

            If lRecCnt > 0 Then
                sServer = arrResults(1, 1)
                ' The auth type arrives as a string and is converted implicitly to Integer.
                iAuthType = arrResults(2, 1)
                sFrom = arrResults(3, 1)
                sUserName = arrResults(4, 1)
                sPassword = arrResults(5, 1)

                ' Drops the trailing semicolon, turning "a;b;" into "a;b". The resulting list is
                ' what SendMessage receives after sFrom.
                sCC = sSource1.Substring(0, sSource1.Length - 1)

                ' When the task is sent back, the subject starts with "RETURNED " and the rest of
                ' the subject follows.
                If bReturned Then
                    sTranApprovalText = "RETURNED "
                End If

                ' Subject and body take the profile, source number, location and practice from the
                ' first row only, while the recipient list below the body covers all rows.
                Select Case iSourceType
                    Case modMain.TransSource_Enc
                        sTranApprovalText = sTranApprovalText & "Transaction Approval Task - Practice: " & arrRecords(7, 1) & " / Location: " & arrRecords(6, 1) & " / Encounter Nbr: " & arrRecords(5, 1) & " / Amount: " & sAmount

                        sBody = "Transaction Approval required for: " & _
                            vbCrLf & vbTab & "Practice: " & arrRecords(7, 1) & vbCrLf & _
                             vbTab & "Location: " & arrRecords(6, 1) & vbCrLf & vbTab & "Source Type: " & sSource & vbCrLf & vbTab & _
                             "Encounter Nbr: " & arrRecords(5, 1) & vbCrLf & vbTab & _
                             "Transaction Type: " & sTransType & vbCrLf & vbTab & "Amount: " & sAmount & vbCrLf & vbCrLf & _
                             "Approval Profile: " & arrRecords(1, 1) & vbCrLf & sTo

                    Case modMain.TransSource_HAcct, modMain.TransSource_Acct
                        sTranApprovalText = sTranApprovalText & "Transaction Approval Task - Practice: " & arrRecords(6, 1) & " / Account Nbr: " & arrRecords(5, 1) & " / Amount: " & sAmount

                        sBody = "Transaction Approval required for: " & _
                                vbCrLf & vbTab & "Practice: " & arrRecords(6, 1) & vbCrLf & vbTab & "Source Type: " & sSource & vbCrLf & vbTab & _
                                "Account Nbr: " & arrRecords(5, 1) & vbCrLf & vbTab & _
                                "Transaction Type: " & sTransType & vbCrLf & vbTab & "Amount: " & sAmount & vbCrLf & vbCrLf & _
                                "Approval Profile: " & arrRecords(1, 1) & vbCrLf & sTo

                    Case modMain.TransSource_Invoice
                        sTranApprovalText = sTranApprovalText & "Transaction Approval Task - Practice: " & arrRecords(6, 1) & " / Invoice Nbr: " & arrRecords(5, 1) & " / Amount: " & sAmount

                        sBody = "Transaction Approval required for: " & _
                                    vbCrLf & vbTab & "Practice: " & arrRecords(6, 1) & vbCrLf & _
                                    vbTab & "Source Type: " & sSource & vbCrLf & vbTab & _
                                    "Invoice Nbr: " & arrRecords(5, 1) & vbCrLf & vbTab & _
                                    "Transaction Type: " & sTransType & vbCrLf & vbTab & "Amount: " & sAmount & vbCrLf & vbCrLf & _
                                    "Approval Profile: " & arrRecords(1, 1) & vbCrLf & sTo

                End Select

                ' All recipients get a single message built with the SMTP settings read from the
                ' preferences table.
                oEmailHelper.SendMessage(sServer, iAuthType, sUserName, sPassword, sFrom, sCC, sTranApprovalText, sBody)

            End If
        End If

        csFunc = Nothing
        oEmailHelper = Nothing

    End Sub

#End Region

End Class
