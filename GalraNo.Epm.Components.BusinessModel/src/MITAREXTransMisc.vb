' Supplies the constants, lookups and SQL builders used when posting transactions, batches and
' encounter billing data. Most public methods forward straight to Biz* routines. The rest fill a
' MITAREXTransType (Init, then Trans/Table/Columns/Where or VarColumns/Vars), run it through
' gcODBC wrapped in gcMisc.Process, and read results from a 1-based array indexed column first,
' row second. Shared state lives in module globals (gcMisc, gcODBC, gcSigEvents, gsErrorMessage
' and the active-batch strings) and in the instance fields mlNumRows, miNumCols and
' msTransAdjCode. Batch rows are always built before the transaction and trans_detail rows that go
' into them, and several methods only return SQL text for the caller to run.
#Region "Imports..."
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Data
Imports GalraNo.Core
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBizModel
Imports GalraNo.Epm.Components.Insurance.AuthMaint
#End Region

Public Class MITAREXTransMisc
	'***************************************************************************
	'***************************************************************************
	Const msTestERAString As String = "TEST ERA FILE:"
	''' <summary>
	''' Fixed identifier text handed out unchanged through the AdjudicationGuid property.
	''' </summary>
	Const msAdjudicationGuid As String = "D1203678-E485-4B86-8291-8949F6F88127"

	''' <summary>
	''' Row and column counts filled by DBLoadArray in MMGetEncounterCopay and
	''' GetBenefitAssignmentCode. Because they are instance fields rather than locals, they keep the
	''' counts of whichever of those queries ran last on this instance.
	''' </summary>
	Private mlNumRows As Integer
	Private miNumCols As Short

	''' <summary>
	''' Optional override for the write-off adjustment code, set through TransAdjCode. When it is
	''' non-empty, WriteoffBalance uses it (trimmed) instead of the patient or insurance auto-adjust
	''' practice preference. It stays in effect for every later call on this instance until it is
	''' cleared.
	''' </summary>
	Dim msTransAdjCode As String
	'***************************************************************************
	'***************************************************************************
	Public ReadOnly Property AdjudicationGuid() As String
		Get

			Return msAdjudicationGuid
		End Get
	End Property
	'***************************************************************************
	Public ReadOnly Property mmAutoAdjBatchDescription() As String
		Get
			' The batch description properties pair with the four-letter batch number properties
			' by name, and callers pass a number and its description together to the
			' batch-building methods.
			Return "Auto Adjustment Batch"
		End Get
	End Property

	'***************************************************************************
	Public ReadOnly Property mmVoidChgBatchDescription() As String
		Get
			Return "Void Charge Batch"
		End Get
	End Property

	'***************************************************************************
	Public ReadOnly Property TestERAString() As String
		Get
			Return msTestERAString
		End Get
	End Property

	'***************************************************************************
	Public ReadOnly Property PostingInProgress() As String
		Get
			' Batch status codes run from "01" to "05". BatchOpenCheck treats BatchPosted and
			' BatchDeleted as closed, and CoPayCreateBatchSQL writes the literal "05", the
			' BatchOnHold value, as the status of new TRAH batches.
			Return "01"
		End Get
	End Property

	'***************************************************************************
	Public ReadOnly Property DeleteInProgress() As String
		Get
			Return "02"
		End Get
	End Property

	'***************************************************************************
	Public ReadOnly Property BatchOnHold() As String
		Get
			Return "05"
		End Get
	End Property

	'***************************************************************************
	Public ReadOnly Property BatchPosted() As String
		Get
			Return "03"
		End Get
	End Property

	'***************************************************************************
	Public ReadOnly Property BatchDeleted() As String
		Get
			Return "04"
		End Get
	End Property

	'***************************************************************************
	Public Property ActiveBatchPracID() As String
		Get
			' The four active-batch properties read and write module-level globals rather than
			' instance fields. A value set through one instance is therefore seen by every other
			' instance and by any code that uses those globals directly.
			Return gsActiveBatchPracID
		End Get
		Set(value As String)
			gsActiveBatchPracID = value
		End Set
	End Property

	'***************************************************************************
	Public Property ActiveBatchDate() As String
		Get
			Return gsActiveBatchDate
		End Get
		Set(ByVal vNewValue As String)
			gsActiveBatchDate = vNewValue
		End Set
	End Property

	'***************************************************************************
	Public Property BatchInfo() As String
		Get
			Return gsBatchInfo
		End Get
		Set(value As String)
			gsBatchInfo = value
		End Set
	End Property

	'***************************************************************************
	Public Property ActiveBatchNbr() As String
		Get
			Return gsActiveBatchNbr
		End Get
		Set(ByVal vNewValue As String)
			gsActiveBatchNbr = vNewValue
		End Set
	End Property

	Public ReadOnly Property mmAppeal() As String
		Get
			' Single letters are reused across unrelated domains: "D" is both mmDeny and
			' mmPracticeCloseDaily. A stored letter only has meaning together with the column or
			' setting it came from.
			Return "A"
		End Get
	End Property

	Public ReadOnly Property mmDeny() As String
		Get
			Return "D"
		End Get
	End Property

	Public ReadOnly Property mmNONE() As String
		Get
			Return "N"
		End Get
	End Property

	Public ReadOnly Property mmPracticeCloseDaily() As String
		Get
			Return "D"
		End Get
	End Property

	Public ReadOnly Property mmPracticeCloseMonthly() As String
		Get
			Return "M"
		End Get
	End Property
	Public ReadOnly Property mmForwardedToSecondary() As String
		Get
			' Among the appeal, deny, none, forwarded, rebill and settled codes no letter repeats.
			' However, "F" for mmSettledToSelf is also the letter of mmSpreadFIFO.
			Return "B"

		End Get
	End Property

	Public ReadOnly Property mmForwardedToTertiary() As String
		Get
			Return "C"
		End Get
	End Property

	Public ReadOnly Property mmSettledToSelf() As String
		Get
			Return "F"
		End Get
	End Property

	Public ReadOnly Property mmRebill() As String
		Get
			Return "R"
		End Get
	End Property

	Public ReadOnly Property mmSettledToPrimary() As String
		Get
			Return "P"
		End Get
	End Property

	Public ReadOnly Property mmPayerDefaultID() As String
		Get
			' The payer and location default IDs are the same literal "!DEFAULT", so the value
			' alone does not tell which of the two defaults it stands for.
			Return "!DEFAULT"
		End Get
	End Property

	Public ReadOnly Property mmLocationDefaultID() As String
		Get
			Return "!DEFAULT"
		End Get
	End Property

	Public ReadOnly Property mmSettledToSecondary() As String
		Get
			Return "S"
		End Get
	End Property
	Public ReadOnly Property mmSpreadFIFO() As String
		Get
			' Spread method codes are F, P, O and W. They overlap in letters with the settlement
			' codes above (F and P), so always compare within the right setting.
			Return "F"
		End Get
	End Property
	Public ReadOnly Property mmSpreadFIFOPRD() As String
		Get
			Return "P"
		End Get
	End Property
	Public ReadOnly Property mmSpreadOutBal() As String
		Get
			Return "O"
		End Get
	End Property
	Public ReadOnly Property mmSpreadWeightedDisp() As String
		Get
			Return "W"
		End Get
	End Property
	Public ReadOnly Property mmSettledToTertiary() As String
		Get
			Return "T"
		End Get
	End Property

	Public ReadOnly Property mmXferEICredit() As Object
		Get

			' These code properties are typed Object even though each returns a string. Callers
			' that need a String must convert the result before string work or typed comparisons.
			Return "VIUNAPP"
		End Get
	End Property

	Public ReadOnly Property mmXferCurEICredit() As Object
		Get
			Return "CURUNAPPPAY"
		End Get
	End Property

	Public ReadOnly Property mmApplAccCredit() As Object
		Get
			Return "APACREDIT"
		End Get
	End Property

	Public ReadOnly Property mmUnappPay() As Object
		Get
			' The UNAPPPAY literal is also written by CoPayCreateTransSQL into system_charge_code
			' for IFUP batches.
			Return "UNAPPPAY"
		End Get
	End Property

	Public ReadOnly Property mmUnappAdj() As Object
		Get
			Return "UNAPPADJ"
		End Get
	End Property

	Public ReadOnly Property mmCredit() As Object
		Get
			Return "CREDIT"
		End Get
	End Property

	Public ReadOnly Property mmDebit() As Object
		Get
			Return "DEBIT"
		End Get
	End Property

	Public ReadOnly Property mmAutoAdjBatchNbr() As Object
		Get
			' The four-letter batch numbers here are compared as literals elsewhere in this class.
			' TRAH (mmApprovalHoldBatchNbr) changes the tracking text, formats and status that
			' CoPayCreateBatchSQL writes for a new batch.
			Return "AADJ"
		End Get
	End Property

	Public ReadOnly Property mmApprovalHoldBatchNbr() As Object
		Get
			Return "TRAH"
		End Get
	End Property

	Public ReadOnly Property mmSlidingFeeBatchNbr() As Object
		Get
			Return "SADJ"
		End Get
	End Property

	Public ReadOnly Property mmVoidChgBatchNbr() As Object
		Get
			Return "VCHG"
		End Get
	End Property
	'**** ERA BATCH NUMBERS ****
	'***************************************************************************
	Public ReadOnly Property mmReasonCodeWriteOffBatchNbr() As String
		Get
			' ERA batch numbers; each pairs with the description property of the same stem below.
			Return "RCWO"
		End Get
	End Property
	'***************************************************************************
	Public ReadOnly Property mmBillingExemptWriteOffBatchNbr() As String
		Get
			Return "BEWO"
		End Get
	End Property
	'***************************************************************************
	Public ReadOnly Property mmInterfaceCoPaymentBatchNbr() As String
		Get
			Return "IFCO"
		End Get
	End Property
	'***************************************************************************
	'***************************************************************************
	Public ReadOnly Property mmReasonCodeWriteOffBatchDesc() As String
		Get
			' mmAutoWorkerWriteOffBatchDesc below has no matching batch number property in this
			' class.
			Return "Reason Code Write Off Batch"
		End Get
	End Property
	'***************************************************************************
	Public ReadOnly Property mmBillingExemptWriteOffBatchDesc() As String
		Get
			Return "Billing Exempt Write Off Batch"
		End Get
	End Property
	'***************************************************************************
	Public ReadOnly Property mmAutoWorkerWriteOffBatchDesc() As String
		Get
			Return "Auto Worker Write Off Batch"
		End Get
	End Property
	'***************************************************************************
	Public ReadOnly Property mmInterfaceCoPaymentBatchDesc() As String
		Get
			Return "Interface Co-Payment Batch"
		End Get
	End Property
	'***************************************************************************
	Public ReadOnly Property mmApplVisCredit() As Object
		Get
			Return "APVCREDIT"
		End Get
	End Property

	Public ReadOnly Property mmETCredOffset() As Object
		Get
			Return "ETCROFFSET"
		End Get
	End Property
	'***************************************************************************
	'** Code added to handle Encounter Rate Adjustment
	'***************************************************************************

	Public ReadOnly Property mmEncRateBatchNumber() As String
		Get
			Return "EADJ"
		End Get
	End Property
	'***************************************************************************
	Public ReadOnly Property mmEncRateBatchDescription() As String
		Get
			Return "Encounter Rate Adjustment Batch"
		End Get
	End Property
	Public Property TransAdjCode() As String
		Get
			' Returns Nothing until a value is set. WriteoffBalance compares with vbNullString, so
			' Nothing and an empty string both mean no override.
			Return msTransAdjCode
		End Get
		Set(ByVal value As String)
			msTransAdjCode = value
		End Set
	End Property
	'***************************************************************************
	Public ReadOnly Property mmDiscountBatchNbr() As String
		Get
			Return "ADIS"
		End Get
	End Property
	'***************************************************************************
	Public ReadOnly Property mmDiscountBatchDesc() As String
		Get
			Return "Auto Discount Batch"
		End Get
	End Property

#Region ""
	'********************************************************************
	'* Procedure: MMLogSigEvents
	'* Arguments:
	'* - encounter id
	'* - old bill status
	'* - new bill status
	'* Returns: None
	'* Description: get session dispatcher and log the event
	'********************************************************************
	Private Sub MMLogSigEvents(ByVal sEncounterID As String, _
	 ByVal sOldBillStatus As String, _
	 ByVal sNewBillStatus As String)

		' Any runtime failure jumps to PROC_ERR. It reports through MMErrorMsg, appends to
		' gsErrorMessage and still runs the cleanup at PROC_EXIT.
		On Error GoTo PROC_ERR

		Dim sEventPersonID As String
		Dim sSQL As String
		Dim asRecords(,) As String = Nothing
		Dim lRecordCount As Integer
		Dim iNumCols As Short
		Dim oNewLayer As MITAREXLayer
		Dim lNewLayer As Integer
		Dim colSigEvents As MITAREXEvents
		Dim lNewEvent As Integer
		Dim objSigEvent As MITAREXEvent

		Dim oSrcIDs As MITAREXSourceIDs

		Dim nRet As Short
		Dim objDbtr As MITAREXTransType

		' A binary comparison makes the check case-sensitive: "a" versus "A" counts as a change
		' and is logged. Identical strings skip both the lookup and the event.
		If StrComp(sOldBillStatus, sNewBillStatus, CompareMethod.Binary) <> 0 Then
			' Looks up the encounter's person so the event can carry the person ID as well as the
			' encounter ID.
			objDbtr = New MITAREXTransType

			With objDbtr
				.Init()
				.Trans = "Select"
				.Table = "patient_encounter"
				.Columns = "person_id"
				.Where = "where practice_id = '" & gcMisc.PracticeID & _
				 "' AND enc_id = '" & SqlText(sEncounterID) & "'"
			End With

			With gcMisc
				' DBLoadArray fills asRecords 1-based, column first then row, and sets
				' lRecordCount. Process receives its return code.
				nRet = .Process(gcODBC.DBLoadArray(objDbtr, asRecords, iNumCols, lRecordCount))
			End With

			' An unknown encounter yields zero rows, and then no event is written at all.
			If lRecordCount > 0 Then
				' The event is built on a new layer added to the global gcSigEvents layer
				' collection. That layer is removed again once the event has been saved.
				With gcSigEvents.MMLayers
					oNewLayer = .Add
					colSigEvents = oNewLayer.MMEvents
					oSrcIDs = colSigEvents.MMSourceIDs
					' The person ID is set only when exactly one row matched. With several rows
					' the event still goes out, carrying just the encounter ID.
					If (lRecordCount = 1) Then
						oSrcIDs(SourceIDConstants.ctPersonID).ID = asRecords(1, 1)
					End If

					oSrcIDs(SourceIDConstants.ctEncounterID).ID = sEncounterID
					oSrcIDs = Nothing
					objSigEvent = colSigEvents.Add
				End With

				With objSigEvent
					.PracticeID = gcMisc.PracticeID
					' Uses the billing-status event ID. The old and new statuses travel as the
					' event's before and after data.
					.ID = EventIDConstants.ctBillingStatus
					.OldData = sOldBillStatus
					.NewData = sNewBillStatus
				End With

				With colSigEvents
					' Save writes the event and Clear empties the event collection. Removing the
					' layer by its Index then takes the temporary layer back out of gcSigEvents.
					.Save()

					.Clear()
				End With

				With gcSigEvents.MMLayers
					.Remove(oNewLayer.Index)
				End With
			End If
		End If

