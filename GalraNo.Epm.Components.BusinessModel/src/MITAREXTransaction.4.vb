Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc.modGlobal
Imports GalraNo.Epm.Components.Misc.modFormatting
Imports GalraNo.Epm.Components.Misc.modFileDateTimeFunctions
Imports GalraNo.Epm.Components.Misc.modFileSystem
Imports GalraNo.Epm.Components.Misc.modFormattingInASPFiles
Imports GalraNo.Epm.Components.Misc.modKeyBlocks
Imports GalraNo.Epm.Components.Misc.modSignificantEventRelated


Partial Public Class MITAREXTransaction

#Region "Variable Declaration"
#Region "Private/Public Variables"
    ' Summary:
    '     Object variable for the MITAREXTransaction object
    ' Summary:
    '     Object variable for the MITAREXTransaction object
    ' Summary:
    '     Object variable for the MITAREXTransaction object
    ' Summary:
    '     Object variable for the MITAREXTransaction object
    ' Summary:
    '     Object variable for the MITAREXPayer object
    ' Summary:
    '     Object variable for the MITAREXPayer object
    ' Summary:
    '     An instance of the MITAREXBatch class that represents a batch of transactions.
    ' Summary:
    '     Represents an associated source (e.g. claims)
    ' Summary:
    '     Object variable for the MITAREXTransaction object
    ' Summary:
    '     Object variable for the MITAREXTransaction object
    ' Summary:
    '     Represents any of the business objects, i.e. batches, providers, payers, etc.
    ' Summary:
    '     Object variable for the MITAREXTransaction object
    ' Summary:
    '     Object variable for the MITAREXReasonCodes object
    ' Summary:
    '     Represents the details of a regular transaction.
    ' Summary:
    '     Contains system transaction type.
    ' Summary:
    '     Represents an array of MITAREXTransTSType objects.
    ' Summary:
    '     Represents the Collection object from the Visual Basic collection library.
    ' Summary:
    '     Represents the Collection object from the Visual Basic collection library.
#End Region
#End Region

#Region "Events"
	'Sends a bitmasked value of errors as an input paramater to the event
#End Region

