' Business-rule helpers for a billing module: they build payer and settlement status text, choose
' the tertiary routing status, format reason codes, prepare the voided-procedure update, number
' auto-adjustment batch items, find an auto adjustment to reverse and decide whether a transaction
' may be reversed. Every query goes the same way: fill a MITAREXTransType with Trans, Table,
' Columns and Where, pass it to gcODBC.DBLoadArray, then read the 1-based string array by column
' and then row. Failures go to gcMisc.MMErrorMsg and are appended to the shared gsErrorMessage.
' BizGetAADJTransID and BizAllowReverseTransaction both write the module-level miNumCols and
' mlNumRows, so each call overwrites the other's counts.
Imports GalraNo.Shared.Licensing
Imports System.Diagnostics
Imports GalraNo.Epm.Provider
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Module modBusinessModel

#Region "Constants"

#Region "Claims"
#End Region

#Region "Globals"
#End Region

#Region "Claim Filing Types"

#End Region

#Region "Self Pay"
	''' <summary>
	''' The checks run in priority order and the first match wins, so an inactive payer is never
	''' reported as expired. The expiry test compares strings character by character, so
	''' pEncounterDate must be an eight-digit YYYYMMDD string for the comparison to work. Because
	''' And does not short-circuit, the date is formatted even when ExpirationDate is empty.
	''' </summary>
	Private Function BuildPayerStatusMsg(pobjPayer As MITAREXPayer, pEncounterDate As String) As String
		Dim sMsg As String = vbNullString

		If Not pobjPayer.ActiveIndicator Then
			sMsg = "***INACTIVE*** payer " & pobjPayer.PayerName
		ElseIf Len(pobjPayer.ExpirationDate) > 0 And pEncounterDate > VB6.Format(pobjPayer.ExpirationDate, "YYYYMMDD") Then
			sMsg = "***EXPIRED*** payer " & pobjPayer.PayerName
		ElseIf pobjPayer.PostedTransactionExist Then
			sMsg = " payer " & pobjPayer.PayerName & " (A posted transaction already exist) "
		ElseIf pobjPayer.DentalPayer Then
			sMsg = " (DENTAL)  payer " & pobjPayer.PayerName
		ElseIf pobjPayer.DentalPayer = False Then
			sMsg = " (NON-DENTAL)  payer " & pobjPayer.PayerName
		End If
		Return sMsg

	End Function

	''' <summary>
	''' For the three settle statuses a Nothing payer means the patient. The two forward statuses
	''' read PayerName directly, so they need a payer. Any other status returns an empty message.
	''' </summary>
	Private Function BuildActiveStatusMsg(pobjPayer As MITAREXPayer, penumStatus As TransDetailStatusConstants) As String
		Dim sMsg As String = vbNullString

		Select Case penumStatus
			Case TransDetailStatusConstants.mmTransDetailStatusSetToSelf, TransDetailStatusConstants.mmTransDetailStatusSetToSec, TransDetailStatusConstants.mmTransDetailStatusSetToTert
				sMsg = "Remaining dollars are being settled to "
				If pobjPayer Is Nothing Then
					sMsg = sMsg & "Patient."
				Else
					sMsg = sMsg & pobjPayer.PayerName & "."
				End If
			Case TransDetailStatusConstants.mmTransDetailStatusForToSec, TransDetailStatusConstants.mmTransDetailStatusForToTert
				sMsg = "Remaining dollars are being forwarded to " & pobjPayer.PayerName & "."
		End Select
		Return sMsg
	End Function

