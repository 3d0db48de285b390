' Contract-editing helpers for the managed care class. They read service item, contract exception
' and fee schedule modifier rows through MITAREXTransType queries loaded by gcODBC.DBLoadArray,
' and copy an encounter's primary diagnosis onto its charges. Values placed in WHERE text have
' single quotes doubled, and dated lookups test the service date as text against eff_date and
' exp_date. Results arrive as a string array indexed (column, row) from 1. Failures go both to
' AddError and to the shared gsErrorMessage, and the methods read the shared Charge, its Parent
' encounter, meContractEditMod and msContractID.
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.Licensing.License



Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Shared.Concurrency.common
Imports GalraNo.Data
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Imports Microsoft.VisualBasic
Partial Public Class MITAREXManagedCare



	''' <summary>
	''' Loads the service item master row for the charge's SIM library, SIM and begin service date
	''' into asSQLData, and reports whether exactly one row matched.
	''' </summary>
	Private Function GetServiceItemDetails(ByRef asSQLData(,) As String) As SQLReturnConstants


		Dim odbcDB As MITAREXTransType
		odbcDB = New MITAREXTransType
		Dim iStatus, iRowCount As Short
		Dim iColCount As Integer
		With odbcDB

			.Init()
			.Trans = "Select"
			' Callers index asSQLData by this column order, sixteen columns in all: the CPT4 code
			' is column 1 and the unassigned facility benefit is column 16. The casts with isnull
			' make the facility and user-defined amounts come back as 0 rather than blank.
			.Columns = "SIM.cpt4_code_id, "
			.Columns = .Columns & "SIM.current_price, "
			.Columns = .Columns & "LM.description, "
			.Columns = .Columns & "SIM.description, "
			.Columns = .Columns & "SIM.revenue_code, "
			.Columns = .Columns & "pat_resp_ind, "
			.Columns = .Columns & "SIM.place_of_service, "
			.Columns = .Columns & "SIM.modifier_1, "
			.Columns = .Columns & "SIM.modifier_2, "

			'Facility DB changes start for Story-30876 (08-31-2011)
			.Columns = .Columns & "cast(isnull(SIM.current_price_facility, 0) as numeric(19,2)) as [current_price_facility], "
			'Facility DB changes end

			'encounter level information begin
			.Columns = .Columns & "cast(isnull(SIM.user_defined1_amt,0) as numeric(19,2)), "
			'Added the removed 2 columns - 06/25/2007 - Modify Rules
			.Columns = .Columns & "cast(isnull(SIM.user_defined1_amt_facility,0) as numeric(19,2)), "
			.Columns = .Columns & "cast(isnull(SIM.user_defined2_amt,0) as numeric(19,2)), "
			'Added the removed 2 columns - 06/25/2007 - Modify Rules
			.Columns = .Columns & "cast (isnull(SIM.user_defined2_amt_facility,0) as numeric(19,2)), "
			.Columns = .Columns & "cast(isnull(SIM.unassigned_benefit,0) as numeric(19,2)), "
			.Columns = .Columns & "cast (isnull(SIM.unassigned_benefit_fac,0) as numeric(19,2)) "
			'encounter level information end
			.Table = "service_item_mstr SIM INNER JOIN library_mstr LM on " &
					"SIM.service_item_lib_id = LM.library_id "
			' The service date must fall inside the item's eff_date to exp_date range, both ends
			' included. YYYYMMDD text is fixed width, so comparing it as text orders it the same
			' way as the dates.
			.Where = "Where LM.library_type = 'SI' and " &
					"SIM.service_item_lib_id = '" & Replace(Charge.SIMLibraryID, "'", "''") & "' and " &
					"SIM.service_item_id = '" & Replace(Charge.SIM, "'", "''") & "' and " &
					"(SIM.eff_date <= '" & VB6.Format(Charge.BeginServiceDate, "YYYYMMDD") & "' and " &
					"SIM.exp_date >= '" & VB6.Format(Charge.BeginServiceDate, "YYYYMMDD") & "')"
		End With

		' The fourth DBLoadArray argument receives the row count, as CheckModifiers uses it for
		' its loop bound. Here that count lands in iColCount, so the branches below test how many
		' service item rows matched.
		iStatus = gcMisc.Process(gcODBC.DBLoadArray(odbcDB, asSQLData, iRowCount, iColCount, Nothing))
		' No matching row means no SIM entry is effective on the service date; the same text goes
		' to the error list and to gsErrorMessage.
		If iColCount = 0 Then
			AddError(0, "Database issue: Service item details not found for SIM " & Charge.SIM & " and Service Date " & Charge.BeginServiceDate & "!!!  Please contact Technical Support.", 0)
			gsErrorMessage = gsErrorMessage & vbNewLine & "Database issue: Service item details not found for SIM " & Charge.SIM & " and Service Date " & Charge.BeginServiceDate & "!!!  Please contact Technical Support."
			GetServiceItemDetails = SQLReturnConstants.mmSQLReturnSIMNotFound
		ElseIf iColCount = 1 Then
			GetServiceItemDetails = SQLReturnConstants.mmSQLReturnSIMFound
		ElseIf iColCount > 1 Then
			AddError(0, "Database issue: " & iColCount & " Service item entries exist for SIM " & Charge.SIM & " and Service Date " & Charge.BeginServiceDate & "!!!  Please contact Technical Support.", 0)
			gsErrorMessage = gsErrorMessage & vbNewLine & "Database issue: " & iColCount & " Service item entries exist for SIM " & Charge.SIM & " and Service Date " & Charge.BeginServiceDate & "!!!  Please contact Technical Support."
			GetServiceItemDetails = SQLReturnConstants.mmSQLReturnDatabaseError
		End If

	End Function

	''' <summary>
	''' Copies the encounter's first diagnosis onto the encounter's charges, but only when the
	''' encounter's diagnosis list has changed and both the encounter and this charge have at least
	''' one diagnosis.
	''' </summary>
	Public Sub ProcessPrimaryDiagnoses()


		On Error GoTo ErrorHandler
		Dim sICD9, sDescription As String
		Dim objEncounter As MITAREXEncounter

		If TypeOf Charge.Parent Is MITAREXEncounter Then


			objEncounter = Charge.Parent
			If objEncounter.Diagnoses.Count < 1 Then
				Exit Sub
			End If
			If Charge.Diagnoses.Count < 1 Then
				Exit Sub
			End If
			' The first diagnosis in the encounter's list is taken as the primary one.
			If objEncounter.Diagnoses.Dirty Then
				sICD9 = objEncounter.Diagnoses.First.ICD9
				sDescription = objEncounter.Diagnoses.First.Description
				UpdateChargesPrimaryDiagnosis(sICD9, sDescription)

			End If
		End If


Cleanup:
		Exit Sub

' Errors are logged and appended to gsErrorMessage, and then the sub ends quietly through Cleanup.
ErrorHandler:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessPrimaryDiagnoses")
		gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".ProcessPrimaryDiagnoses"
		GoTo Cleanup

	End Sub


	''' <summary>
	''' Flags a charge for rebilling against the first coordination-of-benefits level that carries
	''' an amount, when claim-relevant fields of an already billed or in-progress charge change.
	''' </summary>
	Private Sub SetBillingIndicator()



		Dim iYesNo As Short

		If TypeOf Charge.Parent Is MITAREXEncounter Then

			' All must hold: charge and encounter are each billed or in progress, at least one COB
			' amount is positive, no COB rebill flag is set yet, and the encounter has payers.
			If (Charge.Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusBilled Or Charge.Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress) And (Charge.Parent.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBilled Or Charge.Parent.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress) And (Charge.COB1Amount > 0 Or Charge.COB2Amount > 0 Or Charge.COB3Amount > 0) And (Not Charge.ProcClaimCOB1 And Not Charge.ProcClaimCOB2 And Not Charge.ProcClaimCOB3) And Charge.Parent.Payers.Count > 0 Then

				' Any change to these claim fields or to the charge's diagnoses triggers the
				' rebill decision.
				If Charge.Dirty("BeginServiceDate") Or Charge.Dirty("EndServiceDate") Or Charge.Dirty("ReferringID") Or Charge.Dirty("RenderingID") Or Charge.Dirty("PlaceOfServiceCode") Or Charge.Dirty("Amount") Or Charge.Dirty("LocationID") Or Charge.Dirty("CPT4Modifier1") Or Charge.Dirty("CPT4Modifier2") Or Charge.Dirty("CPT4Modifier3") Or Charge.Dirty("CPT4Modifier4") Or Charge.Diagnoses.Dirty Or Charge.Dirty("Quantity") Or Charge.Dirty("Narrative") Or Charge.Dirty("SIM") Or Charge.Dirty("Tooth") Or Charge.Dirty("Surface") Or Charge.Dirty("Quadrant") Or Charge.Dirty("StartTime") Or Charge.Dirty("StopTime") Or Charge.Dirty("AltCode") Then
					' Without the practice preference the answer defaults to yes and no prompt is
					' shown.
					iYesNo = vbYes
					If gcODBC.GetPracticePref(PreferenceKeyID.mmPracNeedToBeRebilledFlag, False) Then
						iYesNo = gcMisc.ShowMessageBox("Would you like to flag this charge to be rebilled?", vbQuestion + vbYesNo, "")
					End If

					If iYesNo = vbYes Then
						' Only one flag is set, by priority COB1, COB2, COB3. For example,
						' COB1Amount 0 and COB2Amount 25 sets ProcClaimCOB2 only.
						If Charge.COB1Amount > 0 Then
							Charge.ProcClaimCOB1 = True
						ElseIf Charge.COB2Amount > 0 Then
							Charge.ProcClaimCOB2 = True
						ElseIf Charge.COB3Amount > 0 Then
							Charge.ProcClaimCOB3 = True
						End If

					End If
				End If

			End If
		End If

	End Sub

	''' <summary>
	''' Writes the given ICD9 code and description into every charge of the parent encounter that
	''' has no diagnosis code yet, stamping the time zone reference id.
	''' </summary>
	Private Function UpdateChargesPrimaryDiagnosis(ByVal sICD9 As String, ByVal sDescription As String) As String


		Dim iStatus As Short
		Dim lTimeZoneRefID As Integer
		Dim vParams(1) As Object
		lTimeZoneRefID = 0
		Dim odbcDB As MITAREXTransType
		Dim oServerDateTime As ServerDateTime
		Dim oTZServerDateTime As ServerDateTime
		Dim oTZHelper As TimeZoneDbHelper.Instance

		' Without a DSN the default ServerDateTime supplies the reference id. Otherwise a helper
		' is built from the stored DSN and credentials. In both paths lTimeZoneRefID stays 0 when
		' time zones are disabled.
		If gsDSN = Nothing Then
			If TimeZoneDbHelper.TimeZonesEnabled Then
				oServerDateTime = New ServerDateTime
				lTimeZoneRefID = oServerDateTime.ReferenceId
				oServerDateTime = Nothing
			End If
		Else
			oTZHelper = TimeZoneDbHelper.CreateInstance(GalraNo.Core.InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
			oTZServerDateTime = New ServerDateTime(oTZHelper)
			If oTZHelper.TimeZonesEnabled Then
				lTimeZoneRefID = oTZServerDateTime.ReferenceId
				oTZServerDateTime = Nothing
			End If
		End If

		UpdateChargesPrimaryDiagnosis = Nothing

		odbcDB = New MITAREXTransType

		With odbcDB
			.Init()
			.Trans = "update"
			.Table = "charges"
			.VarColumns = "icd9cm_code_desc, icd9cm_code_id, modify_timestamp_tz"
			' The blank-or-null test limits the update to charges without a code, so charges that
			' already carry a diagnosis keep it. source_type 'V' ties charges to the encounter id.
			.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " &
					 "source_id = '" & Replace(CStr(Charge.Parent.EncounterID), "'", "''") & "' and " &
					 "source_type = 'V' and " &
					 gcODBC.GetDBIsBlankOrNull("icd9cm_code_id") & " "
			' Vars are bound by position to the VarColumns list: description, then code, then time
			' zone id.
			.Vars(1) = sDescription
			.Vars(2) = sICD9
			.Vars(3) = CStr(lTimeZoneRefID)
			.Signature = SignatureFormat.NGSignatureFormat
		End With

		' vParams is cleared right after the call, so nothing returned through it is read.
		iStatus = gcMisc.Process(gcODBC.DBTransSingle(vParams, odbcDB, Nothing))
		System.Array.Clear(vParams, 0, vParams.Length)
		odbcDB = Nothing

	End Function



    ''' <summary>
    ''' Returns how many charges other than this one are stored for the parent encounter. It returns
    ''' 0 when the encounter has no id yet or the parent is not an encounter.
    ''' </summary>
    Private Function EncounterChargeNum() As Short
        'caller mus check that the encounter object hasen't been released
        Dim odbcDB As MITAREXTransType
        Dim sSQLReturn(,) As String
        Dim iStatus, iColCount As Short
        Dim iRowCount As Integer
        If TypeOf Me.Charge.Parent Is MITAREXEncounter Then
            ' In insurance-module mode the first charge (Index 1) leaves early, so the function
            ' returns its default of 0.
            If Me.meContractEditMod = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModInsMod _
              AndAlso Not Me.mobjCharge Is Nothing AndAlso Me.mobjCharge.Index = 1 Then
                Exit Function
            End If
            ' An encounter without an id has nothing saved, so the count is 0 without a query.
            If Me.Charge.Parent.EncounterID = Nothing Then
                EncounterChargeNum = CShort("0")
            Else
                odbcDB = New MITAREXTransType
                With odbcDB
                    .Init()
                    .Trans = "select"
                    .Table = "charges"
                    .Columns = "count(*)"
                    ' For a saved charge its own row is excluded. For example, an encounter with
                    ' three stored charges yields 2 while one of them is being edited, and 3 for a
                    ' new charge.
                    .Where = "where practice_id = '" & Replace(Me.PracticeID, "'", "''") _
                        & "' and " & "source_id = '" & Replace(CStr(Me.Charge.Parent.EncounterID), "'", "''") & "' and " _
                        & "source_type = 'V' " & IIf(Me.Charge.NewCharge, Nothing, " and charge_id <> '" & Replace(Me.Charge.Id, "'", "''") & "'")
                End With
                iStatus = gcMisc.Process(gcODBC.DBLoadArray(odbcDB, sSQLReturn, iColCount, iRowCount, Nothing))
                ' The single count(*) value sits in column 1, row 1, and is converted implicitly
                ' to Short.
                EncounterChargeNum = Trim(sSQLReturn(1, 1))
            End If
        End If
        odbcDB = Nothing
    End Function

	''' <summary>
	''' Returns the contract copay amount to use and records in myContractLineItemCopay which case
	''' applied: 1 when the copay indicator is not "Y", 2 when it is "Y" with an amount, 3 when it
	''' is "Y" but the amount is empty. Only case 2 returns a value.
	''' </summary>
	Private Function DetermineCopayAmount(ByVal sContractCopayAmt As String, ByVal sCoPayInd As String) As String

		Dim sTemp As String = String.Empty

		If sCoPayInd = "Y" Then
			If Len(sContractCopayAmt) = 0 Then
				sTemp = Nothing
				myContractLineItemCopay = 3
			Else
				sTemp = sContractCopayAmt          'transcopay amt
				myContractLineItemCopay = 2
			End If
		Else
			sTemp = Nothing
			myContractLineItemCopay = 1
		End If
		DetermineCopayAmount = sTemp

	End Function


	''' <summary>
	''' Looks up the contract exception for rendering provider, location, payer and service date,
	''' then its fee schedule detail for the CPT4 code, filling the ByRef outputs. Returns True only
	''' when a detail row was found.
	''' </summary>
	Private Function GetContractException(ByRef sLoc As String, ByRef sPayer As String, ByRef sRenderingID As String, ByRef sCPT4ID As String, ByRef sServiceDate As String, ByRef vAllowedAmtPar As Object, ByRef vReimbursedAmtPar As Object, ByRef vReimbursedAmtNonPar As Object, ByRef vPercentNonpar As Object, ByRef vCoPayAmt As Object, ByRef sRefInd As String, ByRef sAuthInd As String, ByRef vPercentPar As Object, ByRef vPercentCo As Object, ByRef sBaseContract As String, ByRef sExcID As String) As Boolean

		' Any runtime error is logged and returns False, unless the detail row was already
		' read.
		On Error GoTo ErrorHandler

		Dim sSQLReturn(,) As String
		Dim odbcDB As MITAREXTransType
		Dim iStatus, iColCount As Short
		Dim iRowCount As Integer
		Dim bReturnVal As Boolean = False

		' Payer, rendering provider and location are all required; if any is empty, False is
		' returned without a query.
		If Len(sPayer) = 0 Or Len(sRenderingID) = 0 Or Len(sLoc) = 0 Then
			Exit Function
		End If

		odbcDB = New MITAREXTransType

		' sExcID is handed back to the caller even when a later step finds no row.
		sExcID = GetExceptionID(sRenderingID, sServiceDate, sServiceDate, sLoc, sPayer, False)
		If sExcID = Nothing Then
			Exit Function
		End If

		With odbcDB
			.Init()
			.Trans = "Select"
			.Columns = "base_contract_ind"
			.Table = "contract_exception"
			.Where = "WHERE contract_exception_id = '" & Replace(sExcID, "'", "''") & "' "
		End With

		' The exception's base contract indicator is returned through sBaseContract before the
		' detail lookup.
		iStatus = gcMisc.Process(gcODBC.DBLoadArray(odbcDB, sSQLReturn, iColCount, iRowCount, Nothing))
		If iRowCount = 0 Then
			Exit Function
		Else
			sBaseContract = Trim(sSQLReturn(1, 1))

			' Starting with version 52.10, facility Transfusion claims (0510) may have a different contract
			' and thus different allowed amounts. This change is to get the facility values for the 0510 claims.
			With odbcDB
				.Init()
				.Trans = "Select"
				' When the place of service code has attribute 1 set to "Y", the facility variants
				' of the same nine columns are read, in the same order.
				If (gcODBC.DBGetCodeTableAttribute1("place_serv", Charge.PlaceOfServiceCode) = "Y") Then
					.Columns = ("ced.fac_allowed_amt_par, ced.fac_reimbursed_amt_par, ced.fac_reimbursed_amt_nonpar, ced.fac_percent_nonpar, " &
									 "ced.fac_copay, ced.fac_auth_ind, " &
					"ced.fac_refer_ind, ced.fac_percent_par, ced.fac_copay_percent ")
				Else
					.Columns = ("ced.allowed_amt_par, ced.reimbursed_amt_par, ced.reimbursed_amt_nonpar, ced.percent_nonpar, " &
									 "ced.copay, ced.auth_ind, " &
					"ced.refer_ind, ced.percent_par, ced.copay_percent ")
				End If
				.Table = "fee_schedules f, contract_exception_detail ced"
				' sServiceDate is put into the range test as given, so it must be in the same text
				' form as eff_date and exp_date.
				.Where = "WHERE f.contract_id = ced.contract_id and " &
						 "ced.contract_exception_id = '" & Replace(sExcID, "'", "''") & "' and " &
						 "ced.contract_exception_detail_id = f.contract_exception_detail_id and " &
						 "(f.eff_date <= '" & Replace(sServiceDate, "'", "''") & "' and " &
						 "f.exp_date >= '" & Replace(sServiceDate, "'", "''") & "') and " &
						 "f.cpt4_code_id = '" & Replace(sCPT4ID, "'", "''") & "'"
			End With

			iStatus = gcMisc.Process(gcODBC.DBLoadArray(odbcDB, sSQLReturn, iColCount, iRowCount, Nothing))
			If iRowCount = 0 Then
				bReturnVal = False
			Else
				' Outputs map to the column order above. Auth is column 6 and referral is column
				' 7, so sRefInd reads 7 and sAuthInd reads 6.
				vAllowedAmtPar = Trim(sSQLReturn(1, 1))
				vReimbursedAmtPar = Trim(sSQLReturn(2, 1))
				vReimbursedAmtNonPar = Trim(sSQLReturn(3, 1))
				vPercentNonpar = Trim(sSQLReturn(4, 1))
				vCoPayAmt = Trim(sSQLReturn(5, 1))
				sRefInd = Trim(sSQLReturn(7, 1))
				sAuthInd = Trim(sSQLReturn(6, 1))


				vPercentPar = Trim(sSQLReturn(8, 1))
				vPercentCo = Trim(sSQLReturn(9, 1))

				bReturnVal = True
			End If
		End If
Cleanup:
		odbcDB = Nothing
		Erase sSQLReturn
		Return bReturnVal

ErrorHandler:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "GetContractException")
		gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".GetContractException"
		GoTo Cleanup

	End Function

	''' <summary>
	''' Returns True when exactly one of the two flags equals "Y". The test is case-sensitive, so
	''' "y" or blank counts as not Y.
	''' </summary>
	Private Function GetExceptionInd(ByVal sBase As String, ByVal sExc As String) As Boolean

		'will return true
		'if sExc = y and sBase = N
		'if sBase = Y and sExc = (null or N)
		'will retrun false if
		'all other combinations

		If sExc = "Y" Then
			If sBase = "Y" Then
				GetExceptionInd = False
			Else
				GetExceptionInd = True
			End If
		Else
			GetExceptionInd = IIf(sBase = "Y", True, False)
		End If

	End Function

	''' <summary>
	''' Checks the charge's modifiers against those the contract's fee schedule lists for the
	''' procedure. Returns 10 when none are listed, 12 when one matches or the edit is not an error,
	''' 11 when the contract edit treats a missing match as an error, and -1 if a runtime error
	''' occurs first.
	''' </summary>
	Private Function CheckModifiers() As Short

		On Error GoTo ErrorHandler

		Dim sSQLReturn(,) As String
		Dim i, iColCount As Short
		Dim iRowCount As Integer
		Dim bFound As Boolean
		Dim odbcDB As MITAREXTransType
		Dim iStatus As Short
		Dim iErrorCode As Integer
		Dim bError As Boolean
		Dim bWarning As Boolean
		' This local shadows the class field of the same name, so setting it to Nothing below
		' leaves the field untouched.
		Dim mobjCharge As MITAREXCharge
		Dim sRequiredModifiers As String = String.Empty
		Dim sModCode1 As String = String.Empty
		Dim sModCode2 As String = String.Empty
		Dim sModCode3 As String = String.Empty
		Dim sModCode4 As String = String.Empty

		'------------------------------------------------------------------------------------------------------
		' Modifier definitions
		'	- 22 - Increased Procedural Services - When the service provided is greater than that described by
		'												the usual CPT4, the operative/procedural note documenting the
		'												problem(s) and the additional work pertinent to the treatment of
		'												the problem(s) must be submitted with the claim.
		'	- 53 - Discontinued Procedure - This modifier identifies an unilaterally terminated procedure for
		'												technical or medical reasons. Only included in the global elements.
		'------------------------------------------------------------------------------------------------------

		odbcDB = New MITAREXTransType

		CheckModifiers = -1
		mobjCharge = Charge

		With odbcDB
			.Init()
			.Trans = "Select"
			.Table = "fee_schedule_modifiers"
			.Columns = "modifier_id"
			' The CPT4 code is translated through TranslateAltCPT4 before matching, and the
			' service date must lie inside the modifier row's effective range.
			.Where = "Where contract_id = '" & Replace(msContractID, "'", "''") & "' and " &
						  "cpt4_code_id = '" & Replace(TranslateAltCPT4(Charge.CPT4), "'", "''") & "' and " &
						  "(eff_date <= '" & VB6.Format(mobjCharge.BeginServiceDate, "YYYYMMDD") & "' and " &
						  "exp_date >= '" & VB6.Format(mobjCharge.BeginServiceDate, "YYYYMMDD") & "')"
		End With

		iStatus = gcMisc.Process(gcODBC.DBLoadArray(odbcDB, sSQLReturn, iColCount, iRowCount, Nothing))
		If iRowCount = 0 Then
			CheckModifiers = 10     'if there are no modifier restrictions then go through other code
		Else
			sModCode1 = UCase(mobjCharge.CPT4Modifier1)
			sModCode2 = UCase(mobjCharge.CPT4Modifier2)
			sModCode3 = UCase(mobjCharge.CPT4Modifier3)
			sModCode4 = UCase(mobjCharge.CPT4Modifier4)
			bFound = False
			CheckModifiers = 12   'default to no error found
			' Any one listed modifier on the charge is enough. Rows checked before a match are
			' collected into sRequiredModifiers, so on no match it lists every row, for example
			' "26, TC".
			For i = 1 To iRowCount
				' Both sides are upper-cased, so matching ignores case. Empty charge modifiers are
				' skipped so they never match a row.
				If sModCode1 <> Nothing And UCase(Trim(sSQLReturn(1, i))) = sModCode1 Then
					bFound = True
					Exit For
				ElseIf sModCode2 <> Nothing And UCase(Trim(sSQLReturn(1, i))) = sModCode2 Then
					bFound = True
					Exit For
				ElseIf sModCode3 <> Nothing And UCase(Trim(sSQLReturn(1, i))) = sModCode3 Then
					bFound = True
					Exit For
				ElseIf sModCode4 <> Nothing And UCase(Trim(sSQLReturn(1, i))) = sModCode4 Then
					bFound = True
					Exit For
				Else
					If i > 1 Then
						sRequiredModifiers = sRequiredModifiers & ", "
					End If
					sRequiredModifiers = sRequiredModifiers & Trim(sSQLReturn(1, i))
				End If
			Next i
			If bFound = False Then
				CheckModifiers = 11
			Else
				CheckModifiers = 12
				GoTo Cleanup
			End If
			If CheckModifiers = 11 Then

				' The contract edit setup decides, through bError and bWarning, whether a missing
				' modifier is only warned about, is an error, or is ignored.
				ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDReqModCode, meContractEditMod, iErrorCode, bError, bWarning)
				If bWarning = True Then
					AddError(1, "Warning: According to the contract the following modifier code(s) are required for this procedure: " & sRequiredModifiers & ".", iErrorCode)
					If bError = True Then
						gsErrorMessage = gsErrorMessage & vbNewLine & "Warning: According to the contract the following modifier code(s) are required for this procedure: " & sRequiredModifiers
					End If
				End If
				' When the edit is not an error, the charge passes with 12 even though no required
				' modifier was found.
				If Not bError Then
					CheckModifiers = 12
				End If
			End If
			mobjCharge = Nothing
		End If
Cleanup:
		odbcDB = Nothing
		Exit Function

ErrorHandler:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "CheckModifiers")
		gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".CheckModifiers"
		GoTo Cleanup

	End Function

End Class
