' Validates, adds unapplied-amount details to, and deletes a transaction held in its parent's
' Transactions collection. IntegrityCheck checks that the header amount matches its details.
' CreateUnapplied adds one detail keyed by the transaction Id and a system charge code. Delete
' collects delete statements for the related transactions, the detail rows, the transaction row
' and the reason-code rows into one array, adds a timestamp CHECK entry, and runs them all in one
' DBExecManyTS call. The CHECK entry comes from mobjTimeStamp, which RefreshTimeStamp copies from
' the parent collection, so Delete depends on that copy having been made.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums
Imports GalraNo.Epm.Components.Odbc

Partial Public Class MITAREXTransaction

    ''' <summary>
    ''' Returns True only when DBAmount is non-empty and equals the sum of the numeric detail
    ''' amounts. New transactions and changed detail collections also need at least one detail with
    ''' a non-blank amount. Every other path, including the error path, leaves the default False.
    ''' </summary>
    Private Function IntegrityCheck() As Boolean

        Dim mobjTransDetail As MITAREXTransDetail
        Dim mcDetailSum As Decimal
        Dim mbHasDetail As Boolean

        On Error GoTo ErrorHandler

        'Sum up all the details amounts
        For Each mobjTransDetail In Details
            ' Non-numeric amounts, including blanks, are skipped rather than raising an error, so
            ' they add nothing to the sum.
            If IsNumeric(mobjTransDetail.DBAmount) Then
                mcDetailSum = mcDetailSum + CDec(mobjTransDetail.DBAmount)
            End If
        Next mobjTransDetail
        mobjTransDetail = Nothing
        ' An empty header amount fails even when every detail is blank and the sum is 0.
        If String.IsNullOrEmpty(DBAmount) Then
            IntegrityCheck = False
        ElseIf DBAmount <> mcDetailSum Then
            IntegrityCheck = False
        Else
            If mbNewTransaction Or Details.Dirty Then
                'there should be at least one detail
                For Each mobjTransDetail In Details
                    ' Any non-blank amount counts, numeric or not. For example, a header of "0"
                    ' with only blank details passes the sum test (0 = 0) but fails here.
                    If Len(mobjTransDetail.DBAmount) > 0 Then
                        mbHasDetail = True
                        Exit For
                    End If
                Next
                mobjTransDetail = Nothing
                If Not mbHasDetail Then
                    gcMisc.ShowMessageBox("Internal error:  Missing Transaction Detail (" & TypeName(Me) & ".IntegrityCheck)." & vbNewLine & "Transaction not saved.  Please contact technical support.", MsgBoxStyle.Critical, "")
                    IntegrityCheck = False
                    ' Skips the True assignment so the result stays False.
                    GoTo ExitFunction
                End If
            End If
            IntegrityCheck = True
        End If

' Success and error paths both end here, so ReRaiseError runs on every exit.
ExitFunction:
        mobjTransDetail = Nothing
        gcMisc.ReRaiseError()
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "IntegrityCheck")
        GoTo ExitFunction
    End Function

    ''' <summary>
    ''' Does nothing when UnappliedAmount is empty. It stops with a message when the Id is empty,
    ''' when an adjustment is made without mbAllowUnappliedAdj, when the type is neither payment nor
    ''' adjustment, or when a bad-debt encounter is blocked by practice preference. Otherwise it
    ''' adds one detail that carries the negated unapplied amount.
    ''' </summary>
    Public Sub CreateUnapplied()

        Dim mstrNewId As String
        Dim mstrCode As String
        Dim mobjNewDetail As MITAREXTransDetail

        On Error GoTo ErrorHandler
        ' If no unapplied then quit
        If String.IsNullOrEmpty(UnappliedAmount) Then
            ' NOP
        Else
            ' Check Id
            If Id = String.Empty Then
                If gcMisc.SilentMode Then
                    ' In silent mode, error 30127 is raised instead of showing a message, and
                    ' ErrorHandler catches it.
                    Err.Raise(30127, TypeName(Me) & ".CreateUnapplied")
                Else
                    gcMisc.ShowMessageBox("Unexpected condition.  Empty ID encountered when attempting to create an unapplied amount.", MsgBoxStyle.Critical, "")
                End If
            Else
                ' Make sure this type of trans is allowed
                If TransactionType = TransactionTypeConstants.mmTransTypeAdjustment AndAlso Not mbAllowUnappliedAdj Then
                    gcMisc.ShowMessageBox("Unexpected condition.  Unapplied adjustment attempted without invoking the correct mode.", MsgBoxStyle.Critical, "")
                Else
                    ' Determine which charge code to use
                    If TransactionType = TransactionTypeConstants.mmTransTypePayment Then
                        ' The charge code is also used in the new detail's key and Id.
                        mstrCode = "UNAPPPAY"
                    ElseIf TransactionType = TransactionTypeConstants.mmTransTypeAdjustment Then
                        mstrCode = "UNAPPADJ"
                    Else
                        gcMisc.ShowMessageBox("Unexpected condition.  Invalid TransactionType encountered when attempting to create an unapplied amount.", MsgBoxStyle.Critical, "")
                        GoTo ExitSub
                    End If
                    ' If encounter, check whether unapplied amounts are allowed for bad debt encounters
                    If SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter AndAlso _
                    (Not gcODBC.GetPracticePref(PreferenceKeyID.mmPrefAllowBadDebtUnapplied, False) And AssociatedSource.Status = EncounterStatusConstants.mmEncounterStatusBadDebt) Then
                        ' Reached only for encounter sources where the practice preference
                        ' disallows bad-debt unapplied amounts and the associated encounter's
                        ' status is bad debt. AndAlso skips the bracketed test for other source
                        ' types.
                        gcMisc.ShowMessageBox("You may not create unapplied amounts while working with bad debt encounters.", MsgBoxStyle.Critical, "")
                    Else
                        ' Worked example: Id "T100" on a payment gives the key "T100,UNAPPPAY".
                        mstrNewId = Id & "," & mstrCode
                        ' The detail is added empty and then fetched back by the same key so its
                        ' fields can be filled in.
                        Details.Add(mstrNewId, Nothing)
                        mobjNewDetail = Details(mstrNewId)
                        ' Add unapplied detail
                        mobjNewDetail.SetCheckPoint(Nothing)
                        mobjNewDetail.NewDetail = True
                        mobjNewDetail.ParentTransaction = Me
                        mobjNewDetail.Id = mstrNewId
                        mobjNewDetail.ChargeID = gcODBC.CreateGUID()
                        mobjNewDetail.SystemChargeCode = mstrCode
                        mobjNewDetail.PracticeID = PracticeID
                        mobjNewDetail.KeyID = SourceID
                        mobjNewDetail.KeyType = DBSourceType
                        If IsNumeric(UnappliedAmount) Then
                            ' The stored amount is always negative: an UnappliedAmount of "25" or
                            ' "-25" becomes -25. A non-numeric amount leaves DBAmount unset, so
                            ' IntegrityCheck skips this detail.
                            mobjNewDetail.DBAmount = -CDec(System.Math.Abs(UnappliedAmount))
                        End If
                        mobjNewDetail.Rebill = False
                        ' Because of Or, a payment also gets the adjustment message whenever
                        ' mbAllowUnappliedAdj is set.
                        If TransactionType = TransactionTypeConstants.mmTransTypeAdjustment _
                        Or mbAllowUnappliedAdj Then
                            ' "Positive Unapplied Reversal"
                            Tracking = mmUnappAdjMessage
                            mobjNewDetail.Description = mmUnappAdjMessage
                        End If
                        mobjNewDetail = Nothing
                    End If
                End If
            End If
        End If
ExitSub:
        gcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CreateUnapplied")
        GoTo ExitSub
    End Sub

    ''' <summary>
    ''' Copies the parent Transactions collection's timestamp fields into mobjTimeStamp, creating
    ''' the object on first use. Nothing changes when the transaction is posted, has no parent, or
    ''' the collection has no timestamp.
    ''' </summary>
    Private Sub RefreshTimeStamp(Optional ByVal bForceTimeStamp As Boolean = False)

        On Error GoTo ErrorHandler
        If Posted Then Exit Sub
        If Me.Parent Is Nothing Then Exit Sub
        If Me.Parent.Transactions.TimeStamp Is Nothing Then Exit Sub
        If bForceTimeStamp Then
            ' Delete passes True after a successful save so the collection timestamp is refreshed
            ' before it is copied.
            Me.Parent.Transactions.RefreshTimeStamp()
        End If
        ' An existing object is reused and its four fields are overwritten.
        If mobjTimeStamp Is Nothing Then mobjTimeStamp = New MITAREXTransTSType
        With mobjTimeStamp
            .Where = Me.Parent.Transactions.TimeStamp.Where
            .Table = Me.Parent.Transactions.TimeStamp.Table
            .Rows = Me.Parent.Transactions.TimeStamp.Rows
            .Timestamp = Me.Parent.Transactions.TimeStamp.TimeStamp
        End With
