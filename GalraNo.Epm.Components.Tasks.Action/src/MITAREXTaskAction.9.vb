' Turns scheduling, attachment, interface and transaction events into task actions by calling
' ProcessTaskAction or ProcessERATaskAction with a TaskActions code. It then reads the class-level
' flag mbTaskUpdateSuccess, and sometimes msTaskID, to decide on follow-up work: clearing waitlist
' availability, filling in task details, or sending an approval email. Each query is set up on a
' MITAREXTransType (Init, then Trans, Table, Columns or VarColumns, Where and Vars) and run
' through gcODBC, with the return code passed to gcMisc.Process. String values placed in WHERE
' clauses have their single quotes doubled. VerifyObjects builds gcMisc and gcODBC on demand from
' the values held by the PracticeID, EnterpriseID, User and SourceApp properties.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Tasks.Misc

Partial Public Class MITAREXTaskAction


    '******************************************************************************
    'Procedure:     CheckWaitlistCompleted
    'Description:   Checks the waitlist for persons entry, and deletes their availability information
    '               for that specific entry.
    '
    'Created:       4.9.06
    '******************************************************************************
    Public Sub CheckWaitlistCompleted(ByVal sWaitlistID As String, ByVal sPersonID As String, ByVal sWLTaskID As String)

        Dim gcODBCTran As New MITAREXTransType
        Dim iRet As Short
        Dim vTransType() As Object


        ' Comparing to vbNullString is true for both Nothing and an empty string, so a missing
        ' waitlist or person ID skips all work; sWLTaskID is not checked here, and an empty one
        ' reaches the WHERE clause as task_id = ''.
        If sWaitlistID = vbNullString Or sPersonID = vbNullString Then
            'do nothing for now
        Else
            ' Person and waitlist IDs go in the first two slots with no other data; the
            ' availability fields are cleared only when this call leaves mbTaskUpdateSuccess True.
            ProcessTaskAction(sPersonID, sWaitlistID, String.Empty, TaskActions.mmWaitlistCompleted, _
                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                              Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing)
            If mbTaskUpdateSuccess = True Then

                With gcODBCTran
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "appointment_waitlist"
                    .Columns = String.Empty
                    ' The five VarColumns are paired by position with Vars(1) to Vars(5), each set
                    ' to an empty string; adding or removing a column needs a matching Vars and
                    ' VarFormat pair in the same order.
                    .VarColumns = "avail_startdate, avail_begintime, avail_endtime, avail_resource_id, task_id"
                    ' Each ID has its single quotes doubled before being wrapped in quotes, e.g.
                    ' AB'C becomes 'AB''C', and the three conditions restrict the update to this
                    ' person's entry for this waitlist and task.
                    .Where = "where person_id = '" & Replace(sPersonID, "'", "''") & "' and waitlist_id = '" & Replace(sWaitlistID, "'", "''") & _
                              "' and task_id = '" & Replace(sWLTaskID, "'", "''") & "'"
                    .Vars(1) = String.Empty
                    .VarFormat(1) = TransTypeFormat.HDBC
                    .Vars(2) = String.Empty
                    .VarFormat(2) = TransTypeFormat.HDBC
                    .Vars(3) = String.Empty
                    .VarFormat(3) = TransTypeFormat.HDBC
                    .Vars(4) = String.Empty
                    .VarFormat(4) = TransTypeFormat.HDBC
                    .Vars(5) = String.Empty
                    .VarFormat(5) = TransTypeFormat.HDBC
                End With

                iRet = gcMisc.Process(gcODBC.DBTransSingle(vTransType, gcODBCTran))
            End If
            ' The flag is reset whether or not the update ran, so a later check of
            ' mbTaskUpdateSuccess does not pick up this call's result.
            mbTaskUpdateSuccess = False

            vTransType = Nothing
            gcODBCTran = Nothing
        End If

    End Sub
    '****************************************************************************************

    '******************************************************************************
    'Procedure:     CheckWaitlistModifiedDeleted
    'Description:   Checks the waitlist for persons entry, and deletes their availability information
    '               for that specific entry.
    'Date:          3.10.2008
    '******************************************************************************
    Public Sub CheckWaitlistModifiedDeleted(ByVal sWaitlistID As String, ByVal sPersonID As String, ByVal sWLTaskID As String)

        Dim gcODBCTran As New MITAREXTransType
        Dim iRet As Short
        Dim vTransType() As Object


        If sWaitlistID = vbNullString Or sPersonID = vbNullString Then
            'do nothing for now
        Else
            ' Same flow as CheckWaitlistCompleted but raised as mmWaitlistModifiedDeleted; the
            ' availability UPDATE that follows uses the same columns and filter.
            ProcessTaskAction(sPersonID, sWaitlistID, String.Empty, TaskActions.mmWaitlistModifiedDeleted, _
                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                              Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing)
            If mbTaskUpdateSuccess = True Then

                With gcODBCTran
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "appointment_waitlist"
                    .Columns = String.Empty
                    .VarColumns = "avail_startdate, avail_begintime, avail_endtime, avail_resource_id, task_id"
                    .Where = "where person_id = '" & Replace(sPersonID, "'", "''") & "' and waitlist_id = '" & Replace(sWaitlistID, "'", "''") & _
                              "' and task_id = '" & Replace(sWLTaskID, "'", "''") & "'"
                    .Vars(1) = String.Empty
                    .VarFormat(1) = TransTypeFormat.HDBC
                    .Vars(2) = String.Empty
                    .VarFormat(2) = TransTypeFormat.HDBC
                    .Vars(3) = String.Empty
                    .VarFormat(3) = TransTypeFormat.HDBC
                    .Vars(4) = String.Empty
                    .VarFormat(4) = TransTypeFormat.HDBC
                    .Vars(5) = String.Empty
                    .VarFormat(5) = TransTypeFormat.HDBC
                End With

                iRet = gcMisc.Process(gcODBC.DBTransSingle(vTransType, gcODBCTran))
            End If
            mbTaskUpdateSuccess = False

            vTransType = Nothing
            gcODBCTran = Nothing
        End If

    End Sub
    '****************************************************************************************
    'Procedure:     GetFinClassPayer
    'Description:   Gets the value of the given column for the task action set up in the practice.
    'Date:          3.5.2006
    '****************************************************************************************
    Private Function GetFinClassPayer(ByVal eTaskActionID As TaskActions, ByVal sColumn As String) As String

        Dim sTranType(,) As String
        Dim gcODBCTran As New MITAREXTransType
        Dim vTranType As Object
        Dim iCols As Short
        Dim iRet As Short
        Dim iCount As Integer

        ' DBLoadArray fills sTranType, which is read as sTranType(column, row) with indexes
        ' starting at 1.
        sTranType = Nothing
        With gcODBCTran
            .Init()
            .Trans = "SELECT"
            .Table = "task_type_action tta, task_type_action_members ttam"
            .Columns = sColumn
            ' The action value is concatenated without quotes as a numeric filter, and the
            ' practice comes from gcMisc.PracticeID rather than directly from this class's
            ' PracticeID property.
            .Where = "where tta.task_action_id = " & eTaskActionID & " and tta.task_type_action_id = " & _
                     "ttam.task_type_action_id and ttam.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"

        End With

        iRet = gcMisc.Process(gcODBC.DBLoadArray(gcODBCTran, sTranType, iCols, iCount, vTranType))
        ' Only the first row's first column is used even if several practice members match; no
        ' rows returns vbNullString, which VB string comparisons treat as empty.
        If iCount > 0 Then
            GetFinClassPayer = Trim(sTranType(1, 1))
        Else
            GetFinClassPayer = vbNullString
        End If

    End Function
    '****************************************************************************************
    'Procedure:     IsTaskActionInUse
    'Description:   Checks to see if an alert has been setup on a generic event
    'Date:          11.17.2005
    '****************************************************************************************
    Public Function IsTaskActionInUse(ByVal iTaskActionId As Integer) As Boolean

        Dim iCount As Integer
        Dim lCount As Long
        Dim sTranType(,) As String
        Dim gcODBCTran As New MITAREXTransType
        Dim vTranType As Object
        Dim iRet As Short

        ' Any error jumps to the handler, which reports it and leaves the function at its default
        ' of False.
        On Error GoTo IsTaskActionInUseError

        sTranType = Nothing
        With gcODBCTran
            .Init()
            .Trans = "SELECT"
            .Table = "task_actions ta, task_type_action tta, task_type_action_members ttam"
            ' All columns are fetched but only the row count matters for the result.
            .Columns = "*"
            .Where = "where ta.task_action_id = " & iTaskActionId & _
                      " and ta.task_action_id = tta.task_action_id " & _
                      " and tta.task_type_action_id = ttam.task_type_action_id " & _
                      " and ttam.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        End With
        ' Here the row count arrives in lCount, which sits in the fourth argument position that
        ' GetFinClassPayer fills with iCount.
        iRet = gcMisc.Process(gcODBC.DBLoadArray(gcODBCTran, sTranType, iCount, lCount, vTranType))

        ' One or more matching rows, meaning the action is linked to a task type for the current
        ' practice, gives True; zero rows gives False.
        If lCount > 0 Then
            IsTaskActionInUse = True
        Else
            IsTaskActionInUse = False
        End If

