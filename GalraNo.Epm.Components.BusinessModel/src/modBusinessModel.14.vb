' Creates and reads payment batches and their batch groups by filling an MITAREXTransType with a
' table, column list and 1-based value slots, then passing it to gcODBC. BizAutoAdjCreateBatch
' first looks for an existing batch for the practice and today's database date, and inserts a
' batch plus a matching one-batch group only when none is found, handing the generated SQL back
' through its ByRef arguments. CreateBatch copies caller-supplied batch and group objects into two
' inserts and runs them together through DBExecManyTS. LoadBatch joins the two tables and copies
' the first matching row back into the objects.
#Region "imports"

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc.NGLicenseManager
Imports GalraNo.Epm.Components.Misc

#End Region

Partial Module modBusinessModel

    ''' <summary>
    ''' sBatchNumber serves as both the batch number and the batch group number, and the database
    ''' date serves as the batch date, post date and batch group date, so each new batch sits in its
    ''' own group keyed the same way.
    ''' </summary>
    Public Sub BizAutoAdjCreateBatch(ByVal sBatchNumber As String, ByRef sBatchesSQL As String, ByRef sBatchGroupsSQL As String, ByVal sBatchDesc As String)

        Dim iMsg As Short
        Dim sResults(,) As String
        Dim iValue As Short

        Dim iRows As Integer
        Dim sBatchDate As String
        Dim o_OdbcParams() As Object

        On Error GoTo PROC_ERR

        Dim o_MITAREXTransType = New MITAREXTransType
        sResults = Nothing
        sBatchesSQL = Nothing

        ' Taking the date from the database rather than the local clock keeps the duplicate check
        ' and the inserted rows on one date format and one clock.
        sBatchDate = CType(gcODBC.DBGetDateTime("YYYYMMDD"), String)

        With o_MITAREXTransType
            .Init()
            .Trans = "Select"
            .Table = "batches"
            .Columns = "batch_nbr"
            ' Single quotes in each value are doubled so the value stays inside its SQL string
            ' literal; for example a batch number of AB'1 is written as 'AB''1'.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and batch_date = '" & Replace(sBatchDate, "'", "''") & "' and batch_nbr = '" & Replace(sBatchNumber, "'", "''") & "'"
        End With

        iMsg = gcODBC.DBLoadArray(o_MITAREXTransType, sResults, iValue, iRows, Nothing)
        iValue = gcMisc.Process(iMsg)

        sBatchesSQL = Nothing

        ' Zero rows means no batch exists yet and the inserts run. One row means the batch already
        ' exists, and the method leaves with sBatchesSQL at Nothing. Both exit paths leave
        ' sBatchGroupsSQL unassigned, so it keeps whatever value the caller passed in.
        Select Case iRows
            Case Is > 1
                Call gcMisc.ShowMessageBox("More than one automatic adjustment posted batches found for today.",
                                           MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
                GoTo PROC_EXIT
            Case 1
                GoTo PROC_EXIT
            Case Else
                With o_MITAREXTransType
                    .Init()
                    .Trans = "insert"
                    .Table = "batches"
                    ' The position of each name in VarColumns matches a Vars index, so Vars(1)
                    ' fills practice_id and Vars(20) fills batch_status. Any reordering here must
                    ' be mirrored in the Vars assignments below.
                    .VarColumns = "practice_id, batch_nbr, batch_date, description, posted_by, posted_date, billed_amt, approved_amt, paid_amt, adj_amt, def_tracking_desc_40, def_tran_date, batch_type, deleted_by, delete_date, delete_ind, batch_group_date, batch_group_nbr, batch_owner, batch_status"
                    .Vars(1) = gcMisc.PracticeID
                    .Vars(2) = sBatchNumber
                    .Vars(3) = sBatchDate
                    .Vars(4) = sBatchDesc
                    .Vars(5) = gcMisc.User
                    .Vars(6) = sBatchDate
                    ' The four amount columns start at zero and carry CURRENCY_TYPE formats. The
                    ' unused tracking, type and delete columns are left as Nothing.
                    .Vars(7) = "0"
                    .VarFormat(7) = TransTypeFormat.CURRENCY_TYPE
                    .Vars(8) = "0"
                    .VarFormat(8) = TransTypeFormat.CURRENCY_TYPE
                    .Vars(9) = "0"
                    .VarFormat(9) = TransTypeFormat.CURRENCY_TYPE
                    .Vars(10) = "0"
                    .VarFormat(10) = TransTypeFormat.CURRENCY_TYPE
                    .Vars(11) = Nothing
                    .Vars(12) = Nothing
                    .Vars(13) = Nothing
                    .Vars(14) = Nothing
                    .Vars(15) = Nothing
                    .Vars(16) = "N"
                    .Vars(17) = sBatchDate
                    .Vars(18) = sBatchNumber
                    .Vars(19) = Nothing
                    .Vars(20) = mmBatchPosted
                    .GenSQL = True
                    .Signature = SignatureFormat.NO_SIGNATURE
                End With

                ReDim o_OdbcParams(1)

                iMsg = gcODBC.DBTransSingle(o_OdbcParams, o_MITAREXTransType, Nothing)
                iValue = gcMisc.Process(iMsg)

                ' The generated insert text is read back from .Sql before Init clears the object
                ' for reuse by the batch_groups insert.
                sBatchesSQL = o_MITAREXTransType.Sql

                ' The following code creates the batch group data.

                With o_MITAREXTransType
                    .Init()
                    .Trans = "insert"
                    .Table = "batch_groups"
                    .VarColumns = "practice_id, batch_group_date, batch_group_nbr, batch_cnt, batch_items_cnt, batch_group_paid_amt, batch_group_adj_amt, posted_date, posted_by, description, def_tracking_desc_40, def_tran_date, deleted_by, delete_date, delete_ind, batch_status"
                    .Vars(1) = gcMisc.PracticeID
                    .Vars(2) = sBatchDate
                    .Vars(3) = sBatchNumber
                    ' The group starts with one batch and zero items and amounts, which matches
                    ' the single batch inserted just above.
                    .Vars(4) = "1" 'batch count
                    .VarFormat(4) = TransTypeFormat.INTEGER_TYPE
                    .Vars(5) = "0"
                    .VarFormat(5) = TransTypeFormat.INTEGER_TYPE
                    .Vars(6) = "0"
                    .VarFormat(6) = TransTypeFormat.CURRENCY_TYPE
                    .Vars(7) = "0"
                    .VarFormat(7) = TransTypeFormat.CURRENCY_TYPE
                    .Vars(8) = sBatchDate
                    .Vars(9) = gcMisc.User
                    .Vars(10) = sBatchDesc
                    .Vars(11) = Nothing
                    .Vars(12) = Nothing
                    .Vars(13) = Nothing
                    .Vars(14) = Nothing
                    .Vars(15) = "N"
                    .Vars(16) = mmBatchPosted
                    .GenSQL = True
                    .Signature = SignatureFormat.NO_SIGNATURE
                End With

                iMsg = gcODBC.DBTransSingle(o_OdbcParams, o_MITAREXTransType, Nothing)
                iValue = gcMisc.Process(iMsg)

                ' sBatchGroupsSQL is only assigned on this path, after both inserts have been
                ' built.
                sBatchGroupsSQL = o_MITAREXTransType.Sql

        End Select

PROC_EXIT:
        o_MITAREXTransType = Nothing
        o_OdbcParams = Nothing

        Exit Sub
' The error is reported through MMErrorMsg and also appended to the shared gsErrorMessage with the
' routine name, and then the cleanup at PROC_EXIT runs.
PROC_ERR:
        Call gcMisc.MMErrorMsg(Err, "modBusinessModel", "BizAutoAdjCreateBatch")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & "modBusinessModel.BizAutoAdjCreateBatch"
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' The batch insert and the group insert are built separately, and both SQL texts are collected
    ''' into oTrans slots 1 and 2. DBExecManyTS is then called once, with both statements, after the
    ''' second insert has been built.
    ''' </summary>
    Public Sub CreateBatch(ByVal objBatchGroup As NGEPMIDBBatchGroup, ByVal objBatch As NGEPMIDBBatch)
        Dim sParams(1) As Object
        Dim oTrans(2) As MITAREXTransTSType
        Dim o_MITAREXTransType As MITAREXTransType
        Dim iMsg As Short
        Dim iRtnValue As Short

        Try
            oTrans(1) = New MITAREXTransTSType
            oTrans(2) = New MITAREXTransTSType

            'Reset the batch..
            o_MITAREXTransType = New MITAREXTransType

            With o_MITAREXTransType
                .Init()
                .Trans = "insert"
                .Table = "batches"
                .VarColumns = "practice_id, batch_nbr, batch_date, description, posted_by, posted_date, billed_amt, approved_amt, paid_amt, adj_amt, def_tracking_desc_40, def_tran_date, batch_type, deleted_by, delete_date, delete_ind, batch_group_date, batch_group_nbr, batch_owner, batch_status"
                .Vars(1) = gcMisc.PracticeID
                .Vars(2) = objBatch.BatchNumber
                .Vars(3) = objBatch.BatchDate
                .Vars(4) = objBatch.Description
                ' CType throws InvalidCastException if objBatch is not an MITAREXBatch. The Catch
                ' below handles it, and the group is then never inserted.
                If CType(objBatch, MITAREXBatch).Posted = True Then
                    .Vars(5) = gcMisc.User
                    .Vars(6) = objBatch.PostDate
                Else
                    .Vars(5) = String.Empty
                    .VarFormat(5) = TransTypeFormat.NULL_TYPE
                    .Vars(6) = String.Empty
                End If
                .Vars(7) = objBatch.BilledAmount
                .VarFormat(7) = TransTypeFormat.CURRENCY_TYPE
                .Vars(8) = objBatch.ApprovedAmount
                .VarFormat(8) = TransTypeFormat.CURRENCY_TYPE
                .Vars(9) = objBatch.PaidAmount
                .VarFormat(9) = TransTypeFormat.CURRENCY_TYPE
                .Vars(10) = objBatch.AdjustmentAmount
                .VarFormat(10) = TransTypeFormat.CURRENCY_TYPE
                .Vars(11) = objBatch.DefaultTracking
                .Vars(12) = objBatch.DefaultDate
                .Vars(13) = objBatch.Type
                .Vars(14) = String.Empty
                ' deleted_by and batch_owner are both given NULL_TYPE, whatever values are
                ' assigned to them.
                .VarFormat(14) = TransTypeFormat.NULL_TYPE
                .Vars(15) = String.Empty
                .Vars(16) = objBatch.Deleted
                .Vars(17) = objBatch.BatchGroupDate
                .Vars(18) = objBatch.BatchGroupNumber
                .Vars(19) = objBatch.Owner
                .VarFormat(19) = TransTypeFormat.NULL_TYPE
                .Vars(20) = objBatch.Status

                .GenSQL = True
                .Signature = SignatureFormat.NO_SIGNATURE
            End With

            iMsg = gcODBC.DBTransSingle(sParams, o_MITAREXTransType, Nothing)
            iRtnValue = gcMisc.Process(iMsg)
            ' Slot 1 of oTrans holds the batch insert. If anything above throws, the first Catch
            ' exits the Sub, so no group SQL is built and DBExecManyTS is never reached.
            oTrans(1).Sql = o_MITAREXTransType.Sql

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "modBusinessModel", "CreateBatch")
            gsErrorMessage = gsErrorMessage & vbNewLine & ex.Message & ":  " & "modBusinessModel.CreateBatch"
            Exit Sub
        End Try

        Try
            ' The same transaction object is reused, and Init resets it before the batch_groups
            ' columns are set.
            With o_MITAREXTransType
                .Init()
                .Trans = "insert"
                .Table = "batch_groups"
                .VarColumns = "practice_id, batch_group_date, batch_group_nbr, batch_cnt, batch_items_cnt, batch_group_paid_amt, batch_group_adj_amt, posted_date, posted_by, description, def_tracking_desc_40, def_tran_date, deleted_by, delete_date, delete_ind, batch_status"
                .Vars(1) = gcMisc.PracticeID
                .Vars(2) = objBatchGroup.BatchGroupDate
                .Vars(3) = objBatchGroup.BatchGroupNumber
                .Vars(4) = objBatchGroup.BatchCount
                .VarFormat(4) = TransTypeFormat.INTEGER_TYPE
                .Vars(5) = objBatchGroup.BatchItemsCount
                .VarFormat(5) = TransTypeFormat.INTEGER_TYPE
                .Vars(6) = objBatchGroup.PaidAmount
                .VarFormat(6) = TransTypeFormat.CURRENCY_TYPE
                .Vars(7) = objBatchGroup.AdjustmentAmount
                .VarFormat(7) = TransTypeFormat.CURRENCY_TYPE
                ' In the group table, posted_date comes before posted_by (Vars 8 and 9), the
                ' opposite of the batches table (Vars 5 and 6). Only posted_by gets NULL_TYPE when
                ' the group is not posted.
                If CType(objBatchGroup, MITAREXBatchGroup).Posted Then
                    .Vars(8) = objBatchGroup.PostDate
                    .Vars(9) = gcMisc.User
                Else
                    .Vars(8) = String.Empty
                    .Vars(9) = String.Empty
                    .VarFormat(9) = TransTypeFormat.NULL_TYPE
                End If
                .Vars(10) = objBatchGroup.Description
                .Vars(11) = objBatchGroup.DefaultTracking
                .Vars(12) = objBatchGroup.DefaultDate
                .Vars(13) = objBatchGroup.DeletedBy
                .VarFormat(13) = TransTypeFormat.NULL_TYPE
                .Vars(14) = objBatchGroup.DeleteDate
                .Vars(15) = objBatchGroup.Deleted
                .Vars(16) = objBatchGroup.Status

                .GenSQL = True
                .Signature = SignatureFormat.NO_SIGNATURE
            End With

            iMsg = gcODBC.DBTransSingle(sParams, o_MITAREXTransType, Nothing)
            iRtnValue = gcMisc.Process(iMsg)
            oTrans(2).Sql = o_MITAREXTransType.Sql

            ' Both collected statements are passed in one call, in order: the batch first and then
            ' its group. A failure in this Try is only reported, and the Sub continues to its
            ' cleanup.
            iMsg = gcODBC.DBExecManyTS(oTrans, False, False)
            iRtnValue = gcMisc.Process(iMsg)

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "modBusinessModel", "CreateBatch")
            gsErrorMessage = gsErrorMessage & vbNewLine & ex.Message & ":  " & "modBusinessModel.CreateBatch"
        End Try

        o_MITAREXTransType = Nothing
        sParams = Nothing

    End Sub

    ''' <summary>
    ''' The method returns True when at least one joined row matches, and then overwrites the
    ''' properties of both objects with that row's values. On False both objects are left untouched.
    ''' It has no error handler of its own.
    ''' </summary>
    Public Function LoadBatch(ByVal objBatchGroup As NGEPMIDBBatchGroup, ByVal objBatch As NGEPMIDBBatch) As Boolean

        Dim sResults(,) As String = Nothing
        Dim oTrans As New MITAREXTransType
        Dim iMsg As Short
        Dim iValue As Short
        Dim iRows As Integer

        With oTrans
            .Init()
            .Trans = "SELECT"
            ' The join requires the batch's practice and batch group date and number to equal the
            ' group's, so only batches that belong to a group can be returned.
            .Table = "batch_groups bg inner join batches b on bg.practice_id = b.practice_id AND bg.batch_group_date = b.batch_group_date AND bg.batch_group_nbr = b.batch_group_nbr "
            ' The order of Columns fixes the first index of sResults: column 1 is
            ' bg.batch_group_date and column 24 is b.batch_nbr.
            .Columns = "bg.batch_group_date, bg.batch_group_nbr, bg.description, bg.batch_cnt, bg.batch_items_cnt, bg.batch_group_paid_amt, bg.def_tracking_desc_40, bg.def_tran_date, bg.batch_group_adj_amt, "
            .Columns += "bg.bbp_post_ind, bg.def_adjudication_date, "
            .Columns += "b.description, b.billed_amt, b.approved_amt, b.paid_amt, b.def_tracking_desc_40, b.def_tran_date, b.batch_type, b.batch_owner, b.eob_batch_id, b.adj_amt, b.def_adjudication_date, b.batch_date, b.batch_nbr"

            ' Rows are kept only when both the group status and the batch status are empty or
            ' NULL.
            .Where = " WHERE bg.practice_id = '" & Replace(objBatchGroup.PracticeID, "'", "''") & "' AND (bg.batch_status = '' or bg.batch_status is null) "
            ' The string literal for b.practice_id is opened here and closed by the quote that
            ' starts the next appended fragment.
            .Where += "AND (b.batch_status = '' or b.batch_status is null) AND b.practice_id = '" & Replace(objBatch.PracticeID, "'", "''")
            .Where += "' AND bg.batch_group_date = '" & Replace(objBatchGroup.BatchGroupDate, "'", "''") & "'"
            ' The group number, batch number and type filters are added only when the value is
            ' non-empty, while both dates are always filtered. Because .Length is read directly,
            ' these three properties must not be Nothing.
            If objBatchGroup.BatchGroupNumber.Length > 0 Then
                .Where += " AND bg.batch_group_nbr = '" & Replace(objBatchGroup.BatchGroupNumber, "'", "''") & "'"
            End If
            .Where += " AND b.batch_date = '" & Replace(objBatch.BatchDate, "'", "''") & "'"
            If objBatch.BatchNumber.Length > 0 Then
                .Where += " AND b.batch_nbr = '" & Replace(objBatch.BatchNumber, "'", "''") & "'"
            End If
            If objBatch.Type.Length > 0 Then
                .Where += " AND b.batch_type = '" & Replace(objBatch.Type, "'", "''") & "'"
            End If

        End With

        iMsg = gcODBC.DBLoadArray(oTrans, sResults, iValue, iRows, Nothing)
        iValue = gcMisc.Process(iMsg)

        ' Only row 1 is read. When the optional filters are empty and several batches match, the
        ' object receives whichever row the database returns first.
        If iRows > 0 Then

            'save the result to the batch object
            With objBatchGroup
                ' The indexes are (column, row). For example, sResults(12, 1) is b.description
                ' from the first row, because it is the twelfth name listed in Columns.
                .BatchGroupDate = sResults(1, 1)
                .BatchGroupNumber = sResults(2, 1)
                .Description = sResults(3, 1)
                .BatchCount = sResults(4, 1)
                .BatchItemsCount = sResults(5, 1)
                .PaidAmount = sResults(6, 1)
                .DefaultTracking = sResults(7, 1)
                .DefaultDate = sResults(8, 1)
                .AdjustmentAmount = sResults(9, 1)
                .BbpPost = sResults(10, 1)
                .AdjudicationDate = sResults(11, 1)
            End With

            'save the result to the batch object
            With objBatch
                ' The batch's group keys are copied from the group object just filled. The join
                ' guarantees that they equal the batch row's own group keys.
                .BatchGroupDate = objBatchGroup.BatchGroupDate
                .BatchGroupNumber = objBatchGroup.BatchGroupNumber
                .Description = sResults(12, 1)
                .BilledAmount = sResults(13, 1)
                .ApprovedAmount = sResults(14, 1)
                .PaidAmount = sResults(15, 1)
                .DefaultTracking = sResults(16, 1)
                .DefaultDate = sResults(17, 1)
                .Type = sResults(18, 1)
                .Owner = sResults(19, 1)
                .EobBatchId = sResults(20, 1)
                .AdjustmentAmount = sResults(21, 1)
                .AdjudicationDate = sResults(22, 1)
                .BatchDate = sResults(23, 1)
                .BatchNumber = sResults(24, 1)
            End With
            LoadBatch = True
        Else
            LoadBatch = False
        End If
    End Function



End Module
