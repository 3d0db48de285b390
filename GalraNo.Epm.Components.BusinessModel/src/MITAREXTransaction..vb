Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc

Partial Public Class MITAREXTransaction

    ''' <summary>
    ''' Returns the text "True" or "False" from CStr, not a Boolean. It looks for a DEBIT, APVCREDIT
    ''' or APACREDIT detail in another batch that consumes an UNAPPPAY credit created in the batch
    ''' being checked. At most one such row is fetched and reported.
    ''' </summary>
    Public Function CreditUtilizedBatch(sBatchDate As String, sBatchNbr As String, sPracID As String,
                                        bSubBatch As Boolean, bDeletingSubBatchOnly As Boolean) As String
        ' This function determines if there are any converted payments that are
        ' still unapplied within the batch.  If there are, then a message is shown to
        ' the user, indicating that there is a converted payment that is unapplied in
        ' the batch.  The user is advised to revoke the converted payment (create a new
        ' credit), and to remove it from the batch.

        On Error GoTo L1
        Dim vBatchInfo(,) As String
        Dim vBatchInfoVar(5) As String
        Dim oTransType As MITAREXTransType
        Dim vCreditUtilizedBatch As Boolean

        Dim iNumRows As Integer
        Dim iRtn As Integer
        Dim lTotRows As Long

        ReDim vBatchInfo(0, 0)
        oTransType = New MITAREXTransType

        'There have not been any unapplied, converted payments, at the time
        'that this function was called...
        vCreditUtilizedBatch = False

        With oTransType
            .Init()
            .Trans = "select"
            .Table = "transactions t, trans_detail td, batches b"

            ' Oracle has no TOP. This branch opens an inline view that the Where text closes with
            ' ") where rownum = 1", so both branches return at most one row. These Columns and
            ' Where pieces must be changed together.
            If gcODBC.DBMS = DBMSList.Oracle Then
                .Columns = "batch_group_date, batch_group_nbr, src_nbr, source_type from (select b.batch_group_date, b.batch_group_nbr, "
            Else
                .Columns = "top 1 b.batch_group_date, b.batch_group_nbr, "
            End If

            ' src_nbr is the encounter, invoice or account number for the source. Other source
            ' types give 'NOT V', and isnull turns a missing row into ''.
            .Columns = .Columns & " CASE td.source_type " & " WHEN 'V' THEN isnull((Select " & _
                gcODBC.GetDBConvert("enc_nbr", "varchar(19)", "") & " from patient_encounter " & _
                " where practice_id = td.practice_id and enc_id = td.source_id),'')" & _
                " WHEN 'I' THEN isnull((Select " & _
                gcODBC.GetDBConvert("invoice_nbr", "varchar(19)", "") & " from invoices " & _
                " where practice_id = td.practice_id and invoice_id = td.source_id),'')" & _
                " WHEN 'A' THEN isnull((Select " & _
                gcODBC.GetDBConvert("acct_nbr", "varchar(19)", "") & " " & _
                " from accounts " & _
                " where practice_id = td.practice_id and acct_id = td.source_id),'')" & _
                " ELSE 'NOT V' END src_nbr, td.source_type, t.batch_item_nbr "
            .FormatCol(1) = TransTypeFormat.mmNumberLeft
            ' Every literal is quoted by doubling its single quotes before it is concatenated into
            ' the SQL.
            .Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                "' and td.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and t.trans_id = td.trans_id"

            .Where = .Where & " AND b.batch_nbr = t.batch_nbr " & _
                " and b.batch_date = t.batch_date " & _
                " and b.practice_id = t.practice_id "
            ' Only consuming details are candidates. The credit side is matched as UNAPPPAY in the
            ' timestamp subquery below.
            .Where = .Where & "  and td.system_charge_code in " & _
                "('DEBIT', 'APVCREDIT', 'APACREDIT')"
            ' The candidate must share its source with a transaction in the batch being checked.
            ' For a whole batch that is any batch in the group; for a sub batch it is that one
            ' batch_date/batch_nbr. The timestamp subquery opened at the end of each branch is
            ' closed at the ") " appended after the exclusion test.
            If bSubBatch = False Then
                .Where = .Where &
                    "  and exists (select 1 from transactions t0, batches b0 " &
                        " where t0.source_id = t.source_id " &
                        " and t0.practice_id = t.practice_id " &
                        " and b0.batch_date = t0.batch_date " &
                        " and b0.batch_nbr = t0.batch_nbr " &
                        " and b0.batch_group_date =  '" & Replace(sBatchDate, "'", "''") & "'" &
                        " and b0.batch_group_nbr =  '" & Replace(sBatchNbr, "'", "''") & "'" &
                        " and t0.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " &
                        " )  " &
                        " and td.create_timestamp >= (select td2.create_timestamp "
            Else
                .Where = .Where &
                    "  and exists (select 1 from transactions t0 " &
                        " where t0.source_id = t.source_id " &
                        " and t0.practice_id = t.practice_id " &
                        " and t0.batch_date =  '" & Replace(sBatchDate, "'", "''") & "'" &
                        " and t0.batch_nbr =  '" & Replace(sBatchNbr, "'", "''") & "'" &
                        " and t0.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " &
                        " )  " &
                        " and td.create_timestamp >= (select td2.create_timestamp "
            End If
            ' The subquery finds the UNAPPPAY credit for the same source in the checked batch. The
            ' consuming detail must be created no earlier than that credit.
            .Where = .Where & " from trans_detail td2, transactions t2, batches b2 " &
                " where td2.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " &
                "and td2.practice_id = t2.practice_id  " &
                " and td2.trans_id = t2.trans_id  " &
                " and td2.source_id = td.source_id  " &
                " and td2.system_charge_code = 'UNAPPPAY' "

            If Not bSubBatch Then
                .Where = .Where & " and b2.batch_group_date = '" & Replace(sBatchDate, "'", "''") & "' " &
                    " and b2.batch_group_nbr = '" & Replace(sBatchNbr, "'", "''") & "' "

            Else
                .Where = .Where & " and t2.batch_date = '" & Replace(sBatchDate, "'", "''") & "' " &
                    " and t2.batch_nbr = '" & Replace(sBatchNbr, "'", "''") & "' "
            End If
            .Where = .Where & " AND b2.batch_nbr = t2.batch_nbr " &
                " and b2.batch_date = t2.batch_date " &
                " and b2.practice_id = t2.practice_id " &
                " and b2.practice_id = b.practice_id "
            ' This drops matches from the checked batch itself, so only other batches count. When
            ' just a sub batch is deleted, other sub batches of the same group still count.
            If Not bDeletingSubBatchOnly Then
                .Where = .Where & " and (b2.batch_group_date <> b.batch_group_date " &
                    " or b2.batch_group_nbr <> b.batch_group_nbr) "
            Else
                .Where = .Where & " and (b2.batch_date <> b.batch_date " &
                    " or b2.batch_nbr <> b.batch_nbr) "
            End If
            ' Closes the create_timestamp subquery. The Oracle branch then also closes the inline
            ' view.
            .Where = .Where & ") "
            If gcODBC.DBMS = DBMSList.Oracle Then
                .Where = .Where &
                    ") where rownum = 1 "
            End If

        End With

        ' vBatchInfo is read as (column, row), starting at 1. lTotRows drives the result; iRtn is
        ' not consulted.
        iRtn = gcMisc.Process(gcODBC.DBLoadArray(oTransType, vBatchInfo, iNumRows, lTotRows, Nothing))
        vBatchInfoVar(0) = lTotRows

        'Set the return value...
        If lTotRows > 0 Then
            vCreditUtilizedBatch = True
            vBatchInfoVar(1) = vBatchInfo(1, 1) 'Batch Group Date
            vBatchInfoVar(2) = vBatchInfo(2, 1) 'Batch Group Number
            vBatchInfoVar(3) = vBatchInfo(3, 1) 'Source Number
            vBatchInfoVar(4) = vBatchInfo(4, 1) 'Source Type

            If vBatchInfoVar(4) = "V" Then
                'There is a converted payment (encounter credit) that is still unapplied.
                'Display a message, and disallow the deletion of this batch.
                gcMisc.ShowMessageBox("This Batch can not be deleted because it contains a credit " &
                                         "for Encounter " & vBatchInfoVar(3) &
                                         " that has been utilized by a transaction in Batch Number " &
                                         vBatchInfoVar(2) & " Batch Date " & vBatchInfoVar(1) &
                                         " You will need to delete that transaction out of that batch " &
                                         "before you can delete this one.",
                                         MsgBoxStyle.Exclamation, "")
            ElseIf vBatchInfoVar(4) = "I" Then
                'There is a converted payment (invoice credit) that is still unapplied.
                'Display a message, and disallow the deletion of this batch.
                gcMisc.ShowMessageBox("This Batch can not be deleted because it contains a credit " &
                                         "for Invoice " & vBatchInfoVar(3) &
                                         " that has been utilized by a transaction in Batch Number " &
                                         vBatchInfoVar(2) & " Batch Date " & vBatchInfoVar(1) &
                                         " You will need to delete that transaction out of that batch " &
                                         "before you can delete this one.",
                                         MsgBoxStyle.Exclamation, "")
            ElseIf vBatchInfoVar(4) = "A" Then
                'There is a converted payment (account credit) that is still unapplied.
                'Display a message, and disallow the deletion of this batch.
                gcMisc.ShowMessageBox("This Batch can not be deleted because it contains a credit " &
                                         "for Account " & vBatchInfoVar(3) &
                                         " that has been utilized by a transaction in Batch Number " &
                                         vBatchInfoVar(2) & " Batch Date " & vBatchInfoVar(1) &
                                         " You will need to delete that transaction out of that batch " &
                                         "before you can delete this one.",
                                         MsgBoxStyle.Exclamation, "")
            End If

        End If
' Both the normal and the error path pass through here. After an error, the result is whatever
' vCreditUtilizedBatch held when the error occurred.
L0:
        Erase vBatchInfo
        oTransType = Nothing
        ' CStr of a Boolean yields "True" or "False"; callers get text.
        CreditUtilizedBatch = CStr(vCreditUtilizedBatch)
        gcMisc.ReRaiseError()
        Exit Function
L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CreditUtilized")
        Resume L0
    End Function

    ''' <summary>
    ''' This is the reverse of CreditUtilizedBatch. It finds an unposted UNAPPPAY credit in another
    ''' batch group that is consumed by a detail in the batch group being posted. It always matches
    ''' on the group, never on a single batch.
    ''' </summary>
    Public Function CreditUnpostedBatch(sBatchDate As String, sBatchNbr As String) As Boolean
        ' This function determines if there are any unposted, converted payments that are
        ' in the batch.  If there are, then a message is shown to
        ' the user, indicating that there is a converted payment in the batch that
        ' cannot be posted until the batch containing the credit is posted.

        On Error GoTo L1
        Dim vBatchInfo(,) As String
        Dim vBatchInfoVar(5) As String
        Dim oTransType As MITAREXTransType
        Dim vCreditUnpostedBatch As Boolean

        Dim iNumRows As Integer
        Dim iRtn As Integer
        Dim lTotRows As Long

        ReDim vBatchInfo(0, 0)
        oTransType = New MITAREXTransType

        'There have not been any unposted, converted payments, at the time
        'that this function was called...
        vCreditUnpostedBatch = False

        With oTransType
            .Init()
            .Trans = "select"
            .Table = "transactions t, trans_detail td, batches b"

            If gcODBC.DBMS = DBMSList.Oracle Then
                .Columns = "batch_group_date, batch_group_nbr, src_nbr, source_type from (select b.batch_group_date, b.batch_group_nbr, "
            Else
                .Columns = "top 1 b.batch_group_date, b.batch_group_nbr, "
            End If

            .Columns = .Columns & " CASE td.source_type " & " WHEN 'V' THEN " &
                      "isnull((Select " & gcODBC.GetDBConvert("enc_nbr", "varchar(19)", "") & " from patient_encounter " &
                      " where practice_id = td.practice_id and enc_id = td.source_id),'') " &
                      " WHEN 'I' THEN " &
                      "isnull((Select " & gcODBC.GetDBConvert("invoice_nbr", "varchar(19)", "") & " from invoices " &
                      " where practice_id = td.practice_id and invoice_id = td.source_id),'') " &
                      " WHEN 'A' THEN " &
                      "isnull((Select " & gcODBC.GetDBConvert("acct_nbr", "varchar(19)", "") &
                      " from accounts " &
                      " where practice_id = td.practice_id and acct_id = td.source_id),'') " &
                      " ELSE 'NOT V' END src_nbr, td.source_type "

            .FormatCol(1) = TransTypeFormat.mmNumberLeft
            .Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") &
                "' and td.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and t.trans_id = td.trans_id"

            .Where = .Where & " AND b.batch_nbr = t.batch_nbr " &
                " and b.batch_date = t.batch_date " &
                " and b.practice_id = t.practice_id "
            ' A null post_ind counts as unposted. The credit must be created no later than the
            ' consuming detail.
            .Where = .Where &
                  "  and isnull(t.post_ind,'') <> 'Y' " &
                  "  and td.system_charge_code = 'UNAPPPAY' " &
                  "  and td.create_timestamp <= (select td2.create_timestamp"
            .Where = .Where &
                  "  from trans_detail td2, transactions t2, batches b2  " &
                  " where td2.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " &
                  "and td2.practice_id = t2.practice_id  " &
                  " and td2.trans_id = t2.trans_id  " &
                  " and td2.source_id = td.source_id  " &
                  " and td2.system_charge_code in ('DEBIT', 'APVCREDIT', " &
                  "'APACREDIT') "
            .Where = .Where & " and b2.batch_group_date = '" & Replace(sBatchDate, "'", "''") & "' " &
                " and b2.batch_group_nbr = '" & Replace(sBatchNbr, "'", "''") & "' "
            .Where = .Where & " AND b2.batch_nbr = t2.batch_nbr " &
                " and b2.batch_date = t2.batch_date " &
                " and b2.practice_id = t2.practice_id " &
                " and b2.practice_id = b.practice_id " &
                " and (b2.batch_group_date <> b.batch_group_date " &
                " or b2.batch_group_nbr <> b.batch_group_nbr) "

            ' Closes the create_timestamp subquery opened in the post_ind condition.
            .Where = .Where & ") "
            If gcODBC.DBMS = DBMSList.Oracle Then
                .Where = .Where &
                    ") where rownum = 1 "
            End If
        End With

        ' Only lTotRows decides the result; iRtn is not checked.
        iRtn = gcMisc.Process(gcODBC.DBLoadArray(oTransType, vBatchInfo, iNumRows, lTotRows, Nothing))
        vBatchInfoVar(0) = lTotRows

        'Set the return value...
        If lTotRows > 0 Then
            vCreditUnpostedBatch = True
            vBatchInfoVar(1) = vBatchInfo(1, 1) 'Batch Group Date
            vBatchInfoVar(2) = vBatchInfo(2, 1) 'Batch Group Number
            vBatchInfoVar(3) = vBatchInfo(3, 1) 'Source Number
            vBatchInfoVar(4) = vBatchInfo(4, 1) 'Source Type

            If vBatchInfoVar(4) = "V" Then
                'There is a converted payment (encounter credit) that is unposted.
                'Display a message, and disallow the posting of this batch.
                gcMisc.ShowMessageBox("This Batch can not be posted because it utilizes " &
                                         "an unposted credit for Encounter " & vBatchInfoVar(3) &
                                         " that is part of Batch Number " &
                                         vBatchInfoVar(2) & " Batch Date " & vBatchInfoVar(1) &
                                         ". Please post that batch before posting this one.",
                                         MsgBoxStyle.Exclamation, "")
            ElseIf vBatchInfoVar(4) = "I" Then
                'There is a converted payment (invoice credit) that is unposted.
                'Display a message, and disallow the posting of this batch.
                gcMisc.ShowMessageBox("This Batch can not be posted because it utilizes " &
                                      "an unposted credit for Invoice " & vBatchInfoVar(3) &
                                      " that is part of Batch Number " &
                                      vBatchInfoVar(2) & " Batch Date " & vBatchInfoVar(1) &
                                      ". Please post that batch before posting this one.",
                                      MsgBoxStyle.Exclamation, "")
            ElseIf vBatchInfoVar(4) = "A" Then
                'There is a converted payment (account credit) that is unposted.
                'Display a message, and disallow the posting of this batch.
                gcMisc.ShowMessageBox("This Batch can not be posted because it utilizes " &
                                      "an unposted credit for Account " & vBatchInfoVar(3) &
                                      " that is part of Batch Number " &
                                      vBatchInfoVar(2) & " Batch Date " & vBatchInfoVar(1) &
                                      ". Please post that batch before posting this one.",
                                      MsgBoxStyle.Exclamation, "")
            End If

        End If