' Both the normal path and the error path finish here, releasing the array and the transaction
' object.
IsTaskActionInUseExit:

        sTranType = Nothing
        gcODBCTran = Nothing
        Exit Function

IsTaskActionInUseError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "IsTaskActionInUse")
        GoTo IsTaskActionInUseExit

    End Function

    ''' <summary>
    ''' Raises mmFeeTicketDocTypePosted with no person, source or transaction, carrying "B" and the
    ''' attachment ID in the fifteenth and sixteenth argument slots.
    ''' </summary>
    Public Sub CheckAttachmentTasks(ByVal sAttachmentID As String, ByVal sAttachmentType As String)

        On Error GoTo CheckAttachmentTasksError

        ProcessTaskAction(vbNullString, vbNullString, vbNullString, _
                          TaskActions.mmFeeTicketDocTypePosted, Nothing, Nothing, Nothing, Nothing, Nothing, _
                          Nothing, Nothing, Nothing, Nothing, Nothing, "B", sAttachmentID, _
                          vbNullString, False, Nothing, Nothing, Nothing, Nothing)

CheckAttachmentTasksExit:
        Exit Sub

CheckAttachmentTasksError:
        ' The handler reports the text CheckAttachmentTasksError, and CheckAttachmentTasksNew
        ' reports the same text, so logged errors from the two methods look alike.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CheckAttachmentTasksError")
        GoTo CheckAttachmentTasksExit

    End Sub

    ''' <summary>
    ''' Same call as CheckAttachmentTasks except that sDocTypeID fills the fifth slot, where the
    ''' other method passes Nothing.
    ''' </summary>
    Public Sub CheckAttachmentTasksNew(ByVal sAttachmentID As String, ByVal sAttachmentType As String, ByVal sDocTypeID As String)

        On Error GoTo CheckAttachmentTasksError

        ProcessTaskAction(vbNullString, vbNullString, vbNullString, _
                          TaskActions.mmFeeTicketDocTypePosted, sDocTypeID, Nothing, Nothing, Nothing, Nothing, _
                          Nothing, Nothing, Nothing, Nothing, Nothing, "B", sAttachmentID, _
                          vbNullString, False, Nothing, Nothing, Nothing, Nothing)

