' Helpers for anesthesia and behavioral-health charges, and for looking up procedures and service
' items. The two Redistribute routines are both gated by practice preference 2171. Each reloads
' the encounter's charges, gathers every link ID, then scans for an unlinked anesthesia charge
' other than the one being edited. ProcessBehavioralChargeChange turns a start and stop time into
' minutes, then into units through GetBHRounding and GetBehavioralHealthMinuteUnits, adds modifier
' units from GetAnesModUnits, and prices the result. The lookup functions each fill a
' MITAREXTransType, run it through gcODBC.DBLoadArray wrapped in gcMisc.Process, and read the
' result array as (column, row), starting at 1.
#Region "      Imports"

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Data
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Core
Imports GalraNo.Audit.Client

#End Region

Partial Module modBusinessModel
	Public Sub RedistributeAnesthesiaUnitsChange(ByRef currentCharge As MITAREXCharge, ByRef currentEncounter As MITAREXEncounter, Optional ByVal FlatRateInd As Char = "N"c)

		Dim oCurrentCharge As MITAREXCharge
		Dim Linkid As String = ""
		Dim isChargeLinked As Boolean = False

		' Any value of preference 2171 other than "N" lets the routine continue.
		If gcODBC.GetPracticePref(2171, False) = "N" Then
			' Pref = NO (don't prompt) OR the value of the anestheisa units being changed  is already entered for this anesthesia.  And we are in "prompt to Redistribute mode"
			Exit Sub
		End If

		' Reloads the charges so the scans below see the encounter's stored charge set rather than
		' only what was already in memory.
		currentEncounter.Charges.Load(currentEncounter, Nothing, "", False, "", True)

		'add them all to the string first, because we could have a mix of linked and unlinked anesthesia charges.
		' and we don't want to match on the first linkid that comes back. 
		oCurrentCharge = currentEncounter.Charges.First
		' Link IDs are joined into one string with no separator, so the later check is a substring
		' test. Any charge whose Id appears anywhere in that string is treated as linked.
		Do While Not IsNothing(oCurrentCharge)
			If Not String.IsNullOrEmpty(oCurrentCharge.LinkID) Then Linkid = Linkid & oCurrentCharge.LinkID
			oCurrentCharge = currentEncounter.Charges.Next_
		Loop

		'look for a charge that is anesthesia and unlinked
		oCurrentCharge = currentEncounter.Charges.First
		Do While Not IsNothing(oCurrentCharge)
			If String.IsNullOrEmpty(oCurrentCharge.LinkID) And (Not Linkid.Contains(oCurrentCharge.Id)) Then
				Dim bChargeBaseUnit, bCurrentChargeBaseUnit, bChargeAnesthesiaModifierUnit As Integer
				' A BaseUnit that does not parse as an integer leaves bChargeBaseUnit at 0, so
				' that charge can only qualify through its modifier units.
				Integer.TryParse(oCurrentCharge.BaseUnit, bChargeBaseUnit)

				' The charge being edited is never counted as the other anesthesia charge, even
				' when it is itself an anesthesia charge.
				If oCurrentCharge.Id = currentCharge.Id Then
					bCurrentChargeBaseUnit = 0
				ElseIf oCurrentCharge.AnesthesiaBillingInd = "Y" Then
					bCurrentChargeBaseUnit = 1
				Else
					bCurrentChargeBaseUnit = 0
				End If

				' Only the first unlinked anesthesia charge that carries base or modifier units
				' matters; finding it sets the flag and ends the scan.
				If bCurrentChargeBaseUnit = 1 AndAlso (bChargeBaseUnit > 0 Or oCurrentCharge.AnesthesiaModifierUnit > 0) Then
					isChargeLinked = True
					Exit Do
				End If
			End If
			oCurrentCharge = currentEncounter.Charges.Next_
		Loop

		'I need to check if the other charges has base units or modifier units set.
		'Based on the details no units will be set for any other charges. AnesthesiaBillingInd with "Y" 
		'indicating that the charge is an anesthesia charge and BaseUnit carries a value of 1.
		If isChargeLinked = True Then

			' Base and modifier units belong to the other anesthesia charge, so the current charge
			' keeps only its time-based units. For example, 4 time units at a unit price of 25
			' give AnesthesiaUnit 4 and an Amount of 100.
			currentCharge.BaseUnit = 0
			currentCharge.AnesthesiaModifierUnit = 0
			currentCharge.AnesthesiaUnit = CDec(currentCharge.BaseUnit) + CDec(currentCharge.AnesthesiaModifierUnit) + CDec(currentCharge.AnesthesiaTimeBasedUnit)

			' With a flat rate the amount is the unit price alone, so in the example above it
			' would be 25, not 100.
			If CStr(FlatRateInd) = "Y" Then
				currentCharge.Amount = currentCharge.UnitPrice
			Else
				currentCharge.Amount = currentCharge.AnesthesiaUnit * currentCharge.UnitPrice
			End If

		End If

	End Sub

	Public Sub RedistributeAnesthesiaModifyingUnitsChange(ByRef currentCharge As MITAREXCharge, ByRef currentEncounter As MITAREXEncounter)
		Dim NewCharge As MITAREXCharge
		Dim Linkid As String = ""
		Dim isChargeLinked As Boolean = False

		If gcODBC.GetPracticePref(2171, False) = "N" Then
			' Pref = NO (don't prompt) OR the value of the anestheisa units being changed  is already entered for this anesthesia.  And we are in "prompt to Redistribute mode"
			Exit Sub
		End If

		'currentEncounter has already had unit changes placed in the write set. This load will overwrite those changes and therefore
		'we have to clear the charges object first.
		currentEncounter.Charges.Clear()
		' Clear must come before Load, because the reload replaces the unit changes already placed
		' in the write set for this encounter.
		currentEncounter.Charges.Load(currentEncounter, Nothing, "", False, "", True)

		'add them all to the string first, because we could have a mix of linked and unlinked anesthesia charges.
		' and we don't want to match on the first linkid that comes back. 
		NewCharge = currentEncounter.Charges.First
		Do While Not IsNothing(NewCharge)
			If Not String.IsNullOrEmpty(NewCharge.LinkID) Then Linkid = Linkid & NewCharge.LinkID
			NewCharge = currentEncounter.Charges.Next_
		Loop

		'look for a charge that is anesthesia and unlinked
		NewCharge = currentEncounter.Charges.First
		Do While Not IsNothing(NewCharge)

			Dim bCurrentChargeBaseUnit As Integer

			If NewCharge.Id = currentCharge.Id Then
				bCurrentChargeBaseUnit = 0
			ElseIf NewCharge.AnesthesiaBillingInd = "Y" Then
				bCurrentChargeBaseUnit = 1
			Else
				bCurrentChargeBaseUnit = 0
			End If


			' The candidate test matches the first routine: a different charge, marked as
			' anesthesia, with base or modifier units, an empty LinkID, and an Id not found in the
			' joined link IDs. Here BaseUnit is compared directly rather than parsed first.
			If bCurrentChargeBaseUnit = 1 AndAlso (NewCharge.BaseUnit > 0 Or NewCharge.AnesthesiaModifierUnit > 0) AndAlso String.IsNullOrEmpty(NewCharge.LinkID) AndAlso Not Linkid.Contains(NewCharge.Id) Then

				'Need to update the charges table since modifying units in ChargeSummaryEntry07 does not update the table.
				If NewCharge.Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress Then
					Dim sAnesModLibId As String = ""
					Dim iAnesModUnits As Integer = 0
					Dim sDefaultAnesModLibId As String = ""

					' The modifier library comes from the first payer's practice_payers row; if
					' that gives nothing, practice preference 2155 is used.
					If Not IsNothing(currentEncounter.Payers.First) Then
						sDefaultAnesModLibId = GetAnesModifierLibId(currentEncounter.Payers.First.Id)
					End If

					If String.IsNullOrEmpty(sDefaultAnesModLibId) Then
						sDefaultAnesModLibId = gcODBC.GetPracticePref(2155, False)
					End If

					iAnesModUnits = 0
					' Modifier units are recalculated from the charge's four CPT4 modifiers
					' against the chosen library. The encounter and the edited charge are passed
					' along as context.
					iAnesModUnits = GetAnesModUnits(sDefaultAnesModLibId, NewCharge.CPT4Modifier1, NewCharge.CPT4Modifier2, NewCharge.CPT4Modifier3, NewCharge.CPT4Modifier4, NewCharge, currentEncounter, currentCharge)
					NewCharge.AnesthesiaModifierUnit = iAnesModUnits

					' Each unit value is turned into text and parsed as Decimal before summing, so
					' AnesthesiaUnit = time + base + modifier units.
					NewCharge.AnesthesiaUnit = CDec(Decimal.Parse(NewCharge.AnesthesiaTimeBasedUnit.ToString())) + CDec(Decimal.Parse(NewCharge.BaseUnit.ToString())) + CDec(Decimal.Parse(NewCharge.AnesthesiaModifierUnit.ToString))
					NewCharge.Amount = NewCharge.AnesthesiaUnit * NewCharge.UnitPrice
					' The first coordination-of-benefits amount is set equal to the new full
					' amount.
					NewCharge.COB1Amount = Convert.ToDecimal(NewCharge.Amount)
					NewCharge.NewCharge = False
					' NewCharge = False together with an UPDATE keyed on charge_id makes Process
					' rewrite the existing row rather than insert a new one.
					NewCharge.SQL.Trans = "UPDATE"
					NewCharge.SQL.Where = "WHERE charge_id = '" & NewCharge.Id & "'"
					NewCharge.Process(True, True)
				End If
				' Leaving here means at most one other anesthesia charge is touched per call.
				Exit Do
			End If
			NewCharge = currentEncounter.Charges.Next_
		Loop

		If isChargeLinked = True Then
			'These should always be 0 unless linked.
			currentCharge.BaseUnit = 0
			currentCharge.AnesthesiaModifierUnit = 0
			currentCharge.AnesthesiaUnit = CDec(currentCharge.BaseUnit) + CDec(currentCharge.AnesthesiaModifierUnit) + CDec(currentCharge.AnesthesiaTimeBasedUnit)

			currentCharge.Amount = currentCharge.AnesthesiaUnit * currentCharge.UnitPrice
		End If

	End Sub


	Public Function GetAnesModifierLibId(ByVal sPayerID As String) As String

		Dim oTrans As MITAREXTransType = New MITAREXTransType

		GetAnesModifierLibId = Nothing
		Dim Payers(,) As String = Nothing

		' Only a 36-character payer ID is queried; any other length returns Nothing without
		' reaching the database.
		If Len(Trim(sPayerID)) = 36 Then

			With oTrans
				.Init()
				.Trans = "select"
				.Table = "practice_payers"
				.Columns = "anes_modifiers_lib_id"
				' The lookup is limited to the current practice. The payer ID has its single
				' quotes handled before it is placed in the literal.
				.Where = "where practice_id = '" & gcMisc.PracticeID & "' and payer_id = '" & gcODBC.DBCheckSingleQuotes(sPayerID) & "'"
			End With

			Dim lNumRows As Long
			Dim iErr As Short = gcMisc.Process(gcODBC.DBLoadArray(oTrans, Payers, 0, lNumRows, Nothing))

			' Uses column 1 of the first returned row, trimmed; with no row the result stays
			' Nothing, and callers fall back to preference 2155.
			If lNumRows > 0 Then
				GetAnesModifierLibId = Trim(Payers(1, 1))
			End If
		End If
		oTrans = Nothing
	End Function

	Public Sub ProcessBehavioralChargeChange(ByRef vUnitPrice As Object, ByRef sPrimPayer As String, ByRef sBeginDateOfService As String, ByVal sInputStartTime As String, ByVal sInputStopTime As String, ByRef iValidMinutes As Short, ByRef vNewChargeAmount As Object, ByVal sAnesModLibId As String, ByVal sMod1 As String, ByVal sMod2 As String, ByVal sMod3 As String, ByVal sMod4 As String, ByVal sSIM As String, ByVal sSIMLibraryID As String, ByRef iBHMinPerUnit As Short, Optional ByRef iTotalAnesthesiaUnit As Object = Nothing)

		gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessBehavioralChargeChange -- Begin")
		gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessBehavioralChargeChange -- begin time formatting " & sInputStartTime & " " & sInputStopTime)

		' A time with no colon gets one after its first two characters, so "0930" becomes "09:30"
		' before CDate parses it.
		If sInputStartTime <> String.Empty Then
			If InStr(sInputStartTime, ":") = 0 Then
				sInputStartTime = Mid(sInputStartTime, 1, 2) & ":" & Mid(sInputStartTime, 3)
			End If
		End If

		gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessBehavioralChargeChange -- processed start time " & sInputStartTime)

		If sInputStopTime <> String.Empty Then
			If InStr(sInputStopTime, ":") = 0 Then
				sInputStopTime = Mid(sInputStopTime, 1, 2) & ":" & Mid(sInputStopTime, 3)
			End If
		End If

		gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessBehavioralChargeChange -- processed stop time " & sInputStopTime)
		gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessBehavioralChargeChange -- Val(iValidMinutes) = 0)")

		If Not sInputStartTime = String.Empty And Not sInputStopTime = String.Empty Then
			' Minutes are recomputed only when both times are present; otherwise the caller's
			' iValidMinutes is kept. For example, "09:30" to "10:15" gives 45.
			iValidMinutes = DateDiff(DateInterval.Minute, CDate(sInputStartTime), CDate(sInputStopTime))
		End If
		gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessBehavioralChargeChange -- Total minutes calculations succeeded. Start Time:" & sInputStartTime & " Stop Time:" & sInputStopTime & " Total Minutes:" & iValidMinutes)

		gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessBehavioralChargeChange -- Total minutes calculations bypassed.")

		gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessBehavioralChargeChange -- start unit calculations")

		Dim dChargeBaseUnit As Double
		Dim sBHRounding As String
		Dim iAnesUnits As Short

		' A stop time earlier than the start time means the session crosses midnight, so the stop
		' time is moved to the next day. For example, 23:30 to 00:15 first gives -1395, then 45.
		' Equal times are left at zero.
		If iValidMinutes <= 0 And sInputStartTime <> sInputStopTime Then
			iValidMinutes = DateDiff(DateInterval.Minute, CDate(Date.Today & " " & sInputStartTime), CDate(CStr(DateAdd(DateInterval.Day, 1.0#, Date.Today)) & " " & sInputStopTime))
		End If

		If iValidMinutes > 0 Then
			' iBHMinPerUnit is passed by reference and is tested only after this call. Whatever
			' value it holds then decides whether any units are computed.
			sBHRounding = GetBHRounding(sPrimPayer, iBHMinPerUnit, sSIM, sSIMLibraryID)

			If iBHMinPerUnit > 0 Then
				dChargeBaseUnit = GetBehavioralHealthMinuteUnits(sBHRounding, iValidMinutes, iBHMinPerUnit)
				iAnesUnits = GetAnesModUnits(sAnesModLibId, sMod1, sMod2, sMod3, sMod4, Nothing, Nothing, Nothing)
				' Example: 45 minutes at 15 minutes per unit with "Always Round Down" gives 3
				' units. Adding 1 modifier unit at a price of 20 gives 80.
				vNewChargeAmount = (dChargeBaseUnit + iAnesUnits) * vUnitPrice
			End If
		End If

		' This runs even when no minutes were found. In that case both locals are still 0, and the
		' total reported back is 0.
		If iBHMinPerUnit > 0 Then
			iTotalAnesthesiaUnit = dChargeBaseUnit + iAnesUnits
		End If

	End Sub


	''' <summary>
	''' Callers must pass a positive iBHMinPerUnit, because every branch divides by it. A rule text
	''' that matches no branch returns 0.
	''' </summary>
	Public Function GetBehavioralHealthMinuteUnits(ByVal sBHRounding As String, ByVal iValidMinutes As Integer, ByVal iBHMinPerUnit As Integer) As Decimal
		GetBehavioralHealthMinuteUnits = 0
		Dim sBHMinutes As String = String.Empty

		If sBHRounding Is Nothing Then
			' With no rule, Format drops the fraction, rounding to a whole unit. For example, 53 /
			' 15 = 3.53 gives 4.
			GetBehavioralHealthMinuteUnits = Val(Format(iValidMinutes / iBHMinPerUnit, "###############"))
		ElseIf sBHRounding.Contains("Always Round Down") Then
			' Integer division truncates: 50 minutes at 15 per unit gives 3.
			GetBehavioralHealthMinuteUnits = iValidMinutes \ iBHMinPerUnit
		ElseIf sBHRounding.Contains("Always Round Up") Then
			' Rounds up only when there is a remainder: 45 minutes gives 3 and 50 minutes gives 4,
			' at 15 per unit.
			If iValidMinutes Mod iBHMinPerUnit = 0 Then
				GetBehavioralHealthMinuteUnits = iValidMinutes \ iBHMinPerUnit
			Else
				GetBehavioralHealthMinuteUnits = (iValidMinutes \ iBHMinPerUnit) + 1
			End If
		ElseIf sBHRounding.Contains("Exact units to the first decimal") Then
			If sBHRounding.Contains("less than") Then
				Dim iValidMinuteString As String
				' The minimum-minutes threshold is the leading number left after removing the
				' first 44 characters of the rule text. Fewer minutes than that yields 0 units.
				iValidMinuteString = Right(sBHRounding, Len(sBHRounding) - 44)
				sBHMinutes = Val(iValidMinuteString.Split(" ")(0))
				If (iValidMinutes < sBHMinutes) Then
					GetBehavioralHealthMinuteUnits = 0
				Else
					' One decimal place: 50 / 15 = 3.333 gives 3.3.
					GetBehavioralHealthMinuteUnits = Val(Format(iValidMinutes / iBHMinPerUnit, "###############.#"))
				End If
			Else
				GetBehavioralHealthMinuteUnits = Val(Format(iValidMinutes / iBHMinPerUnit, "###############.#"))
			End If
		ElseIf sBHRounding.Contains("Exact units to the second decimal") Then
			' Two decimal places: 50 / 15 gives 3.33.
			GetBehavioralHealthMinuteUnits = Val(Format(iValidMinutes / iBHMinPerUnit, "###############.##"))
		ElseIf sBHRounding.Contains("Down at") Then

			Dim iLeftoverMinuteString As String
			' The leading number after the first 8 characters is the leftover-minute cutoff. At 15
			' per unit with a cutoff of 7, 52 minutes (remainder 7) gives 3 and 53 minutes
			' (remainder 8) gives 4.
			iLeftoverMinuteString = Right(sBHRounding, Len(sBHRounding) - 8)
			sBHMinutes = Val(iLeftoverMinuteString.Split(" ")(0))

			If ((iValidMinutes Mod iBHMinPerUnit) <= sBHMinutes) Then
				GetBehavioralHealthMinuteUnits = iValidMinutes \ iBHMinPerUnit
			Else
				GetBehavioralHealthMinuteUnits = (iValidMinutes \ iBHMinPerUnit) + 1
			End If
			If sBHRounding.Contains("less than") Then
				Dim iValidMinuteString As String
				' For the "Down at" rule, the minimum-minutes number sits after the first 30
				' characters. It overrides the rounded result with 0 when too few minutes were
				' recorded.
				iValidMinuteString = Right(sBHRounding, Len(sBHRounding) - 30)
				sBHMinutes = Val(iValidMinuteString.Split(" ")(0))
				If (iValidMinutes < sBHMinutes) Then
					GetBehavioralHealthMinuteUnits = 0
				End If
			End If
		End If

	End Function

	Public Function GetSimExcept(ByVal cExc As MITAREXException) As Boolean

		' A runtime error jumps to the cleanup label and the function returns False. The success
		' path also runs through that same label.
		On Error GoTo ErrorHandler

		Dim Exceptions(,) As String = Nothing
		Dim oTrans As MITAREXTransType = New MITAREXTransType
		Dim bError As Boolean = False, lRows As Long
		Dim sSvcLibID As String
		Dim iErr As Short

		sSvcLibID = gcODBC.GetPracticePref(1730, False)

		' Without a service item library preference, a service item ID, or a begin date, the
		' function returns False without querying.
		If Len(sSvcLibID) = 0 Or Len(cExc.ServiceItemID) = 0 Or Len(cExc.BeginServiceDate) = 0 Then Exit Function

		' The exception header is found for the provider, location and payer, using the begin date
		' as both ends of the date range.
		cExc.ExceptionID = GetExceptionID(cExc.ProviderID, cExc.BeginServiceDate, cExc.BeginServiceDate, cExc.LocationID, cExc.PayerID, True)

		If (cExc.ExceptionID = Nothing) Then
			Exit Function
		End If

		With oTrans
			.Init()
			.Trans = "Select"
			.Columns = "sie.amt, sie.place_of_service, " & _
					  "sie.sim_exception_id, sie.modifier_1, sie.modifier_2, " & _
					  "sie.revenue_code, sie.fac_amt "
			' The detail row must match the exception and library and the requested service item.
			' The item must be effective on the begin date, and its exception header must not be
			' deleted.
			.Table = "sim_exception_detail sie, service_item_mstr sim, sim_exception e"
			.Where = "WHERE sie.sim_exception_id = '" & cExc.ExceptionID & "' and sie.service_item_lib_id = '" & sSvcLibID
			.Where += "' and sie.service_item_lib_id = sim.service_item_lib_id and sie.sim_exception_detail_id = sim.sim_exception_detail_id "
			.Where += " and sie.service_item_lib_id = e.service_item_lib_id and sie.sim_exception_id = e.sim_exception_id and sim.service_item_id = '" & gcODBC.DBCheckSingleQuotes(cExc.ServiceItemID)
			.Where += "' and (sim.eff_date <= '" & gcODBC.DBCheckSingleQuotes(cExc.BeginServiceDate) & "' and sim.exp_date >= '" & gcODBC.DBCheckSingleQuotes(cExc.BeginServiceDate) & "')"
			.Where += " and e.delete_ind <> 'Y'"
		End With

		iErr = gcMisc.Process(gcODBC.DBLoadArray(oTrans, Exceptions, 0, lRows, Nothing))

		If lRows = 0 Then
			GetSimExcept = False
		Else
			'return SIM Active Exclusion amount
			cExc.Amount = Trim(Exceptions(1, 1))
			cExc.PlaceOfService = Trim(Exceptions(2, 1))
			cExc.ExceptionID = Trim(Exceptions(3, 1))
			cExc.Modifier1 = Trim(Exceptions(4, 1))
			cExc.Modifier2 = Trim(Exceptions(5, 1))
			cExc.RevenueCode = Trim(Exceptions(6, 1))
			cExc.FacilityAmount = Trim(Exceptions(7, 1))
			GetSimExcept = True
		End If

ErrorHandler:
		oTrans = Nothing

	End Function

	Public Function LinkedProcedure(ByVal sUniqID As String, ByVal eSource As SourceApplication) As Boolean

		Dim oTrans As New MITAREXTransType
		Dim vChargeID(,) As String = Nothing
		Dim iErr As Short

		LinkedProcedure = False

		If sUniqID = Nothing Then Exit Function

		With oTrans
			' From the Charges side, it checks whether a patient_procedure row has this unique ID;
			' from any other source, it checks whether a charge points back to it through
			' emr_uniq_id.
			If eSource = SourceApplication.Charges Then
				.Init()
				.Trans = "select"
				.Table = "patient_procedure"
				.Columns = "count(*)"
				.Where = "where uniq_id = '" & gcODBC.DBCheckSingleQuotes(sUniqID) & "'"
			Else
				.Init()
				.Trans = "select"
				.Table = "charges"
				.Columns = "count(*)"
				.Where = "where emr_uniq_id = '" & gcODBC.DBCheckSingleQuotes(sUniqID) & "'"
			End If
		End With
		Dim lNumRows As Long
		iErr = gcMisc.Process(gcODBC.DBLoadArray(oTrans, vChargeID, 0, lNumRows, Nothing))
		' count(*) always returns one row, so cell (1,1) is read without checking lNumRows.
		If CShort(vChargeID(1, 1)) > 0 Then LinkedProcedure = True
		oTrans = Nothing
		vChargeID = Nothing

	End Function

	Public Function PatProcSIM(ByVal sUniqID As String, ByVal bUseChargesTable As Boolean) As String

		Dim oTrans As New MITAREXTransType
		Dim sSimID(,) As String = Nothing
		Dim iErr As Short

		PatProcSIM = Nothing
		If sUniqID = Nothing Then Exit Function

		With oTrans
			' Looks up the service item either on the patient procedure by its unique ID or on the
			' charge by its charge ID. Returns Nothing when no row is found.
			If Not bUseChargesTable Then
				.Init()
				.Trans = "select"
				.Table = "patient_procedure"
				.Columns = "service_item_id"
				.Where = "where uniq_id = '" & gcODBC.DBCheckSingleQuotes(sUniqID) & "'"
			Else
				.Init()
				.Trans = "select"
				.Table = "charges"
				.Columns = "service_item_id"
				.Where = "where charge_id = '" & gcODBC.DBCheckSingleQuotes(sUniqID) & "'"
			End If

		End With
		Dim lNumRows As Long
		iErr = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sSimID, 0, lNumRows, Nothing))
		If lNumRows > 0 Then PatProcSIM = sSimID(1, 1)
		oTrans = Nothing
		sSimID = Nothing

	End Function

	Public Function ProcedureExistinSIM(ByVal sSIMID As String, ByVal ServiceItemLibID As String, ByRef ServiceItemDesc As String) As Boolean

		Dim oTrans As New MITAREXTransType
		Dim vChargeID(,) As String = Nothing
		Dim iErr As Short

		ProcedureExistinSIM = False
		If sSIMID = Nothing Then Exit Function

		With oTrans

			.Init()
			.Trans = "select"
			.Table = "service_item_mstr"
			.Columns = "service_item_id, Description"
			' The service item must exist in the given library. Only on a match is ServiceItemDesc
			' overwritten with column 2; otherwise the caller's value is left as it was.
			.Where = "where service_item_id = '" & gcODBC.DBCheckSingleQuotes(sSIMID) & "' and " & "service_item_lib_id = '" & gcODBC.DBCheckSingleQuotes(ServiceItemLibID) & "' "
		End With
		Dim lNumRows As Long
		iErr = gcMisc.Process(gcODBC.DBLoadArray(oTrans, vChargeID, 0, lNumRows, Nothing))
		If lNumRows > 0 Then
			ServiceItemDesc = vChargeID(2, 1)
			ProcedureExistinSIM = True
		End If
		oTrans = Nothing
		vChargeID = Nothing

	End Function

	Public Function ProcedureExistInSIMGroup(ByVal sSIMID As String) As Boolean

		Dim oTrans As New MITAREXTransType
		Dim vChargeID(,) As String = Nothing
		Dim iErr As Short

		ProcedureExistInSIMGroup = False
		If sSIMID = Nothing Then Exit Function

		With oTrans
			.Init()
			.Trans = "select"
			.Table = "sim_groups"
			.Columns = "service_item_lib_id"
			' The ID is compared to the group name, and any matching row counts as found.
			.Where = "where service_item_group_name = '" & gcODBC.DBCheckSingleQuotes(sSIMID) & "'"
		End With
		Dim lNumRows As Long
		iErr = gcMisc.Process(gcODBC.DBLoadArray(oTrans, vChargeID, 0, lNumRows, Nothing))
		If lNumRows > 0 Then ProcedureExistInSIMGroup = True
		oTrans = Nothing
		vChargeID = Nothing

	End Function

	Public Function DeletePatientProcedure(ByVal sUniqID As String, ByVal bGenSQL As Boolean) As String

		Dim oTrans As New MITAREXTransType
		Dim iErr As Short
		Dim serverDateTime As GalraNo.Data.ServerDateTime
		Dim serverDateTimeInstance As TimeZoneDbHelper.Instance
		Dim modifyTimeStampTz As Integer = 0

		' With no DSN set, the default time-zone helper is used; otherwise a helper is built for
		' that DSN and its credentials. modifyTimeStampTz stays 0 whenever time zones are
		' disabled.
		If (gsDSN = Nothing) Then
			If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled Then
				serverDateTime = New GalraNo.Data.ServerDateTime()
				modifyTimeStampTz = serverDateTime.ReferenceId()
				serverDateTime = Nothing
			End If
		Else
			serverDateTimeInstance = GalraNo.Data.TimeZoneDbHelper.CreateInstance(GalraNo.Core.InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
			serverDateTime = New GalraNo.Data.ServerDateTime(serverDateTimeInstance)
			If serverDateTimeInstance.TimeZonesEnabled Then
				modifyTimeStampTz = serverDateTime.ReferenceId()
				serverDateTime = Nothing
			End If
		End If

		Dim vParameters() As Object = Nothing

		With oTrans
			.Init()
			' This is a soft delete: the row stays in place, with delete_ind set to "Y" and the
			' time-zone reference recorded.
			.Trans = "update"
			.Table = "patient_procedure"
			.VarColumns = "delete_ind, modify_timestamp_tz"
			.Where = "where uniq_id = '" & gcODBC.DBCheckSingleQuotes(sUniqID) & "'"
			.Vars(1) = "Y"
			.Vars(2) = modifyTimeStampTz
			.Signature = -1
			.GenSQL = bGenSQL
		End With

		iErr = gcMisc.Process(gcODBC.DBTransSingle(vParameters, oTrans, Nothing))
		' Only a processed result of -1 returns the statement text from oTrans.Sql; any other
		' result returns Nothing.
		If iErr = -1 Then
			DeletePatientProcedure = oTrans.Sql
		Else
			DeletePatientProcedure = Nothing
		End If
		oTrans = Nothing
		vParameters = Nothing

	End Function

End Module