L0:
        Erase vBatchInfo
        oTransType = Nothing
        CreditUnpostedBatch = vCreditUnpostedBatch
        gcMisc.ReRaiseError()
        Exit Function
L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CreditUtilized")
        Resume L0
    End Function

    ''' <summary>
    ''' Any exception is caught and dropped, and the return code is not passed back. The caller gets
    ''' no indication whether the offset transaction was created.
    ''' </summary>
    Public Sub CreateSysOffsetUnappCCcreditTran(Optional vUnappAmt As Object = Nothing)
        Dim mmRetVal As MITAREXBusinessEnums.ReturnCodeConstants
        Try
            mmRetVal = CreateSystemTransaction(Me, SystemTransactionTypeConstants.mmTRansSysCCforUnapp, Me, mobjTransTS, vUnappAmt)
        Catch ex As Exception

        End Try
    End Sub

    Public Function TransferUnappliedToAccount() As MITAREXBusinessEnums.ReturnCodeConstants
        On Error GoTo L1
        Dim mmRetVal As MITAREXBusinessEnums.ReturnCodeConstants
        ' Only invoice and encounter sources are transferred. For anything else, and when
        ' AssociatedSource is Nothing, the enum's default value is returned and nothing is
        ' created.
        If SourceType <> TransactionSourceTypeConstants.mmTransSourceTypeInvoice And
            SourceType <> TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then GoTo L0
        If AssociatedSource Is Nothing Then GoTo L0

        ' ExecuteSQL runs only when the system transaction was created successfully. Otherwise the
        ' creation's return code is returned.
        If Not String.IsNullOrEmpty(AssociatedSource.UnappliedAmount) Then
            mmRetVal = CreateSystemTransaction(Me, SystemTransactionTypeConstants.mmTRansVisitUnApp, Me, mobjTransTS, "VIUNAPP")
            If mmRetVal = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                mmRetVal = ExecuteSQL()
            End If
        End If