#Region "Methods"
#Region "Private Methods"
    ' Summary:
    '     Validates the data.
    '
    ' Returns:
    '     Returns <cref see="MITAREXBusinessEnums.ReturnCodeConstants">rc</cref> which informs
    '     if validation passed or failed.
	Private Function ValidateData() As MITAREXBusinessEnums.ReturnCodeConstants
        On Error GoTo ErrorHandler

		Dim bBatchDeleted As Boolean 'Has the batch been deleted?
		Dim bBatchPosted As Boolean 'Has the batch been posted?
		Dim dTotalDetailAmount As Decimal 'Total of detail amounts for specified charges
		Dim lError As Integer
		Dim objTemp As MITAREXTransDetail
		Dim rc As MITAREXBusinessEnums.ReturnCodeConstants
        Dim sSystemMsg As String = String.Empty
		Dim cTransValue As Decimal
        Dim sTransType As String = String.Empty

		Dim lPatientType_Renamed As Short

        gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- START")
        ' Any jump to ExitProc that does not set its own code returns this Failure.
        rc = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure

		' Batch status is checked only for transactions that are not system generated. Posted is
		' tested before deleted, so when both hold only the posted bit is sent. Either case
		' returns Fatal and skips every other check.
		If Not SystemGenerated Then

            'Check to see if batch status (exists/posted)
			Call GetBatchStatus(bBatchPosted, bBatchDeleted)

			'If batch posted then exit
			If bBatchPosted Then
				lError = lError Or TransactionValidationErrorConstants.mmTransErrBatchPosted
				rc = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFatal

				'Did transaction validation fail?
                RaiseEvent ValidationError(lError)
                gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- bBatchPosted")
				GoTo ExitProc
			End If

			'If batch deleted then exit
			If bBatchDeleted Then
				lError = lError Or TransactionValidationErrorConstants.mmTransErrBatchDeleted
				rc = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFatal

				'Did transaction validation fail?
                RaiseEvent ValidationError(lError)
                gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- bBatchDeleted")
				GoTo ExitProc
			End If
		End If

            ' System-generated transactions stop here when the amount is not numeric or is zero,
            ' except voids and those in batch "RVSL". rc is still Failure, but no ValidationError
            ' event is raised and no reason is logged.
            If SystemGenerated AndAlso (meSystemTransType <> SystemTransactionTypeConstants.mmSystemTransVoid And Not (BatchNbr = "RVSL")) Then
                If Not IsNumeric(DBAmount) Then
                    GoTo ExitProc
                ElseIf CDec(DBAmount) = 0 Then
                    GoTo ExitProc
                End If
            End If

        'Is transaction id missing?
        If String.IsNullOrEmpty(Id) Then
            gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Missing trans_id")
            lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingRequiredData
        End If

		'Is practice id missing?
		If String.IsNullOrEmpty(PracticeID) Then
            gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Missing practice_id")
			lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingRequiredData
		End If

		'Is batch number missing?
		If String.IsNullOrEmpty(BatchNbr) Then
            gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Missing batch_nbr")
			lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingRequiredData
		End If

		'Is batch date missing?
        If BatchDate = mmEmptyDate Then
            gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Missing batch_date")
            lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingRequiredData
        End If

		'Is transaction type missing?
		If TransactionType = TransactionTypeConstants.mmTransTypeNone Then
            gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Missing type")
            lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingRequiredData
		End If

		'Is the source id or the source type missing?
		If String.IsNullOrEmpty(SourceID) Or SourceType = TransactionSourceTypeConstants.mmTransSourceTypeNone Then
            'At least one of these are absent.
            gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Missing source_id and source_type")
            lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingSource
        End If

		'Is transaction date missing?
        If TransactionDate = mmEmptyDate Then
            gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Missing tran_date")
            lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingTransDate
        End If

		'Is transaction amount missing?
        If String.IsNullOrEmpty(DBAmount) Then
            gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Missing tran_amt")
            lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingTransAmount
        Else
            ' Only numeric detail amounts enter the total. A non-numeric one counts as nothing, so
            ' the balance check below sees the difference.
            For Each objTemp In Details
                'Summarize total detail(s) amount
                If IsNumeric(objTemp.DBAmount) Then dTotalDetailAmount = dTotalDetailAmount + CDec(objTemp.DBAmount)

                ' Credit use sums the positive Amounts of payment or adjustment details that have
                ' a parent charge, and only when a credit source is set. Zero and negative amounts
                ' never count against the credit.
                If (objTemp.ParentTransaction.TransactionType = TransactionTypeConstants.mmTransTypeAdjustment Or objTemp.ParentTransaction.TransactionType = TransactionTypeConstants.mmTransTypePayment) Then
                    If IsNumeric(objTemp.Amount) Then
                        If objTemp.Amount > 0 Then
                            If Not objTemp.ParentCharge Is Nothing Then
                                If meUtilCreditSrc <> UtilizedCreditSourceConstants.mmUtilCreditSrcNone Then
                                    cTransValue += objTemp.Amount
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            objTemp = Nothing
            ' For example, a credit of 50 with detail amounts of 30 and 40 uses 70 and is flagged.
            ' Transaction types other than adjustment and payment get no bit, even when over the
            ' credit.
            If meUtilCreditSrc <> UtilizedCreditSourceConstants.mmUtilCreditSrcNone AndAlso cTransValue > mcCreditAmt Then
                If TransactionType = TransactionTypeConstants.mmTransTypeAdjustment Then
                    gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- mmTransErrAdjExceedsUnappliedAmount")
                    lError = lError Or TransactionValidationErrorConstants.mmTransErrAdjExceedsUnappliedAmount
                ElseIf TransactionType = TransactionTypeConstants.mmTransTypePayment Then
                    gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- mmTransErrPayExceedsUnappliedAmount")
                    lError = lError Or TransactionValidationErrorConstants.mmTransErrPayExceedsUnappliedAmount
                End If
            End If
			' The header amount is compared as a number against the detail total. For example,
			' 100.00 against details of 60 and 40 balances. A transaction with no details is
			' always out of balance, even at zero. Every type other than payment gets the
			' adjustment bit.
			If DBAmount <> dTotalDetailAmount Or Details.Count = 0 Then
				If TransactionType = TransactionTypeConstants.mmTransTypePayment Then 'Transaction out of balance
                    gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- mmTransErrPayNotBalanced")
                    lError = lError Or TransactionValidationErrorConstants.mmTransErrPayNotBalanced
				Else
                    gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- mmTransErrAdjNotBalanced")
                    lError = lError Or TransactionValidationErrorConstants.mmTransErrAdjNotBalanced
                End If
			End If
        End If

        If String.IsNullOrEmpty(TransactionCode) Then
            gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Missing tran_code_id")
            lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingTransCode
        Else
            ' TransCodeFound fills sTransType for the code. A found code whose type differs from
            ' DBTransactionType is invalid. A code that is not found gets the same bit as an empty
            ' code.
            If TransCodeFound(TransactionType, PayerType, TransactionCode, sTransType, lPatientType_Renamed, sSystemMsg) Then
                If DBTransactionType <> sTransType Then
                    gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- mmTransErrInvalidCode")
                    lError = lError Or TransactionValidationErrorConstants.mmTransErrInvalidCode
                End If
            Else
                gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Not TransCodeFound")
                lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingTransCode
            End If
        End If

		'Source is an encounter (only validate payer if source is an encounter)
		If SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then
			' Payer checks run for encounters, except system-generated voids. "SELF" needs no
			' payer object and makes the payer type patient. Any other id needs a payer object and
			' a network payer id, and makes the type third party.
			If Not SystemGenerated Or (SystemGenerated And meSystemTransType <> SystemTransactionTypeConstants.mmSystemTransVoid) Then
				If String.IsNullOrEmpty(PayerID) Then

                    'Payer id is missing
                    gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- mmTransErrMissingPayer")
                    lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingPayer
				ElseIf Payer Is Nothing And PayerID <> "SELF" Then

                    'Third party payer id without a payer object
                    gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- mmTransErrMissingPayer")
                    lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingPayer
                Else
                    If PayerID <> "SELF" Then
						' Validation writes PayerType as a side effect, even when it later fails.
						' Non-encounter sources are always set to patient. A system-generated void
						' on an encounter keeps its payer type.
						PayerType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty
                        If String.IsNullOrEmpty(NetworkPayerID) Then

                            'Payer id is missing or invalid (only validate payer id for insurance companies)
                            gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- mmTransErrMissingPayer")
                            lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingPayer
						End If
                    Else
                        PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
                    End If
                End If
			End If
		Else
			PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
        End If

		'Source is an encounter
		If SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then
            If String.IsNullOrEmpty(PersonID) Then

                'Is the person id is missing.
                gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Missing person_id")
                lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingRequiredData

            End If

            If (String.IsNullOrEmpty(InsuredHIN)) Then
                gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- Missing InsuredHIN")
                lError = lError Or TransactionValidationErrorConstants.mmTransErrMissingRequiredData
            End If


        End If

		'********************************************************************************************************

            Dim bApplicationPresent As Boolean
		bApplicationPresent = False
        '********************************************************************************************************
		'check for unapplied amount
		If Len(UnappliedAmount) > 0 Then
			'unappliedamt can't be 0 for it to be not empty...empty=nodata entered, 0=data entered.
			If UnappliedAmount > 0 Then
				bApplicationPresent = True
			End If
		End If

        '********************************************************************************************************
		'check for line item application
        If Not bApplicationPresent Then
            If Not UnappliedDetail Is Nothing Then
                bApplicationPresent = True
            End If
        End If

		'unapplied and/or detail application present?
		If bApplicationPresent = True Then
			' Payments, and adjustments when mbAllowUnappliedAdj is on, may carry applications
			' only with a sign type of -1.
			If ((menumTransactionType = TransactionTypeConstants.mmTransTypePayment) Or (mbAllowUnappliedAdj And menumTransactionType = TransactionTypeConstants.mmTransTypeAdjustment)) AndAlso miSignType <> -1 Then
                gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- mmTransErrNegAppLineItem")
                lError = lError Or TransactionValidationErrorConstants.mmTransErrNegAppLineItem
            End If

			' Because of the last term, this flags only adjustments, and only while
			' mbAllowUnappliedAdj is off.
			If Not menumTransactionType = TransactionTypeConstants.mmTransTypePayment And Not mbAllowUnappliedAdj And menumTransactionType = TransactionTypeConstants.mmTransTypeAdjustment Then
                gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- mmTransErrAdjAppLineItem")
                lError = lError Or TransactionValidationErrorConstants.mmTransErrAdjAppLineItem
            End If


			' Only patient payer transactions may carry unapplied or line-item applications.
			If menumTransPayerType <> TransactionPayerTypeConstants.mmTransPayerTypePatient Then
                gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- mmTransErrInsAppLineItem")
                lError = lError Or TransactionValidationErrorConstants.mmTransErrInsAppLineItem
            End If

		End If

		' The flag is set before Details.ValidateData runs so the detail checks use it. Their bits
		' are merged into the same mask.
		Details.GrandeAccount = mbGrandeAccount

		lError = lError Or Details.ValidateData()
		' The event is raised once with the combined mask. rc is Failure here, never Fatal.
		If lError <> 0 Then
			'Did details validation fail?
            RaiseEvent ValidationError(lError)
            gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- lError:" & lError)
            rc = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        Else
            rc = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
        End If

        gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::ValidateData -- END")