CheckAttachmentTasksExit:
        Exit Sub

CheckAttachmentTasksError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CheckAttachmentTasksError")
        GoTo CheckAttachmentTasksExit

    End Sub
    '***************************************************************************************************
    'Procedure:     CheckInterfaceTaskByVal
    'Description:   Checks for existence of a task for specific interface
    'Parameters:    PersonID - Person ID used in lookup
    '               EncounterID - Encounter/source ID used in lookup
    '               Details - Used to add more info to Task Details
    '               InterfaceName - Interface the task is checked for
    'Created:       4.15.03
    '***************************************************************************************************
    Public Sub CheckInterfaceTaskByVal(ByVal sPersonID As String, ByVal sEncounterID As String, ByVal sDetails As String, ByVal sInterfaceName As String)

        Dim vTransType() As Object
        Dim gcODBCTran As New MITAREXTransType
        Dim iRet As Short

        On Error GoTo CheckInterfaceTaskError

        ' VerifyObjects creates gcMisc and gcODBC if needed; when it returns False the method
        ' leaves without raising any task.
        If Not VerifyObjects() Then GoTo CheckInterfaceTaskExit
        ' The interface name travels in the fifth slot with mmAgentType, after the person and
        ' encounter IDs.
        ProcessTaskAction(sPersonID, sEncounterID, vbNullString, TaskActions.mmAgentType, sInterfaceName, _
                          Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                          Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing)
        ' Unlike the waitlist methods, this method does not reset mbTaskUpdateSuccess, so the flag
        ' keeps the value ProcessTaskAction left.
        If mbTaskUpdateSuccess = True Then

            With gcODBCTran
                .Init()
                .Trans = "UPDATE"
                .Table = "task_mstr"
                .Columns = vbNullString
                ' Only task_details is written, from sDetails through Vars(1); the row is chosen
                ' by msTaskID, so that field must hold the ID of the task just handled.
                .VarColumns = "task_details"
                .Vars(1) = sDetails
                .Where = "where task_id = '" & Replace(msTaskID, "'", "''") & "'"
            End With

            iRet = gcMisc.Process(gcODBC.DBTransSingle(vTransType, gcODBCTran))
        End If