L0:
        TransferUnappliedToAccount = mmRetVal
        gcMisc.ReRaiseError()
        Exit Function
L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "TransferUnappliedToAccount")
        Resume L0
    End Function

    Public Sub RaiseDetailChange(objDetail As MITAREXTransDetail)

        RaiseEvent TransactionDetailChanged(objDetail)
    End Sub

    ''' <summary>
    ''' vValue is the amount as entered for display. mvDBAmount is the value times SignType;
    ''' mvAmount keeps the entered sign unless it is corrected. Example with SignType -1: vValue 25
    ''' has the wrong sign, so without override DBAmount becomes "-25.00" and Amount "25.00". vValue
    ''' -25 has the right sign, giving DBAmount "25.00" and Amount "-25.00". Zero always counts as
    ''' the correct sign. Non-numeric input leaves both fields unchanged.
    ''' </summary>
    Private Sub FormatAmount(vValue As Object)
        'set mvAmount to the absolute value in the desired format.
        'this is so it can be written to the db as a positive only value
        'set the DBAmount to the sign adjusted number
        'the value goes into DBAmount be the same format as the display, but
        'it still get a sign. We can then safely call FormatDBAmount(vValue)

        If IsNumeric(vValue) = False Then Exit Sub

        If Not SystemGenerated Then
            Dim bIsCorrectSign As Boolean

            bIsCorrectSign = True

            If CDec(vValue) > 0 And SignType < 0 Then
                bIsCorrectSign = False
            ElseIf CDec(vValue) < 0 And SignType > 0 Then
                bIsCorrectSign = False
            End If

            If bIsCorrectSign = True Then
                mvDBAmount = VB6.Format(CDec(vValue) * (SignType), "#0.00")
                mvAmount = VB6.Format(vValue, "#0.00")
            ElseIf AllowSignOverride Then
                mvDBAmount = VB6.Format(CDec(vValue) * (SignType), "#0.00")
                mvAmount = VB6.Format(vValue, "#0.00")
            Else
                ' Using the magnitude forces DBAmount to carry SignType's sign whatever was
                ' entered.
                mvDBAmount = VB6.Format(Math.Abs(CDec(vValue)) * SignType, "#0.00")
                mvAmount = VB6.Format(Math.Abs(CDec(vValue)), "#0.00")
            End If
        Else
            ' System generated amounts keep the sign they came with in both fields.
            mvDBAmount = VB6.Format(vValue, "#0.00")
            mvAmount = VB6.Format(vValue, "#0.00")
        End If

    End Sub

    ''' <summary>
    ''' This is the inverse of FormatAmount: vValue is the stored, signed amount. Example with
    ''' SignType -1: vValue -40 has the right sign, giving DBAmount "-40.00" and Amount "40.00".
    ''' vValue 40 without override gives DBAmount "-40.00" and Amount "40.00". With override, vValue
    ''' 40 gives DBAmount "40.00" and Amount "-40.00". Non-numeric input changes nothing.
    ''' </summary>
    Private Sub FormatDBAmount(vValue As Object)

        If IsNumeric(vValue) = False Then Exit Sub

        If Not SystemGenerated Then
            Dim bIsCorrectSign As Boolean

            bIsCorrectSign = True

            If CDec(vValue) > 0 And SignType < 0 Then
                bIsCorrectSign = False
            ElseIf CDec(vValue) < 0 And SignType > 0 Then
                bIsCorrectSign = False
            End If

            If bIsCorrectSign = True Then
                'if the DBAmount is the right sign, assign it
                mvDBAmount = VB6.Format(vValue, "#0.00")
                'and get the absolute version
                mvAmount = VB6.Format(Math.Abs(CDec(mvDBAmount)), "#0.00")
            ElseIf AllowSignOverride Then
                'assign it for display and change to the correct sign
                mvDBAmount = VB6.Format(vValue, "#0.00")
                ' The negative display value marks an amount stored against its SignType.
                mvAmount = VB6.Format(Math.Abs(CDec(mvDBAmount)) * -1, "#0.00")
            Else
                'if the DBAmount is the wrong sign, reverse the value,
                'and assign it
                mvDBAmount = VB6.Format(Math.Abs(CDec(vValue)) * SignType, "#0.00")
                'then get the absolute version
                mvAmount = VB6.Format(Math.Abs(CDec(mvDBAmount)), "#0.00")
            End If
        Else
            mvDBAmount = VB6.Format(vValue, "#0.00")
            mvAmount = VB6.Format(mvDBAmount, "#0.00")
        End If
    End Sub

    ''' <summary>
    ''' The properties are updated only when exactly one row comes back. With no row or several
    ''' rows, the previous values stay.
    ''' </summary>
    Public Sub RefreshUserDateTime()
        'this function will grab the named user and timestamp from the db for certain transactions.
        'it is used when deleting a transaction, to ensure it has not been deleted by
        'another user simutaniously.
        Dim miNumRows As Short
        Dim miRetVal As Short
        Dim lTotRows As Integer
        Dim objTrans As MITAREXTransType = New MITAREXTransType
        Dim vUserArray(,) As String = Nothing
        With objTrans
            .Init()
            .Trans = "SELECT"
            .Table = "transactions t left join user_mstr um1 on t.created_by = um1.user_id left join user_mstr um2 on t.modified_by = um2.user_id "
            .Columns = "um1.first_name, um1.mi, um1.last_name, t.create_timestamp, um2.first_name, um2.mi, um2.last_name, t.modify_timestamp "
            .FormatCol(1) = TransTypeFormat.mmString
            .FormatCol(2) = TransTypeFormat.mmHyphen
            .FormatCol(3) = TransTypeFormat.mmString
            .FormatCol(4) = TransTypeFormat.mmHyphen
            .Where = "WHERE t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND t.trans_id = '" & Replace(Me.Id, "'", "''") & "'"
            ' The source filter is added only when SourceID is non-empty; otherwise the
            ' transaction is matched by practice and trans_id alone.
            If Len(SourceID) > 0 Then
                .Where = .Where & " AND t.source_id = '" & Replace(SourceID, "'", "''") & "'"
            End If
        End With
        miRetVal = gcMisc.Process(gcODBC.DBLoadArray(objTrans, vUserArray, miNumRows, lTotRows, Nothing))
        If lTotRows = 1 Then
            Creator = Trim$(Replace(Trim$(vUserArray(1, 1)) & " " & Trim$(vUserArray(2, 1)) & " " & Trim$(vUserArray(3, 1)), "  ", " "))
            CreateDate = vUserArray(4, 1)
            Signature = Trim$(Replace(Trim$(vUserArray(5, 1)) & " " & Trim$(vUserArray(6, 1)) & " " & Trim$(vUserArray(7, 1)), "  ", " "))
            ModDate = vUserArray(8, 1)
        End If
        vUserArray = Nothing
        objTrans = Nothing

    End Sub


End Class