#End Region

	''' <summary>
	''' Claim types are compared by their code-file descriptions, not by their codes. If the
	''' description matches the NG-other type's and the payer is a crossover, the result is
	''' forward-to-tertiary; otherwise it is set-to-tertiary. A Nothing payer, or an error, leaves
	''' the enum's default value.
	''' </summary>
	Public Function BizGetTertiaryStatus(objPayer As MITAREXPayer, sClaimType As String) As TransDetailStatusConstants
		On Error GoTo ProcError
		If objPayer Is Nothing Then Exit Function
		If gcODBC.DBGetCodeFileDesc("ct_claim_type", gcClaimMisc.ClaimType(ClaimTypeEnum.cueNGOther), 0, Nothing) = gcODBC.DBGetCodeFileDesc("ct_claim_type", sClaimType, 0, Nothing) And objPayer.CrossOver = True Then
			BizGetTertiaryStatus = TransDetailStatusConstants.mmTransDetailStatusForToTert
		Else
			BizGetTertiaryStatus = TransDetailStatusConstants.mmTransDetailStatusSetToTert
		End If
		Exit Function

ProcError:
		gcMisc.MMErrorMsg(Err, "modBusinessModel", "BizGetTertiaryStatus")
		gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  modBusinessModel.BizGetTertiaryStatus"

	End Function

	''' <summary>
	''' Both values are trimmed first. If either is then blank, the result is empty. For example,
	''' "45 " and " Contractual" give "45  (Contractual)".
	''' </summary>
	Public Function BizFormatReasonCodesDisplayOnly(sCode As String, sDesc As String) As String
		'  This function returns the format for the reason code when only displaying the
		'  code.
		sCode = Trim(sCode)
		sDesc = Trim(sDesc)

		If Len(sCode) = 0 Or Len(sDesc) = 0 Then
			BizFormatReasonCodesDisplayOnly = String.Empty
		Else
			BizFormatReasonCodesDisplayOnly = sCode & "  (" & sDesc & ")"
		End If

	End Function

	''' <summary>
	''' Returns the update SQL for the caller to run; this method does not execute it. It returns
	''' Nothing when voiding is not allowed or no charge is linked to an undeleted patient
	''' procedure.
	''' </summary>
	Public Function UpdateVoidedPatientProcedure(sEncID As String, sChargeId As String) As String
		Dim lNumRows As Int64
		Dim iNumCols As Int32
		Dim sTemp(,) As String
		Dim udtArray() As MITAREXTransTSType
		Dim udtEmrDB As MITAREXTransType

		udtEmrDB = New MITAREXTransType
		ReDim sTemp(0, 0)

		Dim lStatus As Int32

		' An unlocked encounter can always be voided. A locked one needs the practice preference
		' that matches the calling application. Since Or does not short-circuit, both preferences
		' are read even when the encounter is unlocked.
		Dim DoVoid = Not (EncounterLocked(sEncID)) Or ((gcODBC.GetPracticePref(PreferenceKeyID.VoidEMRClaimData, False) AndAlso (geSource = SourceApplication.snxASAP Or geSource = SourceApplication.snxBSUI)) OrElse (gcODBC.GetPracticePref(PreferenceKeyID.VoidPlaybookProcedureDetail, False) AndAlso (geSource = SourceApplication.snxEMR Or geSource = SourceApplication.snxPlaybook)))

		If DoVoid Then

			With udtEmrDB
				.Init()
				.Trans = "Select"
				.Table = "charges c, patient_procedure pp"
				.Columns = "count(*)"
				' Counts charge rows that match this encounter and charge and are joined to a
				' patient procedure not yet marked deleted.
				.Where = "where c.practice_id = '" & gcMisc.PracticeID & "' and c.source_id = '" & Replace(sEncID, "'", "''") & "' and c.practice_id = pp.practice_id and c.emr_uniq_id = pp.uniq_id and c.charge_id = '" & Replace(sChargeId, "'", "''") & "' and pp.delete_ind = 'N' " 'D0829 - ADD VOID FUNCTONALITY
			End With
			lStatus = gcMisc.Process(gcODBC.DBLoadArray(udtEmrDB, sTemp, iNumCols, lNumRows, Nothing))

			' The count comes back as text and is converted to a number for the comparison with 0.
			If sTemp(1, 1) > 0 Then
				ReDim udtArray(1)
				udtArray(1) = New MITAREXTransTSType

				'D0829 - ADD VOID FUNCTONALITY
				With udtArray(1)
					' The "~" marks separate the SET assignments, and
					' OracleUpdateStatementConversion receives "~" as that delimiter. gcMisc.User
					' is placed in the statement without quotes.
					.Sql = "update patient_procedure set delete_ind = 'Y'~ modified_by = " & gcMisc.User & "~ modify_timestamp = getdate() From charges c where patient_procedure.practice_id = '" & gcMisc.PracticeID & "' and patient_procedure.uniq_id = c.emr_uniq_id and c.charge_id = '" & Replace(sChargeId, "'", "''") & "' "
					.Sql = gcODBC.OracleUpdateStatementConversion(.Sql, "~")
				End With
				UpdateVoidedPatientProcedure = udtArray(1).Sql
			End If
		End If

		udtArray = Nothing

	End Function

	''' <summary>
	''' The result is the highest item number already in this batch today, plus one, padded to four
	''' digits. A maximum of "0007" gives "0008". A blank maximum gives Val of 0, so the result is
	''' "0001". Values past 9999 grow to five digits. The ERA path uses the practice ID passed in
	''' instead of the current practice. On error the result is Nothing.
	''' </summary>
	Public Function BizAutoAdjGetBatchItemNbr(sBatchNbr As String, Optional bERA As Boolean = False, Optional sPracticeID As String = "") As String
		Dim udtEmrDB As MITAREXTransType
		Dim sTemp(,) As String
		Dim iNumCols As Int16
		Dim lNumRows As Int32
		Dim lStatus As Int16

		On Error GoTo ProcError
		udtEmrDB = New MITAREXTransType
		sTemp = Nothing

		With udtEmrDB
			.Init()
			.Trans = "Select"
			.Table = "transactions"
			.Columns = "max(batch_item_nbr)"
			If bERA Then
				.Where = "where practice_id = '" & Replace(sPracticeID, "'", "''") & "' and batch_date = '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' and batch_nbr = '" & Replace(sBatchNbr, "'", "''") & "'"
			Else
				.Where = "where practice_id = '" & gcMisc.PracticeID & "' and batch_date = '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' and batch_nbr = '" & Replace(sBatchNbr, "'", "''") & "'"
			End If
		End With
		lStatus = gcMisc.Process(gcODBC.DBLoadArray(udtEmrDB, sTemp, iNumCols, lNumRows, Nothing))

		BizAutoAdjGetBatchItemNbr = VB6.Format(Val(RTrim(sTemp(1, 1))) + 1, "0000")

ProcExit:
		udtEmrDB = Nothing
		Exit Function

ProcError:
		gcMisc.MMErrorMsg(Err, "modBusinessModel", "BizAutoAdjGetBatchItemNbr")
		gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  modBusinessModel.BizAutoAdjGetBatchItemNbr"
		GoTo ProcExit

	End Function

	''' <summary>
	''' Prorates the encounter through managed care in insurance-module contract-edit mode with
	''' alerts suppressed, so no prompts appear. A blank sChargeID is passed on as an empty charge.
	''' Returns True unless an exception is raised.
	''' </summary>
	Public Function BizAddAutoAADJ(sEncID As String, sChargeID As String) As Boolean
		Dim objMngdCare As New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)

		Try
			BizAddAutoAADJ = True
			With objMngdCare
				.ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModInsMod
				If sChargeID <> vbNullString Then
					.ChargeID = sChargeID
				Else
					.ChargeID = vbNullString
				End If
				.SuppressAlerts = True
				.ProrateEncounter(sEncID, False, vbNullString, False, vbNullString, False)

			End With

		Catch ex As Exception
			BizAddAutoAADJ = False
			gcMisc.MMErrorMsg(ex, "modBusinessModel", "BizAddAutoAADJ")
			gsErrorMessage = gsErrorMessage & vbCrLf & ex.Message & ":  modBusinessModel.BizAddAutoAADJ"
		End Try
	End Function

	''' <summary>
	''' Looks for a posted transaction in the AADJ batch on this charge that has no RVSL transaction
	''' linked back to it. One row returns its trans_id. Several rows show a message and return
	''' Nothing, because the reversal is then skipped. No rows, or an error, also return Nothing.
	''' </summary>
	Public Function BizGetAADJTransID(sChargeID As String) As String  ' TO get the original auto adjustment
		Dim sTransID As String = Nothing
		Dim sTemp(,) As String = Nothing
		Dim udtEmrDB As MITAREXTransType
		Dim lStatus As Int16

		udtEmrDB = New MITAREXTransType

		Try
			With udtEmrDB
				.Init()
				.Trans = "SELECT"
				.Table = "transactions tr, trans_detail td"
				.Columns = "tr.trans_id"
				.Where = "WHERE td.charge_id = '" & Replace(sChargeID, "'", "''") & "' and tr.trans_id = td.trans_id and tr.post_ind = 'Y' and batch_nbr = 'AADJ' and not exists (select * from transactions tr2 where tr.trans_id = tr2.link_id and tr2.batch_nbr = 'RVSL') "
			End With
			lStatus = gcMisc.Process(gcODBC.DBLoadArray(udtEmrDB, sTemp, miNumCols, mlNumRows, Nothing))
			If mlNumRows = 1 Then
				sTransID = Trim(sTemp(1, 1))
			ElseIf mlNumRows > 1 Then
				gcMisc.ShowMessageBox("More than one auto adjustment found against this charge.  Auto adjustments will not be auto reversed.", MsgBoxStyle.Information, "")
				gsErrorMessage = gsErrorMessage & vbCrLf & "More than one auto adjustment found against this charge.  Auto adjustments will not be auto reversed."
			End If

		Catch ex As Exception

			gcMisc.MMErrorMsg(ex, "modBusinessModel", "BizGetAADJTransID")
			gsErrorMessage = gsErrorMessage & vbCrLf & ex.Message & ":  modBusinessModel.BizGetAADJTransID"
		End Try
		BizGetAADJTransID = sTransID

	End Function

	''' <summary>
	''' A reversal is allowed only for types A, C or R, in any case, with a non-blank transaction
	''' ID. The transaction must be posted, have no link_id and not already be reversed.
	''' </summary>
	Public Function BizAllowReverseTransaction(sTransID As String, sType As String) As Boolean
		Dim udtEmrDB As MITAREXTransType
		Dim sTemp(,) As String
		Dim lStatus As Int16

		udtEmrDB = New MITAREXTransType
		BizAllowReverseTransaction = False
		sTemp = Nothing

		' The empty branches simply keep the False result set above.
		If sType = vbNullString Then
		ElseIf (sType.ToUpper <> "A" And sType.ToUpper <> "C" And sType.ToUpper <> "R") Or sTransID = vbNullString Then
		Else
			With udtEmrDB
				.Init()
				.Trans = "SELECT"
				.Table = "transactions tr, trans_detail td"
				.Columns = "batch_nbr, system_charge_code"
				.Where = "WHERE tr.trans_id = '" & Replace(sTransID, "'", "''") & "' and tr.trans_id = td.trans_id and tr.post_ind = 'Y' and link_id is null " & " and not exists (select * from transactions tr2 where tr.trans_id = tr2.link_id and tr2.batch_nbr = 'RVSL') "
			End With
			lStatus = gcMisc.Process(gcODBC.DBLoadArray(udtEmrDB, sTemp, miNumCols, mlNumRows, Nothing))

			If mlNumRows > 0 Then
				'IF THE ORIGINAL CHARGE VOIDED, OR IS A SLIDE ADJUSTMENT.. FUNCTION RETURNS FALSE.
				If sTemp(1, 1) = modBusinessModel.mmTransVoidChgBatchNbr Or sTemp(1, 1) = modBusinessModel.mmTransSlidingFeeBatchNbr Or Trim(sTemp(2, 1)) <> vbNullString Then
					BizAllowReverseTransaction = False
				Else
					BizAllowReverseTransaction = True
				End If
			End If
			udtEmrDB = Nothing
		End If
	End Function

#Region "Claim Transactions"

#End Region

#Region "Other Business Rules"

#End Region

#Region "Claim preferences"

#End Region

#Region "Print Preference values"

#End Region

#End Region


End Module