ExitProc:
		objTemp = Nothing

        gcMisc.ReRaiseError()
        Return rc


ErrorHandler:
		gcMisc.MMErrorMsg(Err(), TypeName(Me), "ValidateData")
        rc = 0
        GoTo ExitProc  'Exit through ExitProc so that the error is re-raised.
    End Function
#End Region
#Region "Public Methods"
    ' Summary:
    '     Destroys the object.
	Public Sub Destroy() 'Sets the class destroy status flag
		mobjAssociatedTransaction = Nothing
		mobjSaveAssocTrans = Nothing
		mobjLinkedTransaction = Nothing
		mobjSaveLinkedTransaction = Nothing

		' Details and reason codes get their own Destroy before release. Clearing the WithEvents
		' field also detaches its event handlers. The linked and saved transactions, payer and
		' batch are only dropped, not destroyed.
		If Not mobjDetails Is Nothing Then
			mobjDetails.Destroy()
			mobjDetails = Nothing
		End If

		mobjPayer = Nothing
		mobjSavePayer = Nothing
		mobjBatch = Nothing

		mobjTransfer = Nothing
		mobjAssociatedSource = Nothing
		mobjTransferTransaction = Nothing
		mobjSaveTransferTrans = Nothing
		mobjParent = Nothing
		mobjNonLinkedSysTrans = Nothing

        If Not mobjReasonCodes Is Nothing Then
            mobjReasonCodes.Destroy()
            mobjReasonCodes = Nothing
        End If

		mobjTransTS = Nothing
		mobjSQL = Nothing
		mobjTimeStamp = Nothing

		mobjReasonCodes = Nothing
		' Set last, after every reference has been cleared.
		mbDestroy = True
	End Sub
    ' Summary:
    '     Resets the billed amount.
	Public Sub ResetBilledAmount() 'Sets the billed amount to the compare value
        ' Both collections must hold a "BilledAmount" key or the lookup throws. After the copy,
        ' the two entries match.
        mcolProperties.Item("BilledAmount").Value = mcolCompareProperties.Item("BilledAmount").Value
	End Sub
    ' Summary:
    '     Returns TRUE if the property indicated is different conversion of its value in
    '     the comparision property collection, otherwise returns FALSE. If a property is
    '     not specified, Returns True if any property in message has changed, otherwise
    '     returns FALSE.
    '
    ' Parameters:
    '   sProperty:
    '     Property to test for dirty, if no property specified test all properties

    ' Returns:
    '     Returns TRUE if the property indicated is different conversion of its value in
    '     the comparision property collection, otherwise returns FALSE.
	Public Function Dirty(Optional ByVal sProperty As String = "") As Boolean
		Dim bDirty As Boolean
		Dim iLoop As Short

		'Build the properties collection.
		Call BuildPropertyCollection(mcolCompareProperties)

		bDirty = False


		If Len(sProperty) = 0 Then
			' With mismatched counts, silent mode raises error 30022 to the caller. Otherwise a
			' message is shown and the function returns False, as if nothing changed.
			If mcolCompareProperties.Count <> mcolProperties.Count Then
                If gcMisc.SilentMode Then
                    Err.Raise(30022, TypeName(Me) & ".Dirty")
                Else
                    gcMisc.MMErrorMsg(Err(), TypeName(Me), "Dirty")
                End If

                GoTo ExitProc
            End If

            ' Properties are compared by position, so both collections must list them in the same
            ' order. Convert.ToString turns Nothing into an empty string, so Nothing against "" is
            ' not a change, and neither is 1 against "1".
            For iLoop = 1 To mcolProperties.Count
                If Convert.ToString(mcolCompareProperties(iLoop).Value) <> Convert.ToString(mcolProperties(iLoop).Value) Then
                    bDirty = True
                    Exit For
                End If
            Next iLoop
        Else
            ' A single named property skips the count check. A name missing from either collection
            ' makes the Collection lookup throw.
            If Convert.ToString(mcolCompareProperties(sProperty).Value) <> Convert.ToString(mcolProperties(sProperty).Value) Then
                bDirty = True
            End If
        End If

        Return bDirty
ExitProc:
	End Function
    ''' <summary>
    ''' Will call the ValidationData, and see if there is really only success event.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
	Public Function ValidTranData() As MITAREXBusinessEnums.ReturnCodeConstants

		Dim rc As MITAREXBusinessEnums.ReturnCodeConstants
		' ValidateData's result is returned as is, so Fatal from a posted or deleted batch passes
		' through unchanged.
		rc = ValidateData()
		If rc = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
			ValidTranData = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
		Else
			ValidTranData = rc
		End If
    End Function
#End Region
#End Region

End Class
