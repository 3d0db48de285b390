' Runs the transaction approval workflow against the database: it creates the hold ('TRAH') and
' approved ('APPR') batches, moves single transactions into them, sets and clears batch hold
' status, and loads one approval record into this class's properties. Every write puts
' MITAREXTransTSType statements in 1-based slots of an array, passes the array to
' gcODBC.DBExecManyTS and sends the outcome through gcMisc.Process. Every read fills a (column,
' row) string array through gcODBC.DBLoadArray. Values spliced into SQL text go through SqlEscape
' first. RemoveBatchHoldStatus relies on CheckCurrentBatchHoldStatus,
' CheckBatchTransTaskApprovalStatus and AllowApprovalHoldBatchDelete to decide whether to release
' a hold or retire the TRAH batch, and it pairs with SetCurrentBatchOnHold, which writes the '05'
' status those checks read. Exceptions are reported through gcMisc.MMErrorMsg and not rethrown, so
' callers see only the return value.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums

''' <summary>
''' Holds one row of the approval cross-reference as properties, plus batch helpers that share no
''' state. The property values are populated only by LoadSingleTransApprovalTask, and none of the
''' other methods read them.
''' </summary>
Public Class MITAREXTransApproval

    ''' <summary>
    ''' Identity of the approval row: practice, task, source, person and transaction keys, all kept
    ''' as strings as LoadSingleTransApprovalTask reads them from the query.
    ''' </summary>
    Private msPracticeId As String = System.String.Empty
    Private msTaskId As String = System.String.Empty
    Private msSourceId As String = System.String.Empty
    Private msSourceNbr As String = System.String.Empty
    Private msSourceType As String = System.String.Empty
    Private msPersonId As String = System.String.Empty
    Private msTransId As String = System.String.Empty
    Private msApprovalProfId As String = System.String.Empty
    ''' <summary>
    ''' The amount is kept as text, and nothing in this class parses it as a number.
    ''' </summary>
    Private msApprovalAmt As String = System.String.Empty
    ''' <summary>
    ''' Five approval slots follow, each with user, user id, status, queue and date, and slot k is
    ''' loaded from the approval_*k columns. The string fields start empty, so an unloaded instance
    ''' reads as blank rather than Nothing.
    ''' </summary>
    Private msApprovalUser1 As String = System.String.Empty
    Private msApprovalUserId1 As String = System.String.Empty
    Private msApprovalStatus1 As String = System.String.Empty
    Private msApprovalQueue1 As String = System.String.Empty
    ''' <summary>
    ''' Date slots have no initializer, so they hold Date's default value until loaded; a blank date
    ''' column is stored as mmEmptyDate instead.
    ''' </summary>
    Private mdApprovalDate1 As Date
    Private msApprovalUser2 As String = System.String.Empty
    Private msApprovalUserId2 As String = System.String.Empty
    Private msApprovalStatus2 As String = System.String.Empty
    Private msApprovalQueue2 As String = System.String.Empty
    Private mdApprovalDate2 As Date
    Private msApprovalUser3 As String = System.String.Empty
    Private msApprovalUserId3 As String = System.String.Empty
    Private msApprovalStatus3 As String = System.String.Empty
    Private msApprovalQueue3 As String = System.String.Empty
    Private mdApprovalDate3 As Date
    Private msApprovalUser4 As String = System.String.Empty
    Private msApprovalUserId4 As String = System.String.Empty
    Private msApprovalStatus4 As String = System.String.Empty
    Private msApprovalQueue4 As String = System.String.Empty
    Private mdApprovalDate4 As Date
    Private msApprovalUser5 As String = System.String.Empty
    Private msApprovalUserId5 As String = System.String.Empty
    Private msApprovalStatus5 As String = System.String.Empty
    Private msApprovalQueue5 As String = System.String.Empty
    Private mdApprovalDate5 As Date
    ''' <summary>
    ''' These flags become True only when their column holds 'Y' after trimming; any other value,
    ''' blank included, gives False.
    ''' </summary>
    Private mbOverrideAll As Boolean
    Private mbHoldBatchInd As Boolean
    Private mbCarveOut As Boolean

    ''' <summary>
    ''' The properties below are plain pass-throughs with no validation or change tracking.
    ''' </summary>
    Public Property PracticeID() As String
        Get
            Return msPracticeId
        End Get
        Set(ByVal Value As String)
            msPracticeId = Value
        End Set
    End Property

    Public Property TaskID() As String
        Get
            Return msTaskId
        End Get
        Set(ByVal Value As String)
            msTaskId = Value
        End Set
    End Property

    Public Property SourceID() As String
        Get
            Return msSourceId
        End Get
        Set(ByVal Value As String)
            msSourceId = Value
        End Set
    End Property

    Public Property SourceNbr() As String
        Get
            Return msSourceNbr
        End Get
        Set(ByVal Value As String)
            msSourceNbr = Value
        End Set
    End Property

    Public Property SourceType() As String
        Get
            Return msSourceType
        End Get
        Set(ByVal Value As String)
            msSourceType = Value
        End Set
    End Property

    Public Property PersonID() As String
        Get
            Return msPersonId
        End Get
        Set(ByVal Value As String)
            msPersonId = Value
        End Set
    End Property

    Public Property TransID() As String
        Get
            Return msTransId
        End Get
        Set(ByVal Value As String)
            msTransId = Value
        End Set
    End Property

    Public Property ApprovalProfileID() As String
        Get
            Return msApprovalProfId
        End Get
        Set(ByVal Value As String)
            msApprovalProfId = Value
        End Set
    End Property

    Public Property ApprovalAmt() As String
        Get
            Return msApprovalAmt
        End Get
        Set(ByVal Value As String)
            msApprovalAmt = Value
        End Set
    End Property

    Public Property ApprovalUser1() As String
        Get
            Return msApprovalUser1
        End Get
        Set(ByVal Value As String)
            msApprovalUser1 = Value
        End Set
    End Property

    Public Property ApprovalUserID1() As String
        Get
            Return msApprovalUserId1
        End Get
        Set(ByVal Value As String)
            msApprovalUserId1 = Value
        End Set
    End Property

    Public Property ApprovalUserStatus1() As String
        Get
            Return msApprovalStatus1
        End Get
        Set(ByVal Value As String)
            msApprovalStatus1 = Value
        End Set
    End Property

    Public Property ApprovalQueue1() As String
        Get
            Return msApprovalQueue1
        End Get
        Set(ByVal Value As String)
            msApprovalQueue1 = Value
        End Set
    End Property

    Public Property ApprovalDate1() As Date
        Get
            Return mdApprovalDate1
        End Get
        Set(ByVal Value As Date)
            mdApprovalDate1 = Value
        End Set
    End Property

    Public Property ApprovalUser2() As String
        Get
            Return msApprovalUser2
        End Get
        Set(ByVal Value As String)
            msApprovalUser2 = Value
        End Set
    End Property

    Public Property ApprovalUserID2() As String
        Get
            Return msApprovalUserId2
        End Get
        Set(ByVal Value As String)
            msApprovalUserId2 = Value
        End Set
    End Property

    Public Property ApprovalUserStatus2() As String
        Get
            Return msApprovalStatus2
        End Get
        Set(ByVal Value As String)
            msApprovalStatus2 = Value
        End Set
    End Property

    Public Property ApprovalQueue2() As String
        Get
            Return msApprovalQueue2
        End Get
        Set(ByVal Value As String)
            msApprovalQueue2 = Value
        End Set
    End Property

    Public Property ApprovalDate2() As Date
        Get
            Return mdApprovalDate2
        End Get
        Set(ByVal Value As Date)
            mdApprovalDate2 = Value
        End Set
    End Property

    Public Property ApprovalUser3() As String
        Get
            Return msApprovalUser3
        End Get
        Set(ByVal Value As String)
            msApprovalUser3 = Value
        End Set
    End Property

    Public Property ApprovalUserID3() As String
        Get
            Return msApprovalUserId3
        End Get
        Set(ByVal Value As String)
            msApprovalUserId3 = Value
        End Set
    End Property

    Public Property ApprovalUserStatus3() As String
        Get
            Return msApprovalStatus3
        End Get
        Set(ByVal Value As String)
            msApprovalStatus3 = Value
        End Set
    End Property

    Public Property ApprovalQueue3() As String
        Get
            Return msApprovalQueue3
        End Get
        Set(ByVal Value As String)
            msApprovalQueue3 = Value
        End Set
    End Property

    Public Property ApprovalDate3() As Date
        Get
            Return mdApprovalDate3
        End Get
        Set(ByVal Value As Date)
            mdApprovalDate3 = Value
        End Set
    End Property

    Public Property ApprovalUser4() As String
        Get
            Return msApprovalUser4
        End Get
        Set(ByVal Value As String)
            msApprovalUser4 = Value
        End Set
    End Property

    Public Property ApprovalUserID4() As String
        Get
            Return msApprovalUserId4
        End Get
        Set(ByVal Value As String)
            msApprovalUserId4 = Value
        End Set
    End Property

    Public Property ApprovalUserStatus4() As String
        Get
            Return msApprovalStatus4
        End Get
        Set(ByVal Value As String)
            msApprovalStatus4 = Value
        End Set
    End Property

    Public Property ApprovalQueue4() As String
        Get
            Return msApprovalQueue4
        End Get
        Set(ByVal Value As String)
            msApprovalQueue4 = Value
        End Set
    End Property

    Public Property ApprovalDate4() As Date
        Get
            Return mdApprovalDate4
        End Get
        Set(ByVal Value As Date)
            mdApprovalDate4 = Value
        End Set
    End Property

    Public Property ApprovalUser5() As String
        Get
            Return msApprovalUser5
        End Get
        Set(ByVal Value As String)
            msApprovalUser5 = Value
        End Set
    End Property

    Public Property ApprovalUserID5() As String
        Get
            Return msApprovalUserId5
        End Get
        Set(ByVal Value As String)
            msApprovalUserId5 = Value
        End Set
    End Property

    Public Property ApprovalUserStatus5() As String
        Get
            Return msApprovalStatus5
        End Get
        Set(ByVal Value As String)
            msApprovalStatus5 = Value
        End Set
    End Property

    Public Property ApprovalQueue5() As String
        Get
            Return msApprovalQueue5
        End Get
        Set(ByVal Value As String)
            msApprovalQueue5 = Value
        End Set
    End Property

    Public Property ApprovalDate5() As Date
        Get
            Return mdApprovalDate5
        End Get
        Set(ByVal Value As Date)
            mdApprovalDate5 = Value
        End Set
    End Property

    Public Property OverideAllApprovals() As Boolean
        Get
            Return mbOverrideAll
        End Get
        Set(ByVal Value As Boolean)
            mbOverrideAll = Value
        End Set
    End Property

    Public Property HoldBatch() As Boolean
        Get
            Return mbHoldBatchInd
        End Get
        Set(ByVal Value As Boolean)
            mbHoldBatchInd = Value
        End Set
    End Property

    Public Property CarveOut() As Boolean
        Get
            Return mbCarveOut
        End Get
        Set(ByVal Value As Boolean)
            mbCarveOut = Value
        End Set
    End Property

    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a single-quoted SQL literal; for
    ''' example it's becomes it''s. It does nothing else, so callers still wrap the result in quotes
    ''' themselves.
    ''' </summary>
    Private Shared Function SqlEscape(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' Returns True unless the batch insert reports mmReturnCodeFailure through gcMisc.Process, and
    ''' an exception leaves the result False. bIsAdj is passed unchanged to CoPayCreateBatchSQL,
    ''' which is asked for the statements of the batch named 'TRAH'.
    ''' </summary>
    Public Function CreateTransApprovalHoldBatch(ByVal sTranAmt As String, ByVal sChargeAmt As String, Optional ByVal bIsAdj As Boolean = False) As Boolean

        '**************************************************************
        '   Purpose:  Create transapprovalhold batch. Called from:
        '                MITAREXScrub.DBAddTransToScrub
        '				 MITAREXTransApproval.aspx
        '**************************************************************

        Dim aSQL(2) As MITAREXTransTSType
        Dim bCreateBatchOK As Boolean
        Dim oMisc As New MITAREXTransMisc
        Dim nReturn As ReturnCodeConstants
        Dim sSQL As String = System.String.Empty
        Dim sHSQL As String = System.String.Empty
        Try

            'OK try to create the batch
            sSQL = Nothing
            sHSQL = Nothing
            ' A missing charge amount is replaced by 0, stored as the string "0" by implicit
            ' conversion, so the batch SQL is always given a value.
            If Len(sChargeAmt) = 0 Then
                sChargeAmt = 0
            End If

            ' Both strings are read back after this call, so this call supplies the two
            ' statements. They were reset just above so that an empty result can be detected by
            ' its length.
            Call oMisc.CoPayCreateBatchSQL(sSQL, sHSQL, "TRAH", "Trans Approval Hold Batch", sTranAmt, sChargeAmt, bIsAdj)

            ' Both statements must be non-empty; if either is missing, nothing is executed. They
            ' go in slots 1 and 2 and run together in one DBExecManyTS call, with slot 0 left
            ' unused.
            If Len(sSQL) > 0 And Len(sHSQL) > 0 Then
                'Lets try to create a new batch
                aSQL(1) = New MITAREXTransTSType
                aSQL(2) = New MITAREXTransTSType
                aSQL(1).Sql = sSQL
                aSQL(2).Sql = sHSQL
                ' Process turns the DBExecManyTS outcome into a ReturnCodeConstants value, and
                ' only mmReturnCodeFailure is treated as a failed batch below.
                nReturn = gcMisc.Process(gcODBC.DBExecManyTS(aSQL, False, False))
            End If
            If nReturn <> ReturnCodeConstants.mmReturnCodeFailure Then
                bCreateBatchOK = True
            End If

        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "CreateTransApprovalHoldBatch")
        End Try
        Return (bCreateBatchOK)
    End Function

    ''' <summary>
    ''' Sets transaction_notes of one transaction to an empty string rather than NULL. The outcome
    ''' of the update is not reported to the caller.
    ''' </summary>
    Public Sub RemoveTransactionNote(ByVal sTransID As String)
        '**************************************************************
        '   Purpose:  Lets clear this field before putting in new data. Called from:
        '				 MITAREXTransApproval.aspx
        '	Added W-014735
        '**************************************************************

        Dim aSQL(1) As MITAREXTransTSType
        Dim oMisc As New MITAREXTransMisc
        Dim nReturn As ReturnCodeConstants
        Try

            aSQL(1) = New MITAREXTransTSType
            aSQL(1).Sql = "UPDATE transactions SET transaction_notes = '' WHERE trans_id = '" & SqlEscape(sTransID) & "'"
            nReturn = gcMisc.Process(gcODBC.DBExecManyTS(aSQL, False, False))

        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "RemoveTransactionNote")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the stored procedure ng_work_approved_trans for one transaction, taking the practice
    ''' from gcMisc.PracticeID rather than from a parameter. An empty trans id skips the call
    ''' entirely.
    ''' </summary>
    Public Sub ApproveDeletedTaskTrans(ByVal sTransID As String)
        '****************************************************************
        'Desc: Call procedure that will update all deleted trans to appr
        '****************************************************************
        Dim aSQL() As MITAREXTransTSType
        Dim nReturn As ReturnCodeConstants
        Try
            If Len(sTransID) > 0 Then
                aSQL = Nothing
                ReDim aSQL(1)
                aSQL(1) = New MITAREXTransTSType
                ' Parameters are added in this order with mmChar formatting, and their names match
                ' the procedure's pi_trans_id and pi_practice_id inputs.
                With aSQL(1).Procedure
                    .ProcedureName = "ng_work_approved_trans"

                    .AddParmVar("pi_trans_id", sTransID, TransTypeFormat.mmChar)
                    .AddParmVar("pi_practice_id", gcMisc.PracticeID, TransTypeFormat.mmChar)
                End With
                nReturn = gcMisc.Process(gcODBC.DBExecManyTS(aSQL, False, False))
            End If

        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "ApproveDeletedTaskTrans")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the trans_id of the first row that links the task to a transaction in the current
    ''' practice. It returns an empty string when no row matches or the query throws. Because of the
    ''' inner join to task_mstr, a cross-reference row whose task has no task_mstr row is not
    ''' counted.
    ''' </summary>
    Public Function CheckTransApprovalTask(ByVal sTaskID As String) As String
        '**************************************************************
        '   Purpose:  Check the other trans if task is being used by other transactions. Called from:
        '				 MITAREXTransApproval.aspx
        '**************************************************************

        Dim sWorkStringsArray(0, 0) As String
        Dim oTrans As New MITAREXTransType
        Dim sTransID As String = String.Empty
        Dim nCol As Int16
        Dim nRow As Int32
        Dim nReturn As Int16
        Try
            With oTrans
                .Init()
                .Trans = "Select"
                .Table = "task_trans_approval_xref tx INNER JOIN transactions t	ON t.trans_id = tx.trans_id INNER JOIN task_mstr tm ON tx.task_id = tm.task_id"
                .Columns = "t.trans_id"
                .Where = "where tx.practice_id = '" & SqlEscape(gcMisc.PracticeID) & "' and tx.task_id = '" & SqlEscape(sTaskID) & "'"

            End With
            nReturn = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sWorkStringsArray, nCol, nRow, Nothing))
            ' Results are indexed (column, row) from 1, so (1, 1) is the first column of the first
            ' row; any further rows are ignored.
            If nRow > 0 Then
                sTransID = sWorkStringsArray(1, 1)

            End If
        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "CheckTransApprovalTask")
        End Try
        Return (sTransID)
    End Function

    ''' <summary>
    ''' Moves one transaction into today's 'TRAH' batch: it fetches the next batch item number, then
    ''' sets batch_nbr, batch_date and batch_item_nbr with separate updates that all run in one
    ''' DBExecManyTS call. The result is CBool of the processed return code, so any non-zero code
    ''' gives True, and a zero code or an exception gives False.
    ''' </summary>
    Public Function CarveOutTransforApproval(ByVal sTransID As String, Optional ByVal bDiscTrans As Boolean = False, Optional ByVal bERATrans As Boolean = False, Optional ByVal sERABatchName As String = "", Optional ByVal sERABatchNbr As String = "", Optional ByVal sERABatchDate As String = "", Optional ByVal sPracticeID As String = "") As Boolean
        '*******************************************************************************************
        'Add Practice ID as parameters in AutoAdjGetBatchItemNbr
        'PracticeID consideration for ERA batches
        'For ERA trans - ERA Batch is the current batch (today's batch).  Routine handles the assignment of the batch_item_nbr for the
        'batch_nbr = 'TRAH' and un-assigned transaction.
        '*******************************************************************************************

        Dim bContinue As Boolean
        Dim aSQL(6) As MITAREXTransTSType
        Dim oMisc As New MITAREXTransMisc
        Dim nReturn As ReturnCodeConstants
        Dim sBatchItemNbr As String
        Dim sCurrDate As String = String.Empty
        Try
            If bERATrans = True Then
                ' Only ERA transactions pass True and sPracticeID, so their item number is drawn
                ' within that practice; all other transactions pass False and an empty practice.
                sBatchItemNbr = oMisc.AutoAdjGetBatchItemNbr("TRAH", True, sPracticeID)
            Else
                sBatchItemNbr = oMisc.AutoAdjGetBatchItemNbr("TRAH", False, "")
            End If

            ' Today's date, read from the database in YYYYMMDD form, becomes batch_date.
            sCurrDate = gcODBC.DBGetDateTime("YYYYMMDD")

            aSQL(1) = New MITAREXTransTSType
            ' Each column is set by its own statement. All the statements, including the optional
            ' slots filled below, are executed together at the end.
            aSQL(1).Sql = "UPDATE transactions SET batch_nbr = 'TRAH' WHERE trans_id = '" & SqlEscape(sTransID) & "'"

            aSQL(2) = New MITAREXTransTSType
            aSQL(2).Sql = "UPDATE transactions SET batch_date = '" & SqlEscape(sCurrDate) & "' WHERE trans_id = '" & SqlEscape(sTransID) & "'"

            aSQL(3) = New MITAREXTransTSType
            aSQL(3).Sql = "UPDATE transactions SET batch_item_nbr = '" & SqlEscape(sBatchItemNbr) & "' WHERE trans_id = '" & SqlEscape(sTransID) & "'"

            ' With bDiscTrans, both the transaction and its trans_detail rows get post_ind 'N',
            ' and the transaction's override and regular closing dates are blanked. Without the
            ' flag, slots 4 and 5 stay unset.
            If bDiscTrans = True Then
                aSQL(4) = New MITAREXTransTSType
                aSQL(4).Sql = "UPDATE transactions SET post_ind = 'N', override_closing_date = '' , closing_date = '' WHERE trans_id = '" & SqlEscape(sTransID) & "'"

                aSQL(5) = New MITAREXTransTSType
                aSQL(5).Sql = "UPDATE trans_detail SET post_ind = 'N' WHERE trans_id = '" & SqlEscape(sTransID) & "'"

            End If

            ' The ERA note uses slot 6, so when both flags are set it runs alongside the
            ' post_ind and closing date reset in slot 4 and the trans_detail update in slot 5.
            If bERATrans = True Then

                ' Appends text in the form "From: name, Batch Date: date, Batch Nbr: nbr" to the
                ' existing notes using SQL '+', and records the ERA batch number and date as
                ' parent_batch_nbr and parent_batch_date.
                aSQL(6) = New MITAREXTransTSType
                aSQL(6).Sql = "UPDATE transactions SET transaction_notes = transaction_notes + ' From: " & SqlEscape(sERABatchName) & ", Batch Date: " & SqlEscape(sERABatchDate) & ", Batch Nbr: " & SqlEscape(sERABatchNbr) & "', parent_batch_nbr = '" & SqlEscape(sERABatchNbr) & "', parent_batch_date = '" & SqlEscape(sERABatchDate) & "' WHERE trans_id = '" & SqlEscape(sTransID) & "'"

            End If

            nReturn = gcMisc.Process(gcODBC.DBExecManyTS(aSQL, False, False))
            bContinue = CBool(nReturn)
        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "CarveOutTransforApproval")
        End Try
        Return bContinue
    End Function

    ''' <summary>
    ''' Follows the same flow as CreateTransApprovalHoldBatch, but for the 'APPR' batch and never as
    ''' an adjustment. It returns True unless Process reports mmReturnCodeFailure, and False after
    ''' an exception.
    ''' </summary>
    Public Function CreateTransApprovedBatch(ByVal sTranAmt As String, ByVal sChargeAmt As String) As String
        '**************************************************************
        '   Purpose:  Create transapproved batch. Called from:
        '				 MITAREXTransApproval.aspx
        '	Added W-015224/W-014735
        '**************************************************************

        Dim aSQL(2) As MITAREXTransTSType
        Dim oMisc As New MITAREXTransMisc
        Dim nReturn As ReturnCodeConstants
        Dim sSQL As String = System.String.Empty
        Dim sHSQL As String = System.String.Empty
        Try

            'OK try to create the batch
            sSQL = Nothing
            sHSQL = Nothing
            ' As with the hold batch, an empty charge amount becomes "0".
            If Len(sChargeAmt) = 0 Then
                sChargeAmt = 0
            End If

            Call oMisc.CoPayCreateBatchSQL(sSQL, sHSQL, "APPR", "Trans Approved Batch", sTranAmt, sChargeAmt, False)

            ' The statements run only when both come back non-empty, in slots 1 and 2.
            If Len(sSQL) > 0 And Len(sHSQL) > 0 Then
                'Lets try to create a new batch
                aSQL(1) = New MITAREXTransTSType
                aSQL(2) = New MITAREXTransTSType
                aSQL(1).Sql = sSQL
                aSQL(2).Sql = sHSQL
                nReturn = gcMisc.Process(gcODBC.DBExecManyTS(aSQL, False, False))
            End If
            If nReturn <> ReturnCodeConstants.mmReturnCodeFailure Then
                Return True
            End If

        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "CreateTransApprovedBatch")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Moves one transaction into today's 'APPR' batch with the same three updates as
    ''' CarveOutTransforApproval (batch_nbr, batch_date, batch_item_nbr), without the discount or
    ''' ERA steps. The item number is fetched without a practice. The result is CBool of the
    ''' processed code, or False after an exception.
    ''' </summary>
    Public Function CarveOutApprovedTrans(ByVal sTransID As String) As Boolean
        '*******************************************************************************************
        'Created function with same code from CarveOutTransforApproval. Removed ERA option
        ' because function doesn't have ERA options.
        '*******************************************************************************************
        Dim bContinue As Boolean
        Dim aSQL(4) As MITAREXTransTSType
        Dim oMisc As New MITAREXTransMisc
        Dim nReturn As ReturnCodeConstants
        Dim sBatchItemNbr As String
        Dim sCurrDate As String = String.Empty
        Try
            sBatchItemNbr = oMisc.AutoAdjGetBatchItemNbr("APPR", False, "")
            sCurrDate = gcODBC.DBGetDateTime("YYYYMMDD")
            aSQL(1) = New MITAREXTransTSType
            aSQL(1).Sql = "UPDATE transactions SET batch_nbr = 'APPR' WHERE trans_id = '" & SqlEscape(sTransID) & "'"
            aSQL(2) = New MITAREXTransTSType
            aSQL(2).Sql = "UPDATE transactions SET batch_date = '" & SqlEscape(sCurrDate) & "' WHERE trans_id = '" & SqlEscape(sTransID) & "'"
            aSQL(3) = New MITAREXTransTSType
            aSQL(3).Sql = "UPDATE transactions SET batch_item_nbr = '" & SqlEscape(sBatchItemNbr) & "' WHERE trans_id = '" & SqlEscape(sTransID) & "'"

            nReturn = gcMisc.Process(gcODBC.DBExecManyTS(aSQL, False, False))
            bContinue = CBool(nReturn)
        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "CarveOutApprovedTrans")
        End Try

        Return bContinue
    End Function

    ''' <summary>
    ''' Puts a batch and its batch group on hold by setting batch_status '05' on both, which is the
    ''' value CheckCurrentBatchHoldStatus tests for. It returns CBool of the processed code; after
    ''' an exception the result is never assigned, so it stays False.
    ''' </summary>
    Public Function SetCurrentBatchOnHold(ByVal sBatchNbr As String, ByVal sBatchDate As String, ByVal sBatchGrpNbr As String, ByVal sBatchGrpDate As String, ByVal sPracID As String) As Boolean
        Dim aSQL(2) As MITAREXTransTSType
        Dim oMisc As New MITAREXTransMisc
        Dim nReturn As ReturnCodeConstants
        Try
            ' Both dates are first reformatted as mm/dd/yyyy and then converted by DBFormat into
            ' the database date form, so the WHERE clauses compare against stored dates in that
            ' form.
            sBatchDate = gcODBC.DBFormat(VB6.Format(sBatchDate, "mm/dd/yyyy"), TransTypeFormat.mmDBDate, True)
            sBatchGrpDate = gcODBC.DBFormat(VB6.Format(sBatchGrpDate, "mm/dd/yyyy"), TransTypeFormat.mmDBDate, True)

            aSQL(1) = New MITAREXTransTSType
            ' The group and batch updates run together in one call, and each is restricted to
            ' sPracID.
            aSQL(1).Sql = "UPDATE batch_groups SET batch_status = '05' WHERE batch_group_nbr = '" & SqlEscape(sBatchGrpNbr) & "' " & " and batch_group_date = '" & SqlEscape(sBatchGrpDate) & "' and practice_id = '" & SqlEscape(sPracID) & "'"

            aSQL(2) = New MITAREXTransTSType
            aSQL(2).Sql = "UPDATE batches SET batch_status = '05' WHERE batch_nbr = '" & SqlEscape(sBatchNbr) & "' " & " and batch_date = '" & SqlEscape(sBatchDate) & "' and practice_id = '" & SqlEscape(sPracID) & "'"

            nReturn = gcMisc.Process(gcODBC.DBExecManyTS(aSQL, False, False))

            SetCurrentBatchOnHold = CBool(nReturn)
        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "SetCurrentBatchOnHold")
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the batch row for this number, date and practice exists and its
    ''' trimmed batch_status is '05'. No row, any other status or an exception gives False. Unlike
    ''' SetCurrentBatchOnHold, this method does not reformat the date, so it must arrive in the
    ''' stored form.
    ''' </summary>
    Public Function CheckCurrentBatchHoldStatus(ByVal sBatchNbr As String, ByVal sBatchDate As String, ByVal sBatchPracID As String) As Boolean
        '*******************************************************************************************************
        '   Purpose:  	Check the current status of any batch to see if the current batch is on hold or not
        '				(status 05).  Called from:
        '				 MITAREXTransApproval.aspx
        '*******************************************************************************************************
        Dim sStringsArray(0, 0) As String
        Dim oTrans As MITAREXTransType
        Dim nCol As Int16
        Dim nRow As Int32
        Dim nReturn As Int16

        Try
            oTrans = New MITAREXTransType
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Columns = "batch_status "
                .Table = "batches "
                .Where = "WHERE batch_nbr = '" & SqlEscape(sBatchNbr) & "' and batch_date = '" & SqlEscape(sBatchDate) & "' and practice_id = '" & SqlEscape(sBatchPracID) & "'"
            End With

            nReturn = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sStringsArray, nCol, nRow, Nothing))
            'This one is set on hold
            If nRow > 0 Then
                ' Only the first returned row is checked, and Trim lets a padded status still
                ' match.
                If Trim(sStringsArray(1, 1)) = "05" Then
                    CheckCurrentBatchHoldStatus = True
                Else
                    Exit Function
                End If
            End If

        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "CheckCurrentBatchHoldStatus")
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when sBatchDate is not today's date and no transaction in that practice
    ''' still has batch_nbr 'TRAH' on that date. Today's batch, any remaining transactions or an
    ''' exception give False.
    ''' </summary>
    Public Function AllowApprovalHoldBatchDelete(ByVal sBatchDate As String, ByVal sBatchPracID As String) As Boolean
        '*******************************************************************************************************
        '   Purpose:  	Check whether the batch named 'TRAH' for the given date still holds transactions.  Called from:
        '				 MITAREXTransApproval.aspx
        '*******************************************************************************************************
        Dim sStringsArray(0, 0) As String
        Dim oTrans As MITAREXTransType
        Dim nCol As Int16
        Dim nRow As Int32
        Dim nReturn As Int16
        Dim sCurrDate As String = String.Empty
        Try
            ' Today's date comes from the database, and the check below is a plain string
            ' comparison against that YYYYMMDD value.
            sCurrDate = gcODBC.DBGetDateTime("YYYYMMDD")
            oTrans = New MITAREXTransType
            'This will only happen when its not the current batch day. If its current don't do anything
            If sBatchDate = sCurrDate Then
                Exit Function
            End If

            With oTrans
                .Init()
                .Trans = "SELECT"
                .Columns = "trans_id "
                .Table = "transactions "
                .Where = "WHERE batch_nbr = 'TRAH' and batch_date = '" & SqlEscape(sBatchDate) & "' and practice_id = '" & SqlEscape(sBatchPracID) & "'"
            End With

            nReturn = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sStringsArray, nCol, nRow, Nothing))
            'this means there are still transactions below this batch date in the trans approval queue
            If nRow > 0 Then
                Exit Function
            Else
                AllowApprovalHoldBatchDelete = True
            End If
        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "AllowApprovalHoldBatchDelete")
        End Try
    End Function

    'Func: RemoveBatchHoldStatus procedure to update a batch entry that was put on hold and the reext batch on hold from any other tran processes
    Public Function RemoveBatchHoldStatus(ByVal sBatchNbr As String, ByVal sBatchDate As String, ByVal sBatchGrpNbr As String, ByVal sBatchGrpDate As String, ByVal sBatchPracID As String) As ReturnCodeConstants
        ' nReturn starts at 0 and is set only when an update runs, and only -1 from Process counts
        ' as success below. So a branch that skips its updates ends in mmReturnCodeFailure, except
        ' for the early Cancel return.
        Dim nReturn As Integer
        Dim aSQL(2) As MITAREXTransTSType
        Dim oMisc As New MITAREXTransMisc
        Dim nRet As ReturnCodeConstants
        Dim sCurrDate As String = String.Empty
        Try
            ' Dates are normalized as in SetCurrentBatchOnHold, and the hold and task checks
            ' receive the normalized batch date.
            sBatchDate = gcODBC.DBFormat(VB6.Format(sBatchDate, "mm/dd/yyyy"), TransTypeFormat.mmDBDate, True)
            sBatchGrpDate = gcODBC.DBFormat(VB6.Format(sBatchGrpDate, "mm/dd/yyyy"), TransTypeFormat.mmDBDate, True)
            sCurrDate = gcODBC.DBGetDateTime("YYYYMMDD")

            ' A batch other than 'TRAH' is released only when it is on hold and every linked task
            ' is finished; if it is not on hold, the method returns mmReturnCodeCancel. A TRAH
            ' batch is instead marked deleted, but only once AllowApprovalHoldBatchDelete allows
            ' it.
            If sBatchNbr <> "TRAH" Then
                'This is the only function that checks for the current status of the batch.
                If CheckCurrentBatchHoldStatus(sBatchNbr, sBatchDate, sBatchPracID) = False Then
                    Return (ReturnCodeConstants.mmReturnCodeCancel)
                ElseIf (CheckBatchTransTaskApprovalStatus(sBatchNbr, sBatchDate, sBatchPracID)) Then

                    ' Releasing sets batch_status to NULL on both the group and the batch.
                    aSQL(1) = New MITAREXTransTSType
                    aSQL(1).Sql = "UPDATE batch_groups SET batch_status = NULL WHERE batch_group_nbr = '" & SqlEscape(sBatchGrpNbr) & "' " & " and batch_group_date = '" & SqlEscape(sBatchGrpDate) & "' and practice_id = '" & SqlEscape(sBatchPracID) & "'"

                    aSQL(2) = New MITAREXTransTSType
                    aSQL(2).Sql = "UPDATE batches SET batch_status = NULL WHERE batch_nbr = '" & SqlEscape(sBatchNbr) & "' " & " and batch_date = '" & SqlEscape(sBatchDate) & "' and practice_id = '" & SqlEscape(sBatchPracID) & "'"
                    nReturn = gcMisc.Process(gcODBC.DBExecManyTS(aSQL, False, False))
                End If
            Else
                'This block removes the TRAH batch
                If AllowApprovalHoldBatchDelete(sBatchDate, sBatchPracID) = True Then
                    ' Retiring TRAH sets status '04', records gcMisc.User as deleted_by and
                    ' today's date as delete_date, and sets delete_ind 'Y'. The group is matched
                    ' by the literal 'TRAH', not by sBatchGrpNbr.
                    aSQL(1) = New MITAREXTransTSType
                    aSQL(1).Sql = "UPDATE batch_groups SET batch_status = '04', deleted_by = '" & SqlEscape(gcMisc.User) & "', delete_date = '" & SqlEscape(sCurrDate) & "', delete_ind = 'Y' WHERE batch_group_nbr = 'TRAH' " & " and batch_group_date = '" & SqlEscape(sBatchGrpDate) & "' and practice_id = '" & SqlEscape(sBatchPracID) & "'"

                    aSQL(2) = New MITAREXTransTSType
                    aSQL(2).Sql = "UPDATE batches SET batch_status = '04', deleted_by = '" & SqlEscape(gcMisc.User) & "', delete_date = '" & SqlEscape(sCurrDate) & "', delete_ind = 'Y' WHERE batch_nbr = 'TRAH' " & " and batch_date = '" & SqlEscape(sBatchDate) & "' and practice_id = '" & SqlEscape(sBatchPracID) & "'"

                    nReturn = gcMisc.Process(gcODBC.DBExecManyTS(aSQL, False, False))

                End If
            End If

            ' Example: a held batch whose tasks are all done runs both updates, and if Process
            ' returns -1 the result is success. Any other value, or the untouched 0 when the task
            ' check returned False, gives failure.
            If nReturn = -1 Then
                nRet = ReturnCodeConstants.mmReturnCodeSuccess
            Else
                nRet = ReturnCodeConstants.mmReturnCodeFailure
            End If
        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "RemoveBatchHoldStatus")
            nRet = ReturnCodeConstants.mmReturnCodeFailure
        End Try
        Return (nRet)
    End Function

    'All task types must be approved for batch to be considered approved
    Public Function CheckBatchTransTaskApprovalStatus(ByVal sBatchNbr As String, ByVal sBatchDate As String, ByVal sBatchPracID As String) As Boolean
        '*******************************************************************************************************
        '   Purpose:  	Check the current transaction batch and task status table to make sure that there are no tasks still open before it can be approved.  Called from:
        '				 MITAREXTransApproval.aspx
        '*******************************************************************************************************

        Dim sStringsArray(0, 0) As String
        ' This second result array is for the per-task lookup, kept separate so the outer list of
        ' task ids in sStringsArray is not overwritten during the loop.
        Dim sStringsArray1(0, 0) As String
        Dim oTrans As MITAREXTransType
        Dim nCol As Int16
        Dim nCol1 As Int16
        Dim nRow As Int32
        Dim nRow1 As Int32
        Dim nReturn As Int16
        Dim tempCount As Integer
        Try
            ' Returns True when the batch has no linked tasks, or when each linked task's
            ' task_mstr row has task_status '2' or delete_ind 'Y'. The first task that fails both
            ' tests returns False at once, and so does an exception. A task id with no task_mstr
            ' row is skipped.
            sStringsArray = Nothing
            oTrans = New MITAREXTransType
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Columns = "ttx.task_id"
                ' Batches are matched on number and date, and the practice filter applies to the
                ' transaction. One task id comes back per cross-reference row, so a task linked to
                ' several transactions is checked more than once.
                .Table = " transactions t inner join batches b on b.batch_nbr = t.batch_nbr and b.batch_date = t.batch_date inner join task_trans_approval_xref ttx on t.trans_id = ttx.trans_id"
                .Where = "WHERE b.batch_nbr = '" & SqlEscape(sBatchNbr) & "' and b.batch_date = '" & SqlEscape(sBatchDate) & "' and t.practice_id = '" & SqlEscape(sBatchPracID) & "'"
            End With

            nReturn = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sStringsArray, nCol, nRow, Nothing))
            If nRow > 0 Then
                ' The row is the second index, so sStringsArray(1, tempCount) is the task id of
                ' row tempCount.
                For tempCount = 1 To nRow
                    'This check has to make sure there are no other tasks in the task_mstr table
                    'that are not completed.
                    oTrans = New MITAREXTransType
                    With oTrans
                        .Init()
                        .Trans = "SELECT"
                        .Columns = "task_status, delete_ind"
                        .Table = " task_mstr"
                        .Where = "WHERE task_id = '" & SqlEscape(sStringsArray(1, tempCount)) & "'"
                    End With

                    ' sStringsArray1 is refilled on every pass, and only its first row is read.
                    nReturn = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sStringsArray1, nCol1, nRow1, Nothing))
                    If nRow1 > 0 Then
                        ' Example: status '1' with delete_ind 'N' fails both tests and ends the
                        ' check with False, while status '2', or delete_ind 'Y' with any status,
                        ' lets the loop continue.
                        If Not (Trim(sStringsArray1(1, 1)) = "2") And Not (Trim(sStringsArray1(2, 1)) = "Y") Then
                            Exit Function
                        End If
                    End If
                Next tempCount
                CheckBatchTransTaskApprovalStatus = True
            Else
                CheckBatchTransTaskApprovalStatus = True
            End If
        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "CheckCurrentBatchHoldStatus")
        End Try
    End Function

    ''' <summary>
    ''' Loads the approval row of one transaction into this instance's properties, skipping rows
    ''' whose task has task_status '2'. When nothing matches, the properties are left unchanged.
    ''' Only the first matching row is used.
    ''' </summary>
    Public Sub LoadSingleTransApprovalTask(ByVal sTransID As String)
        '*****************************************************************
        '   Purpose:  Load up a single trans approval line
        '*****************************************************************
        Dim sWorkStringsArray(,) As String
        Dim oTrans As MITAREXTransType
        Dim nCol As Int16
        Dim nRow As Int32
        Dim nReturn As Int16
        Try
            sWorkStringsArray = Nothing
            oTrans = New MITAREXTransType
            With oTrans
                .Trans = "SELECT"
                .Columns = "ttx.practice_id, ttx.task_id, ttx.source_id, ttx.source_nbr, ttx.person_id, ttx.trans_id, ttx.approval_profile_id, ttx.approval_amt, "
                .Columns = .Columns & "ttx.approval_user1, ttx.approval_user_id1, ttx.approval_status1,  ttx.approval_queue1, ttx.approval_date1, "
                .Columns = .Columns & "ttx.approval_user2, ttx.approval_user_id2, ttx.approval_status2,  ttx.approval_queue2, ttx.approval_date2, "
                .Columns = .Columns & "ttx.approval_user3, ttx.approval_user_id3, ttx.approval_status3,  ttx.approval_queue3, ttx.approval_date3, "
                .Columns = .Columns & "ttx.approval_user4, ttx.approval_user_id4, ttx.approval_status4,  ttx.approval_queue4, ttx.approval_date4, "
                .Columns = .Columns & "ttx.approval_user5, ttx.approval_user_id5, ttx.approval_status5,  ttx.approval_queue5, ttx.approval_date5, "
                .Columns = .Columns & "ttx.override_all_ind, ttx.source_type, ttx.hold_batch_ind, ttx.carve_out_ind "
                ' The join also requires the same practice_id in the cross-reference and in
                ' task_mstr.
                .Table = " task_trans_approval_xref ttx inner join task_mstr tm on ttx.task_id = tm.task_id and ttx.practice_id = tm.practice_id "
                .Where = "WHERE ttx.trans_id =  '" & SqlEscape(sTransID) & "' and tm.task_status != '2' "
                ' Each approval slot spans five columns, so its date sits at 13 + 5 * (slot - 1),
                ' which gives 13, 18, 23, 28 and 33; only these columns are formatted as dates.
                .FormatCol(13) = TransTypeFormat.mmDate
                .FormatCol(18) = TransTypeFormat.mmDate
                .FormatCol(23) = TransTypeFormat.mmDate
                .FormatCol(28) = TransTypeFormat.mmDate
                .FormatCol(33) = TransTypeFormat.mmDate

            End With
            nReturn = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sWorkStringsArray, nCol, nRow, Nothing))
            If nRow > 0 Then
                ' Column positions follow the Columns list: 1 to 8 are the identity fields, 9 to
                ' 33 the five slots, then 34 override, 35 source type, 36 hold batch and 37 carve
                ' out.
                PracticeID = Trim(sWorkStringsArray(1, 1))
                TaskID = Trim(sWorkStringsArray(2, 1))
                SourceID = Trim(sWorkStringsArray(3, 1))
                SourceNbr = Trim(sWorkStringsArray(4, 1))
                PersonID = Trim(sWorkStringsArray(5, 1))
                TransID = Trim(sWorkStringsArray(6, 1))
                ApprovalProfileID = Trim(sWorkStringsArray(7, 1))
                ApprovalAmt = Trim(sWorkStringsArray(8, 1))
                ApprovalUser1 = Trim(sWorkStringsArray(9, 1))
                ' User id, status and queue are stored without Trim, unlike the user name.
                ApprovalUserID1 = sWorkStringsArray(10, 1)
                ApprovalUserStatus1 = sWorkStringsArray(11, 1)
                ApprovalQueue1 = sWorkStringsArray(12, 1)
                ' A blank date becomes mmEmptyDate, because converting an empty string to Date
                ' would throw. A non-blank value is converted implicitly from the formatted
                ' string.
                If Len(sWorkStringsArray(13, 1)) > 0 Then
                    ApprovalDate1 = sWorkStringsArray(13, 1)
                Else
                    ApprovalDate1 = mmEmptyDate
                End If
                ApprovalUser2 = Trim(sWorkStringsArray(14, 1))
                ApprovalUserID2 = sWorkStringsArray(15, 1)
                ApprovalUserStatus2 = sWorkStringsArray(16, 1)
                ApprovalQueue2 = sWorkStringsArray(17, 1)
                If Len(sWorkStringsArray(18, 1)) > 0 Then
                    ApprovalDate2 = sWorkStringsArray(18, 1)
                Else
                    ApprovalDate2 = mmEmptyDate
                End If
                ApprovalUser3 = Trim(sWorkStringsArray(19, 1))
                ApprovalUserID3 = sWorkStringsArray(20, 1)
                ApprovalUserStatus3 = sWorkStringsArray(21, 1)
                ApprovalQueue3 = sWorkStringsArray(22, 1)
                If Len(sWorkStringsArray(23, 1)) > 0 Then
                    ApprovalDate3 = sWorkStringsArray(23, 1)
                Else
                    ApprovalDate3 = mmEmptyDate
                End If
                ApprovalUser4 = Trim(sWorkStringsArray(24, 1))
                ApprovalUserID4 = sWorkStringsArray(25, 1)
                ApprovalUserStatus4 = sWorkStringsArray(26, 1)
                ApprovalQueue4 = sWorkStringsArray(27, 1)
                If Len(sWorkStringsArray(28, 1)) > 0 Then
                    ApprovalDate4 = sWorkStringsArray(28, 1)
                Else
                    ApprovalDate4 = mmEmptyDate
                End If
                ApprovalUser5 = Trim(sWorkStringsArray(29, 1))
                ApprovalUserID5 = sWorkStringsArray(30, 1)
                ApprovalUserStatus5 = sWorkStringsArray(31, 1)
                ApprovalQueue5 = sWorkStringsArray(32, 1)
                If Len(sWorkStringsArray(33, 1)) > 0 Then
                    ApprovalDate5 = sWorkStringsArray(33, 1)
                Else
                    ApprovalDate5 = mmEmptyDate
                End If
                ' IIf turns 'Y' into True and any other value into False; hold batch and carve out
                ' follow the same rule.
                OverideAllApprovals = IIf(Trim(sWorkStringsArray(34, 1)) = "Y", True, False)
                SourceType = Trim(sWorkStringsArray(35, 1))
                HoldBatch = IIf(Trim(sWorkStringsArray(36, 1)) = "Y", True, False)
                CarveOut = IIf(Trim(sWorkStringsArray(37, 1)) = "Y", True, False)

            End If
        Catch ex As Exception
            Call gcMisc.MMErrorMsg(ex, "MITAREXTransApproval", "LoadSingleTransApprovalTask")
        End Try
    End Sub

End Class