CheckInterfaceTaskExit:
        vTransType = Nothing
        Exit Sub

CheckInterfaceTaskError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CheckInterfaceTaskError")
        GoTo CheckInterfaceTaskExit

    End Sub


    '***************************************************************************************************
    'Procedure:     VerifyObjects
    'Description:   Verifies Misc and ODBC objects are set up properly so that the MITAREXTaskAction
    '               component can function properly
    'Date:          8.15.03
    '***************************************************************************************************
    Private Function VerifyObjects() As Boolean

        On Error GoTo VerifyObjectsError

        ' The result stays False until both objects are ready, so the early Exit Function and the
        ' error handler both return False.
        VerifyObjects = False
        ' gcMisc is built first because the connection-failure message and the error handler both
        ' call it; it copies PracticeID, EnterpriseID and User only when it is created, so later
        ' property changes do not reach an existing gcMisc.
        If gcMisc Is Nothing Then
            gcMisc = New MITAREXMisc
            gcMisc.PracticeID = msPracticeID
            gcMisc.EnterpriseID = msEnterpriseID
            gcMisc.MessageBoxTitle = "Task Action"
            gcMisc.SilentMode = True
            gcMisc.User = mlUser
            ' mbDestroyMisc, like mbDestroyODBC below, records that this component created the
            ' object itself.
            mbDestroyMisc = True
        End If

        If gcODBC Is Nothing Then
            mbDestroyODBC = True

            ' gbSkipMasters is True only when SourceApp is MM or HHA, and it is decided before the
            ' database object is created.
            If meSource = SourceApplication.MM Or meSource = SourceApplication.HHA Then
                gbSkipMasters = True
            Else
                gbSkipMasters = False
            End If

            gcODBC = New NGEPMCDB

            ' mbDisconnect is set only when both glHDBC and glHenv are zero, meaning no connection
            ' handle was already open.
            If glHDBC = 0 And glHenv = 0 Then
                mbDisconnect = True
            End If

            mbDBConnect = InitODBC()
            If mbDBConnect = False Then
                gcMisc.ShowMessageBox("Internal coding error." & vbCrLf & _
                                      "A valid database connection could not be made.", vbExclamation, "")
                Exit Function
            End If
            gcODBC.MessageBoxTitle = "Task Action"
        End If

        VerifyObjects = True
