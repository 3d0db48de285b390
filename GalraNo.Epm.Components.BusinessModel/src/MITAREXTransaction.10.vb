' Saves this transaction and its related transactions as one batch of timestamped SQL statements,
' checks whether a batch has been posted or deleted, and writes audit events for transaction
' changes. ExecuteSQL collects statements from the associated transaction and then from this one
' through SQLTS, tags inserts and updates, and for most batch numbers adds a concurrency CHECK
' entry. It runs them in one gcODBC call, and on success ResetSavedTrans marks every reachable
' related transaction as saved. LogSigEvents records added or amount-changed transactions, and
' LogTransSigEvents records one changed field, with CheckTransFieldForChange deciding when to call
' it. Progress events from the details collection are passed on as TD events.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.SignificantEvents
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Partial Public Class MITAREXTransaction

#Region " Variables "

#End Region

#Region " Save Procedures "

    ''' <summary>
    ''' Sets the two ByRef flags from a count query on the batches table. When the query returns
    ''' nothing, both flags are left exactly as the caller passed them in, so callers should
    ''' initialise them first.
    ''' </summary>
    Private Sub GetBatchStatus(ByRef bBatchPosted As Boolean, ByRef bBatchDeleted As Boolean)
        Dim returnCollection(,) As String
        Dim objTrans As New MITAREXTransType
        Dim uRet As Short
        Dim mmRec As Short
        Dim intRetries As Integer
        Dim sDate As String = String.Empty


        returnCollection = Nothing
        ' The batch date is reformatted to MM/DD/YYYY and then into the database's own literal
        ' form before it is put into the WHERE clause.
        sDate = BatchDate
        sDate = VB6.Format(sDate, "MM/DD/YYYY")
        sDate = gcODBC.DBFormat(sDate, TransTypeFormat.mmString, False)
     
        With objTrans
            .Init()
            .Trans = "SELECT"
            .Columns = "count(posted_by), count(deleted_by)"
            .Table = "batches"
            ' Single quotes in the practice ID and batch number are doubled so that they stay
            ' inside their SQL string literals. The filter keeps only rows where posted_by or
            ' deleted_by holds a value, so a batch that is still open returns zero counts.
            .Where = "Where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " & _
                     " and batch_nbr = '" & Replace(BatchNbr, "'", "''") & "' and batch_date = '" & sDate & "'  " & _
                     " and (" & gcODBC.GetDBIsNotBlankOrNull("posted_by") & " or " & gcODBC.GetDBIsNotBlankOrNull("deleted_by") & ")"
                    
        End With

        uRet = gcMisc.Process(gcODBC.DBLoadArray(objTrans, returnCollection, mmRec, intRetries, Nothing))

        If returnCollection Is Nothing OrElse returnCollection.Length = 0 Then
            objTrans = Nothing
            Exit Sub
        End If

        ' The indexes are 1-based: (1,1) is count(posted_by) and (2,1) is count(deleted_by) from
        ' the first row. For example, counts of 1 and 0 give posted True and deleted False.
        bBatchPosted = CBool(IIf(CDbl(returnCollection(1, 1)) > 0, True, False))
        bBatchDeleted = CBool(IIf(CDbl(returnCollection(2, 1)) > 0, True, False))

        objTrans = Nothing

    End Sub

    ''' <summary>
    ''' Returns mmReturnCodeSuccess only when the database call returns -1. A timestamp conflict
    ''' returns mmReturnCodeFatal, and any other outcome keeps the initial mmReturnCodeFailure.
    ''' </summary>
    Public Function ExecuteSQL() As MITAREXBusinessEnums.ReturnCodeConstants
        On Error GoTo ErrTrap
        Dim ret As MITAREXBusinessEnums.ReturnCodeConstants = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        Dim mmRet As Short
        Dim sTrans As String = ""
        Dim intI As Integer
        Dim objTrans() As MITAREXTransTSType = Nothing


        ' The associated transaction adds its statements to the array before this transaction adds
        ' its own, so its statements come first in the array and run first.
        If Not AssociatedTransaction Is Nothing Then
            AssociatedTransaction.SQLTS(objTrans)
        End If

        SQLTS(objTrans)

        ' The loop starts at index 1, which matches the 1-based arrays used with the gcODBC
        ' helpers.
        For intI = 1 To UBound(objTrans)

            ' Only the first six characters are checked, in upper case. For example, "update
            ' batches set ..." becomes "UPDATE". Statements that start with anything else keep
            ' whatever signature they already had.
            sTrans = UCase(Microsoft.VisualBasic.Left(objTrans(intI).Sql, 6))

            Select Case sTrans

                Case "INSERT"
                    objTrans(intI).Signature = SignatureFormat.mmSignatureInsert

                Case "UPDATE"

                    objTrans(intI).Signature = SignatureFormat.mmSignatureUpdate

            End Select

        Next intI


        ' For web requests, the current user is copied into the ODBC layer's misc object before
        ' the statements run.
        If gcODBC.SourceApp = SourceApplication.WEBAPP Then
            gcODBC.MMMisc.User = gcMisc.User
        End If

        ' Batch numbers AADJ, SADJ and RVSL are saved without the timestamp CHECK entry. All other
        ' batches get one CHECK entry appended after the data statements.
        If BatchNbr <> "AADJ" And BatchNbr <> "SADJ" And BatchNbr <> "RVSL" Then
            ReDim Preserve objTrans(UBound(objTrans) + 1)

            ' ReDim Preserve adds an empty slot, so a new instance has to be created there before
            ' its fields can be set.
            objTrans(UBound(objTrans)) = New MITAREXTransTSType

            With objTrans(UBound(objTrans))

                ' The CHECK entry reuses the where clause, table, row count and timestamp held in
                ' mobjTimeStamp, so the database call can compare them with the current rows.
                .Sql = "CHECK"
                .Where = mobjTimeStamp.Where
                .Table = mobjTimeStamp.Table
                .Rows = mobjTimeStamp.Rows
                .Timestamp = mobjTimeStamp.Timestamp


            End With

            ' Timestamp checking is switched on only for the length of this call and is switched
            ' off straight after. ErrTrap also switches it off, so an error cannot leave it
            ' enabled.
            gcODBC.mmTSEnableFlag = True
            mmRet = gcMisc.Process(gcODBC.DBExecManyTS(objTrans, False, False))
            gcODBC.mmTSEnableFlag = False
        Else
            mmRet = gcMisc.Process(gcODBC.DBExecManyTS(objTrans, False, False))
        End If

        ' A return of -1 (True in Visual Basic) means every statement succeeded. Only then are the
        ' in-memory objects marked as saved.
        If mmRet = -1 Then
            ret = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
            RefreshUserDateTime()
            ResetSavedTrans(Me)
            ' The related transactions are reached from both directions, through the associated
            ' transaction and through the linked transaction. This way the counterpart of each one
            ' is also reset, including the linked transaction of the associated transaction.
            If Not AssociatedTransaction Is Nothing Then
                ResetSavedTrans(AssociatedTransaction)
                If Not AssociatedTransaction.LinkedTransaction Is Nothing Then
                    ResetSavedTrans(AssociatedTransaction.LinkedTransaction)
                End If
            End If
            If Not LinkedTransaction Is Nothing Then
                ResetSavedTrans(LinkedTransaction)
                If Not LinkedTransaction.AssociatedTransaction Is Nothing Then
                    ResetSavedTrans(LinkedTransaction.AssociatedTransaction)
                End If
            End If
            ' The non-linked system transaction is reset and then cleared, along with its type, so
            ' the next save does not include it again.
            If Not mobjNonLinkedSysTrans Is Nothing Then
                ResetSavedTrans(mobjNonLinkedSysTrans)
                If Not mobjNonLinkedSysTrans.LinkedTransaction Is Nothing Then
                    ResetSavedTrans(mobjNonLinkedSysTrans.LinkedTransaction)
                End If
                mobjNonLinkedSysTrans = Nothing
                meSystemTransType = SystemTransactionTypeConstants.mmSystemTransNone
            End If
        Else
            ' A timestamp error means the rows changed after they were loaded. The fatal code
            ' tells the caller to close the screen, as the message says.
            If mmRet = gcODBC.mmErrorTimestamp Then
                gcMisc.ShowMessageBox("This range of transactions has been modified by another user.  " & _
                                   "The screen will be closed in order to prevent potential problems.", MsgBoxStyle.Exclamation, "")

                ret = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFatal
            Else
                gcMisc.ShowMessageBox("Error updating transactions.  Transactions not saved.", MsgBoxStyle.Exclamation, "")
            End If
        End If

        mobjTransTS = Nothing

' The success path, the failure path and the error path all reach this label, so the SQL
' statements are cleared however the save ended.
ClearSQLTS:
        ClearSQLTS()

        objTrans = Nothing

        gcMisc.ReRaiseError()
        ExecuteSQL = ret
        Exit Function


' The error is reported, the timestamp flag is reset, and the normal cleanup runs. The return
' value is still the initial failure code.
ErrTrap:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ExecuteSQL")
        gcODBC.mmTSEnableFlag = False
        GoTo ClearSQLTS
    End Function

    ''' <summary>
    ''' Marks a transaction and its new details as saved: it clears the unapplied-adjustment
    ''' permission and the new flags, clears ExpressLineItemBalance on the parent charge of each new
    ''' detail, takes a checkpoint and clears the pending SQL. A Nothing argument does nothing.
    ''' </summary>
    Private Sub ResetSavedTrans(ByVal objTrans As MITAREXTransaction)
        Dim objTransDetail As MITAREXTransDetail

        If objTrans Is Nothing Then Exit Sub

        With objTrans
            .AllowUnappliedAdjustment = False
            If .NewTransaction = True Then
                .NewTransaction = False
            End If
            ' Only details that were new have their flag cleared and their parent charge's
            ' ExpressLineItemBalance emptied. Existing details are left unchanged.
            For Each objTransDetail In .Details
                If objTransDetail.NewDetail Then
                    objTransDetail.NewDetail = False
                    If Not objTransDetail.ParentCharge Is Nothing Then
                        objTransDetail.ParentCharge.ExpressLineItemBalance = String.Empty
                    End If
                End If
            Next objTransDetail
            objTransDetail = Nothing
            .RefreshUserDateTime()
            .SetCheckPoint(Nothing, "", True)
            .ClearSQLTS()
        End With


        objTransDetail = Nothing

    End Sub


    ''' <summary>
    ''' Writes one significant event for an added transaction, or, when bModified is True, for a
    ''' change in amount. The event's source IDs and batch fields depend on the transaction source
    ''' type, and unknown source types log nothing.
    ''' </summary>
    Private Sub LogSigEvents(objTransaction As MITAREXTransaction, Optional ByVal bModified As Boolean = False)
        On Error GoTo ErrTrap
        Dim objEvent As MITAREXEvent
        Dim sMessage As String = String.Empty
        Dim sStringDBAmount As String
        Dim sTransactionType As String = String.Empty

        sStringDBAmount = String.Empty
        If objTransaction Is Nothing Then Exit Sub

        With objTransaction
            Select Case .TransactionType
                ' With the format ###,###,##0.00, an amount of 1234.5 gives "1,234.50" and 0 gives
                ' "0.00". In modified mode the amount is left out here because it goes into
                ' OldData and NewData instead.
                Case TransactionTypeConstants.mmTransTypePayment
                    sTransactionType = "Payment"
                    If Not bModified Then
                        sMessage = sMessage & " Payment Amt: " & VB6.Format(.DBAmount, "###,###,##0.00")
                    End If
                    If Not ETransaction Is Nothing Then
                        Select Case ETransaction.PayMethod
                            Case PayMethods.CreditCard
                                If Not bModified Then
                                    ' Only the last four characters of the card number are shown,
                                    ' after a fixed mask of six asterisks.
                                    sMessage = sMessage & " Card #******" & ETransaction.CardNbr.Substring(Len(ETransaction.CardNbr) - 4, 4) & _
                                                          " Exp. " & ETransaction.ExpMonth & "/" & ETransaction.ExpYear & " TF #" & _
                                                          ETransaction.CCVendorIDNbr & ""
                                End If

                            Case PayMethods.ElectronicCheck
                                If Not bModified Then
                                    ' Bank account numbers are masked in the same way, and only
                                    ' the last four characters are shown.
                                    sMessage = sMessage & " Bank Acct #******" & ETransaction.BankAcctNbr.Substring(Len(ETransaction.BankAcctNbr) - 4, 4) & _
                                                          " TF #" & ETransaction.CCVendorIDNbr & ""
                                End If

                            Case Else

                        End Select
                    End If

                Case TransactionTypeConstants.mmTransTypeAdjustment
                    sTransactionType = "Adjustment"
                    If Not bModified Then
                        sMessage = sMessage & " Adjustment Amt: " & VB6.Format(.DBAmount, "###,###,##0.00")
                    End If

                Case TransactionTypeConstants.mmTransTypeRefund
                    sTransactionType = "Refund"
                    If Not bModified Then
                        sMessage = sMessage & " Refund Amt: " & VB6.Format(.DBAmount, "###,###,##0.00")
                    End If

            End Select

            sStringDBAmount = VB6.Format(.DBAmount, "###,###,##0.00")
        End With


        ' Account and Budget sources are handled together, and both are recorded with
        ' BatchTransactionSource "Account".
        Select Case menumTransactionSourceType
            Case TransactionSourceTypeConstants.mmTransSourceTypeAccount, _
                 TransactionSourceTypeConstants.mmTransSourceTypeBudget
                objEvent = gcSigEvents.QuickAdd
                With objEvent
                    .Parent.MMSourceIDs(SourceIDConstants.mmSystemAccountID).ID = msSourceID
                    .PracticeID = gcMisc.PracticeID
                    .SourceNbr = msSourceNumber
                    If bModified = True Then
                        .ID = EventIDConstants.mmEventTypeTransactionModified
                        .Message = "Unposted Transaction Modified - Batch Date: " & BatchDate & " Batch Nbr: " & BatchNbr & " Batch Item Nbr: " & BatchItemNbr
                        ' The old amount comes from the stored DBAmount property in
                        ' mcolProperties, and the new amount comes from the transaction passed in.
                        ' For example, 100 changed to 75.5 logs "Payment Amount: 100.00" and
                        ' "Payment Amount: 75.50".
                        .OldData = sTransactionType & " Amount: " & VB6.Format(mcolProperties("DBAmount").Value, "###,###,##0.00")
                        .NewData = sTransactionType & " Amount: " & VB6.Format(objTransaction.DBAmount, "###,###,##0.00")
                    Else
                        .ID = EventIDConstants.mmEventTypeTransactionAdded
                        .NewData = sMessage

                    End If

                    .BatchTransactionType = sTransactionType
                    .BatchTransactionSource = "Account"
                    .BatchDate = objTransaction.BatchDate
                    .BatchNumber = objTransaction.BatchNbr
                    .BatchItemNumber = objTransaction.BatchItemNbr

                End With
                gcSigEvents.QuickSave()

            Case TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                objEvent = gcSigEvents.QuickAdd
                With objEvent
                    ' The event fields are filled only when there is an associated source to take
                    ' the account ID and invoice number from. QuickSave is called in either case.
                    If Not objTransaction.AssociatedSource Is Nothing Then
                        .Parent.MMSourceIDs(SourceIDConstants.mmSystemAccountID).ID = objTransaction.AssociatedSource.Parent.Id
                        .PracticeID = gcMisc.PracticeID
                        .SourceNbr = msSourceNumber
                        If bModified = True Then
                            .ID = EventIDConstants.mmEventTypeTransactionModified
                            .Message = "Unposted Transaction Modified - Batch Date: " & BatchDate & " Batch Nbr: " & BatchNbr & " Batch Item Nbr: " & BatchItemNbr
                            .OldData = sTransactionType & " Amount: " & VB6.Format(mcolProperties("DBAmount").Value, "###,###,##0.00")
                            .NewData = sTransactionType & " Amount: " & VB6.Format(objTransaction.DBAmount, "###,###,##0.00")

                        Else
                            .ID = EventIDConstants.mmEventTypeTransactionAdded
                            .NewData = sMessage & " Invoice Nbr: " & objTransaction.AssociatedSource.InvoiceNbr
                        End If

                        .BatchTransactionType = sTransactionType
                        .BatchTransactionSource = "Invoice"
                        .BatchDate = objTransaction.BatchDate
                        .BatchNumber = objTransaction.BatchNbr
                        .BatchItemNumber = objTransaction.BatchItemNbr
                        .InvoiceNumber = objTransaction.AssociatedSource.InvoiceNbr
                    End If
                End With
                gcSigEvents.QuickSave()

            Case TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                objEvent = gcSigEvents.QuickAdd
                With objEvent
                    ' For encounters, the account ID slot holds the person ID and the encounter
                    ' slot holds the source ID.
                    .Parent.MMSourceIDs(SourceIDConstants.mmSystemAccountID).ID = msPersonID
                    .Parent.MMSourceIDs(SourceIDConstants.mmEncounterID).ID = msSourceID
                    .PracticeID = gcMisc.PracticeID
                    .SourceNbr = msSourceNumber
                    If bModified = True Then
                        .ID = EventIDConstants.mmEventTypeTransactionModified
                        .Message = "Unposted Transaction Modified - Batch Date: " & BatchDate & " Batch Nbr: " & BatchNbr & " Batch Item Nbr: " & BatchItemNbr
                        .OldData = sTransactionType & " Amount: " & VB6.Format(mcolProperties("DBAmount").Value, "###,###,##0.00")
                        .NewData = sTransactionType & " Amount: " & VB6.Format(objTransaction.DBAmount, "###,###,##0.00")

                        ' A transaction with no payer is recorded with the payer name "Patient".
                        If objTransaction.Payer Is Nothing Then
                            .PayerName = "Patient"
                        Else
                            .PayerName = objTransaction.Payer.PayerName
                        End If

                    Else
                        .ID = EventIDConstants.mmEventTypeTransactionAdded
                        If objTransaction.Payer Is Nothing Then
                            .NewData = sMessage & " Payer: Patient"
                            .PayerName = "Patient"
                        Else
                            .NewData = sMessage & " Payer: " & objTransaction.Payer.PayerName
                            .PayerName = objTransaction.Payer.PayerName
                        End If

                    End If

                    .BatchTransactionType = sTransactionType
                    .BatchTransactionSource = "Encounter"
                    .BatchDate = objTransaction.BatchDate
                    .BatchNumber = objTransaction.BatchNbr
                    .BatchItemNumber = objTransaction.BatchItemNbr

                End With
                gcSigEvents.QuickSave()
        End Select
' Both the normal path and the error path release the event object here and then call
' ReRaiseError.
ErrExit:
        objEvent = Nothing
        gcMisc.ReRaiseError()
        Exit Sub

ErrTrap:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LogSigEvents")
        Resume ErrExit
    End Sub

    ''' <summary>
    ''' Records that a large account was found and passes the event on with the same detail count.
    ''' The flag is set here and never cleared in this code.
    ''' </summary>
    Private Sub mobjDetails_GrandeAccountFound(iTotalDetails As Integer) Handles mobjDetails.GrandeAccountFound
        mbGrandeAccount = True
        RaiseEvent TDGrandeAccountFound(iTotalDetails)
    End Sub

    Private Sub mobjDetails_GrandeAccountLoopFinished() Handles mobjDetails.GrandeAccountLoopFinished
        RaiseEvent TDGrandeAccountLoopFinished()
    End Sub

    Private Sub mobjDetails_GrandeAccountLoopIncremented(iRow As Integer, iTotalDetails As Integer) Handles mobjDetails.GrandeAccountLoopIncremented
        RaiseEvent TDGrandeAccountLoopIncremented(iRow, iTotalDetails)
    End Sub

    Private Sub mobjDetails_GrandeAccountLoopStarted(iTotalDetails As Integer, sMessage As String) Handles mobjDetails.GrandeAccountLoopStarted
        RaiseEvent TDGrandeAccountLoopStarted(iTotalDetails, sMessage)
    End Sub
#End Region

#Region " Events "
    Public Sub LogTransSigEvents(ByRef sOldValue As String, ByRef sNewValue As String, ByRef sInputType As String)

        Dim objEvent As MITAREXEvent
        Dim sMessage As String = String.Empty
        Dim sTransactionType As String = String.Empty

        If Len(sOldValue) = 0 Then sOldValue = "<none>"
        If Len(sNewValue) = 0 Then sNewValue = "<none>"

        With Me
            ' Only payments and adjustments get a type name. Other transaction types are logged
            ' with an empty BatchTransactionType.
            Select Case .TransactionType
                Case TransactionTypeConstants.mmTransTypePayment
                    sTransactionType = "Payment"
                Case TransactionTypeConstants.mmTransTypeAdjustment
                    sTransactionType = "Adjustment"
            End Select
        End With

        objEvent = gcSigEvents.QuickAdd
        With objEvent
            .ID = EventIDConstants.mmEventTypeTransactionModified
            .PracticeID = gcMisc.PracticeID
            .SourceNbr = msSourceNumber
            .Message = "Unposted Transaction Modified - Batch Date: " & BatchDate & " Batch Nbr: " & BatchNbr & " Batch Item Nbr: " & BatchItemNbr

            Dim sTransactionSource As String = String.Empty
            ' Unlike LogSigEvents, a Budget source is recorded as "Budget" here. For a source type
            ' outside these four cases, no source ID is set on the event.
            Select Case menumTransactionSourceType
                Case TransactionSourceTypeConstants.mmTransSourceTypeAccount
                    sTransactionSource = "Account"
                    .Parent.MMSourceIDs(SourceIDConstants.mmSystemAccountID).ID = msSourceID
                Case TransactionSourceTypeConstants.mmTransSourceTypeBudget
                    sTransactionSource = "Budget"
                    .Parent.MMSourceIDs(SourceIDConstants.mmSystemAccountID).ID = msSourceID
                Case TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                    sTransactionSource = "Encounter"
                    .Parent.MMSourceIDs(SourceIDConstants.mmSystemAccountID).ID = msPersonID
                    .Parent.MMSourceIDs(SourceIDConstants.mmEncounterID).ID = msSourceID
                Case TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                    sTransactionSource = "Invoice"
                    .Parent.MMSourceIDs(SourceIDConstants.mmSystemAccountID).ID = msSourceID
            End Select

            .BatchTransactionSource = sTransactionSource
            .OldData = sInputType & ": " & sOldValue
            .NewData = sInputType & ": " & sNewValue

            .BatchTransactionType = sTransactionType
            .BatchDate = BatchDate
            .BatchNumber = BatchNbr
            .BatchItemNumber = BatchItemNbr
        End With

        gcSigEvents.QuickSave()

        objEvent = Nothing

    End Sub

    Private Sub CheckTransFieldForChange(ByRef sOldValue As String, ByRef sNewValue As String, ByRef sMessage As String)
        If Trim(sNewValue) <> sOldValue Then
            LogTransSigEvents(sOldValue, Trim(sNewValue), sMessage)
        End If
    End Sub

#End Region
End Class
