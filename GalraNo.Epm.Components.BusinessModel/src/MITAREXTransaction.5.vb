' Saves a transaction, records its baseline state, and converts a new transaction into one that
' uses up existing credit. Save checks that there is something to save and validates it. For plain
' payments it settles how an unapplied amount is handled, based on whether the source is an
' account, an encounter or an invoice. It then totals the details' allowed amounts into
' ApprovedAmount and calls Process. After a successful save of an existing transaction, it
' compares mcolProperties against the mcolCompareProperties snapshot to log changes to the code,
' tracking and reason fields; for a new transaction it calls SetCheckPoint to rebuild that
' snapshot. All three functions route errors from ErrorHandler to CleanUp, which stores the result
' and then calls gcMisc.ReRaiseError.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc.MITAREXMisc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.FinancialTransaction.Cassandra
Imports GalraNo.Epm.Components.TransactionItems
Imports GalraNo.Epm.Components.Licensing
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Shared.Concurrency.Common


Partial Public Class MITAREXTransaction

#Region "DECLARATIONS"


#End Region


#Region "CLASS METHODS/FUNCTIONS"

#Region "POINT OF LOWEST CONTENTION METHODS/FUNCTIONS"
	''' <summary>
	''' bExecSQL is passed straight to Process. The early Exit Function paths (no parent, nothing
	''' dirty) skip CleanUp and ReRaiseError and return Save's default enum value, because Save is
	''' never assigned on them.
	''' </summary>
	Public Function Save(Optional ByVal bPrompt As Boolean = True, Optional ByVal bExecSQL As Boolean = False) As MITAREXBusinessEnums.ReturnCodeConstants
		On Error GoTo ErrorHandler

		'........................................................................
		'  PURPOSE: The function saves the transaction data record.
		'
		'
		' PARAMETERS: bPrompt
		'             bExecSql = whether SQL statement should be run against db or not
		'                        if TRUE, run against the db
		'                        if FALSE, return sql statement but do not execute
		'
		'   RETURNS : lclValueRC - failure, success, cancel etc.
		'
		'     NOTES :
		'             1. Unapplied amount is created if it doesn't exist already

		Dim vResponse As Short
		' Held as Object because UnappliedAmount may be an empty string; the empty case is
		' replaced with 0 below so that the > 0 test compares numbers.
		Dim varUnapp As Object
		Dim objFrmMessage As frmMessage
		Dim objDetail As MITAREXTransDetail

		' Running total of every detail's numeric AllowedAmount; it becomes ApprovedAmount just
		' before Process.
		Dim lclAdjsToBeBy As Decimal
		Dim lclValueRC As MITAREXBusinessEnums.ReturnCodeConstants
		Dim lNumRecs As Integer
		Dim lLastRecCnt As Long
		Dim sqlArray As MITAREXTransType
		Dim i As Integer
		' Filled by DBLoadArray with the old code description, which is read from element (1,1).
		' It is re-dimensioned on each loop pass so no row carries over.
		Dim sPrevious(,) As String
		Dim sTmp1 As String
		Dim sTmp2 As String
		Dim erlDesc As String

		' With no parent the function returns its default value without prompting, saving or
		' reaching CleanUp.
		If Parent Is Nothing Then Exit Function

		' With bPrompt set, only a dirty transaction is saved, and the user is asked first
		' outside silent mode. A clean transaction leaves here without saving. "No" discards the
		' edits and returns KillAction.
		If bPrompt Then
			If CBool(Dirty()) Then
				If Not gcMisc.SilentMode Then
					' DefaultButton2 makes No the default answer. A Yes matches neither case and
					' falls through to the save.
					Select Case gcMisc.ShowMessageBox("Transaction modified, save changes?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2)
						Case vbNo
							UndoChanges()
							lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeKillAction
							GoTo CleanUp
						Case vbCancel
							lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
							GoTo CleanUp
					End Select
				End If
			Else
				' saving is not an option, carry on and save
				Exit Function
			End If
		Else
			' Without a prompt, changed details alone are enough to trigger a save. The prompted
			' branch above tests only the header's Dirty().
			If Not (Dirty() Or mobjDetails.Dirty) Then Exit Function
		End If

		' we should have a transaction id in most cases
		If (Not mbNewTransaction) And Len(Id) = 0 Then
			' An existing transaction without an Id is never saved. In silent mode error 30113
			' jumps to ErrorHandler; otherwise the message is shown and the save branch is
			' skipped, leaving lclValueRC unset.
			If gcMisc.SilentMode Then
				Err.Raise(30113, TypeName(Me) & ".Save")
			Else
				gcMisc.MMErrorMsg(Err, TypeName(Me), "Save")
			End If
		Else

            ' When UpdateAADJProcessDate is True, ValidateData is skipped entirely.
            If UpdateAADJProcessDate = False Then
                'special case
                ' ' save transaction data record
                ' we should be ready to save now, validate data
                lclValueRC = ValidateData()
                ' Fatal ends at once. Any result other than success becomes Resume or Cancel when
                ' the user can be asked, and Failure in silent or unprompted saves.
                Select Case lclValueRC
                    Case MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFatal
                        GoTo CleanUp
                    Case MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
                        ' everything checks out
                    Case Else
                        If bPrompt And (Not gcMisc.SilentMode) Then
                            vResponse = gcMisc.ShowMessageBox("Not enough information was entered to complete the charge.  Resume editing?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2)
                            If vResponse = vbYes Then
                                lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeResume
                            Else
                                lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
                            End If
                        Else
                            lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                        End If
                        GoTo CleanUp
                End Select
            End If
            mobjTransTS = Nothing
            ' Unapplied handling applies only to ordinary payments (no system transaction type)
            ' where AllowUnappliedAdjustment is off.
            If (meSystemTransType = SystemTransactionTypeConstants.mmSystemTransNone AndAlso (menumTransactionType = TransactionTypeConstants.mmTransTypePayment And Not AllowUnappliedAdjustment)) Then
                varUnapp = UnappliedAmount
                If String.IsNullOrEmpty(CStr(varUnapp)) Then varUnapp = 0
                ' And binds tighter than Or, so this reads (amount present and > 0) Or an
                ' unapplied detail already exists. For example, an empty UnappliedAmount becomes 0
                ' and enters only if UnappliedDetail is set.
                If Len(varUnapp) > 0 And varUnapp > 0 Or Not UnappliedDetail Is Nothing Then
                    ' check if there is unapplied amount
                    If geSource <> SourceApplication.CrystalReports Then
                        ' Without the permission, silent mode logs the problem and raises 30116
                        ' into ErrorHandler. Interactively the user is told and gets Resume, so
                        ' they can keep editing.
                        If Not gcSecurity.CheckOperation(PermPosOperation.UnappliedTransaction) Then
                            If Not gcMisc.SilentMode Then
                                gcMisc.ShowMessageBox("You do not have security to create unapplied payments.", MsgBoxStyle.Information)
                            Else
                                Call gcMisc.WriteToDebugLogFile("      In MITAREXTransaction::Save -- You do not have security to create unapplied payments.")
                                Err.Raise(30116, TypeName(Me) & ".Save")
                            End If
                            lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeResume
                            GoTo CleanUp
                        End If
                    End If
                    Select Case menumTransactionSourceType
                        Case TransactionSourceTypeConstants.mmTransSourceTypeAccount
                            If Not gcMisc.SilentMode Then
                                ' For accounts a dialog appears only outside silent mode, and only
                                ' for a credit without an ETransaction. OK creates the unapplied
                                ' detail if it is missing, and Cancel returns Resume. In silent
                                ' mode no unapplied detail is created on this branch.
                                If ETransaction Is Nothing Then
                                    '--- First time a credit save
                                    vResponse = gcMisc.ShowMessageBox("An unapplied amount will be created.  Would you like to apply the unapplied amount to the account?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel)
                                    Select Case vResponse
                                        Case MsgBoxResult.Ok
                                            If UnappliedDetail Is Nothing Then
                                                Call CreateUnapplied()
                                            End If
                                        Case MsgBoxResult.No
                                            lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
                                            GoTo CleanUp
                                        Case MsgBoxResult.Cancel
                                            lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeResume
                                            GoTo CleanUp
                                        Case Else
                                            lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
                                            GoTo CleanUp
                                    End Select
                                Else
                                    '--- Editing the saved credit
                                    If UnappliedDetail Is Nothing Then
                                        Call CreateUnapplied()
                                    End If
                                End If
                            End If
                        Case TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                            ' The encounter dialog runs regardless of SilentMode. ForceUnapp is
                            ' set when an ETransaction exists. RESULT 1 and 0 both ensure an
                            ' unapplied detail; 2 returns Resume and anything else returns Cancel.
                            objFrmMessage = New frmMessage
                            With objFrmMessage
                                .FormatType = 4
                                'Encounters
                                '--- Saved Credit
                                If ETransaction IsNot Nothing Then
                                    .ForceUnapp = True
                                End If
                                .Go()
                                vResponse = CShort(.RESULT)
                            End With
                            Select Case vResponse
                                Case 1
                                    If UnappliedDetail Is Nothing Then
                                        Call CreateUnapplied()
                                    End If
                                    ' The system type is changed before Process runs, so choice 1
                                    ' saves the transaction as an unapplied transfer.
                                    meSystemTransType = SystemTransactionTypeConstants.mmSystemTransUnappTransfer
                                Case 0
                                    '"Hard credit" pressed - keep amount as unapplied for now and future applications.
                                    If UnappliedDetail Is Nothing Then
                                        Call CreateUnapplied()
                                    End If
                                Case 2
                                    lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeResume
                                    GoTo CleanUp
                                Case Else
                                    lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
                                    GoTo CleanUp
                            End Select

                        Case TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                            ' Same handling as encounters, except the dialog uses FormatType 3.
                            objFrmMessage = New frmMessage
                            With objFrmMessage
                                .FormatType = 3
                                'Invoices
                                '--- Saved Credit
                                If ETransaction IsNot Nothing Then
                                    .ForceUnapp = True
                                End If
                                .Go()
                                vResponse = CShort(.RESULT)
                            End With
                            Select Case vResponse
                                Case 1
                                    If UnappliedDetail Is Nothing Then
                                        Call CreateUnapplied()
                                    End If
                                    ' As with encounters, choice 1 saves the transaction as an
                                    ' unapplied transfer.
                                    meSystemTransType = SystemTransactionTypeConstants.mmSystemTransUnappTransfer
                                Case 0
                                    '"Hard credit" pressed - keep amount as unapplied for now and future applications.
                                    If UnappliedDetail Is Nothing Then
                                        Call CreateUnapplied()
                                    End If
                                Case 2
                                    lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeResume
                                    GoTo CleanUp
                                Case Else
                                    lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeCancel
                                    GoTo CleanUp
                            End Select

                        Case Else
                            ' Any other source type cannot hold an unapplied amount. Silent mode
                            ' raises 30116; otherwise a message is shown and Failure is returned.
                            If gcMisc.SilentMode Then
                                Err.Raise(30116, TypeName(Me) & ".Save")
                            Else
                                gcMisc.ShowMessageBox("Unsupported mode.", MsgBoxStyle.Exclamation)
                            End If
                            lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                            GoTo CleanUp
                    End Select
                End If
            End If

            ' Blank or non-numeric allowed amounts are skipped. For example, "10.00", "", "abc"
            ' and "5.5" total 15.5.
            For Each objDetail In mobjDetails
                With objDetail
                    If Len(.AllowedAmount) > 0 Then
                        If IsNumeric(.AllowedAmount) Then lclAdjsToBeBy = lclAdjsToBeBy + CDec(.AllowedAmount)
                    End If
                End With
            Next objDetail
            objDetail = Nothing

            ApprovedAmount = lclAdjsToBeBy

            ' Process does the actual write, using bExecSQL and BatchItemNbr. SetCheckPoint with a
            ' forced timestamp runs only for a transaction still flagged new.
            If Process(bExecSQL, BatchItemNbr) Then
                lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
                If NewTransaction Then
                    SetCheckPoint(, , True)
                End If
            Else
                lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
            End If

            ' HMS 83341	transaction code and tracking desc logging not recording for new charges
            ' Call the LogTransSigEvents to store the Transaction Code's desc and Tracking desc into HISTORY line for encounter
            ' ======================================================================================================================
            If lclValueRC = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                ' Only fill if we are successful
                If Not NewTransaction Then

                    ' GetSourceNbr runs with the transaction's ID before the history entries are
                    ' written.
                    Call GetSourceNbr(msID)

                    ' Properties are paired with mcolCompareProperties by index, so the snapshot
                    ' built by SetCheckPoint must hold the same properties in the same order.
                    For i = 1 To mcolProperties.Count
                        sqlArray = New MITAREXTransType
                        erlDesc = String.Empty
                        ReDim sPrevious(0, 0)
                        sTmp1 = String.Empty
                        sTmp2 = String.Empty

                        '===============================================================================================================
                        ' Tracking Description - Setup the record to call for the DBL which checks the entry for data being edited
                        ' vs what was actually loaded.  This is so if they edit it adds an entry in the encounter history to make it clear
                        ' what was edited.
                        '===============================================================================================================
                        Select Case mcolProperties.Item(i).Name
                            Case "TransactionCode"
                                'get code description
                                If Convert.ToString(mcolProperties.Item(i).Value) <> Convert.ToString(mcolCompareProperties.Item(i).Value) Then
                                    ' DBTransactionType "C" labels the change as a pay code; any
                                    ' other value labels it as an adjustment code.
                                    If DBTransactionType = "C" Then
                                        erlDesc = "Pay Code"
                                    Else
                                        erlDesc = "Adj Code"
                                    End If
                                    With sqlArray
                                        .Init()
                                        .Trans = "SELECT"
                                        .VarColumns = "description"
                                        .Table = "tran_code_mstr"
                                        ' The old code ID is embedded as a SQL literal with each
                                        ' single quote doubled, so A'B becomes A''B.
                                        .Where = "Where tran_code_id = '" & Replace(CStr(mcolCompareProperties.Item(i).Value), "'", "''") & "'"
                                    End With

                                    ' vResponse is reused for the load status and not checked
                                    ' afterwards.
                                    vResponse = gcMisc.Process(gcODBC.DBLoadArray(sqlArray, sPrevious, lNumRecs, lLastRecCnt, Nothing))

                                    sTmp1 = sPrevious(1, 1) 'contains previous value

                                    'get new code desc
                                    sTmp2 = gcODBC.DBGetCodeFileDesc("mf_tran_code_mstr, description, tran_code_id", Convert.ToString(mcolProperties.Item(i).Value), 0, Nothing)
                                    ' Arguments go in the order new value, old value, label; the
                                    ' two cases below follow the same order.
                                    LogTransSigEvents(sTmp2, sTmp1, erlDesc)
                                End If
                            ' The tracking text and reason codes are compared as strings and
                            ' logged raw, without any description lookup.
                            Case "Tracking"
                                erlDesc = "Tracking Description"
                                If Convert.ToString(mcolProperties.Item(i).Value) <> Convert.ToString(mcolCompareProperties.Item(i).Value) Then
                                    LogTransSigEvents(mcolProperties.Item(i).Value, mcolCompareProperties.Item(i).Value, erlDesc)
                                End If
                            Case "ReasonCodesDisplayOnly"
                                erlDesc = "Clm Reasons"
                                If Convert.ToString(mcolProperties.Item(i).Value) <> Convert.ToString(mcolCompareProperties.Item(i).Value) Then
                                    LogTransSigEvents(mcolProperties.Item(i).Value, mcolCompareProperties.Item(i).Value, erlDesc)
                                End If


                        End Select
                    Next i
                End If
            End If
        End If

' Every path, including ErrorHandler, stores lclValueRC before any pending error is re-raised.
CleanUp:
        Save = lclValueRC
        objDetail = Nothing

        gcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        ' After reporting, control falls into CleanUp, so Save returns whatever lclValueRC held
        ' when the error occurred.
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Save")
        GoTo CleanUp

    End Function

	' Sets the transaction to its current state.
	Public Sub SetCheckPoint(Optional ByVal colPropertyValues As Collection = Nothing, Optional ByVal sDataName As String = "", Optional ByVal bForceTimeStamp As Boolean = False)
		' If no collection passed in, create a temp collection of all properties
		' to be used to populate the mcolCompareProperties.
		If IsNothing(colPropertyValues) Or colPropertyValues Is Nothing Then
			' Without an argument the snapshot is rebuilt from the current mcolProperties, making
			' the present values the new baseline for change logging.
			Call BuildPropertyCollection(mcolProperties)
		Else
			Call BuildPropertyCollection(colPropertyValues)
		End If

		mobjSaveLinkedTransaction = Nothing
		' Object references to the linked, associated, transfer and payer objects are stored
		' alongside the property snapshot.
		mobjSaveLinkedTransaction = mobjLinkedTransaction
		mobjSaveAssocTrans = Nothing
		mobjSaveAssocTrans = mobjAssociatedTransaction
		mobjSaveTransferTrans = Nothing
		mobjSaveTransferTrans = mobjTransferTransaction
		mobjSavePayer = Nothing
		mobjSavePayer = mobjPayer
		' Save passes True here for newly saved transactions.
		Call RefreshTimeStamp(bForceTimeStamp)
	End Sub

	''' <summary>
	''' Returns True only when a detail was actually zeroed.
	''' </summary>
	Public Function SpreadZeroDollarAmount() As Boolean

		On Error GoTo ErrorHandler

		Dim objDetail As MITAREXTransDetail
		Dim lclValueZero As Boolean

		' With no details collection the function exits before CleanUp and returns False.
		If mobjDetails Is Nothing Then Exit Function
		If Len(mvAmount) = 0 Then GoTo CleanUp

		' The loop stops at the first detail whose parent charge has a positive express balance,
		' even when the payer type is neither patient nor third party; in that case the result is
		' False.
		For Each objDetail In mobjDetails
			With objDetail
				If Not .ParentCharge Is Nothing Then
					If .ParentCharge.ExpressLineItemBalance > 0 Then

						Select Case PayerType
							Case TransactionPayerTypeConstants.mmTransPayerTypePatient
								' ClearDetailAmount runs before the chosen detail's amount is set
								' to 0.
								ClearDetailAmount()
								.Amount = 0D
								lclValueZero = True
							Case TransactionPayerTypeConstants.mmTransPayerTypeThirdParty
								ClearDetailAmount()
								.Amount = 0D
								' For third-party payers the status is blanked and then recomputed
								' by BizSetTransDetailStatus.
								.DBStatus = String.Empty
								Call BizSetTransDetailStatus(objDetail, True)
								lclValueZero = True
						End Select
						Exit For

					End If

				End If
			End With
		Next objDetail
		objDetail = Nothing

CleanUp:
		SpreadZeroDollarAmount = lclValueZero
		objDetail = Nothing

		gcMisc.ReRaiseError()
		Exit Function
ErrorHandler:
		Call gcMisc.MMErrorMsg(Err, TypeName(Me), "SpreadZeroDollarAmount")
		GoTo CleanUp
	End Function

	''' <summary>
	''' Returns True only when the spread put a nonzero payment or adjustment total on the details.
	''' </summary>
	Public Function UseCredit(ByVal objSource As Object) As Boolean

		On Error GoTo ErrorHandler

		Dim objDetail As MITAREXTransDetail
		Dim mclValueCredit As Decimal
		Dim mclValueAmout As Decimal
		Dim sCodesToProcess As String = String.Empty
		Dim sModsToProcess As String = String.Empty
		Dim iSignToProcess As Short

		' Both fields are reset first, so any early exit leaves no credit amount or credit source
		' recorded.
		mcCreditAmt = 0
		meUtilCreditSrc = UtilizedCreditSourceConstants.mmUtilCreditSrcNone

		' Only new transactions with a source object go on; otherwise the function returns False.
		If Not NewTransaction Or objSource Is Nothing Then

			Exit Function

		ElseIf Not TypeOf objSource Is MITAREXAccount And Not TypeOf objSource Is MITAREXEncounter And Not TypeOf objSource Is MITAREXInvoice Then

			' Only account, encounter and invoice sources can supply credit.
			Exit Function

		ElseIf SourceType = TransactionSourceTypeConstants.mmTransSourceTypeBudget Then
			' Budget sources cannot use credit. Silent mode raises 30119; otherwise the error is
			' shown and False is returned.
			If gcMisc.SilentMode Then
				Err.Raise(30119, TypeName(Me) & ".UseCredit")
			Else
				gcMisc.MMErrorMsg(Err, TypeName(Me), "UseCredit")
			End If

		Else

			If mcOverrideUnappliedAmt <> 0 Then
				' A nonzero override always becomes negative; 25 and -25 both give -25.
				mclValueCredit = System.Math.Abs(mcOverrideUnappliedAmt) * -1
			End If

			If mclValueCredit = 0 Then
				' Without an override, the source's UnappliedAmount must be numeric and negative.
				' For example, -40 gives -40, while 0, a positive value or text end with False.
				If IsNumeric(objSource.UnappliedAmount) Then
					If CDec(objSource.UnappliedAmount) < 0 Then
						mclValueCredit = System.Math.Abs(CDec(objSource.UnappliedAmount)) * -1
					Else
						GoTo CleanUp
					End If
				Else
					GoTo CleanUp
				End If
			End If

			If TypeOf objSource Is MITAREXAccount Then
				meUtilCreditSrc = UtilizedCreditSourceConstants.mmUtilCreditSrcAccount
			ElseIf TypeOf objSource Is MITAREXEncounter Then
				meUtilCreditSrc = UtilizedCreditSourceConstants.mmUtilCreditSrcEncounter
			ElseIf TypeOf objSource Is MITAREXInvoice Then
				meUtilCreditSrc = UtilizedCreditSourceConstants.mmUtilCreditSrcInvoice
			End If

			' Marks the transaction as a usage of unapplied credit.
			meSystemTransType = SystemTransactionTypeConstants.mmSystemTransUnappUsage

			' The same practice preference is read again further down. Each read chooses between
			' payment and adjustment totals, so all the reads must agree.
			If CBool(gcODBC.GetPracticePref(PreferenceKeyID.EpmPaymentPostAsPayment, False)) Then
				TransactionType = TransactionTypeConstants.mmTransTypePayment
			Else
				TransactionType = TransactionTypeConstants.mmTransTypeAdjustment
			End If
			' Credit is always used as a self-pay patient transaction, with the amounts cleared
			' before the code is chosen.
			PayerID = "SELF"
			DBAmount = String.Empty
			Amount = String.Empty
			PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
			SelfPay = True

			If meUtilCreditSrc = UtilizedCreditSourceConstants.mmUtilCreditSrcAccount Then
				TransactionCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.UnappliedCreditAccountRefundCode, False))
			ElseIf meUtilCreditSrc = UtilizedCreditSourceConstants.mmUtilCreditSrcInvoice Then
				TransactionCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.UnappliedCreditInvoiceRefundCode, False))
			ElseIf meUtilCreditSrc = UtilizedCreditSourceConstants.mmUtilCreditSrcEncounter Then
				' Encounter sources also set InsuredHIN and use the invoice refund code
				' preference.
				InsuredHIN = objSource.PersonID
				TransactionCode = CStr(gcODBC.GetPracticePref(PreferenceKeyID.UnappliedCreditInvoiceRefundCode, False))
			End If

			If CBool(gcODBC.GetPracticePref(PreferenceKeyID.EpmPaymentPostAsPayment, False)) Then
				' If the code is not valid for this type, the function returns False with the
				' type, payer and code already changed above.
				If Not TransCodeFound(TransactionTypeConstants.mmTransTypePayment, TransactionPayerTypeConstants.mmTransPayerTypePatient, TransactionCode, _
				 sCodesToProcess, iSignToProcess, sModsToProcess) Then Exit Function
			Else
				If Not TransCodeFound(TransactionTypeConstants.mmTransTypeAdjustment, TransactionPayerTypeConstants.mmTransPayerTypePatient, TransactionCode, _
				 sCodesToProcess, iSignToProcess, sModsToProcess) Then Exit Function
			End If
			' A new link GUID is created, and the negative credit becomes the amount spread with
			' no spread method.
			SignType = -1
			LinkID = gcODBC.CreateGUID()
			DBAmount = mclValueCredit
			SpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodNone
			Call BizTransactionSpread(Me)
			' Stored as a positive value; a credit of -40 gives 40.
			mcCreditAmt = System.Math.Abs(mclValueCredit)

			If CBool(gcODBC.GetPracticePref(PreferenceKeyID.EpmPaymentPostAsPayment, False)) Then
				mclValueAmout = mobjDetails.TotalPayments
			Else
				mclValueAmout = mobjDetails.TotalAdjustments
			End If
			If mclValueAmout <> 0 Then
				' On success the source's UnappliedAmount is reassigned as a Decimal of its own
				' value, and DBAmount becomes the amount actually spread.
				objSource.UnappliedAmount = CDec(objSource.UnappliedAmount)
				UseCredit = True
				If CBool(gcODBC.GetPracticePref(PreferenceKeyID.EpmPaymentPostAsPayment, False)) Then
					DBAmount = mobjDetails.TotalPayments
				Else
					DBAmount = mobjDetails.TotalAdjustments
				End If
			Else
				' When nothing was spread, the source's unapplied amount is set to the credit's
				' positive magnitude, DBAmount is cleared, and the result stays False.
				objSource.UnappliedAmount = System.Math.Abs(mclValueCredit)
				DBAmount = String.Empty
			End If

		End If

CleanUp:
		' UseCredit is not assigned here, so the result is whatever was set before the jump.
		objDetail = Nothing

		gcMisc.ReRaiseError()
		Exit Function

ErrorHandler:
		' Errors are reported here, and then the pending error is re-raised from CleanUp.
		Call gcMisc.MMErrorMsg(Err, TypeName(Me), "UseCredit")
		GoTo CleanUp

	End Function

#End Region


#End Region
End Class