VerifyObjectsExit:
        Exit Function

VerifyObjectsError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "VerifyObjects")
        GoTo VerifyObjectsExit

    End Function

    '****************************************************************************************
    'Created:       10.16.2006
    'Modified:      7.5.2007
    'Description:   Checks "mmApprovalRefundAmt", "mmApprovalAdjAmt", or "mmApprovalPayAmt"
    'Calls:         ProcessTaskAction
    '****************************************************************************************
    Public Function CheckTranNoteApproval(ByVal sPersonID As String, ByVal sTransType As String, ByVal sSourceId As String, ByVal dTranAmt As Double, ByVal sLocationID As String, ByVal sTranCodeID As String, _
    ByVal sEncStatus As String, ByVal iSourceType As Integer) As Boolean 'iSourceType 4 = encounter, 1 = registration, 2=practice_info, 3=installation

        Dim sSignType(,) As String
        Dim iCols As Short
        Dim iCount As Integer
        Dim gcODBCTran As New MITAREXTransType
        Dim dApprovalAmt As Double
        Dim eTaskAction As TaskActions
        Dim iRet As Short
        Dim idx As Integer
        Dim sQryTranCodeID As String = String.Empty

        ' An empty tran code returns False at once, without any query.
        If Len(sTranCodeID) = 0 Then
            CheckTranNoteApproval = False
            Exit Function
        End If

        ' iSourceType picks the branch: 4 keeps sLocationID, while 1, 2 and 3 run the same
        ' sign_type query but clear sLocationID; any other value jumps to the exit and returns the
        ' default False.
        Select Case iSourceType
            Case 4 'encounter
                With gcODBCTran
                    .Init()
                    .Trans = "Select"
                    .Table = "tran_code_mstr "
                    .Columns = "sign_type"
                    .Where = "where tran_code_id ='" & Replace(sTranCodeID, "'", "''") & "'"
                End With
            Case 1, 2 '1=registration or patient tran, 2=practice setup
                With gcODBCTran
                    .Init()
                    .Trans = "Select"
                    .Table = "tran_code_mstr "
                    .Columns = "sign_type"
                    .Where = "where tran_code_id ='" & Replace(sTranCodeID, "'", "''") & "'"
                End With
                sLocationID = vbNullString
            Case 3 'setup
                With gcODBCTran
                    .Init()
                    .Trans = "Select"
                    .Table = "tran_code_mstr "
                    .Columns = "sign_type"
                    .Where = "where tran_code_id ='" & Replace(sTranCodeID, "'", "''") & "'"
                End With
                sLocationID = vbNullString
            Case Else
                GoTo CheckTranNoteApprovalExit
        End Select

        iRet = gcMisc.Process(gcODBC.DBLoadArray(gcODBCTran, sSignType, iCols, iCount, Nothing))
        If iCount > 0 Then 'try to get the threshold based on the full code, else try for generic code
            For idx = 1 To iCount
                sQryTranCodeID = Trim(sSignType(1, idx))
                ' The sign_type text is used as the approval threshold: '250' gives 250, and an
                ' empty or non-numeric value gives 0.
                If IsNumeric(sQryTranCodeID) Then
                    dApprovalAmt = CDbl(sQryTranCodeID)
                Else
                    dApprovalAmt = 0
                End If
                ' C raises mmApprovalPayAmt, A raises mmApprovalAdjAmt and R raises
                ' mmApprovalRefundAmt; any other code raises nothing, yet the result below still
                ' reads mbTaskUpdateSuccess as earlier work left it.
                Select Case sTransType
                    Case "C"
                        eTaskAction = TaskActions.mmApprovalPayAmt
                        ' The amount, location, tran code, encounter status, threshold and source
                        ' type fill slots five to eleven, and slot eighteen is True, where the
                        ' other callers in this class pass False.
                        ProcessTaskAction(sPersonID, sSourceId, String.Empty, TaskActions.mmApprovalPayAmt, dTranAmt, sLocationID, sTranCodeID, sEncStatus, dApprovalAmt, Nothing, iSourceType, _
                                          Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, True, Nothing, Nothing, Nothing, Nothing)
                    Case "A"
                        eTaskAction = TaskActions.mmApprovalAdjAmt
                        ProcessTaskAction(sPersonID, sSourceId, String.Empty, TaskActions.mmApprovalAdjAmt, dTranAmt, sLocationID, sTranCodeID, sEncStatus, dApprovalAmt, Nothing, iSourceType, _
                                          Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, True, Nothing, Nothing, Nothing, Nothing)
                    Case "R"
                        eTaskAction = TaskActions.mmApprovalRefundAmt
                        ProcessTaskAction(sPersonID, sSourceId, String.Empty, TaskActions.mmApprovalRefundAmt, dTranAmt, sLocationID, sTranCodeID, sEncStatus, dApprovalAmt, Nothing, iSourceType, _
                                          Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, True, Nothing, Nothing, Nothing, Nothing)
                End Select
                ' Each pass overwrites the result, so with several rows only the last row decides
                ' the return value; when no rows are found it stays False.
                If mbTaskUpdateSuccess = True Then
                    CheckTranNoteApproval = True
                Else
                    CheckTranNoteApproval = False
                End If

            Next
        End If