PROC_EXIT:
		objDbtr = Nothing
		objSigEvent = Nothing
		colSigEvents = Nothing
		oNewLayer = Nothing
		Exit Sub

PROC_ERR:
		gcMisc.MMErrorMsg(Err, CStr(TypeName(Me)), "MMLogSigEvents")
		gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & CStr(TypeName(Me)) & ".MMLogSigEvents"
		GoTo PROC_EXIT
	End Sub
#End Region

	''' <summary>
	''' GetSecondaryStatus, GetTertiaryStatus, SetTransDetailStatus and TransactionSpread pass their
	''' arguments straight to the matching Biz* routines and return what those give.
	''' </summary>
	Public Function GetSecondaryStatus(ByVal objPayer As MITAREXPayer, ByVal objDetail As MITAREXTransDetail) As TransDetailStatusConstants
		Return BizGetSecondaryStatus(objPayer, objDetail)
	End Function
	Public Function GetTertiaryStatus(ByVal objPayer As MITAREXPayer, ByVal sClaimType As String) As TransDetailStatusConstants
		Return BizGetTertiaryStatus(objPayer, sClaimType)
	End Function

	'********************************************************************
	Public Sub SetTransDetailStatus(ByVal objDetail As MITAREXTransDetail, Optional ByVal bRaiseEvent As Boolean = True)
		' bRaiseEvent defaults to True, so a caller that omits it passes True to
		' BizSetTransDetailStatus.
		BizSetTransDetailStatus(objDetail, bRaiseEvent)
	End Sub
	'********************************************************************
	Public Function TransactionSpread(ByVal objTransaction As MITAREXTransaction) As Boolean
		Return BizTransactionSpread(objTransaction)
	End Function

	'Procedure : GetCurrentPayerFormDefault
	'DESC: Returns Currently in effect (based on DOS and SBR Order) payer for
	'		Invoice Default Form
	Public Function GetCurrentPayerFormDefault(ByVal sPayerID As String,
	 ByVal sDOS As String,
	 ByVal sSIM As String,
	 ByVal sProviderID As String,
	 ByRef sLocationID As String,
	 ByRef sEncounterID As String) As String
		' sLocationID and sEncounterID are ByRef and forwarded ByRef, so
		' BizGetCurrentPayerFormDefault can change the caller's variables.
		Return BizGetCurrentPayerFormDefault(sPayerID, sDOS, sSIM, sProviderID, sLocationID, sEncounterID)
	End Function

	'**
	'* get amount person owes
	'**
	Public Sub MMGetPatOwedAmt(ByVal sEncounterID As String, ByRef cCoPayAmt As Decimal, ByRef cPatientAmt As Decimal, _
		Optional ByRef vAnyway As Object = Nothing, Optional ByRef vNumCharges As Object = Nothing, _
		Optional ByRef yContractLineItemCopay As Byte = 0, Optional ByRef cContractAmount As Decimal = 0D)

		' Every amount argument is ByRef and forwarded ByRef, so the values GetPatOwedAmt writes
		' land in the caller's variables. The optional arguments default to Nothing or zero.
		GetPatOwedAmt(sEncounterID, cCoPayAmt, cPatientAmt, vAnyway, vNumCharges, yContractLineItemCopay, cContractAmount)

	End Sub
	''' <summary>
	''' Sets patient_encounter.ub92_enc_ind to Y or N for the encounter, then rewrites
	''' encounter_ub92_information.ub92_hold_date. Y requires three things: a payer, exactly one
	''' payer/location row with a non-blank ub92_fl_51, and the encounter's rendering provider among
	''' the providers linked to that payer and location. Every other case writes N. A computed hold
	''' date is used only when the flag is Y and the payer/location row allows hold dates.
	''' </summary>
	Public Sub UB92UpdateEnc(ByVal sPayerID As String, ByVal sEncounterID As String)
		Dim aDba() As MITAREXTransTSType
		Dim vDba() As Object
		Dim asRecords(,) As String
		Dim bValidEnc As Boolean
		Dim bAllowHoldDates As Boolean
		Dim bActivePayer As Boolean
		Dim objDbtr As MITAREXTransType
		Dim iNumCols As Short
		Dim iRet As Short
		Dim iRow As Short
		Dim lNumRows As Integer
		Dim lCalcCovDaysFrom As Integer
		Dim sActiveIns As String = String.Empty
		Dim sSQL As String
		Dim sHoldDate As String = String.Empty
		Dim sHoldDays As String
		Dim sHoldDateGrace As String = String.Empty
		Dim sHoldDays_Grace As String = String.Empty

		' Stays zero unless time zones are enabled. It is written to modify_timestamp_tz by the
		' update below.
		lCalcCovDaysFrom = 0

		' With no DSN the default ServerDateTime is used. Otherwise a time-zone helper instance is
		' built from the DSN and credentials, so the reference ID comes from that database.
		If gsDSN = vbNullString Then
			If TimeZoneDbHelper.TimeZonesEnabled Then
				With New ServerDateTime()
					lCalcCovDaysFrom = .ReferenceId
				End With
			End If
		Else
			Dim oTimeZoneInstance As TimeZoneDbHelper.Instance = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
			Dim oServerDateTime As ServerDateTime = New ServerDateTime(oTimeZoneInstance)
			If (oTimeZoneInstance.TimeZonesEnabled) Then
				lCalcCovDaysFrom = oServerDateTime.ReferenceId
				oServerDateTime = Nothing
			End If
		End If

		asRecords = Nothing
		vDba = Nothing

		objDbtr = New MITAREXTransType

		' With no payer both lookups are skipped. bActivePayer then stays False and the encounter
		' is marked N.
		If sPayerID <> vbNullString Then

			With objDbtr
				.Init()

				.Trans = "SELECT"
				.Table = "practice_location_payers plp, patient_encounter pe"

				' Column 1 decides validity and column 2 whether hold dates are allowed. Column 3,
				' the encounter's rendering provider, is kept in sActiveIns for the provider match
				' below.
				.Columns = "ub92_fl_51,default_hold_date_ind,rendering_provider_id"

				.Where = "WHERE plp.practice_id = '" & gcMisc.PracticeID & _
				 "' AND plp.practice_id = pe.practice_id" & _
				 " AND plp.payer_id = '" & SqlText(sPayerID) & "'" & _
				 " AND pe.enc_id = '" & SqlText(sEncounterID) & "'" & _
				 " AND plp.location_id = pe.location_id"

			End With

			With gcMisc
				iRet = .Process(gcODBC.DBLoadArray(objDbtr, asRecords, iNumCols, lNumRows))
			End With

			' Exactly one payer/location row is required. Zero or several rows make the encounter
			' invalid and leave bAllowHoldDates at its initial False.
			If lNumRows = 1 Then
				If Trim$(asRecords(1, 1)) <> vbNullString Then
					bValidEnc = True
					sActiveIns = Trim$(asRecords(3, 1))
					' Only an exact "Y" after trimming allows hold dates; a blank or any other
					' value does not.
					If Trim$(asRecords(2, 1)) <> "Y" Then
						bAllowHoldDates = False
					Else
						bAllowHoldDates = True
					End If
				Else
					bValidEnc = False
					bAllowHoldDates = False
				End If
			Else
				bValidEnc = False
			End If

			If bValidEnc Then
				With objDbtr
					.Init()

					.Trans = "SELECT"
					' The second lookup reuses objDbtr, asRecords and lNumRows. It lists every
					' provider linked to this payer at the encounter's location.
					.Table = "pract_loc_payers_link plp, patient_encounter pe"

					.Columns = "plp.provider_id"

					.Where = "WHERE plp.practice_id = '" & gcMisc.PracticeID & _
					 "' AND plp.practice_id = pe.practice_id" & _
					 " AND plp.payer_id = '" & SqlText(sPayerID) & "'" & _
					 " AND pe.enc_id = '" & SqlText(sEncounterID) & "'" & _
					 " AND plp.location_id = pe.location_id"

				End With

				With gcMisc
					iRet = .Process(gcODBC.DBLoadArray(objDbtr, asRecords, iNumCols, lNumRows))
				End With

				' With no linked provider rows no match is possible, so the encounter is treated
				' as invalid.
				bValidEnc = (lNumRows > 0)

				bActivePayer = False

				If bValidEnc Then
					' Stops at the first linked provider equal to the rendering provider. For
					' example, rows P1 and P2 with rendering provider P2 set bActivePayer on the
					' second row. The comparison is exact and untrimmed.
					For iRow = 1 To lNumRows
						If asRecords(1, iRow) = sActiveIns Then
							bActivePayer = True
							Exit For
						End If
					Next
				End If
			End If
		End If

		With objDbtr
			.Init()

			.Trans = "UPDATE"
			.Table = "patient_encounter"

			' The VarColumns order fixes the Vars positions: Vars(1) is ub92_enc_ind and Vars(2)
			' is modify_timestamp_tz.
			.VarColumns = "ub92_enc_ind, modify_timestamp_tz"

			.Where = "WHERE practice_id = '" & gcMisc.PracticeID & _
			 "' AND enc_id = '" & SqlText(sEncounterID) & "'"

			If sPayerID <> vbNullString And bActivePayer Then
				.Vars(1) = "Y"
			Else
				.Vars(1) = "N"
			End If

			.Vars(2) = lCalcCovDaysFrom

		End With

		With gcMisc
			' The flag is written before any hold date is computed, and objDbtr.Vars(1) is read
			' back afterwards to choose the hold-date branch.
			iRet = .Process(gcODBC.DBTransSingle(vDba, objDbtr))
		End With

		' SetUB92DateplusGrace returns eight date characters followed by the grace period, and
		' they are split here. The first 8 go to sHoldDays_Grace and the rest to sHoldDate. For
		' example, "YYYY0430" followed by "10" gives sHoldDays_Grace "YYYY0430" and sHoldDate
		' "10".
		If (objDbtr.Vars(1) = "Y") And bAllowHoldDates Then
			sHoldDateGrace = SetUB92DateplusGrace(sEncounterID)
			sHoldDays_Grace = Left(sHoldDateGrace, 8)
			sHoldDate = Right(sHoldDateGrace, Len(sHoldDateGrace) - 8)
		Else
			' Without a hold date, sHoldDate "0" sends the update through the first branch below.
			' The column is then set to the quoted empty literal held in sHoldDays_Grace.
			sHoldDays_Grace = "''"
			sHoldDate = "0"
		End If


		' aDba is used 1-based; element 0 stays empty and DBExecManyTS receives a single statement
		' in element 1.
		ReDim aDba(1)

		aDba(1) = New MITAREXTransTSType

		sSQL = "UPDATE encounter_ub92_information SET ub92_hold_date = "
		If sHoldDate = "0" Then
			sSQL = sSQL & sHoldDays_Grace
		ElseIf (sPayerID <> vbNullString) And bValidEnc Then
			' Adds sHoldDate days to the 8-character date through the database's date-add function
			' and converts the result back to YYYYMMDD text, so the arithmetic happens in SQL. In
			' the example above, the column gets the month-end date plus 10 days. A non-numeric
			' grace period makes CShort throw, and with no handler in this method the exception
			' goes to the caller.
			sSQL = sSQL & gcODBC.GetDBConvert("(" & gcODBC.GetDBDateAdd("dd", CShort(sHoldDate), "'" & sHoldDays_Grace & "'", "") & ")", "char(8)", "YYYYMMDD") & " "
		Else
			sSQL = sSQL & "NULL "
		End If
		sSQL = sSQL & "WHERE practice_id = '" & gcMisc.PracticeID & _
		 "' AND enc_id = '" & SqlText(sEncounterID) & "' "

		aDba(1).Sql = sSQL

		With gcMisc
			iRet = .Process(gcODBC.DBExecManyTS(aDba))
		End With

		vDba = Nothing
		aDba = Nothing
		objDbtr = Nothing

		Exit Sub
	End Sub
	''' <summary>
	''' Doubles each single quote so a value can sit inside a quoted SQL literal, and turns Nothing
	''' into an empty string. For example, a'b becomes a''b. The Where clauses in this class wrap
	''' caller-supplied IDs, numbers and dates with it.
	''' </summary>
	Private Shared Function SqlText(ByVal sValue As String) As String
		Return If(sValue, String.Empty).Replace("'", "''")
	End Function
	''' <summary>
	''' Creates a new Blowfish helper on each call and returns what its DecryptString gives for the
	''' input. The local named key holds that decrypted text.
	''' </summary>
	Public Function DecryptValue(ByVal sEncryptValue As String) As String
		Dim key As String = Nothing
		Dim objBlowfish As GalraNo.Shared.Crypto.Blowfish = Nothing
		objBlowfish = New GalraNo.Shared.Crypto.Blowfish()
		key = objBlowfish.DecryptString(sEncryptValue)
		Return key
	End Function
	''' <summary>
	''' Builds the hold-date seed for UB92UpdateEnc from the encounter's billable_timestamp: its
	''' year, its month and the last day of that month, with the location's UB92 grace period
	''' appended as text. February always gets day 28.
	''' </summary>
	Private Function SetUB92DateplusGrace(ByVal sEncounterID As String) As String
		Dim sSelClause As String
		Dim nRet As Short
		Dim sMonth As String
		Dim sDay As String
		Dim sUB92GracePeriod As String
		Dim asRecords(,) As String
		Dim iNumCols As Short
		Dim objDbtr As MITAREXTransType
		Dim lRows As Integer
		Dim sBillStatCode As FixedLengthString = New FixedLengthString(2)
		Dim sBillStatDay As FixedLengthString = New FixedLengthString(2)
		Dim sBillStatYear As FixedLengthString = New FixedLengthString(4)
		Dim sBillDateStr As String

		asRecords = Nothing
		objDbtr = New MITAREXTransType

		With objDbtr
			.Init()
			.Trans = "SELECT"
			.Table = "location_mstr lm, patient_encounter pe"
			.Columns = "lm.UB92_grace_period, pe.billable_timestamp"
			.Where = "WHERE lm.location_id = pe.location_id AND pe.enc_id = '" & SqlText(sEncounterID) & "'"
		End With

		With gcMisc
			nRet = .Process(gcODBC.DBLoadArray(objDbtr, asRecords, iNumCols, lRows))
		End With

		' Exactly one row is expected. Otherwise the grace period falls back to "0" and the year
		' and month are never filled from data.
		If lRows = 1 Then

			sUB92GracePeriod = asRecords(1, 1)
			' Mid is 1-based: characters 1 to 4 are the year and characters 6 to 7 the month. The
			' timestamp text therefore needs a separator at position 5, as in YYYY-MM-DD.
			sBillStatCode.Value = Mid(asRecords(2, 1), 6, 2)
			sBillStatYear.Value = Mid(asRecords(2, 1), 1, 4)

		Else
			sUB92GracePeriod = "0"
		End If

		' Picks the month-end day from the month number. For example, month "04" gives "30", so a
		' YYYY-04 timestamp with grace period "10" returns "YYYY0430" followed by "10". An
		' unrecognised month leaves the day unset.
		Select Case sBillStatCode.Value
			Case "01", "03", "05", "07", "08", "10", "12"
				sBillStatDay.Value = "31"
			Case "02"
				sBillStatDay.Value = "28"
			Case "04", "06", "09", "11"
				sBillStatDay.Value = "30"
		End Select

		sBillDateStr = sBillStatYear.Value & sBillStatCode.Value & sBillStatDay.Value & sUB92GracePeriod

		SetUB92DateplusGrace = sBillDateStr
		Exit Function
	End Function
	'***************************************************************************
	'Reason Codes are stored in the trans_detail table separated by *
	'This procedure formats these codes for display purposes
	'***************************************************************************
	Public Function FormatReasonCodesDisplayOnly(ByVal sCode As String, ByVal sDesc As String) As String
		Return BizFormatReasonCodesDisplayOnly(sCode, sDesc)
	End Function
	'***************************************************************************
	Public Sub AutoAdjCreateSQL( _
	 ByRef sTransactionSQL As String,
	 ByRef sTransDetailSQL As String,
	 ByVal sAdjAmt As String,
	 ByVal sSourceID As String,
	 ByVal sSourceType As String,
	 ByVal sPersonID As String,
	 ByVal sChargeId As String,
	 ByVal sPayerID As String,
	 ByVal sInsuredPersonID As String,
	 ByVal sTranCodeID As String,
	 ByVal sBilledAmt As String,
	 ByVal sAllowedAmt As String,
	 ByVal sClosingDate As String,
	 ByVal sOverrideClosingDate As String,
	 ByVal sPersonPayerID As String,
	 ByVal sBatchNbr As String,
	 ByVal sBatchDesc As String)

		' Every argument is forwarded unchanged. sTransactionSQL and sTransDetailSQL come back
		' filled by BizAutoAdjCreateSQL, which WriteoffBalance also calls directly.
		BizAutoAdjCreateSQL(sTransactionSQL, _
			sTransDetailSQL,
			sAdjAmt,
			sSourceID,
			sSourceType,
			sPersonID,
			sChargeId,
			sPayerID,
			sInsuredPersonID,
			sTranCodeID,
			sBilledAmt,
			sAllowedAmt,
			sClosingDate,
			sOverrideClosingDate,
			sPersonPayerID,
			sBatchNbr, sBatchDesc)
	End Sub
	'***************************************************************************
	'* convert enumerated (code) argument into db value for variable
	'*   support routine for PB compatibility (epm_pb_db_api interface)
	'***************************************************************************
	'8/20/01
	Public Function TranslateReasonCodeTypeDBValue(ByVal enumType As ReasonCodeTypeConstants) As String

		' Maps the enum to its stored letter. None gives vbNullString (Nothing), which VB string
		' comparisons treat like "". Any value outside the four named cases gives String.Empty.
		Select Case enumType
			Case ReasonCodeTypeConstants.mmReasonCodeTypeNone
				Return vbNullString
			Case ReasonCodeTypeConstants.mmReasonCodeTypeTrans
				Return "T"
			Case ReasonCodeTypeConstants.mmReasonCodeTypeDetail
				Return "D"
			Case ReasonCodeTypeConstants.mmReasonCodeTypeAdjudication
				Return "A"
			Case Else
				Return String.Empty
		End Select

	End Function
	'***************************************************************************
	'* convert DB value into enumerated (code) type
	'*   support for PB compatibility in epm_pb_db_api interface
	'***************************************************************************
	'8/20/01
	Public Function TranslateReasonCodeTypeValue(ByVal sType As String) As ReasonCodeTypeConstants

		' vbNullString and "" compare equal in VB, so both Nothing and an empty string map to
		' None. Any other letter matches no case, and the function returns the zero value of
		' ReasonCodeTypeConstants.
		Select Case sType
			Case vbNullString
				Return ReasonCodeTypeConstants.mmReasonCodeTypeNone
			Case "T"
				Return ReasonCodeTypeConstants.mmReasonCodeTypeTrans
			Case "D"
				Return ReasonCodeTypeConstants.mmReasonCodeTypeDetail
			Case "A"
				Return ReasonCodeTypeConstants.mmReasonCodeTypeAdjudication
		End Select

	End Function

	'***************************************************************************
	'* return practice's closing date earlier than or equals to local date
	'*   if sFormat is not passed the closing date is returned as CCYYMMDD
	'*   if sFormat is passed as CCYYMONDD the closing date is returned as CCYY[MON]DD
	'*   where CCYY is always a 4 digit year, MON is the 3 letter month, & DD is 2 digit day
	'***************************************************************************
	Public Function MMGetPracClosingDate(Optional ByVal sFormat As Object = Nothing) As String
		' sFormat is passed through unchanged. Every caller in this class omits it or passes
		' Nothing, so they all get the default CCYYMMDD form for closing_date values.
		Return GetPracClosingDate(sFormat)
	End Function

	'********************************************************************
	'* Function: BatchSecurityCheck
	'* Arguments:
	'*  - batch date
	'*  - batch number
	'*  - batch type constant
	'* Returns:
	'*   -1 for success/ 0 for failure 
	'********************************************************************
	Public Function BatchSecurityCheck(ByVal sBatchDate As String, ByVal sBatchNbr As String, _
	 ByVal enumBatchType As BatchTypeConstants, _
	 Optional ByVal sBatchPracID As String = Nothing,
	 Optional ByVal bEntGrpng As Boolean = False) As Boolean

		Dim objDbtr As New MITAREXTransType
		Dim vArrayOrMessage(,) As String = Nothing
		Dim iNumCols As Short
		Dim lNumRows As Integer
		Dim x As Short
		Dim iRet As Short
		Dim sMessageID As String
		Dim bResult As Boolean = True

		'test permission and allow to continue if allowed
		If gcSecurity.CheckOperation(PermPosOperation.ctBatchOwner) Then
			' A user holding the batch-owner permission bypasses every owner check and gets True
			' without any query.
			Return bResult
		End If

		' Len of Nothing is 0, so an omitted practice ID falls back to the current practice.
		If Len(sBatchPracID) <= 0 Then
			sBatchPracID = gcMisc.PracticeID
		End If

		Select Case enumBatchType

			' Posting a batch or deleting a parent checks every sub-batch in the group. A blank
			' owner passes, and the first sub-batch owned by another user fails the whole check.
			' For example, owners "" and "USER2" with current user "USER1" fail on the second row.
			' Zero rows pass.
			Case BatchTypeConstants.mmBatchTypePostBatch, _
			 BatchTypeConstants.mmBatchTypeDeleteParent

				With objDbtr
					.Init()
					.Trans = "Select"
					.Table = "batches"
					.Columns = "batch_owner"
					.Where = "where practice_id = '" & SqlText(sBatchPracID) & _
					 "' and batch_group_nbr = '" & SqlText(sBatchNbr) & _
					 "' and batch_group_date = '" & SqlText(sBatchDate) & "'"
				End With

				With gcMisc
					iRet = .Process(gcODBC.DBLoadArray(objDbtr, vArrayOrMessage, iNumCols, lNumRows))
				End With

				' RTrim drops trailing padding from the stored owner before it is compared with
				' gcMisc.User.
				For x = 1 To lNumRows
					If RTrim(vArrayOrMessage(1, x)) <> vbNullString Then
						If RTrim(vArrayOrMessage(1, x)) <> gcMisc.User Then
							gcMisc.ShowMessageBox("You do not have access to this batch or all of the sub-batches contained within this batch.", MsgBoxStyle.Exclamation, "")
							bResult = False
							Exit For
						End If
					End If
				Next

			' Single-batch operations look up by batch number and date instead of group, and
			' demand exactly one row. Both zero rows and several rows fail with an integrity
			' message.
			Case BatchTypeConstants.mmBatchTypeTransDetail, _
			 BatchTypeConstants.mmBatchTypeDeleteSingle

				With objDbtr
					.Init()
					.Trans = "Select"
					.Table = "batches"
					.Columns = "batch_owner"
					.Where = "where practice_id = '" & SqlText(sBatchPracID) & _
					 "' and batch_nbr = '" & SqlText(sBatchNbr) & _
					 "' and batch_date = '" & SqlText(sBatchDate) & "'"
				End With

				With gcMisc
					iRet = .Process(gcODBC.DBLoadArray(objDbtr, vArrayOrMessage, iNumCols, lNumRows))
				End With

				Select Case lNumRows
					Case 1
						If RTrim(vArrayOrMessage(1, 1)) <> vbNullString Then
							If RTrim(vArrayOrMessage(1, 1)) <> gcMisc.User Then
								gcMisc.ShowMessageBox("Security has been specified for this batch.  This batch of transactions is only accessible by its specified owner.", MsgBoxStyle.Exclamation, "")
								bResult = False
							End If
						End If

					Case 0
						gcMisc.ShowMessageBox("Database Integrity Issue: Batch not found. batch_date = " & sBatchDate & "; batch_nbr = " & sBatchNbr, MsgBoxStyle.Exclamation, "")
						bResult = False

					Case Else
						gcMisc.ShowMessageBox("Database Integrity Issue: Multiple batches found. batch_date = " & sBatchDate & "; batch_nbr = " & sBatchNbr, MsgBoxStyle.Exclamation, "")
						bResult = False
				End Select

			' Batch headers check either the enterprise grouping or the batch group, depending on
			' bEntGrpng.
			Case BatchTypeConstants.mmBatchTypeBatchHeader
				If bEntGrpng Then
					With objDbtr
						.Init()
						.Trans = "Select"
						.Table = "enterprise_batch_groupings"
						.Columns = "ent_batch_owner_ind, created_by"
						.Where = "where ent_batch_nbr = '" & SqlText(sBatchNbr) & _
						 "' and ent_batch_date = '" & SqlText(sBatchDate) & "'"
					End With

					With gcMisc
						iRet = .Process(gcODBC.DBLoadArray(objDbtr, vArrayOrMessage, iNumCols, lNumRows))
					End With

					' Only the first row is inspected. Ownership is enforced only when
					' ent_batch_owner_ind is "Y", and then created_by must equal the user exactly,
					' with no trimming. No rows leaves the result True.
					If (lNumRows > 0) Then
						If (vArrayOrMessage(1, 1)) = "Y" Then
							If (vArrayOrMessage(2, 1) = gcMisc.User) Then
								bResult = True
							Else
								bResult = False
								gcMisc.ShowMessageBox("Security has been specified for this batch.  This batch of transactions is only accessible by its specified owner.", MsgBoxStyle.Exclamation, "")
							End If
						Else
							bResult = True
						End If
					End If
				Else
					With objDbtr
						.Init()
						.Trans = "Select"
						.Table = "batches"
						.Columns = "batch_owner"
						.Where = "where practice_id = '" & SqlText(sBatchPracID) & _
						 "' and batch_group_nbr = '" & SqlText(sBatchNbr) & _
						 "' and batch_group_date = '" & SqlText(sBatchDate) & "'"
					End With

					With gcMisc
						iRet = .Process(gcODBC.DBLoadArray(objDbtr, vArrayOrMessage, iNumCols, lNumRows))
					End With

					' Here one acceptable sub-batch is enough: the first row owned by the user, or
					' blank, sets True, and Exit Select skips the failure lines below. For
					' example, owners "USER2" and "" with user "USER1" pass on the second row.
					' Zero rows fall through and fail.
					For x = 1 To lNumRows
						If RTrim(vArrayOrMessage(1, x)) = gcMisc.User Or RTrim(vArrayOrMessage(1, x)) = vbNullString Then
							bResult = True
							Exit Select
						End If
					Next
					bResult = False
					gcMisc.ShowMessageBox("Security has been specified for this batch.  This batch of transactions is only accessible by its specified owner.", MsgBoxStyle.Exclamation, "")
				End If
				Exit Select
		End Select

		objDbtr = Nothing
		' Batch types not listed in the Select skip every check and return the initial True.
		Return bResult
	End Function
	''' <summary>
	''' Returns True when the batch holds electronic transactions of type C, V or S or with pay
	''' method H. With bSubBatch set, only the single sub-batch is checked. In that case it also
	''' tells the user the batch cannot be deleted. False means nothing blocking was found, and
	''' False is also returned on any error.
	''' </summary>
	Public Function CRVoidEtranBatch(ByVal sBatchNbr As String, _
	  ByVal sBatchDate As String, _
	   Optional ByVal sBatchPracID As String = Nothing, _
	   Optional ByVal bSubBatch As Boolean = False) As Boolean
		Dim vArrayOrMessage(,) As String = Nothing
		Dim iNumCols As Short
		Dim lNumRows As Integer
		Dim iRet As Short
		Dim sTranDate As String

		CRVoidEtranBatch = False

		On Error GoTo PROC_ERR

		' An omitted practice ID falls back to the current practice.
		If Len(sBatchPracID) <= 0 Then
			sBatchPracID = gcMisc.PracticeID
		End If

		Dim objTrans As New MITAREXTransType

		' The two queries differ only in the Where clause: group number and date for a whole
		' batch, batch number and date for a sub-batch.
		If bSubBatch = False Then
			With objTrans
				.Trans = "SELECT"
				.Columns = "t.trans_id, t.batch_nbr, t.batch_date"
				.Table = "batch_groups bg inner join batches b " &
								 "on bg.batch_group_nbr = b.batch_group_nbr " &
								 "and bg.batch_group_date = b.batch_date " &
								 "inner join transactions t on b.batch_nbr = t.batch_nbr " &
								 "and b.batch_date = t.batch_date " &
								 "inner join etransactions e on t.trans_id = e.trans_id"
				.Where = "WHERE bg.batch_group_nbr = '" & SqlText(sBatchNbr) & _
				 "' and bg.batch_group_date = '" & SqlText(sBatchDate) & _
				 "' and (e.tran_type in ('C','V','S') or e.pay_method = 'H') and t.practice_id = '" & SqlText(sBatchPracID) & "'"
			End With
		Else
			With objTrans
				.Trans = "SELECT"
				.Columns = "t.trans_id, t.batch_nbr, t.batch_date"
				.Table = "batch_groups bg inner join batches b " &
							"on bg.batch_group_nbr = b.batch_group_nbr " &
							"and bg.batch_group_date = b.batch_date " &
							"inner join transactions t on b.batch_nbr = t.batch_nbr " &
							"and b.batch_date = t.batch_date " &
							"inner join etransactions e on t.trans_id = e.trans_id"
				.Where = "WHERE b.batch_nbr = '" & SqlText(sBatchNbr) & _
				 "' and b.batch_date = '" & SqlText(sBatchDate) &
				 "' and (e.tran_type in ('C','V','S') or e.pay_method = 'H') and t.practice_id = '" & SqlText(sBatchPracID) & "'"
			End With
		End If

		With gcMisc
			iRet = .Process(gcODBC.DBLoadArray(objTrans, vArrayOrMessage, iNumCols, lNumRows))
		End With

		' Process returns -1 on success. Any other value is treated as an error and reported
		' through PROC_ERR, leaving the result False.
		If iRet <> -1 Then
			GoTo PROC_ERR
		End If

		If lNumRows > 0 Then
			CRVoidEtranBatch = True
			' Only the first row feeds the message. Its batch_date in YYYYMMDD is rearranged to
			' MM/DD/YYYY with zero-based Substring calls, so the value needs at least 8
			' characters.
			sTranDate = Trim(vArrayOrMessage(3, 1))
			sTranDate = sTranDate.Substring(4, 2) _
										& "/" & sTranDate.Substring(6, 2) _
										& "/" & sTranDate.Substring(0, 4)
			If Not bSubBatch Then
				gcMisc.ShowMessageBox("Batch " & vArrayOrMessage(2, 1) & " dated " & sTranDate & " contains sale/void/credit and/or ACH transactions and cannot be deleted", MsgBoxStyle.Exclamation, "")
			Else
				gcMisc.ShowMessageBox("Sub Batch " & vArrayOrMessage(2, 1) & " contains sale/void/credit and/or ACH transactions and cannot be deleted", MsgBoxStyle.Exclamation, "")
			End If
		End If

		Exit Function

PROC_ERR:
		gcMisc.MMErrorMsg(Err, CStr(TypeName(Me)), "CRVoidEtranBatch")
		Exit Function
	End Function

	'**
	'* check charge balance
	'**
	Public Function CheckChargeBalance(ByVal sChargeId As String) As Boolean
		Return BizCheckChargeBalance(sChargeId)
	End Function

	'******************************************************************************
	Public Function UpdateEncounterInvoiceStatus(ByVal sID As String, _
	 ByVal sType As String, ByVal sAction As String, _
	 Optional ByVal vChargeID As Object = Nothing, _
	 Optional ByVal vTransCurrentStatus As Object = Nothing, _
	 Optional ByVal bNewCharge As Boolean = False,
	 Optional ByVal gcSigEvents As MITAREXSigEvents = Nothing) As Boolean
		' The parameter named gcSigEvents shadows the module global, so the module is named
		' explicitly. The passed collection is installed only while the global is still Nothing;
		' an existing global is kept and the argument is ignored.
		If modBusinessModel.gcSigEvents Is Nothing Then

			modBusinessModel.gcSigEvents = gcSigEvents

		End If

		' The sig-events argument is not passed on; it only matters through the global installed
		' above.
		Return BizUpdateEncounterInvoiceStatus(sID, sType, sAction, vChargeID, vTransCurrentStatus, bNewCharge)
	End Function
	'**********************************************************************************
	'Check to see if an Invoice has transactions or charges.
	'Returns 1, if it has charges
	'Returns 2, if it has no charges but has transactions
	'Returns 0, if it has no charges or  transactions
	'Intent is to void the Encounter if either no charges or no transactions exist and
	'to decide on delete based on if a transaction exists or not.
	'**********************************************************************************
	Public Function CheckEncounterInvoiceCharges(ByVal sID As String, _
		ByVal sType As String) As Short

		Return BizCheckEncounterInvoiceCharges(sID, sType)

	End Function

	Public Sub AutoAdjCreateBatch(ByVal sBatchNumber As String, ByRef sBatchesSQL As String, ByRef sBatchGroupsSQL As String, ByVal sBatchDesc As String)
		' Forwarded unchanged. sBatchesSQL and sBatchGroupsSQL return the statements built by
		' BizAutoAdjCreateBatch, the same routine WriteoffBalance uses.
		BizAutoAdjCreateBatch(sBatchNumber, sBatchesSQL, sBatchGroupsSQL, sBatchDesc)
	End Sub
	'********************************************************************
	'* Function: AutoAdjGetBatchItemNbr
	'* Arguments:
	'* - batch number
	'* - era indicator
	'* - practice ID
	'* Returns:
	'*  - returns item number
	'* Description: gets batch item number
	'********************************************************************

	Public Function AutoAdjGetBatchItemNbr(ByVal sBatchNbr As String, Optional ByVal bERATrans As Boolean = False, Optional ByVal sPracticeID As String = "") As String
		' The practice ID counts only for ERA transactions. Otherwise "" is passed in its place,
		' whatever the caller gave.
		If bERATrans Then
			Return BizAutoAdjGetBatchItemNbr(sBatchNbr, bERATrans, sPracticeID)
		Else
			Return BizAutoAdjGetBatchItemNbr(sBatchNbr, False, "")
		End If
	End Function

	Public Function GetPatientDefaultTransCode(ByVal eTransactionType As TransactionTypeConstants, _
	 ByVal eTransactionSourceType As TransactionSourceTypeConstants) As String
		' The default trans code lookups forward every argument unchanged to their Biz* routines.
		Return BizGetPatientDefaultTransCode(eTransactionType, eTransactionSourceType)
	End Function
	Public Function GetThirdPartyDefaultTransCode(ByVal sPayerID As String,
	  ByVal eTransactionType As TransactionTypeConstants,
	 ByVal bProcessAsAlternatePayer As Boolean,
	 ByVal bUseBadDebtEncCd As Boolean) As String
		Return BizGetThirdPartyDefaultTransCode(sPayerID, eTransactionType, bProcessAsAlternatePayer, bUseBadDebtEncCd)
	End Function
	'********************************************************************

	Public Function GetPatientDefaultETransCode(ByVal eTransactionType As TransactionTypeConstants, _
	 ByVal eTransactionSourceType As TransactionSourceTypeConstants, _
	 ByVal ePayMethods As PayMethods, _
	 ByVal eETVendors As ETVendors) As String
		Return BizGetPatientDefaultETransCode(eTransactionType, eTransactionSourceType, ePayMethods, eETVendors)
	End Function
	'********************************************************************
	'* Procedure : TransactionManagedCare
	'* Arguments : [Transaction]
	'*
	'* Purpose   : Process a secondary payment belonging to the same parent as
	'*						 a managed care template, if processing friend.
	'*
	'*						 This assumes that the transaction and the template are
	'*						 connected, and their respective payers are COB 1.
	'*
	'*						 The idea is that instead of creating two payments in the
	'*						 new framework to represent one payment from the EPM side,
	'*						 now we will try and process the secondary pay at the same
	'*						 time.
	'********************************************************************
	Public Sub TransactionManagedCare(ByVal objTransaction As MITAREXTransaction)

		Dim objCharge As MITAREXCharge
		Dim objCalcDetail As MITAREXTransDetail
		Dim objFriendDetail As MITAREXTransDetail
		Dim objPayTrans As MITAREXTransaction
		Dim objAdjTrans As MITAREXTransaction

		Dim sCalcAdjAmount As String
		Dim sMessage As String
		Dim sCalcPaidAmount As String

		Dim cCalcAdjAmount As Decimal
		Dim cCalcPaidAmount As Decimal

		Dim objTemplate As MITAREXManagedCare

		Dim bAdjCodeSet As Boolean

		Dim cPayTotAllowed As Decimal
		Dim cPayTotPaidAmt As Decimal
		Dim cAdjTotPaidAmt As Decimal

		Dim iRet As Short
		Dim bUpdate As Boolean

		' All failures land in PROC_ERR. In silent mode it re-raises them as error 30003 to the
		' caller; otherwise it shows them through MMErrorMsg and appends them to gsErrorMessage.
		On Error GoTo PROC_ERR

		'COB1 ONLY for now

		objTemplate = New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)


		' The template is created before these checks. A Nothing transaction, or one without an
		' associated adjustment transaction, exits at once, since both halves of the pair are
		' needed.
		If objTransaction Is Nothing Then
			GoTo PROC_EXIT
		End If

		If objTransaction.AssociatedTransaction Is Nothing Then
			GoTo PROC_EXIT
		End If

		' On Error GoTo PROC_ERR is active, so in silent mode the Err.Raise calls here jump to
		' PROC_ERR, which re-raises as 30003. The gsErrorMessage line after them then runs only
		' when not silent.
		If (objTransaction.Payer Is Nothing Or objTransaction.PayerID = vbNullString) Then
			sMessage = "Internal error: Missing Payer (modTransactionMisc.TransactionManagedCare)." & vbCrLf _
			 & gcMisc.ErrorContactMsg

			If gcMisc.SilentMode Then
				Err.Raise(30109, TypeName(Me) & ".TransactionManagedCare", Err.Description)
			Else
				gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Critical)
			End If
			gsErrorMessage = gsErrorMessage & vbCrLf & sMessage
			GoTo PROC_EXIT
		End If

		' COB is compared as the string "1"; any other value, including blank, stops processing.
		If objTransaction.Payer.COB <> "1" Then
			sMessage = "Trying to process an insurance that is not COB1."
			If gcMisc.SilentMode Then
				Err.Raise(30110, TypeName(Me) & ".TransactionManagedCare")
			Else
				gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Exclamation)
			End If
			gsErrorMessage = gsErrorMessage & vbCrLf & sMessage
			GoTo PROC_EXIT
		End If

		'Suppress alerts 
		With objTemplate
			' Alerts raised during the calculations are held back and shown together by ShowAlerts
			' after the loop. An early exit or an error never reaches ShowAlerts.
			.ContractEditModule = ContractEditModuleConstants.mmContractEditModPayEntry
			.SuppressAlerts = True
		End With

		'Loop thru the details on this transaction, 

		bUpdate = False

		' A detail qualifies only if it asks for managed care, has a parent charge that is not a
		' link, and that charge is billed or rebilled. It must also have no third-party payment
		' from this payer yet.
		For Each objCalcDetail In objTransaction.Details

			'Does my parent object have a template associated
			If (objCalcDetail.ProcessManagedCare) Then

				If Not objCalcDetail.ParentCharge Is Nothing Then

					' Only process if detail is not a link
					If Len(objCalcDetail.ParentCharge.LinkID) = 0 Then

						If (objCalcDetail.ParentCharge.Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusBilled) Or (objCalcDetail.ParentCharge.Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusRebilled) Then


							If Not ThirdPartyPaymentExist(objTransaction.Payer, objCalcDetail) Then

								'Dont consider this charge during COB1 as it has already been processed

								objTransaction.ProcessedManagedCare = False

								' Both processed flags are cleared before each calculation and set
								' again only on success. After the loop they therefore reflect the
								' last qualifying detail, while bUpdate records whether any detail
								' succeeded.
								objTransaction.AssociatedTransaction.ProcessedManagedCare = False

								'Lets calculate the 2nd pay

								iRet = objTemplate.CalculateDetail(gcMisc.PracticeID, objCalcDetail.ParentCharge, objTransaction.PayerID)

								' CalculateDetail returns -1 on success. On any other result this
								' detail keeps its amounts and the loop moves on.
								If iRet = -1 Then

									With objTransaction
										' A successful calculation forces the pair into shape.
										' This transaction becomes a third-party payment and its
										' associated transaction a third-party adjustment.
										If .PayerType <> TransactionPayerTypeConstants.mmTransPayerTypeThirdParty Then
											.PayerType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty
										End If

										If .TransactionType <> TransactionTypeConstants.mmTransTypePayment Then
											.TransactionType = TransactionTypeConstants.mmTransTypePayment
										End If

										If .AssociatedTransaction.PayerType <> TransactionPayerTypeConstants.mmTransPayerTypeThirdParty Then
											.AssociatedTransaction.PayerType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty
										End If

										If .AssociatedTransaction.TransactionType <> TransactionTypeConstants.mmTransTypeAdjustment Then
											.AssociatedTransaction.TransactionType = TransactionTypeConstants.mmTransTypeAdjustment
										End If
									End With

									objTransaction.ProcessedManagedCare = True

									objTransaction.AssociatedTransaction.ProcessedManagedCare = True

									bUpdate = True

									'suck in the allowed amounts
									objCalcDetail.LoadingFromDB = True
									' LoadingFromDB is set True just before this assignment and
									' cleared at the end of the detail. The friend detail gets the
									' same bracket around its own assignments.
									objCalcDetail.AllowedAmount = objTemplate.AllowedAmount

									' The allowed amounts are summed into the ApprovedAmount later
									' set on both transactions.
									cPayTotAllowed = cPayTotAllowed + objCalcDetail.AllowedAmount

									objCalcDetail.AllowedPercent = objTemplate.AllowedPercent

									' sCalcAdjAmount receives the template's PaidAmount, whatever
									' its name suggests. An empty value counts as zero.
									sCalcAdjAmount = objTemplate.PaidAmount

									If sCalcAdjAmount = vbNullString Then
										cCalcAdjAmount = 0
									Else
										cCalcAdjAmount = CDbl(sCalcAdjAmount)
									End If

									'Set Default trans code for transaction
									BizSetDefaultTransCode(objTransaction)

									' The sign comes from the transaction. For example, PaidAmount
									' "40" and "60" on two details with SignType -1 give detail
									' amounts -40 and -60, and cPayTotPaidAmt -100.
									cCalcAdjAmount = cCalcAdjAmount * objTransaction.SignType 'Get Sign of Transaction and apply it to Payment and Adjustment 

									cPayTotPaidAmt = cPayTotPaidAmt + cCalcAdjAmount

									objCalcDetail.DBAmount = cCalcAdjAmount

									' Status is set only after DBAmount. The friend detail copies
									' the resulting status further down.
									BizSetTransDetailStatus(objCalcDetail, True)

									'Set the adjustment amount

									sCalcPaidAmount = objTemplate.AdjustedAmount

									' sCalcPaidAmount holds the template's AdjustedAmount; an
									' empty value counts as zero.
									If sCalcPaidAmount = vbNullString Then
										cCalcPaidAmount = 0
									Else
										cCalcPaidAmount = CDbl(sCalcPaidAmount)
									End If

									'Now update the adjustment trans detail generated by the EPM framework with 
									'the right figures

									objFriendDetail = objTransaction.AssociatedTransaction.Details.Item(objTransaction.AssociatedTransaction.ID & "," & objCalcDetail.ChargeID)

									' The adjustment detail is keyed by the associated transaction
									' ID, a comma and the charge ID. If the lookup returns
									' Nothing, the adjustment side of this charge is skipped.
									If Not (objFriendDetail Is Nothing) Then

										objFriendDetail.LoadingFromDB = True

										' Only a nonzero adjustment changes the friend amount and
										' the adjustment total. The adjustment transaction's
										' default trans code is set once, at the first such
										' amount. Allowed amount and status are copied even for a
										' zero adjustment.
										If cCalcPaidAmount <> 0 Then
											If (bAdjCodeSet = False) Then
												bAdjCodeSet = True
												BizSetDefaultTransCode(objTransaction.AssociatedTransaction)
											End If
											cCalcPaidAmount = cCalcPaidAmount * objTransaction.AssociatedTransaction.SignType
											objFriendDetail.DBAmount = cCalcPaidAmount
											cAdjTotPaidAmt = cAdjTotPaidAmt + cCalcPaidAmount
										End If
										With objFriendDetail
											.AllowedAmount = objCalcDetail.AllowedAmount
											.Status = objCalcDetail.Status
										End With
										objFriendDetail.LoadingFromDB = False

									End If
									objCalcDetail.LoadingFromDB = False

								End If


							End If


						End If

					End If

				End If

			End If

		Next

		objCalcDetail = Nothing


		' Totals are written only if some detail succeeded. ApprovedAmount is always set then. The
		' payment DBAmount is set only for a nonzero total, and the adjustment totals only when
		' the adjustment sum is nonzero.
		If bUpdate Then
			objTransaction.ApprovedAmount = cPayTotAllowed
			If cPayTotPaidAmt <> 0 Then objTransaction.DBAmount = cPayTotPaidAmt

			If cAdjTotPaidAmt <> 0 Then
				With objTransaction.AssociatedTransaction
					.ApprovedAmount = cPayTotAllowed
					.DBAmount = cAdjTotPaidAmt
				End With
			End If
			' A single change notification with Nothing as its argument follows once all totals
			' are set.
			objTransaction.RaiseDetailChange(Nothing)
		End If

		objTemplate.SuppressAlerts = False
		objTemplate.ShowAlerts()

PROC_EXIT:
		objTemplate = Nothing
		objCalcDetail = Nothing
		objFriendDetail = Nothing
		Exit Sub

PROC_ERR:
		If gcMisc.SilentMode Then
			Err.Raise(30003, TypeName(Me) & ".TransactionManagedCare", Err.Description)
		Else
			gcMisc.MMErrorMsg(Err, TypeName(Me), "TransactionManagedCare")
		End If

		gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".TransactionManagedCare"
		GoTo PROC_EXIT
	End Sub

	'********************************************************************
	'Change SetDefaultTransCode and make rabbit friendly
	'Variables passed into function are contained in trans object before
	'call is made
	'********************************************************************
	Public Sub SetDefaultTransCode(ByVal objTransaction As MITAREXTransaction)

		' TransactionManagedCare calls the same Biz routine directly, both for the payment and,
		' once, for its adjustment.
		BizSetDefaultTransCode(objTransaction)

	End Sub
	Public Sub SetDefaultETransCode(ByVal objTransaction As MITAREXTransaction)

		BizSetDefaultETransCode(objTransaction)

	End Sub
	'**
	'* get invoice (patient) balance
	'*
	'**
	Public Function SQLEncounterInvoiceBal( _
	 ByVal sSourceID As String, _
	 ByVal sSourceType As String _
	 ) As Double
		Return BizSQLEncounterInvoiceBal(sSourceID, sSourceType)
	End Function
	''' <summary>
	''' Builds the SQL for an automatic write-off of dAdjAmt on a charge and returns it as a 1-based
	''' MITAREXTransTSType array, optionally running it. The order is batches and batch_groups, then
	''' transactions and trans_detail. The batch statements are built only while bBatchCreated is
	''' False. With bProcess False nothing runs, and the caller executes the returned statements
	''' itself.
	''' </summary>
	Public Function WriteoffBalance(ByVal dAdjAmt As Double, _
	 ByVal sSourceID As String, _
	 ByVal sSourceType As String, _
	 ByVal sPersonID As String, _
	 ByVal sChargeId As String, _
	 ByVal sPayerID As String,
	 ByVal sPersonPayerID As String, _
	 ByVal sInsuredPersonID As String, _
	 ByVal sBatchNbr As String, _
	 ByVal sBatchDesc As String, _
	 Optional ByVal bProcess As Boolean = True, _
	 Optional ByRef bBatchCreated As Boolean = False, _
	 Optional ByVal ProcessOverrideDate As String = "") As MITAREXTransTSType()
		Dim aDba() As MITAREXTransTSType
		Dim iTranCnt As Integer
		Dim iRet As Short
		Dim sAdjCode As String
		Dim sBatchSQL As String
		Dim sBatchGrpSQL As String
		Dim sTransSQL As String
		Dim sTransDtlSQL As String
		Dim sSQL As String

		On Error GoTo PROC_ERR

		' Code precedence: TransAdjCode first, then the patient auto-adjust preference when the
		' trimmed payer is SELF, otherwise the insurance preference.
		If msTransAdjCode <> vbNullString Then
			sAdjCode = Trim(msTransAdjCode)
		ElseIf Trim(sPayerID) = "SELF" Then
			sAdjCode = gcODBC.GetPracticePref(PreferenceKeyID.mmPrefAutoAdjustCodePat, False)
		Else
			sAdjCode = gcODBC.GetPracticePref(PreferenceKeyID.mmPrefAutoAdjustCodeIns, False)
		End If

		' With no adjustment code nothing is built; the function returns Nothing and bBatchCreated
		' keeps its value.
		If Len(sAdjCode) = 0 Then
			Exit Function
		Else
			sBatchSQL = vbNullString
			sBatchGrpSQL = vbNullString

			' bBatchCreated is ByRef, so repeated calls into one batch build the batch rows only
			' once. It is set True before the SQL is built, so an empty result from
			' BizAutoAdjCreateBatch is not retried on later calls.
			If Not bBatchCreated Then
				bBatchCreated = True
				BizAutoAdjCreateBatch(sBatchNbr, sBatchSQL, sBatchGrpSQL, sBatchDesc)

				' Both batch statements are needed; if either is empty neither is queued. Each
				' ReDim Preserve grows the array by one and leaves index 0 unused.
				If Len(sBatchSQL) > 0 And Len(sBatchGrpSQL) > 0 Then
					iTranCnt = iTranCnt + 1
					ReDim Preserve aDba(iTranCnt)
					aDba(iTranCnt) = New MITAREXTransTSType
					aDba(iTranCnt).Sql = sBatchSQL
					iTranCnt = iTranCnt + 1
					ReDim Preserve aDba(iTranCnt)
					aDba(iTranCnt) = New MITAREXTransTSType
					aDba(iTranCnt).Sql = sBatchGrpSQL
				End If
			End If

			sTransSQL = vbNullString
			sTransDtlSQL = vbNullString

			' A non-blank ProcessOverrideDate becomes the closing date; otherwise the practice
			' closing date in default form is used. The billed amount, allowed amount and
			' override-closing-date arguments are passed as Nothing.
			If Not String.IsNullOrWhiteSpace(ProcessOverrideDate) Then
				BizAutoAdjCreateSQL(sTransSQL, _
						sTransDtlSQL,
						CStr(dAdjAmt),
						sSourceID,
						sSourceType,
						sPersonID,
						sChargeId,
						sPayerID,
						sInsuredPersonID,
						sAdjCode,
						Nothing,
						Nothing,
						ProcessOverrideDate, Nothing,
						sPersonPayerID,
						sBatchNbr,
						sBatchDesc)
			Else
				BizAutoAdjCreateSQL(sTransSQL, _
						sTransDtlSQL,
						CStr(dAdjAmt),
						sSourceID,
						sSourceType,
						sPersonID,
						sChargeId,
						sPayerID,
						sInsuredPersonID,
						sAdjCode,
						Nothing,
						Nothing,
						MMGetPracClosingDate(Nothing), Nothing,
						sPersonPayerID,
						sBatchNbr,
						sBatchDesc)
			End If

			' For example, a first call with bBatchCreated False yields four entries, and later
			' calls with it True yield two. The statements run only when both transaction
			' statements exist and bProcess is True.
			If Len(sTransSQL) > 0 And Len(sTransDtlSQL) > 0 Then

				iTranCnt = iTranCnt + 1
				ReDim Preserve aDba(iTranCnt)
				aDba(iTranCnt) = New MITAREXTransTSType
				aDba(iTranCnt).Sql = sTransSQL
				iTranCnt = iTranCnt + 1
				ReDim Preserve aDba(iTranCnt)
				aDba(iTranCnt) = New MITAREXTransTSType
				aDba(iTranCnt).Sql = sTransDtlSQL
				If bProcess Then
					With gcMisc
						iRet = .Process(gcODBC.DBExecManyTS(aDba))
					End With
				End If
			End If
		End If

