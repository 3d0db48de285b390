' Deletes a transaction's rows from trans_detail, transactions and reason_code_links and appends
' each generated SQL statement to a caller-supplied array; one variant first asks the user to
' confirm because a paired transaction is involved. The other routines apply transaction-code sign
' rules to the header and detail amounts, clear detail amounts, load a budget's payment amount and
' spread it, post alert messages by source type, and check whether an unapplied payment's credit
' has since been used. Most routines share one error pattern: an error jumps to PROC_ERR, which
' reports it through gcMisc.MMErrorMsg and then goes to PROC_EXIT, where objects are released and
' gcMisc.ReRaiseError is called before returning.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook

Partial Public Class MITAREXTransaction

#Region "Private Variables"

    'Private Variables for DB Values

#End Region

#Region "Methods"
    ''' <summary>
    ''' Deletes in a fixed order: detail rows, then the header, then reason links. Each statement's
    ''' SQL is appended to aobjTransTS, so a full run adds three entries. aobjTransTS must already
    ''' be dimensioned, because UBound on an unallocated array raises an error.
    ''' </summary>
    Private Function DeleteAssociatedTrans(ByRef aobjTransTS() As MITAREXTransTSType, objTrans As MITAREXTransaction) As MITAREXBusinessEnums.ReturnCodeConstants
        On Error GoTo PROC_ERR
        ' Starts as failure so that any error reaching PROC_ERR before the end still reports
        ' failure; success is set only after all three deletes and LogSigEvents have run.
        DeleteAssociatedTrans = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure

        Dim siPos As Short
        Dim vAffectedRows() As Object

        Dim objTransType As MITAREXTransType = New MITAREXTransType
        vAffectedRows = Nothing

        With objTransType
            .Init()
            .Trans = "delete"
            .Table = "trans_detail"
            ' Single quotes are doubled so that an Id such as O'Neil becomes O''Neil inside the
            ' SQL literal. The practice_id filter limits the delete to the current practice.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and trans_id = '" & Replace(objTrans.Id, "'", "''") & "'"
            .GenSQL = True
        End With
        ' siPos is not checked afterwards, so the next step runs whatever Process returns.
        siPos = gcMisc.Process(gcODBC.DBTransSingle(vAffectedRows, objTransType, Nothing))
        ' ReDim Preserve grows the array by one and keeps the existing entries; for example,
        ' UBound 2 becomes 3, and slot 3 receives the Sql that objTransType holds after
        ' DBTransSingle has run.
        ReDim Preserve aobjTransTS(UBound(aobjTransTS) + 1)
        aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
        aobjTransTS(UBound(aobjTransTS)).Sql = objTransType.Sql

        ' Resets vAffectedRows to a one-element array before the next DBTransSingle call.
        ReDim vAffectedRows(0)

        With objTransType
            .Init()
            .Trans = "delete"
            .Table = "transactions"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and trans_id = '" & Replace(objTrans.Id, "'", "''") & "'"
            .GenSQL = True
        End With
        siPos = gcMisc.Process(gcODBC.DBTransSingle(vAffectedRows, objTransType, Nothing))
        ReDim Preserve aobjTransTS(UBound(aobjTransTS) + 1)
        aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
        aobjTransTS(UBound(aobjTransTS)).Sql = objTransType.Sql

        ReDim vAffectedRows(0)

        With objTransType
            .Init()
            .Trans = "delete"
            .Table = "reason_code_links"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and trans_id = '" & Replace(objTrans.Id, "'", "''") & "'"
            .GenSQL = True
        End With
        siPos = gcMisc.Process(gcODBC.DBTransSingle(vAffectedRows, objTransType, Nothing))
        ReDim Preserve aobjTransTS(UBound(aobjTransTS) + 1)
        aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
        aobjTransTS(UBound(aobjTransTS)).Sql = objTransType.Sql

        Call LogSigEvents(objTrans, False)

        DeleteAssociatedTrans = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess

' Both the success path and the error path pass through here, so cleanup and ReRaiseError run once
' either way.
PROC_EXIT:
        objTransType = Nothing
        vAffectedRows = Nothing
        Call gcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteAssociatedTrans")
        DeleteAssociatedTrans = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        GoTo PROC_EXIT
    End Function

    ''' <summary>
    ''' Runs the same three deletes as DeleteAssociatedTrans, but only after the user confirms. On
    ''' cancel it returns mmReturnCodeCancel without executing any delete or growing aobjTransTS.
    ''' Unlike DeleteAssociatedTrans, vAffectedRows is not reset between the calls.
    ''' </summary>
    Private Function DeleteLinkedTrans(ByRef aobjTransTS() As MITAREXTransTSType, objTrans As MITAREXTransaction) As MITAREXBusinessEnums.ReturnCodeConstants
        On Error GoTo PROC_ERR
        DeleteLinkedTrans = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure

        Dim siPos As Short
        Dim vAffectedRows() As Object
        Dim objTransType As MITAREXTransType = New MITAREXTransType

        vAffectedRows = Nothing

        ' An empty TransferID selects the applied encounter/account credit wording; a non-empty
        ' one selects the credit-balance transfer wording.
        If Len(objTrans.TransferID) = 0 Then
            siPos = gcMisc.ShowMessageBox("You are attempting to delete a transaction that is paired with another transaction as a result of the application of an encounter or account credit. If this transaction is deleted, the related transaction will also be deleted in order to properly back out the applied credit. Do you want to continue?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, String.Empty)
        Else
            siPos = gcMisc.ShowMessageBox("You are attempting to delete a transaction that is paired with another transaction as a result of transferring a credit balance. If this transaction is deleted, the related transaction will also be deleted in order to properly back out the transferred credit. Do you want to continue?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, String.Empty)
        End If

        ' Any result other than Ok is treated as a cancel.
        If siPos <> MsgBoxResult.Ok Then
            DeleteLinkedTrans = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
            GoTo PROC_EXIT
        End If

        With objTransType
            .Init()
            .Trans = "delete"
            .Table = "trans_detail"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and trans_id = '" & Replace(objTrans.Id, "'", "''") & "'"
            .GenSQL = True
        End With
        siPos = gcMisc.Process(gcODBC.DBTransSingle(vAffectedRows, objTransType, Nothing))
        ReDim Preserve aobjTransTS(UBound(aobjTransTS) + 1)
        aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
        aobjTransTS(UBound(aobjTransTS)).Sql = objTransType.Sql

        With objTransType
            .Init()
            .Trans = "delete"
            .Table = "transactions"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and trans_id = '" & Replace(objTrans.Id, "'", "''") & "'"
            .GenSQL = True
        End With
        siPos = gcMisc.Process(gcODBC.DBTransSingle(vAffectedRows, objTransType, Nothing))
        ReDim Preserve aobjTransTS(UBound(aobjTransTS) + 1)
        aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
        aobjTransTS(UBound(aobjTransTS)).Sql = objTransType.Sql

        With objTransType
            .Init()
            .Trans = "delete"
            .Table = "reason_code_links"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and trans_id = '" & Replace(objTrans.Id, "'", "''") & "'"
            .GenSQL = True
        End With
        siPos = gcMisc.Process(gcODBC.DBTransSingle(vAffectedRows, objTransType, Nothing))
        ReDim Preserve aobjTransTS(UBound(aobjTransTS) + 1)
        aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
        aobjTransTS(UBound(aobjTransTS)).Sql = objTransType.Sql

        Call LogSigEvents(objTrans, False)
        DeleteLinkedTrans = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess

PROC_EXIT:
        objTransType = Nothing
        vAffectedRows = Nothing
        Call gcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteLinkedTrans")
        DeleteLinkedTrans = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        GoTo PROC_EXIT
    End Function

    ''' <summary>
    ''' Posts an alert only for account, invoice and encounter sources; any other SourceType posts
    ''' nothing. There is no error handler here, so a failure passes straight to the caller.
    ''' </summary>
    Private Sub PostMessage()

        'post the messages to the Alert Service
        Select Case SourceType
            Case TransactionSourceTypeConstants.mmTransSourceTypeAccount
                ' Account source: code "A", the current alert-type counter for Id, and the current
                ' source counter keyed by PayerID.
                gcPlayBook.MMPostMessage(QBCalls.USP_INS_Alerts_Transaction, Me, "A", gcODBC.DBCounter(ODBC.CounterType.ctAlertTypes, ODBC.CounterMode.cmGetCurrent, Id, False), gcODBC.DBCounter(ODBC.CounterType.SourceID, ODBC.CounterMode.cmGetCurrent, PayerID, False), BatchNbr, BatchDate)
            Case TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                ' Invoice source: the same as account, except the source counter is keyed by
                ' SourceID.
                gcPlayBook.MMPostMessage(QBCalls.USP_INS_Alerts_Transaction, Me, "A", gcODBC.DBCounter(ODBC.CounterType.ctAlertTypes, ODBC.CounterMode.cmGetCurrent, Id, False), gcODBC.DBCounter(ODBC.CounterType.SourceID, ODBC.CounterMode.cmGetCurrent, SourceID, False), BatchNbr, BatchDate)
            Case TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                ' Encounter source: code "V" with msPersonID in place of an alert-type counter.
                gcPlayBook.MMPostMessage(QBCalls.USP_INS_Alerts_Transaction, Me, "V", msPersonID, gcODBC.DBCounter(ODBC.CounterType.SourceID, ODBC.CounterMode.cmGetCurrent, SourceID, False), BatchNbr, BatchDate)
        End Select

    End Sub
    ''' <summary>
    ''' Looks up TransactionCode through TransCodeFound, which fills the sign type, system charge
    ''' code and override flag by reference. Those results then drive the sign of the header amount
    ''' and of each detail amount. An empty TransactionCode leaves everything unchanged.
    ''' </summary>
    Private Sub SetTranCodeSpecifics()
        On Error GoTo PROC_ERR

        Dim objTransDetail As MITAREXTransDetail
        Dim siSignType As Short
        Dim sSysChargeCode As String
        Dim sAllowSignOverride As String
        Dim sTransCode As String

        sAllowSignOverride = String.Empty
        sTransCode = String.Empty
        sSysChargeCode = String.Empty

        If Len(TransactionCode) = 0 Then GoTo PROC_EXIT

        ' Starts at -1 so that a found code must set a real value; 0 is the value rejected below.
        siSignType = -1

        sTransCode = TransactionCode

        If TransCodeFound(TransactionType, PayerType, sTransCode, sSysChargeCode, siSignType, sAllowSignOverride) Then
            ' A sign type of 0 is rejected. In silent mode it raises 30132; otherwise it is
            ' reported, and the sign type and amounts stay as they were.
            If (siSignType = 0 And Not String.IsNullOrEmpty(TransactionCode)) Then
                If gcMisc.SilentMode Then
                    Err.Raise(30132, TypeName(Me) & ".SetTranCodeSpecifics")
                Else
                    Call gcMisc.MMErrorMsg(Err, TypeName(Me), "SetTranCodeSpecifics")
                End If
            Else
                ' The sign type is stored before the header amount and the detail amounts are
                ' reformatted.
                miSignType = siSignType
                'reformat based on the sign type
                Call FormatAmount(mvAmount)
                'now loop thru all the transaction details and adjust the sign
                For Each objTransDetail In Details
                    With objTransDetail
                        'adjust the amount
                        If Len(.Amount) > 0 Then
                            ' Only detail amounts that are non-empty and numeric are reformatted;
                            ' any others are left as they are.
                            If IsNumeric(.Amount) Then .FormatAmount(CDec(.Amount))
                        End If
                    End With
                Next objTransDetail
                ' Only the exact value "Y" enables sign override; any other value, including
                ' empty, disables it.
                If sAllowSignOverride = "Y" Then
                    mbAllowSignOverride = True
                Else
                    mbAllowSignOverride = False
                End If
            End If
        Else
            ' A code that is not found takes the same 30132 path as a zero sign type.
            If gcMisc.SilentMode Then
                Err.Raise(30132, TypeName(Me) & ".SetTranCodeSpecifics")
            Else
                Call gcMisc.MMErrorMsg(Err, TypeName(Me), "SetTranCodeSpecifics")
            End If
        End If
PROC_EXIT:
        objTransDetail = Nothing
        Call gcMisc.ReRaiseError()

        Exit Sub

PROC_ERR:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "SetTranCodeSpecifics")
        GoTo PROC_EXIT
    End Sub

    ''' <summary>
    ''' Blanks DBAmount on each detail and on the matching detail (same Id) in its ParentCharge's
    ''' TransactionDetails, so both copies are cleared. A Nothing or empty collection is a no-op.
    ''' </summary>
    Public Sub ClearDetailAmount()
        On Error GoTo PROC_ERR

        Dim objParentChild As MITAREXTransDetail
        Dim objDetail As MITAREXTransDetail

        If mobjDetails Is Nothing Then
        ElseIf mobjDetails.Count2 > 0 Then
            For Each objDetail In mobjDetails
                objDetail.DBAmount = String.Empty
                If objDetail.ParentCharge IsNot Nothing Then
                    objParentChild = objDetail.ParentCharge.TransactionDetails(objDetail.Id)
                    If objParentChild IsNot Nothing Then
                        objParentChild.DBAmount = String.Empty
                    End If
                End If
            Next objDetail
        End If

PROC_EXIT:
        objDetail = Nothing
        objParentChild = Nothing
        Call gcMisc.ReRaiseError()

        Exit Sub

PROC_ERR:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "ClearDetailAmount")
        GoTo PROC_EXIT
    End Sub

    ''' <summary>
    ''' Requires AssociatedSource to be a MITAREXBudget. If it is not, silent mode raises 30135;
    ''' otherwise the error is reported and nothing changes. A zero PaymentAmount also leaves the
    ''' transaction untouched.
    ''' </summary>
    Private Sub GetExpectedBudgetPayment()
        On Error GoTo PROC_ERR
        Dim ldAmount As Decimal

        If (Not TypeOf AssociatedSource Is MITAREXBudget) Then
            If gcMisc.SilentMode Then
                Err.Raise(30135, TypeName(Me) & ".GetExpectedBudgetPayment")
            Else
                Call gcMisc.MMErrorMsg(Err, TypeName(Me), "GetExpectedBudgetPayment")
            End If
        Else
            'get the payment amount
            ldAmount = AssociatedSource.PaymentAmount
            If (ldAmount <> 0) Then
                ' A nonzero payment becomes this transaction's amount, with spread method None,
                ' before BizTransactionSpread distributes it.
                DBAmount = ldAmount
                SpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodNone
                Call BizTransactionSpread(Me)
            End If
        End If

PROC_EXIT:
        Call gcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "GetExpectedBudgetPayment")
        GoTo PROC_EXIT
    End Sub

    ''' <summary>
    ''' Returns True, and fills sBatchDate and sBatchNbr, when the same source has a DEBIT,
    ''' APVCREDIT or APACREDIT detail created at or after an unposted UNAPPPAY detail of this
    ''' transaction. If details are missing, or SourceID or Id is empty, it returns False and leaves
    ''' the ByRef arguments untouched.
    ''' </summary>
    Public Function CreditUtilized(ByRef sBatchDate As String, ByRef sBatchNbr As String) As Boolean
        Dim bReturn As Boolean
        Dim siSource As Short
        Dim lRecCnt As Integer
        On Error GoTo PROC_ERR

        Dim sResult(,) As String
        Dim sPosition As Short
        Dim objDetail As MITAREXTransDetail
        Dim objTrans As MITAREXTransType
        Dim sSysChargeCode As String
        Dim sCredUtil As String = String.Empty
        Dim sSourceID As String = String.Empty
        sSysChargeCode = String.Empty
        sResult = Nothing

        If mobjDetails Is Nothing Then
        ElseIf Len(SourceID) = 0 Then
        ElseIf Len(Id) = 0 Then
        Else
            objTrans = New MITAREXTransType
            For Each objDetail In mobjDetails
                ' Only UNAPPPAY details that have a KeyID are checked against the database.
                If objDetail.SystemChargeCode = "UNAPPPAY" Then
                    If Len(objDetail.KeyID) > 0 Then
                        With objTrans
                            .Init()
                            .Trans = "select"
                            .Table = "transactions t, trans_detail td"
                            .Columns = "t.batch_date, t.batch_nbr"
                            .FormatCol(1) = ODBC.TransTypeFormat.FarDate
                            ' The subquery takes the create_timestamp of this transaction's
                            ' UNAPPPAY row for the detail's key whose post_ind is not "Y"; isnull
                            ' makes a null post_ind count as not posted. Detail rows created at or
                            ' after that timestamp count as using the credit.
                            .Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " & _
                                    "and td.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " & _
                                    "and t.trans_id = td.trans_id " & _
                                    " and t.source_id = '" & Replace(SourceID, "'", "''") & "' " & _
                                    "and t.source_type = '" & Replace(DBSourceType, "'", "''") & "' " & _
                                    "and td.system_charge_code in ('DEBIT', 'APVCREDIT', 'APACREDIT') " & _
                                    " and td.create_timestamp >= (select create_timestamp from trans_detail where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " & _
                                    " and trans_id = '" & Replace(Id, "'", "''") & "' " & _
                                    " and source_id = '" & Replace(objDetail.KeyID, "'", "''") & "' " & _
                                    " and source_type = '" & Replace(objDetail.KeyType, "'", "''") & "' " & _
                                    " and system_charge_code = 'UNAPPPAY' " & _
                                    " and isnull(post_ind,'') <> 'Y')"
                        End With
                        ' sResult is read as (column, row) from 1, so (1,1) is the first row's
                        ' batch_date in FarDate format and (2,1) is its batch_nbr.
                        sPosition = gcMisc.Process(gcODBC.DBLoadArray(objTrans, sResult, siSource, lRecCnt, Nothing))

                        If lRecCnt > 0 Then
                            sBatchDate = sResult(1, 1)
                            sBatchNbr = sResult(2, 1)
                            bReturn = True
                            ' The first match ends the scan; later UNAPPPAY details are not
                            ' checked.
                            Exit For
                        End If
                    End If
                End If
            Next objDetail
            objDetail = Nothing
        End If

PROC_EXIT:
        sResult = Nothing
        objDetail = Nothing
        objTrans = Nothing
        ' Assigned at PROC_EXIT so that both the normal path and the error path return bReturn,
        ' which is False unless a match was found.
        CreditUtilized = bReturn
        Call gcMisc.ReRaiseError()

        Exit Function

PROC_ERR:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "CreditUtilized")
        GoTo PROC_EXIT
    End Function


#End Region

End Class