CheckTranNoteApprovalExit:
        gcODBCTran = Nothing

        Exit Function

    End Function

    ''' <summary>
    ''' VerifyObjects copies PracticeID, EnterpriseID and User into gcMisc only when it creates that
    ''' object, so set them before the first call that reaches VerifyObjects.
    ''' </summary>
    Public Property PracticeID() As String
        Get
            Return msPracticeID
        End Get
        Set(ByVal value As String)
            msPracticeID = value
        End Set
    End Property

    Public Property EnterpriseID() As String
        Get
            Return msEnterpriseID
        End Get
        Set(ByVal value As String)
            msEnterpriseID = value
        End Set
    End Property

    Public Property User() As Long
        Get
            Return mlUser
        End Get
        Set(ByVal value As Long)
            mlUser = value
        End Set
    End Property

    ''' <summary>
    ''' VerifyObjects reads this value to set gbSkipMasters when it creates gcODBC.
    ''' </summary>
    Public Property SourceApp() As SourceApplication
        Get
            Return meSource
        End Get
        Set(ByVal value As SourceApplication)
            meSource = value
        End Set
    End Property

    Public Property DSN() As String
        Get
            Return gsDSN
        End Get
        Set(ByVal value As String)
            gsDSN = value
        End Set
    End Property

    Public Property DBUser() As String
        Get
            Return gsDBUser
        End Get
        Set(ByVal value As String)
            gsDBUser = value
        End Set
    End Property

    Public Property DBPassword() As String
        Get
            Return gsDBPassword
        End Get
        Set(ByVal value As String)
            gsDBPassword = value
        End Set
    End Property

    '****************************************************************************************
    'Description:   Checks "mmApprovalTransChanged" for an ERA transaction
    '      Then "mmApprovalAdjAmt" or "mmApprovalPayAmt"
    'Calls:         ProcessTaskAction
    '               ProcessERATaskAction
    '               SendTransApprovalEmail
    '****************************************************************************************
    Public Function CheckERATransactionApproval(ByVal sTransID As String, ByVal sPracticeID As String) As Boolean

        Dim sTrans(,) As String
        Dim sApproval(,) As String
        Dim bApproved As Boolean
        Dim gcODBCTran As New MITAREXTransType
        Dim dPrevApprovalAmt As Double
        Dim dApprovalAmt As Double
        Dim dTranAmt As Double
        Dim iCols As Short
        Dim iApprovalCols As Short
        Dim iRet As Short
        Dim idx As Integer
        Dim iCount As Integer
        Dim iApprovalCount As Integer
        Dim sValue As String = String.Empty
        Dim sPersonID As String = String.Empty
        Dim sType As String = String.Empty
        Dim sSourceID As String = String.Empty
        Dim sLocationID As String = String.Empty
        Dim sTranCodeID As String = String.Empty
        Dim sEncStatus As String = String.Empty
        Dim sTaskID As String
        Dim sTranTypeDesc As String

        ' An empty transaction ID exits with the default False.
        If sTransID = String.Empty Then
            Exit Function
        End If

        sTrans = Nothing
        With gcODBCTran
            .Init()
            .Trans = "Select"
            .Table = "transactions t, patient_encounter pe, tran_code_mstr tcm "
            ' The column order fixes the sTrans indexes used below: 1 source_id, 2 tran_amt, 3
            ' type, 4 person_id, 5 location_id, 6 tran_code_id, 7 sign_type, 8 enc_status.
            .Columns = "t.source_id, t.tran_amt, t.type, t.person_id,  pe.location_id, t.tran_code_id, tcm.sign_type, pe.enc_status "
            ' A row returns only when the transaction's encounter has a location and no open task
            ' (task_status other than '2') already holds an approval at the current tran_amt, so a
            ' transaction already approved at its present amount yields no rows and a False
            ' result.
            .Where = "where t.practice_id = '" & Replace(sPracticeID, "'", "''") & "' and t.trans_id = '" & Replace(sTransID, "'", "''") & _
                     "' and t.source_id = pe.enc_id and t.practice_id = pe.practice_id and pe.location_id is not null" & _
                     " and t.tran_code_id = tcm.tran_code_id and not exists (select 1 from task_trans_approval_xref tx1" & _
                     " inner join task_mstr tm on tx1.task_id = tm.task_id and tx1.practice_id = tm.practice_id" & _
                     " where t.practice_id = tx1.practice_id and t.trans_id = tx1.trans_id and tm.task_status != '2'" & _
                     " and t.tran_amt = tx1.approval_amt) "
        End With

        iRet = gcMisc.Process(gcODBC.DBLoadArray(gcODBCTran, sTrans, iCols, iCount, Nothing))
        If iCount > 0 Then
            For idx = 1 To iCount
                sValue = Trim(sTrans(2, idx))
                If IsNumeric(sValue) Then
                    dTranAmt = CDbl(sValue)
                Else
                    dTranAmt = 0
                End If
                ' sign_type is the approval threshold; a non-numeric value becomes 0.
                sValue = Trim(sTrans(7, idx))
                If IsNumeric(sValue) Then
                    dApprovalAmt = CDbl(sValue)
                Else
                    dApprovalAmt = 0
                End If
                sPersonID = Trim(sTrans(4, idx))
                sType = Trim(sTrans(3, idx))
                sSourceID = Trim(sTrans(1, idx))
                sLocationID = Trim(sTrans(5, idx))
                sTranCodeID = Trim(sTrans(6, idx))
                sEncStatus = Trim(sTrans(8, idx))

                sApproval = Nothing
                With gcODBCTran
                    .Init()
                    .Trans = "Select"
                    ' The reused transaction object is set up again to find open approval tasks
                    ' for this transaction whose approval_amt no longer equals its tran_amt, that
                    ' is, earlier approvals the amount has since moved away from.
                    .Table = "task_trans_approval_xref tx inner join task_mstr tm on tx.practice_id = tm.practice_id and tx.task_id = tm.task_id"
                    .Columns = "tx.task_id, tx.approval_amt "
                    .Where = "where tx.practice_id = '" & Replace(sPracticeID, "'", "''") & "' and tx.trans_id = '" & Replace(sTransID, "'", "''") & _
                             "' and tm.task_status != '2' and not exists (select 1 from transactions t where t.trans_id = tx.trans_id" & _
                             " and t.practice_id = tx.practice_id and tx.approval_amt = t.tran_amt)"
                End With

                iRet = gcMisc.Process(gcODBC.DBLoadArray(gcODBCTran, sApproval, iApprovalCols, iApprovalCount, Nothing))
                If iApprovalCount > 0 Then
                    ' Only the first matching task is used: its approval_amt becomes
                    ' dPrevApprovalAmt, and a non-blank task ID raises mmApprovalTransChanged with
                    ' the transaction ID in the third slot.
                    sTaskID = Trim(sApproval(1, 1))
                    sValue = Trim(sApproval(2, 1))
                    If IsNumeric(sValue) Then
                        dPrevApprovalAmt = CDbl(sValue)
                    Else
                        dPrevApprovalAmt = 0
                    End If
                    If sTaskID.Length > 0 Then
                        ProcessTaskAction(sPersonID, sSourceID, sTransID, TaskActions.mmApprovalTransChanged, _
                                          Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                                          Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing)
                    End If
                End If

                ' dPrevApprovalAmt is declared outside the loop and set only when an earlier task
                ' is found, so otherwise it is 0 or a value from an earlier row; e.g. a 75.00
                ' payment with no earlier task compares 0 with 75 and goes on to approval.
                If dPrevApprovalAmt <> dTranAmt Then
                    ' Only types C and A are handled, each with source type 4 and the practice ID
                    ' passed explicitly; any other type leaves the loop with Exit For, so later
                    ' rows are not processed.
                    Select Case sType
                        Case "C"
                            sTranTypeDesc = "Payment"
                            ProcessERATaskAction(sPersonID, sSourceID, sTransID, TaskActions.mmApprovalPayAmt, sPracticeID, dTranAmt, sLocationID, sTranCodeID, sEncStatus, dApprovalAmt, Nothing, 4, _
                                                 Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False)
                        Case "A"
                            sTranTypeDesc = "Adjustment"
                            ProcessERATaskAction(sPersonID, sSourceID, sTransID, TaskActions.mmApprovalAdjAmt, sPracticeID, dTranAmt, sLocationID, sTranCodeID, sEncStatus, dApprovalAmt, Nothing, 4, _
                                                 Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False)
                        Case Else
                            Exit For
                    End Select

                    ' When the action succeeded and msTaskID is non-empty, an approval email is
                    ' also sent; success without a task ID still sets bApproved, and failure
                    ' clears it.
                    If mbTaskUpdateSuccess And msTaskID.Length > 0 Then
                        bApproved = True
                        ' Two negative values are multiplied into a positive one: a tran amount of
                        ' -40 with a sign_type of -1 becomes 40 before it is passed to the email.
                        If dTranAmt < 0 And dApprovalAmt < 0 Then
                            dTranAmt = dTranAmt * dApprovalAmt
                        End If
                        SendTransApprovalEmail(4, sTranTypeDesc, dTranAmt, 1, "", "U", False)
                    ElseIf mbTaskUpdateSuccess Then
                        bApproved = True
                    Else
                        bApproved = False
                    End If
                End If
            Next
        End If

        gcODBCTran = Nothing
        ' bApproved reflects the last row that reached the approval step; rows whose amounts
        ' already matched leave it unchanged.
        CheckERATransactionApproval = bApproved

    End Function
End Class