PROC_EXIT:
		' After an error, whatever was queued so far is still returned.
		Return aDba

PROC_ERR:
		gcMisc.MMErrorMsg(Err, CStr(TypeName(Me)), "WriteoffBalance")
		gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & CStr(TypeName(Me)) & ".WriteoffBalance"
		GoTo PROC_EXIT
	End Function
	Public Function NoAutoAdjExists(ByVal sPracticeID As String, ByVal sChargeId As String) As Boolean
		Return BizNoAutoAdjExists(sPracticeID, sChargeId)
	End Function
	Public Sub LoadTranCodeCache()
		BizLoadTranCodeCache()
	End Sub
	Public Sub GetTranCodeCache(ByRef asSQLData(,) As String, ByVal enumTranType As TransactionTypeConstants, ByVal enumCodeType As TransactionPayerTypeConstants)
		' asSQLData is ByRef, so the caller's array is the one BizGetTranCodeCache fills.
		' NoAutoAdjExists and the other cache methods around it simply forward.
		BizGetTranCodeCache(asSQLData, enumTranType, enumCodeType)
	End Sub
	Public Sub ClearTranCodeCache()
		BizClearTranCodeCache()
	End Sub


	'********************************************************************
	'* Function: BatchOpenCheck
	'* Arguments: - batch number
	'*   - batch date
	'*   - practice id
	'* Returns:
	'*  - True/false
	'* Description: checks if batch is open
	'********************************************************************
	Public Function BatchOpenCheck(ByVal sBatchNbr As String, _
	 ByVal sBatchDate As String, _
	 ByVal sPracID As String) As Boolean

		Dim oDbtr As New MITAREXTransType
		Dim vArrayOrMessage(,) As String
		Dim nNumCols As Short
		Dim lNumRows As Integer
		Dim iRet As Short

		Try
			BatchOpenCheck = False

			' Calling .Length on Nothing throws, and the Catch below reports it, so a Nothing
			' argument returns False. An empty batch number returns False without any query.
			If sBatchNbr.Length = 0 Then
				Exit Function
			End If

			If sBatchDate.Length = 0 Then
				' A missing date defaults to the database's current date as YYYYMMDD, and a
				' missing practice to the current practice.
				sBatchDate = gcODBC.DBGetDateTime("YYYYMMDD")
			End If

			If sPracID.Length = 0 Then
				sPracID = gcMisc.PracticeID
			End If

			vArrayOrMessage = Nothing

			With oDbtr
				.Init()
				.Table = "batches"
				.Columns = "batch_status"
				.Trans = "Select"
				.Where = "where practice_id = '" & SqlText(sPracID) & _
				   "' and batch_date = '" & SqlText(sBatchDate) & _
				   "' and batch_nbr = '" & SqlText(sBatchNbr) & "' "

			End With

			With gcMisc
				iRet = .Process(gcODBC.DBLoadArray(oDbtr, vArrayOrMessage, nNumCols, lNumRows))
			End With

			' Several matching rows give False, and no row gives True because a deleted batch row
			' may be gone. With one row the result is True only when batch_status is empty. "03"
			' and "04" are closed, and any other status, such as "01", "02" or "05", also gives
			' False.
			Select Case lNumRows

				Case Is > 1
					' do nothing - multiple matches do not quality the batch as open
				Case 0
					'the batch may have been deleted in which case it is not there.
					BatchOpenCheck = True
				Case Else
					If vArrayOrMessage(1, 1) = BatchPosted Or vArrayOrMessage(1, 1) = BatchDeleted Then
						BatchOpenCheck = False
					ElseIf vArrayOrMessage(1, 1).Length = 0 Then
						BatchOpenCheck = True
					Else
						BatchOpenCheck = False
					End If
			End Select

		Catch ex As Exception

			gcMisc.MMErrorMsg(Err, "TransactionMisc", "BatchOpenCheck")

		Finally

			vArrayOrMessage = Nothing
			oDbtr = Nothing

		End Try

	End Function

	'***************************************************************************
	Public Sub CoPayCreateBatchSQL(ByRef sBatchesSQL As String, _
			ByRef sBatchGroupsSQL As String, _
			ByVal sBatchNbr As String, _
			ByVal sBatchDesc As String, _
			ByVal sCoPay As String, _
			ByVal sChargeAmt As String, _
			Optional ByVal bIsAdj As Boolean = False)

		Dim aDba() As Object
		Dim asRecords(,) As String
		Dim sSQL As String
		Dim objDbtr As MITAREXTransType
		Dim iNumCols As Short
		Dim lNumRows As Integer
		Dim iRet As Short
		Dim catCoPayDate As String

		' Errors go to PROC_ERR, which logs through MMErrorMsg and returns with whatever outputs
		' were already set.
		On Error GoTo PROC_ERR

		catCoPayDate = String.Empty

		asRecords = Nothing
		aDba = Nothing
		objDbtr = New MITAREXTransType

		With objDbtr
			.Init()
			.Trans = "SELECT"
			' SQL Server CONVERT style 112 returns the server's current date as YYYYMMDD text. The
			' batch date thus comes from the database clock.
			.Columns = "CONVERT(varchar(8), getdate(), 112)"
		End With

		With gcMisc
			iRet = .Process(gcODBC.DBLoadArray(objDbtr, asRecords, iNumCols, lNumRows))
		End With

		' Only one row is expected; the array is reset before it is reused in the next query.
		catCoPayDate = asRecords(1, 1)

		asRecords = Nothing

		With objDbtr
			.Init()
			.Trans = "Select"
			.Table = "batches"
			.Columns = "batch_nbr"
			.Where = "where practice_id = '" & gcMisc.PracticeID & _
			 "' and batch_date = '" & SqlText(catCoPayDate) & _
			 "' and batch_nbr = '" & SqlText(sBatchNbr) & "'"
		End With

		With gcMisc
			iRet = .Process(gcODBC.DBLoadArray(objDbtr, asRecords, iNumCols, lNumRows))
		End With

		' sBatchesSQL is reset before the branch but sBatchGroupsSQL is not. In the multiple-batch
		' case the latter keeps the caller's incoming value.
		sBatchesSQL = Nothing

		Select Case lNumRows

			' Two or more same-day batches with this number are reported and no SQL is produced.
			' In silent mode the raise lands in PROC_ERR and is logged there.
			Case Is > 1 ' multiple CoPay batches found

				If gcMisc.SilentMode Then
					Err.Raise("3001", "MMCTransMisc.CoPayCreateBatchSQL", "Multiple CoPay batches found for same day.")
				Else
					gcMisc.ShowMessageBox("Multiple CoPay batches found for same day.", MsgBoxStyle.Exclamation)
				End If

			' An existing batch gets running-total updates returned as text, not run here. For
			' example, sCoPay "15" and sChargeAmt "100" on a payment give paid_amt = paid_amt +
			' 15, billed_amt = billed_amt + 100. An adjustment adds to adj_amt instead.
			Case 1 'update running batch total

				ReDim aDba(1)
				With objDbtr
					.Init()
					If bIsAdj Then
						' CDec throws on a non-numeric amount, which sends control to PROC_ERR
						' with no SQL returned.
						.Trans = "UPDATE batches SET adj_amt = adj_amt + " & CDec(sCoPay) & _
						 ", billed_amt = billed_amt + " & CDec(sChargeAmt) & " WHERE batch_nbr = '" & SqlText(sBatchNbr) & _
						 "' AND batch_date = '" & catCoPayDate & _
						 "' AND practice_id = '" & gcMisc.PracticeID & "'"
					Else
						.Trans = "UPDATE batches SET paid_amt = paid_amt + " & CDec(sCoPay) & _
						 ", billed_amt = billed_amt + " & CDec(sChargeAmt) & " WHERE batch_nbr = '" & SqlText(sBatchNbr) & _
						 "' AND batch_date = '" & catCoPayDate & _
						 "' AND practice_id = '" & gcMisc.PracticeID & "'"
					End If
				End With
				sBatchesSQL = objDbtr.Trans

				With objDbtr
					.Init()
					If bIsAdj Then
						' For batch_groups, an adjustment only adds to batch_group_adj_amt, while
						' a payment also raises batch_items_cnt by one.
						.Trans = "UPDATE batch_groups SET batch_group_adj_amt = batch_group_adj_amt + " & CDec(sCoPay) & " WHERE batch_group_nbr = '" & SqlText(sBatchNbr) & _
						 "' AND batch_group_date = '" & catCoPayDate & _
						 "' AND practice_id = '" & gcMisc.PracticeID & "'"
					Else
						.Trans = "UPDATE batch_groups SET batch_items_cnt = batch_items_cnt + 1, batch_group_paid_amt = batch_group_paid_amt + " & CDec(sCoPay) & " WHERE batch_group_nbr = '" & SqlText(sBatchNbr) & _
						 "' AND batch_group_date = '" & catCoPayDate & _
						 "' AND practice_id = '" & gcMisc.PracticeID & "'"
					End If

				End With
				sBatchGroupsSQL = objDbtr.Trans

			' No batch exists for today, so inserts are built for a new batch and its batch group.
			' Vars positions follow the VarColumns order: Vars(9) is paid_amt and Vars(21) is
			' adj_amt, so the copay lands in exactly one of them depending on bIsAdj.
			Case Else

				With objDbtr
					.Init()
					.Trans = "insert"
					.Table = "batches"
					.VarColumns = "practice_id, batch_nbr, batch_date, description, posted_by, posted_date, " &
										"billed_amt, approved_amt, paid_amt, def_tracking_desc_40, def_tran_date, " &
										"batch_type, deleted_by, delete_date, delete_ind, batch_group_date, " &
										"batch_group_nbr, batch_owner, batch_closing_date, batch_status, " &
										"adj_amt"
					.Vars(1) = gcMisc.PracticeID
					.Vars(2) = sBatchNbr
					.Vars(3) = catCoPayDate
					.Vars(4) = sBatchDesc
					.Vars(5) = vbNullString
					.Vars(6) = vbNullString
					.Vars(7) = sChargeAmt
					.VarFormat(7) = TransTypeFormat.mmTTMON
					.Vars(8) = "0"
					.VarFormat(8) = TransTypeFormat.mmTTMON
					If bIsAdj Then
						.Vars(9) = "0"
					Else
						.Vars(9) = sCoPay
					End If
					.VarFormat(9) = TransTypeFormat.mmTTMON
					' The tracking description depends on the batch number. AUCR and TRAH get
					' fixed texts, IFCO gets Patient Co-Payment, and every other number gets
					' Interface Unapplied Payment.
					If sBatchNbr = "AUCR" Then
						.Vars(10) = "Auto Apply Unapp Enc CR"
					ElseIf sBatchNbr = "TRAH" Then
						.Vars(10) = "Trans Approval Hold Batch"
					Else
						.Vars(10) = IIf(sBatchNbr = "IFCO", "Patient Co-Payment", "Interface Unapplied Payment")
					End If
					.Vars(11) = catCoPayDate
					.Vars(12) = vbNullString
					.Vars(13) = vbNullString
					.Vars(14) = vbNullString
					.Vars(15) = "N"
					.Vars(16) = catCoPayDate
					.Vars(17) = sBatchNbr
					.Vars(18) = vbNullString
					' AUCR and TRAH batches also get a different VarFormat on batch_owner,
					' posted_by and posted_date.
					If sBatchNbr = "AUCR" Or sBatchNbr = "TRAH" Then
						.VarFormat(18) = TransTypeFormat.mmTTDATE
						.VarFormat(5) = TransTypeFormat.mmTTDATE
						.VarFormat(6) = TransTypeFormat.mmTTDATE
					End If
					.Vars(19) = MMGetPracClosingDate
					' TRAH batches start with status "05", the BatchOnHold code; every other batch
					' gets an empty status.
					If sBatchNbr = "TRAH" Then .Vars(20) = "05" Else .Vars(20) = vbNullString
					.VarFormat(20) = TransTypeFormat.mmTTDATE
					If bIsAdj Then
						.Vars(21) = sCoPay
					Else
						.Vars(21) = "0"
					End If
					' After DBTransSingle the generated statement is read back from objDbtr.Sql
					' and handed to the caller.
					.GenSQL = -1
					.Signature = SignatureFormat.ctSIGNOUTPUT
				End With
				ReDim aDba(1)
				With gcMisc
					iRet = .Process(gcODBC.DBTransSingle(aDba, objDbtr))
				End With
				sBatchesSQL = objDbtr.Sql

				With objDbtr
					.Init()
					.Trans = "insert"
					.Table = "batch_groups"
					.VarColumns = "practice_id, batch_group_date, batch_group_nbr, " &
										"batch_cnt, batch_items_cnt, batch_group_paid_amt, posted_date, " &
										"posted_by, description, def_tracking_desc_40, " &
										"def_tran_date, deleted_by, delete_date, delete_ind, " &
										"batch_closing_date, batch_status, bbp_post_ind, batch_group_adj_amt "
					.Vars(1) = gcMisc.PracticeID
					.Vars(2) = catCoPayDate
					.Vars(3) = sBatchNbr
					' A new group starts with one batch and one item. Its paid or adjustment
					' amount mirrors the batch insert.
					.Vars(4) = "1"
					.VarFormat(4) = TransTypeFormat.mmTTTIME
					.Vars(5) = "1"
					.VarFormat(5) = TransTypeFormat.mmTTTIME
					If bIsAdj Then
						.Vars(6) = "0"
					Else
						.Vars(6) = sCoPay
					End If
					.VarFormat(6) = TransTypeFormat.mmTTMON
					.Vars(7) = vbNullString
					.Vars(8) = vbNullString
					.Vars(9) = sBatchDesc
					If sBatchNbr = "AUCR" Then
						.Vars(10) = "Auto Apply Unapp Enc CR"
					ElseIf sBatchNbr = "TRAH" Then
						.Vars(10) = "Trans Approval Hold Batch"
					Else
						.Vars(10) = IIf(sBatchNbr = "IFCO", "Patient Co-Payment", "Interface Unapplied Payment")
					End If
					.Vars(11) = catCoPayDate
					.Vars(12) = vbNullString
					.Vars(13) = vbNullString
					.Vars(14) = "N"
					.Vars(15) = MMGetPracClosingDate
					If sBatchNbr = "TRAH" Then .Vars(16) = "05" Else .Vars(16) = vbNullString
					.VarFormat(16) = TransTypeFormat.mmTTDATE
					' bbp_post_ind is "Y" only for APPR batches.
					If sBatchNbr = "APPR" Then .Vars(17) = "Y" Else .Vars(17) = "N"
					If bIsAdj Then
						.Vars(18) = sCoPay
					Else
						.Vars(18) = "0"
					End If
					.GenSQL = -1
					.Signature = SignatureFormat.ctSIGNOUTPUT
				End With
				With gcMisc
					iRet = .Process(gcODBC.DBTransSingle(aDba, objDbtr))
				End With
				sBatchGroupsSQL = objDbtr.Sql
		End Select