ExitSub:
        gcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "RefreshTimeStamp")
        GoTo ExitSub
    End Sub

    ''' <summary>
    ''' Returns Resume when the transaction is posted or its credit is in use, and Cancel when the
    ''' user declines or a related deletion does not return 1. It returns Success when the database
    ''' batch succeeds and the transaction is removed from Parent.Transactions, and Failure when the
    ''' batch fails or an error occurs.
    ''' </summary>
    Public Function Delete(Optional ByVal bPrompt As Boolean = True,
                           Optional ByVal bDeleteAssocTrans As Boolean = True) As MITAREXBusinessEnums.ReturnCodeConstants

        Dim mactTS() As MITAREXTransTSType
        Dim mlReturn As Short
        Dim mvntParamList() As Object
        Dim mobjType As MITAREXTransType
        Dim mstrBatchDate As String = String.Empty
        Dim mstrBatchNbr As String = String.Empty

        On Error GoTo ErrorHandler

        'ACT ID 1203 - Check whether the credit has been utilized by any other transaction before deleting the credit. If yes, then do not allow the deletion of credit
        mvntParamList = Nothing
        mobjType = New MITAREXTransType

        If Me.Posted Then
            If gcMisc.SilentMode Then
                ' In silent mode, error 30128 is raised instead of showing a message.
                Err.Raise(30128, TypeName(Me) & ".Delete")
            Else
                gcMisc.ShowMessageBox("This transaction can not be deleted because it has been posted.", MsgBoxStyle.Critical, "")
            End If
            Delete = ReturnCodeConstants.mmReturnCodeResume
            GoTo ExitFunction
        End If

        ' The message shows the batch values held in mstrBatchDate and mstrBatchNbr after the
        ' call.
        If CreditUtilized(mstrBatchDate, mstrBatchNbr) Then
            gcMisc.ShowMessageBox("This transaction can not be deleted because the credit has been utilized by a transaction in Batch Number " & mstrBatchNbr & " Batch Date " & mstrBatchDate, MsgBoxStyle.Exclamation, "")
            Delete = ReturnCodeConstants.mmReturnCodeResume
            GoTo ExitFunction
        End If

        ' With DefaultButton2, Cancel is the default button. Cancel or No gives Cancel, and OK
        ' continues.
        If bPrompt And Not gcMisc.SilentMode Then
            Select Case gcMisc.ShowMessageBox("Confirm delete of transaction(s) from the batch?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "")
                Case MsgBoxResult.Cancel, MsgBoxResult.No
                    Delete = ReturnCodeConstants.mmReturnCodeCancel
                    GoTo ExitFunction
            End Select
        End If

        ' Starts the shared statement array with one element. The array is passed to the helpers
        ' before this method appends its own statements.
        ReDim mactTS(0)
        If bDeleteAssocTrans Then
            If Not mobjAssociatedTransaction Is Nothing Then
                ' The helpers signal success with 1; any other value cancels the whole delete.
                mlReturn = DeleteAssociatedTrans(mactTS, mobjAssociatedTransaction)
                If mlReturn = 1 Then
                    If Not mobjAssociatedTransaction.LinkedTransaction Is Nothing Then
                        mlReturn = DeleteLinkedTrans(mactTS, mobjAssociatedTransaction.LinkedTransaction)
                        If mlReturn <> 1 Then
                            Delete = ReturnCodeConstants.mmReturnCodeCancel
                            GoTo ExitFunction
                        End If
                    End If
                Else
                    Delete = ReturnCodeConstants.mmReturnCodeCancel
                    GoTo ExitFunction
                End If
            End If
        End If

        'LCase 46100 - Revise payment open item calculation - BDC for payment can be deleted OR payment can be deleted on it's own...

        If Not mobjLinkedTransaction Is Nothing Then
            ' The linked transaction and its associated transaction are handled regardless of
            ' bDeleteAssocTrans.
            mlReturn = DeleteLinkedTrans(mactTS, mobjLinkedTransaction)
            If mlReturn <> 1 Then
                Delete = ReturnCodeConstants.mmReturnCodeCancel
                GoTo ExitFunction
            End If
            If Not mobjLinkedTransaction.AssociatedTransaction Is Nothing Then
                mlReturn = DeleteAssociatedTrans(mactTS, mobjLinkedTransaction.AssociatedTransaction)
                If mlReturn <> 1 Then
                    Delete = ReturnCodeConstants.mmReturnCodeCancel
                    GoTo ExitFunction
                End If
            End If
        End If

        ' Delete the trans_detail row
        With mobjType
            .Init()
            .Trans = "delete"
            .Table = "trans_detail"
            ' Single quotes are doubled so the values stay inside the SQL literals; for example,
            ' O'Neil becomes O''Neil.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and trans_id = '" & Replace(Id, "'", "''") & "'"
            .GenSQL = True
        End With
        ' With GenSQL set, the generated Sql text is kept so it can be appended to mactTS and run
        ' with the batch below.
        mlReturn = gcMisc.Process(gcODBC.DBTransSingle(mvntParamList, _
                mobjType, Nothing))
        ' Grows the array by one and fills the new last slot. The three delete blocks repeat this
        ' pattern in order.
        ReDim Preserve mactTS(UBound(mactTS) + 1)
        mactTS(UBound(mactTS)) = New MITAREXTransTSType
        mactTS(UBound(mactTS)).Sql = mobjType.Sql

        ' Delete the trans row
        With mobjType
            .Init()
            .Trans = "delete"
            .Table = "transactions"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and trans_id = '" & Replace(Id, "'", "''") & "'"
            .GenSQL = True
        End With
        mlReturn = gcMisc.Process(gcODBC.DBTransSingle(mvntParamList, _
                mobjType, Nothing))
        ReDim Preserve mactTS(UBound(mactTS) + 1)
        mactTS(UBound(mactTS)) = New MITAREXTransTSType
        mactTS(UBound(mactTS)).Sql = mobjType.Sql

        ' Delete the related reason codes
        With mobjType
            .Init()
            .Trans = "delete"
            .Table = "reason_code_links"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and trans_id = '" & Replace(Id, "'", "''") & "'"
            .GenSQL = True
        End With
        mlReturn = gcMisc.Process(gcODBC.DBTransSingle(mvntParamList, _
                mobjType, Nothing))
        ReDim Preserve mactTS(UBound(mactTS) + 1)
        mactTS(UBound(mactTS)) = New MITAREXTransTSType
        mactTS(UBound(mactTS)).Sql = mobjType.Sql

        'Timestamp check statement
        ReDim Preserve mactTS(UBound(mactTS) + 1)
        ' The CHECK entry is appended last and carries the timestamp captured by RefreshTimeStamp.
        mactTS(UBound(mactTS)) = New MITAREXTransTSType
        With mactTS(UBound(mactTS))
            .Sql = "CHECK"
            .Where = mobjTimeStamp.Where
            .Table = mobjTimeStamp.Table
            .Rows = mobjTimeStamp.Rows
            .Timestamp = mobjTimeStamp.Timestamp
        End With

        ' Save deletion
        gcODBC.mmTSEnableFlag = True
        ' mmTSEnableFlag is set only around this call; a return of -1 is treated as success below.
        mlReturn = gcMisc.Process(gcODBC.DBExecManyTS(mactTS, False, False))
        gcODBC.mmTSEnableFlag = False
        ' On success, the in-memory collection is updated by removing the same linked and
        ' associated transactions that were deleted from the database.
        If mlReturn = -1 Then
            LogSigEvents(Me, False)
            PostMessage()
            RefreshTimeStamp(True)
            If Not AssociatedTransaction Is Nothing Then
                AssociatedTransaction.RefreshTimeStamp(True)
            End If
            If bDeleteAssocTrans Then
                If Not mobjAssociatedTransaction Is Nothing Then
                    If Not mobjAssociatedTransaction.LinkedTransaction Is Nothing Then
                        Parent.Transactions.Remove(mobjAssociatedTransaction.LinkedTransaction.Id)
                    End If
                    Parent.Transactions.Remove(mobjAssociatedTransaction.Id)
                End If
            End If
            If Not mobjLinkedTransaction Is Nothing Then
                If Not mobjLinkedTransaction.AssociatedTransaction Is Nothing Then
                    Parent.Transactions.Remove(mobjLinkedTransaction.AssociatedTransaction.Id)
                End If
                Parent.Transactions.Remove(mobjLinkedTransaction.Id)
            End If
            ' Success is set only if removing this transaction from the collection returns True.
            If Parent.Transactions.Remove(Id) Then
                Delete = ReturnCodeConstants.mmReturnCodeSuccess
            End If
        Else
            Delete = ReturnCodeConstants.mmReturnCodeFailure
        End If

ExitFunction:
        mobjType = Nothing
        mvntParamList = Nothing
        mactTS = Nothing

        gcMisc.ReRaiseError()

        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Delete")
        ' The error path always reports Failure before the shared exit.
        Delete = ReturnCodeConstants.mmReturnCodeFailure
        GoTo ExitFunction
    End Function

End Class