PROC_EXIT:

		objDbtr = Nothing
		If aDba IsNot Nothing Then
			Array.Clear(aDba, 0, aDba.Length)
		End If

		Exit Sub

PROC_ERR:

		gcMisc.MMErrorMsg(Err, "modTransactionTemp", "CoPayCreateBatchSQL")
		GoTo PROC_EXIT

	End Sub
	''' <summary>
	''' Builds insert statements for a co-payment credit transaction and its single trans_detail
	''' row, returned through sTransactionSQL and sTransDetailSQL. Each required argument is checked
	''' first, and the insured person is required only for payers other than SELF.
	''' </summary>
	Public Sub CoPayCreateTransSQL(ByRef sTransactionSQL As String, _
	  ByRef sTransDetailSQL As String, _
	  ByVal sCoPayAmt As String, _
	  ByVal sEncounterID As String, _
	  ByVal sSourceType As String, _
	  ByVal sPersonID As String, _
	  ByVal sChargeId As String, _
	  ByVal sPayerID As String, _
	  ByVal sInsuredPersonID As String, _
	  ByVal sTranCodeID As String, _
	  ByVal sBilledAmt As String, _
	  ByVal sClosingDate As String, _
	  ByVal sBatchNbr As String, _
	  ByVal sBatchDesc As String)

		Dim sAutoAdjID As String
		Dim sSQL As String
		Dim objDbtr As MITAREXTransType
		Dim iRet As Short
		Dim aDba() As Object
		Dim sDateStr As String
		Dim aBatchDBA(,) As String
		Dim lRows As Integer
		Dim iColumns As Short

		On Error GoTo PROC_ERR

		sTransactionSQL = Nothing
		sTransDetailSQL = Nothing
		objDbtr = New MITAREXTransType
		ReDim aDba(1)

		' In silent mode Err.Raise jumps to PROC_ERR, since On Error is active, so the error is
		' logged by MMErrorMsg rather than reaching the caller. Otherwise a message is shown. Both
		' ways the outputs stay Nothing.
		If Len(sCoPayAmt) = 0 Then
			If gcMisc.SilentMode Then
				Err.Raise("3001", "MMCTransMisc.CoPayCreateTransSQL", "Missing adjustment amount.")
			Else
				gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbNewLine & _
				 "Missing adjustment amount.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If

		If Len(sEncounterID) = 0 Then
			If gcMisc.SilentMode Then
				Err.Raise("3001", "MMCTransMisc.CoPayCreateTransSQL", "Missing source ID.")
			Else
				gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbNewLine & _
				 "Missing source ID.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If

		If Len(sSourceType) = 0 Then
			If gcMisc.SilentMode Then
				Err.Raise("3001", "MMCTransMisc.CoPayCreateTransSQL", "Missing source type.")
			Else
				gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbNewLine & _
				 "Missing source type.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If

		If Len(sChargeId) = 0 Then
			If gcMisc.SilentMode Then
				Err.Raise("3001", "MMCTransMisc.CoPayCreateTransSQL", "Missing charge ID.")
			Else
				gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbNewLine & _
				 "Missing charge ID.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If

		If Len(sPersonID) = 0 Then
			If gcMisc.SilentMode Then
				Err.Raise("3001", "MMCTransMisc.CoPayCreateTransSQL", "Missing PersonID.")
			Else
				gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbNewLine & _
				 "Missing PersonID.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If

		If Len(sPayerID) = 0 Then
			If gcMisc.SilentMode Then
				Err.Raise("3001", "MMCTransMisc.CoPayCreateTransSQL", "Missing payer ID.")
			Else
				gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbNewLine & _
				 "Missing payer ID.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If

		If sPayerID <> "SELF" Then
			If Len(sInsuredPersonID) = 0 Then
				If gcMisc.SilentMode Then
					Err.Raise("3001", "MMCTransMisc.CoPayCreateTransSQL", "Missing insured PersonID.")
				Else
					gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbNewLine & _
					 "Missing insured PersonID.", MsgBoxStyle.Exclamation)
					Exit Sub
				End If
			End If
		End If

		If Len(sTranCodeID) = 0 Then
			If gcMisc.SilentMode Then
				Err.Raise("3001", "MMCTransMisc.CoPayCreateTransSQL", "Missing adjustment code.")
			Else
				gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbNewLine & _
				 "Missing adjustment code.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If

		' sClosingDate is only checked for presence. The closing_date written below comes from
		' MMGetPracClosingDate.
		If Len(sClosingDate) = 0 Then
			If gcMisc.SilentMode Then
				Err.Raise("3001", "MMCTransMisc.CoPayCreateTransSQL", "Missing closing date.")
			Else
				gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbNewLine & _
				 "Missing closing date.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If

		If Len(sBatchNbr) = 0 Then
			If gcMisc.SilentMode Then
				Err.Raise("3001", "MMCTransMisc.CoPayCreateTransSQL", "Missing batch number.")
			Else
				gcMisc.ShowMessageBox("Unable to create auto adjustment." & vbNewLine & _
				 "Missing batch number.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If

		' One new GUID is the trans_id of both the transaction and its detail row, which is what
		' links the two inserts.
		sAutoAdjID = gcODBC.CreateGUID()

		With objDbtr
			.Init()
			.Trans = "SELECT"
			.Columns = "CONVERT(varchar(8), getdate(), 112)"
		End With

		With gcMisc
			iRet = .Process(gcODBC.DBLoadArray(objDbtr, aBatchDBA, iColumns, lRows))
		End With

		' The server date as YYYYMMDD feeds both batch_date and tran_date. CoPayCreateBatchSQL
		' derives its batch date the same way.
		sDateStr = aBatchDBA(1, 1)
		aBatchDBA = Nothing

		With objDbtr
			.Init()
			.Trans = "insert"
			.Table = "transactions"
			.VarColumns = "trans_id, practice_id, source_id, source_type, " &
								" batch_nbr, batch_date, batch_item_nbr, person_id, insured_person_id, " &
								"payer_id, " &
								" tran_date, type, tran_amt, tran_code_id, billed_amt, " &
								" source, post_ind, post_date, tracking_desc_40, transfer_id, transfer_type, " &
								" link_id, closing_date, approved_amt"
			.Vars(1) = sAutoAdjID
			.VarFormat(1) = TransTypeFormat.mmTTDATE
			.Vars(2) = gcMisc.PracticeID
			.Vars(3) = sEncounterID
			.VarFormat(3) = TransTypeFormat.mmTTDATE
			.Vars(4) = sSourceType
			.Vars(5) = sBatchNbr
			.Vars(6) = sDateStr
			' The item number comes from the non-ERA path of AutoAdjGetBatchItemNbr.
			.Vars(7) = AutoAdjGetBatchItemNbr(sBatchNbr)
			.Vars(8) = sPersonID
			.VarFormat(8) = TransTypeFormat.mmTTDATE
			.Vars(9) = sInsuredPersonID
			.VarFormat(9) = TransTypeFormat.mmTTDATE
			' SELF is stored as an empty payer_id.
			.Vars(10) = IIf(sPayerID = "SELF", vbNullString, sPayerID)
			.VarFormat(10) = TransTypeFormat.mmTTDATE
			.Vars(11) = sDateStr
			.Vars(12) = "C"
			' The copay is stored negated, as a credit of type C; for example "15" becomes "-15".
			' A non-numeric amount makes CDbl throw into PROC_ERR.
			.Vars(13) = CStr(-1 * CDbl(sCoPayAmt))
			.VarFormat(13) = TransTypeFormat.mmTTMON
			.Vars(14) = sTranCodeID
			.VarFormat(14) = TransTypeFormat.mmTTDATE
			.Vars(15) = sBilledAmt
			.VarFormat(15) = TransTypeFormat.mmTTMON
			.Vars(16) = "P"
			.Vars(17) = "N"
			.Vars(18) = vbNullString
			.Vars(19) = sBatchDesc
			.Vars(20) = vbNullString
			.VarFormat(20) = TransTypeFormat.mmTTDATE
			.Vars(21) = vbNullString
			.Vars(22) = vbNullString
			.VarFormat(22) = TransTypeFormat.mmTTDATE
			.Vars(23) = MMGetPracClosingDate()
			.Vars(24) = "0"
			.VarFormat(24) = TransTypeFormat.mmTTMON
			.GenSQL = -1
			.Signature = SignatureFormat.ctSIGNOUTPUT
		End With

		With gcMisc
			iRet = .Process(gcODBC.DBTransSingle(aDba, objDbtr))
		End With

		sTransactionSQL = objDbtr.Sql

		'*****
		'Create trans_detail item
		'*****
		With objDbtr
			.Init()
			.Trans = "insert"
			.Table = "trans_detail"
			.VarColumns = "trans_id, charge_id, practice_id, source_id, source_type, " &
								"description, paid_amt, " &
								"reason_codes_display_only, post_ind, rebill_ind, allowed_amt"
			' IFUP batches get an extra system_charge_code column, set to UNAPPPAY in Vars(12).
			' For other batches Vars(12) is never set and the column list ends at allowed_amt.
			If sBatchNbr = "IFUP" Then .VarColumns &= ", system_charge_code "
			.Vars(1) = sAutoAdjID
			.VarFormat(1) = TransTypeFormat.mmTTDATE
			.Vars(2) = sChargeId
			.VarFormat(2) = TransTypeFormat.mmTTDATE
			.Vars(3) = gcMisc.PracticeID
			.Vars(4) = sEncounterID
			.VarFormat(4) = TransTypeFormat.mmTTDATE
			.Vars(5) = sSourceType
			' The detail description uses the same IFCO test as the batch tracking text.
			.Vars(6) = IIf(sBatchNbr = "IFCO", "Patient Co-Payment", "Interface Unapplied Payment")
			.Vars(7) = CStr(-1 * CDbl(sCoPayAmt))
			.VarFormat(7) = TransTypeFormat.mmTTMON
			.Vars(8) = vbNullString
			.Vars(9) = "N"
			.Vars(10) = "N"
			.Vars(11) = "0.00"
			.VarFormat(11) = TransTypeFormat.mmTTMON
			If sBatchNbr = "IFUP" Then .Vars(12) = "UNAPPPAY"
			.GenSQL = -1
			.Signature = SignatureFormat.ctSIGNOUTPUT
		End With

		With gcMisc
			iRet = .Process(gcODBC.DBTransSingle(aDba, objDbtr))
		End With

		sTransDetailSQL = objDbtr.Sql

PROC_EXIT:

		objDbtr = Nothing
		' aDba was sized at the start, so it is never Nothing when it is cleared here.
		Array.Clear(aDba, 0, aDba.Length)

		Exit Sub

PROC_ERR:

		gcMisc.MMErrorMsg(Err, "modTransactionMisc", "CoPayCreateTransSQL")
		GoTo PROC_EXIT

	End Sub
	Public Sub AddTransCharges(ByVal objParent As Object, ByVal objCurrentPayTrans As MITAREXTransaction, ByVal objCurrentAdjTrans As MITAREXTransaction)
		Call AddTransChargesInternal(objParent, objCurrentPayTrans, objCurrentAdjTrans)
	End Sub

	''' <summary>
	''' Returns the encounter's LocationPOS when the charge's Parent is an encounter, otherwise an
	''' empty string. TryCast sends any other parent type, or Nothing, down the empty path.
	''' </summary>
	Private Shared Function GetEncounterLocationPOS(ByVal charge As MITAREXCharge) As String
		Dim locationPOS As String = String.Empty
		Dim encounter = TryCast(charge.Parent, MITAREXEncounter)

		If encounter IsNot Nothing Then
			locationPOS = encounter.LocationPOS
		End If
		Return locationPOS
	End Function

	''' <summary>
	''' The overloads without a description look it up in the ct_place_serv code file. Those without
	''' user-defined prices pass Nothing for all four, which the main routine turns into zero
	''' prices. Every overload supplies the encounter's location POS as the last fallback.
	''' </summary>
	Friend Shared Sub SetPlaceOfService(ByVal charge As MITAREXCharge, ByVal simPlaceOfServiceCode As String, ByVal simFacilityPrice As String, ByVal simNonfacilityPrice As String)
		SetPlaceOfService(charge, Nothing, simPlaceOfServiceCode, gcODBC.DBGetCodeFileDesc("ct_place_serv", simPlaceOfServiceCode, 0), simFacilityPrice, simNonfacilityPrice, GetEncounterLocationPOS(charge), Nothing, Nothing, Nothing, Nothing)
	End Sub

	Friend Shared Sub SetPlaceOfService(ByVal charge As MITAREXCharge, ByVal exception As MITAREXException, ByVal simPlaceOfServiceCode As String, ByVal simFacilityPrice As String, ByVal simNonfacilityPrice As String)
		SetPlaceOfService(charge, exception, simPlaceOfServiceCode, gcODBC.DBGetCodeFileDesc("ct_place_serv", simPlaceOfServiceCode, 0), simFacilityPrice, simNonfacilityPrice, GetEncounterLocationPOS(charge), Nothing, Nothing, Nothing, Nothing)
	End Sub

	Friend Shared Sub SetPlaceOfService(ByVal charge As MITAREXCharge, ByVal simPlaceOfServiceCode As String, ByVal simPlaceOfService As String, ByVal simFacilityPrice As String, ByVal simNonfacilityPrice As String)
		SetPlaceOfService(charge, Nothing, simPlaceOfServiceCode, simPlaceOfService, simFacilityPrice, simNonfacilityPrice, GetEncounterLocationPOS(charge), Nothing, Nothing, Nothing, Nothing)
	End Sub

	Friend Shared Sub SetPlaceOfService(ByVal charge As MITAREXCharge, ByVal exception As MITAREXException, ByVal simPlaceOfServiceCode As String, ByVal simPlaceOfService As String, ByVal simFacilityPrice As String, ByVal simNonfacilityPrice As String)
		SetPlaceOfService(charge, exception, simPlaceOfServiceCode, simPlaceOfService, simFacilityPrice, simNonfacilityPrice, GetEncounterLocationPOS(charge), Nothing, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' Passes the caller's ByRef user-defined non-facility prices through to the main routine.
	''' </summary>
	Friend Shared Sub SetPlaceOfService(charge As MITAREXCharge, exception As MITAREXException,
										simPlaceOfServiceCode As String, simPlaceOfService As String,
										simFacilityPrice As String, simNonfacilityPrice As String,
										simUD1FacilityPrice As String, ByRef simUD1NonFacilityPrice As String,
										simUD2FacilityPrice As String, ByRef simUD2NonFacilityPrice As String)

		Call SetPlaceOfService(charge, exception,
							   simPlaceOfServiceCode, simPlaceOfService, simFacilityPrice,
							   simNonfacilityPrice, GetEncounterLocationPOS(charge),
							   simUD1FacilityPrice, simUD1NonFacilityPrice,
							   simUD2FacilityPrice, simUD2NonFacilityPrice)
	End Sub
	Friend Shared Sub SetPlaceOfService(charge As MITAREXCharge,
										simPlaceOfServiceCode As String, simPlaceOfService As String,
										simFacilityPrice As String, simNonfacilityPrice As String,
										simUD1FacilityPrice As String, ByRef simUD1NonFacilityPrice As String,
										simUD2FacilityPrice As String, ByRef simUD2NonFacilityPrice As String)

		Call SetPlaceOfService(charge, Nothing,
							   simPlaceOfServiceCode, simPlaceOfService, simFacilityPrice,
							   simNonfacilityPrice, GetEncounterLocationPOS(charge),
							   simUD1FacilityPrice, simUD1NonFacilityPrice,
							   simUD2FacilityPrice, simUD2NonFacilityPrice)

	End Sub


	''' <summary>
	''' Place of Service is determined as follows:
	''' 1. Payer/Rendering Provider/Location
	''' 2. Payer/Facility Location
	''' 3. Encounter Location
	''' 
	''' Pricing is determined as follows:
	''' 1. Pricing is determined by Place of service, i.e. if Place of service is Facility, then use facility 
	'''    price from exception or line item.
	''' 2. Use non-facility price from exception or line item if exception is null or fac price is null in exception
	''' </summary>
	''' <param name="charge">the parent charge</param>
	''' <param name="exception">the exception to check for facility and/or non-facility place of service and prices.</param>
	''' <param name="simPlaceOfServiceCode">if exception is nothing, contain the place of service code to match by priority for service pricing.</param>
	''' <param name="simPlaceOfService">if exception is nothing, contain the place of service description to match by priority for service pricing.</param>
	''' <param name="simFacilityPrice">if exception is nothing, contain the facility price to use for Service pricing.</param>
	''' <param name="simNonfacilityPrice">if exception is nothing, contain the non-facility price to use for Service pricing.</param>
	''' <param name="simUD1FacilityPrice">if exception is nothing, contain the User Defined Facility1 price to use for Service pricing.</param>
	''' <param name="simUD1NonFacilityPrice">if exception is nothing, contain the User Defined Non-Facility1 price to use for Service pricing.</param>
	''' <param name="simUD2FacilityPrice">if exception is nothing, contain the User Defined Facility2 price to use for Service pricing.</param>
	''' <param name="simUD2NonFacilityPrice">if exception is nothing, contain the User Defined Non-Facility2 price to use for Service pricing.</param>
	Public Shared Sub SetPlaceOfService(charge As MITAREXCharge, exception As MITAREXException,
										simPlaceOfServiceCode As String, simPlaceOfService As String,
										simFacilityPrice As String, simNonfacilityPrice As String,
										encounterLocationPOS As String,
										simUD1FacilityPrice As String, ByRef simUD1NonFacilityPrice As String,
										simUD2FacilityPrice As String, ByRef simUD2NonFacilityPrice As String)
		' facilityPriceEx marks whether the exception contributed anything at all: a POS, either
		' price, a modifier or a revenue code. It is not limited to facility pricing.
		Dim facilityPriceEx As Boolean
		Dim encounter As MITAREXEncounter

		With charge
			' ExceptionOrigin is cleared on every call and refilled only when an exception
			' contributed.
			.ExceptionOrigin = String.Empty

			If exception IsNot Nothing Then
				facilityPriceEx = False

				' Exception values win: its POS goes straight onto the charge, and its prices
				' replace the local facility and non-facility prices. User-defined prices never
				' come from the exception.
				If Not String.IsNullOrEmpty(exception.PlaceOfService) Then
					.PlaceOfServiceCode = exception.PlaceOfService
					.PlaceOfService = gcODBC.DBGetCodeFileDesc("ct_place_serv", exception.PlaceOfService, 0)
					facilityPriceEx = True
				End If
				If Not String.IsNullOrEmpty(exception.FacilityAmount) Then
					simFacilityPrice = exception.FacilityAmount
					facilityPriceEx = True
				End If
				If Not String.IsNullOrEmpty(exception.Amount) Then
					simNonfacilityPrice = exception.Amount
					facilityPriceEx = True
				End If
				If Not String.IsNullOrEmpty(exception.Modifier1) _
							Or Not String.IsNullOrEmpty(exception.Modifier2) _
							Or Not String.IsNullOrEmpty(exception.RevenueCode) Then
					facilityPriceEx = True
				End If

				If facilityPriceEx Then
					' The origin text is the location, rendering provider, primary payer and
					' exception ID joined by slashes.
					charge.ExceptionOrigin = charge.LocationID & "/" & charge.RenderingID & "/" & charge.PrimaryPayer & "/" & exception.ExceptionID
				End If
			End If
			'Payer, Facility, Location determine's POS if not set
			If String.IsNullOrEmpty(.PlaceOfServiceCode) Then
				' A code already on the charge, whether set earlier or taken from the exception,
				' is kept. Otherwise the supplied code is used. After that comes the facility
				' location POS when the bill-from-facility preference is on, and last the
				' encounter location POS.
				.PlaceOfServiceCode = simPlaceOfServiceCode
				.PlaceOfService = simPlaceOfService
			End If

			If String.IsNullOrEmpty(.PlaceOfServiceCode) _
				AndAlso gcODBC.GetPracticePref(PreferenceKeyID.mmPrefBillFromFacilityLocation) Then
				' Applies only when the charge's parent is an encounter with a facility location
				' ID.
				encounter = TryCast(charge.Parent, MITAREXEncounter)
				If encounter IsNot Nothing AndAlso Not String.IsNullOrEmpty(encounter.FacilityLocationID) Then
					.PlaceOfServiceCode = encounter.FacilityLocationPOS
					.PlaceOfService = IIf(Not String.IsNullOrEmpty(.PlaceOfServiceCode), gcODBC.DBGetCodeFileDesc("ct_place_serv", .PlaceOfServiceCode, 0), Nothing)
				End If
			End If

			If String.IsNullOrEmpty(.PlaceOfServiceCode) AndAlso Not String.IsNullOrEmpty(encounterLocationPOS) Then
				.PlaceOfServiceCode = encounterLocationPOS
				.PlaceOfService = IIf(Not String.IsNullOrEmpty(.PlaceOfServiceCode), gcODBC.DBGetCodeFileDesc("ct_place_serv", .PlaceOfServiceCode, 0), Nothing)
			End If
			' set pricing
			If gcODBC.DBGetCodeTableAttribute1("place_serv", .PlaceOfServiceCode) = "Y" Then
				' Attribute1 "Y" on the place_serv code selects the facility prices, anything else
				' the non-facility ones, and an empty price becomes 0. For example, an exception
				' Amount "50" with a non-Y POS gives UnitPrice "50", and missing user-defined
				' prices give 0.
				.UnitPrice = IIf(Not String.IsNullOrEmpty(simFacilityPrice), simFacilityPrice, 0)
				.UserDefined1UnitPrice = IIf(Not String.IsNullOrEmpty(simUD1FacilityPrice), simUD1FacilityPrice, 0)
				.UserDefined2UnitPrice = IIf(Not String.IsNullOrEmpty(simUD2FacilityPrice), simUD2FacilityPrice, 0)
			Else
				.UnitPrice = IIf(Not String.IsNullOrEmpty(simNonfacilityPrice), simNonfacilityPrice, 0)
				.UserDefined1UnitPrice = IIf(Not String.IsNullOrEmpty(simUD1NonFacilityPrice), simUD1NonFacilityPrice, 0)
				.UserDefined2UnitPrice = IIf(Not String.IsNullOrEmpty(simUD2NonFacilityPrice), simUD2NonFacilityPrice, 0)
			End If
		End With
	End Sub
	'***************************************************************************
	'* PB Replacement for MMGetEncounterCopay() method
	'*
	'* Returns the encounter copay amount for the person payer
	'*
	'***************************************************************************
	Public Function MMGetEncounterCopay(ByRef sPersonPayerID As String,
			 ByVal sEncID As String) As String

		Dim objDbtr As New MITAREXTransType
		Dim rsRecords(,) As String
		Dim xRet As Short

		On Error GoTo PROC_ERR

		rsRecords = Nothing

		' With no person payer the query is skipped and the function returns Nothing.
		If sPersonPayerID <> vbNullString Then

			With objDbtr
				.Init()
				.Trans = "Select"
				.Columns = "encounter_copay_amt"
				.Table = "encounter_payer"
				.Where = "where practice_id = '" & gcMisc.PracticeID & _
				 "' and person_payer_id = '" & SqlText(sPersonPayerID) & _
				 "' and enc_id = '" & SqlText(sEncID) & "'"
			End With
			With gcMisc
				' The counts go into the instance fields mlNumRows and miNumCols, overwriting
				' whatever an earlier query on this instance left there.
				xRet = .Process(gcODBC.DBLoadArray(objDbtr, rsRecords, miNumCols, mlNumRows))
			End With

			If mlNumRows > 0 Then
				' The first row wins. Zero rows, or an error, leave the result Nothing.
				MMGetEncounterCopay = Trim$(rsRecords(1, 1))
			End If
		End If

PROC_XITCo:

		rsRecords = Nothing
		Exit Function

PROC_ERR:

		gcMisc.MMErrorMsg(Err, "modTransactionMisc", "MMGetEncounterCopay")
		GoTo PROC_XITCo
	End Function
	''' <summary>
	''' Starts from the practice's benefit-assignment preference and can only lower it to "N". That
	''' happens when the payer defaults to no assignment, or when the payer's contract check finds
	''' no effective contract link for the encounter's rendering provider.
	''' </summary>
	Public Function GetBenefitAssignmentCode(ByRef sPayerID As String, ByVal sEncID As String) As String
		Dim rsRecords(,) As String
		Dim objDBTran As MITAREXTransType
		Dim iRet As Short
		Dim bRet As Double
		Dim sRenderProv As String
		Dim sPayerContr As String


		sPayerContr = String.Empty
		sRenderProv = String.Empty
		objDBTran = New MITAREXTransType

		On Error GoTo PROC_ERR

		rsRecords = Nothing

		'default Y - If From Patient Authorization = 0.00, assign N 

		sPayerContr = "N"

		' The preference is the default result; the checks below can change it to "N" but never to
		' "Y".
		GetBenefitAssignmentCode = Trim$(gcODBC.GetPracticePref(PreferenceKeyID.mmPrefPayerBenAccAuthCrit))

		With objDBTran
			.Init()
			.Trans = "SELECT"
			.Table = "practice_payers"
			.Columns = "def_noaccass_ind, def_nonpar_noaccass_ind, contract_id"
			.Where = "WHERE practice_id = '" & gcMisc.PracticeID & _
			 "' and payer_id = '" & SqlText(sPayerID) & "'"
		End With
		With gcMisc
			iRet = .Process(gcODBC.DBLoadArray(objDBTran, rsRecords, miNumCols, mlNumRows))
		End With

		If mlNumRows = 1 Then

			' Column 1 "Y" forces "N" outright. Otherwise column 2 goes to sPayerContr and the
			' contract ID from column 3 goes to sRenderProv.
			If Trim$(rsRecords(1, 1)) = "Y" Then
				sPayerContr = "N"
				GetBenefitAssignmentCode = "N"
			Else
				sPayerContr = Trim$(rsRecords(2, 1))
				sRenderProv = Trim$(rsRecords(3, 1))
			End If
		End If

		' The contract check runs only when column 2 was "Y" and a contract ID exists. A payer row
		' count other than one leaves both empty-or-N, and the preference stands.
		If sPayerContr = "Y" And sRenderProv <> vbNullString Then

			With objDBTran
				.Init()
				.Trans = "SELECT"
				.Table = "patient_encounter pe, contract_links cl, contract_mstr cm"
				' COUNT(*) counts contract links for this payer and contract whose provider is the
				' encounter's rendering provider and whose contract is effective on the encounter
				' date, compared as YYYYMMDD text. For example, preference "Y", payer row ("N",
				' "Y", contract) and a count of "0" give "N"; a count of "2" keeps "Y".
				.Columns = "COUNT(*)"
				.Where = "WHERE cl.practice_id = '" & gcMisc.PracticeID & _
				 "' and cl.payer_id = '" & SqlText(sPayerID) & "'" & _
				 " AND cl.contract_id = '" & SqlText(sRenderProv) & _
				 "' AND pe.practice_id = cl.practice_id" & _
				 " AND pe.enc_id = '" & SqlText(sEncID) & _
				 "' AND pe.rendering_provider_id = cl.provider_id" & _
				 " AND cl.contract_id = cm.contract_id" & _
				 " AND " & gcODBC.GetDBConvert("pe.enc_timestamp", "char(8)", "YYYYMMDD") &
					" BETWEEN cm.eff_date AND cm.exp_date "
			End With

			With gcMisc
				iRet = .Process(gcODBC.DBLoadArray(objDBTran, rsRecords, miNumCols, mlNumRows))
			End With
			If (mlNumRows = 1) Then
				If (Trim$(rsRecords(1, 1)) = "0") Then
					GetBenefitAssignmentCode = "N"
				End If
			End If
		End If

PROC_EXIT:

		rsRecords = Nothing
		Exit Function

PROC_ERR:

		gcMisc.MMErrorMsg(Err, "modTransactionMisc", "GetBenefitAssignmentCode")

		GoTo PROC_EXIT

	End Function
End Class
