' Works out how a charge's amount is split into payer buckets and which coordination-of-benefits
' position the charge belongs to. CalculateBuckets is the main path: it resolves the SIM library
' and price, then runs payer, contract, CPT4, physician-participation, authorization, diagnosis
' and modifier checks, and the code each check returns picks a FillBuckets mode or stops with 0.
' MMProcessDentalSIM finds the primary payer's form and, when a dental payer or the ADA form is
' involved, asks MMGetPayerCOB for the first payer whose dental flag suits the form; MMGetPayerCOB
' also writes that form back to Charge.SIMForm. MMGetSIMLibPayerForm reads a payer's form from the
' encounter's SIM library. MMProcessNonCoordSIM checks the practice's non-coordinated SIM library
' to move the charge to another payer position or flag an automatic adjustment, reporting through
' member fields.
#Region "Option Statements"

Option Strict Off
Option Explicit On

#End Region 'Option Statements

Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MITAREXManagedCare

#Region "Member Variables"

#End Region 'Member Variables

#Region "Methods and Functions"

	''' <summary>
	'''     This method is used for calculating the buckets for each charge that gets added,
	'''     changed or deleted.
	''' </summary>
	''' <param name="sMode">Transaction Mode</param>
	Private Function CalculateBuckets(Optional ByVal sMode As String = Nothing) As Short

		Dim iIndex As Short
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		Dim iOs As Short
		Dim iReturn As Short
		Dim iValidICD9 As Short
		Dim iPhysPart As Short
		Dim iReturnCode As MITAREXBusinessEnums.ReturnCodeConstants

           ' iIndex is both the step result and the function result: 0 means the charge must not
           ' save, and -1 means the buckets were filled through the normal path. Some paths return
           ' other codes left over from earlier SQL or pricing steps.
           iIndex = -1

		' The SIM library is looked up only when the charge has none; an existing library ID skips
		' the lookup and keeps iIndex at -1.
		If (Len(Me.Charge.SIMLibraryID) = 0) Then
			iIndex = Me.SQL("Get SIM Library")
		End If

		' Leaving here returns the query result. That covers a failed lookup (0) and a lookup that
		' still left the library ID empty, in which case whatever nonzero code the query gave is
		' returned.
		If (iIndex = 0 Or Len(Me.Charge.SIMLibraryID) = 0) Then GoTo CalculateBucketsExit
           ' Charges with an OptikOrderId or a ParentTaxLinkID are not repriced, so iIndex keeps
           ' its earlier value for the checks below.
           If String.IsNullOrEmpty(Charge.OptikOrderId) AndAlso Me.Charge.ParentTaxLinkID = String.Empty Then
               iIndex = CInt(GetPriceForCharge(sMode))
           End If

           ' A pricing result of 6 is turned into 0 so the charge stops; 0 also stops; any other
           ' value lets bucketing go on.
           If (iIndex = 6) Then
			iIndex = 0
			GoTo CalculateBucketsExit
		ElseIf (iIndex = 0) Then
			GoTo CalculateBucketsExit
		End If

		' Set the amount
           With Me.Charge
               ' A price override keeps the amount already on the charge; otherwise the amount
               ' becomes the extended price.
               If Not .PriceOverride Then
                   .Amount = .Extended
               End If
           End With

           With Me.Charge

               ' Only the default and COB1 destinations go through the payer and contract checks;
               ' every other destination is filled in the "Dump This" mode and none of the SQL
               ' checks below run.
               If (.AmountDestination <> MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationDefault) And (.AmountDestination <> MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationCOB1) Then

                   ' Check the charge amount destination
                   Call FillBuckets("Dump This")

               Else

                   ' Source type "I" sets the shared msPayerID to SELF before filling self-pay
                   ' buckets.
                   If (Me.msSourceType = "I") Then

                       ' Patients are self pay
                       Me.msPayerID = "SELF"
                       Call FillBuckets("Self Pay")

                   Else

                       If .EncBillingExemptInd = "Y" Then

                           ' Billing-exempt encounters skip payer and contract lookup entirely.
                           Call ProcessBillingExemptCharge()

                       Else

                           ' Get the PayerID for the patient
                           iIndex = Me.SQL("Get PayerID")

                           ' The SQL steps signal failure with 0; each such exit returns 0, so the
                           ' charge does not save.
                           If (iIndex = 0) Then
                               GoTo CalculateBucketsExit
                           End If

                           If (msPayerID = "SELF") Then

                               ' Billing self pay is not in contract as there is not contract
                               ' between the practice and patient
                               Call FillBuckets("Self Pay")

                           Else

                               ' Get the ContractID code.  This allows us to get the default COB1 used to determine
                               ' if the charge is automatically assigned to the insurance company.
                               iIndex = Me.SQL("Get ContractID")

                               ' msContractID is read right after this query; an empty value
                               ' routes the charge to the no-contract buckets.
                               If (iIndex = 0) Then
                                   GoTo CalculateBucketsExit
                               End If

                               ' Check for ContractID.
                               If Len(msContractID) = 0 Then

                                   ' No valid contract
                                   Call FillBuckets("No Contract")

                               Else

                                   iIndex = Me.SQL("Check Contract Validity")

                                   If (iIndex = 0) Then
                                       GoTo CalculateBucketsExit
                                   End If

                                   '=====================================================================================
                                   ' Before checking the HCPC code against the contract, check to see if the charge
                                   ' has a CPT code and if it does, check to see if it is in the contract.  If it is in
                                   ' the contract then don't check the HCPC code.

                                   iIndex = Me.SQL("Check CPT4 Codes")

                                   ' The CPT4 check's code drives the rest. 15 means no contract,
                                   ' 1 selects contract defaults, and 2 selects the diagnosis and
                                   ' modifier checks with fee schedule buckets. 13 means no
                                   ' contract, and any other code ends in an error.
                                   If (iIndex = 0) Then
                                       GoTo CalculateBucketsExit
                                   End If

                                   'If charge has a CPT4 code then we are going to use it for
                                   'this charge.  If it is not a valid code in the contract
                                   'then the charge will use no contract.
                                   If (iIndex = 15) Then

                                       ' No valid contract
                                       Call FillBuckets("No Contract")

                                   Else

                                       ' Check to see if physician is participating
                                       iPhysPart = Me.SQL("Is Physician Participating")

                                       ' Results 0 and 8 take the transfer-to-patient indicator
                                       ' from msTransferNonParBalToPatInd when it is not blank,
                                       ' else "N"; all other results set "N". A result of 0 also
                                       ' blocks the save below unless edits are overridden.
                                       If (iPhysPart = 0 Or iPhysPart = 8) Then
                                           .TransferNonParBalInd = IIf(Trim(msTransferNonParBalToPatInd) <> Nothing, msTransferNonParBalToPatInd, "N")
                                       Else
                                           .TransferNonParBalInd = "N"
                                       End If

                                       ' Check authorization
                                       iReturnCode = CheckAuthorizations(iIndex)

                                       ' -1 marks the diagnosis and modifier checks as not run, so
                                       ' they cannot trip the edit test below for CPT4 results
                                       ' other than 2.
                                       iValidICD9 = -1
                                       iOs = -1

                                       If (iIndex = 2) Then
                                           iValidICD9 = Me.SQL("Check ICD9 Codes")
                                           iOs = CheckModifiers()
                                       End If

                                       ' A contract edit blocks the save when authorization
                                       ' failed, the physician check returned 0, the diagnosis
                                       ' check returned 3 or 0, or the modifier check returned 11.
                                       ' OverrideChargeEntryContractEdits or a defaulted charge
                                       ' lets the charge go on to bucketing instead.
                                       If ((iReturnCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure Or iPhysPart = 0 Or iValidICD9 = 3 Or iValidICD9 = 0 Or iOs = 11) And Not Me.OverrideChargeEntryContractEdits And Not Me.Charge.DefaultedCharge) Then

                                           iIndex = 0
                                           gsErrorMessage += vbCrLf & "A contract edit has prevented the procedure/charge from saving successfully." & vbCrLf & "The possible causes are the provider is a non-participating provider of the contract " & vbCrLf & "or an invalid diagnosis and/or modifier was attached to the procedure/charge."

                                       Else

                                           ' Code 1 fills from contract defaults; success leaves
                                           ' -1, while a failed FillBuckets returns 0 and appends
                                           ' an error message.
                                           If (iIndex = 1) Then

                                               ' Check and set flags for contract deductible
                                               ' fill buckets with default values from the contract
                                               iReturnCode = FillBuckets("Use Contract Defaults")

                                               If (iReturnCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess) Then
                                                   iIndex = -1
                                               Else
                                                   gsErrorMessage += vbCrLf & "A contract query failed to execute successfully." & vbCrLf & "The charge/procedure will not save." & vbCrLf & "The query problem happened at:  FillBuckets('Use Contract Defaults')."
                                                   iIndex = 0
                                               End If
                                           Else

                                               If (iIndex = 2) Then

                                                   ' Diagnosis codes 3, 4 and 5 are accepted. Code 3
                                                   ' only reaches here when edits were overridden or
                                                   ' the charge was defaulted, since otherwise it
                                                   ' already stopped the save.
                                                   Select Case iValidICD9

                                                       Case 5

                                                           iIndex = -1

                                                       Case 3

                                                           iIndex = -1

                                                       Case 4

                                                           iIndex = -1

                                                       Case Else

                                                           gcMisc.ShowMessageBox("Invalid SQL return valid from Check ICD9 Codes.", MsgBoxStyle.Exclamation, "")
                                                           gsErrorMessage += vbCrLf & "Invalid SQL return valid from Check ICD9 Codes." & vbCrLf & "The charge/procedure will not save."
                                                           iIndex = 0
                                                           GoTo CalculateBucketsExit

                                                   End Select

                                                   ' Modifier codes 10 and 12 fill from the fee
                                                   ' schedule and leave at once with -1. Case 11 fills
                                                   ' and then continues past the Select. Example: CPT4
                                                   ' code 2, diagnosis code 5 and modifier code 10 give
                                                   ' fee schedule buckets and a result of -1.
                                                   Select Case CInt(iOs)

                                                       Case 10

                                                           ' Both Modifiers are present in the Schedule so take from Sch_code
                                                           ' here we the modifiers do not vary
                                                           Call FillBuckets("Use Fee Schedule")
                                                           iIndex = -1

                                                           GoTo CalculateBucketsExit

                                                       Case 11

                                                           iIndex = -1
                                                           Call FillBuckets("Use Fee Schedule")
                                                       Case 12

                                                           Call FillBuckets("Use Fee Schedule")

                                                           iIndex = -1
                                                           GoTo CalculateBucketsExit

                                                       Case Else

                                                           ' Any other modifier code shows a message box and
                                                           ' returns 0.
                                                           gcMisc.ShowMessageBox("Invalid SQL return valid from Check ICD9 Codes.", MsgBoxStyle.Exclamation, "")
                                                           gsErrorMessage += vbCrLf & "Invalid SQL return valid from Check ICD9 Codes." & vbCrLf & "The charge/procedure will not save."
                                                           iIndex = 0

                                                           GoTo CalculateBucketsExit

                                                   End Select

                                                   ' Only modifier case 11 reaches this check, because
                                                   ' every other case leaves through the exit label; it
                                                   ' fills from the fee schedule again before leaving.
                                                   If (iIndex = -1) Then

                                                       'fill buckets with defaults from the fee schedule
                                                       Call FillBuckets("Use Fee Schedule")
                                                       GoTo CalculateBucketsExit
                                                   End If

                                               Else

                                                   ' Code 13 selects no-contract buckets; any other
                                                   ' CPT4 result is unexpected and stops the save with
                                                   ' 0.
                                                   If (iIndex = 13) Then

                                                       ' No valid contract
                                                       Call FillBuckets("No Contract")
                                                       GoTo CalculateBucketsExit

                                                   Else
                                                       gcMisc.ShowMessageBox("Invalid SQL return valid from Check CPT4 Codes.", MsgBoxStyle.Exclamation, "")
                                                       gsErrorMessage += vbCrLf & "Invalid SQL return valid from Check ICD9 Codes." & vbCrLf & "The charge/procedure will not save."
                                                       iIndex = 0
                                                       GoTo CalculateBucketsExit
                                                   End If

                                               End If

                                           End If

                                       End If

                                   End If
                               End If
                           End If
                       End If
                   End If
               End If
           End With

' Every early exit lands here, so the value iIndex held at the jump becomes the result.
CalculateBucketsExit:

           CalculateBuckets = iIndex

       End Function

       ''' <summary>
       ''' Returns the 1-based position in Charge.Parent.Payers of the first payer whose dental flag
       ''' fits the form: a dental payer for "ADA", a non-dental payer for any other form. It
       ''' returns 0 when no payer fits. For example, with a medical payer then a dental payer and
       ''' sForm "ADA", payer 1 is skipped as non-dental and payer 2 is checked against its own
       ''' looked-up form, giving 2 if that form is also "ADA".
       ''' </summary>
       Private Function MMGetPayerCOB(sForm As String) As Short

		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		Dim iCount As Short
		Dim sEncid As String = String.Empty

		Dim loEncPayer As MITAREXPayer
		Dim iPayer As Short = 0

           iCount = 0

		For Each loEncPayer In Charge.Parent.Payers
			iPayer = iPayer + 1
			' The first payer is judged by the passed sForm. Each later payer gets its own current
			' form default for the charge's service date, SIM, rendering provider and location;
			' sForm is passed by value, so the caller's copy is untouched.
			If (iPayer > 1) Then

				' The encounter ID is passed only when the parent is an encounter; otherwise the
				' lookup gets an empty ID.
				If (Not Charge.Parent Is Nothing) AndAlso TypeOf Charge.Parent Is MITAREXEncounter Then
					sEncid = Charge.Parent.EncounterID
				End If

				sForm = modBusinessModel.BizGetCurrentPayerFormDefault(loEncPayer.Id, gcODBC.DBFormat(VB6.Format(Charge.BeginServiceDate, "mm/dd/yyyy"), Odbc.TransTypeFormat.mmTransTypeDate, False), Charge.SIM, Charge.RenderingID, Charge.LocationID, sEncid)

				' A missing form compares equal to Nothing here (an empty string does too) and
				' falls back to the charge's own SIM form.
				If (sForm = Nothing) Then
					sForm = Charge.SIMForm
				End If
			End If

			If (sForm = "ADA") Then

                   ' A match also writes the form onto Charge.SIMForm, so later bucketing sees the
                   ' form of the chosen payer.
                   If loEncPayer.DentalPayer Then
                       iCount = iPayer
                       '' Assign the sim form to the charge so bucketing will assign responsible insurance correctly
                       Charge.SIMForm = sForm
                       Exit For
                   End If

               Else

                   If Not loEncPayer.DentalPayer Then
                       iCount = iPayer
                       '' Assign the sim form to the charge so bucketing will assign responsible insurance correctly
                       Charge.SIMForm = sForm
                       Exit For
                   End If
               End If
           Next

           ' Stays 0 when the loop ends without a match.
           MMGetPayerCOB = iCount

		loEncPayer = Nothing

       End Function

       '*********************************************************************************
	'    Description:  Get the form for the passed in plan that is currently in effect
	'                  based on the service date. Get from the SIM library that is
	'                  associated with the current encounter.  For manual charge entry,
	'                  this will get the default form for the plan from the primary SIM
	'    Parameters:   sPayerID -
	'*********************************************************************************
	Private Function MMGetSIMLibPayerForm(ByVal sPayerID As String) As String

		Dim iLoop As Short = 1

		Dim lsEncId As String = String.Empty
		Dim lsSimlibId As String = String.Empty
		Dim simLibData As GalraNo.Contract.FinancialTransaction.CommonData.ServiceItemLibrarySource
		Dim result(,) As String = Nothing
		Dim lbo As MITAREXTransType

		Dim returnLoad As Short
           Dim rc As Short
           Dim returnMisc As Integer
           Dim sReturn As String = Nothing
           Dim sRetVal As String = String.Empty

           Dim lEncId As Guid = Guid.Empty
           Dim lSimLib As Guid = Guid.Empty
           Dim pId As Guid = Guid.Empty
           Dim cId As Guid = Guid.Empty
           Dim lId As Guid = Guid.Empty
           Dim bsDate As Date = Date.MinValue
           Dim EnterpriseId As String = String.Empty

           ' Get the SIM Library for the Encounter
           If (Charge IsNot Nothing) Then
               ' TryParse leaves Guid.Empty for blank or malformed IDs; the parent fallbacks below
               ' then fill rendering and location.
               Guid.TryParse(Charge.RenderingID, cId)
               Guid.TryParse(sPayerID, pId)
               Guid.TryParse(Charge.LocationID, lId)
               ' A charge with no begin date uses the database's current date for the library
               ' lookup, while the form query below still uses Charge.BeginServiceDate as it
               ' stands.
               If (String.IsNullOrEmpty(Charge.BeginServiceDate)) Then
                   bsDate = VB6.Format(gcODBC.DBGetDateTime("mm/dd/yyyy"))
               Else
                   bsDate = Charge.BeginServiceDate
               End If
           End If

           If (Charge.Parent IsNot Nothing) Then
               If TypeOf (Charge.Parent) Is MITAREXEncounter Then
                   lEncId = Charge.Parent.EncounterID
               End If

               If (cId = Guid.Empty) Then
                   Guid.TryParse(Charge.Parent.RenderingID, cId)
               End If
               If (lId = Guid.Empty) Then
                   Guid.TryParse(Charge.Parent.LocationID, lId)
               End If
           End If

           ' Without an encounter, the library is resolved from enterprise, practice, provider,
           ' payer, location and date. With an encounter, it is read by encounter, passing
           ' explicit credentials only when user, password and DSN are all set.
           If (lEncId = Guid.Empty) Then
               lSimLib = modBusinessModel.BizGetSimLibIdForEncounter(lEncId, gcMisc.EnterpriseID, gcMisc.PracticeID, cId, pId, lId, Guid.Empty, bsDate, simLibData, "")
           ElseIf String.IsNullOrWhiteSpace(gsDBUser) OrElse String.IsNullOrWhiteSpace(gsDBPassword) OrElse String.IsNullOrWhiteSpace(gsDSN) Then
               lSimLib = modBusinessModel.BizGetSimLibIdByEncounter(lEncId, simLibData)
           Else
               lSimLib = modBusinessModel.BizGetSimLibIdByEncounter(lEncId, simLibData, gsDBUser, gsDBPassword, gsDSN)
           End If

           lsSimlibId = lSimLib.ToString().ToUpper()

           ' No library means the function exits with its default result Nothing, the same result
           ' as a query with no rows.
           If (lsSimlibId = Guid.Empty.ToString().ToUpper()) Then
               Exit Function
           End If

           lbo = New MITAREXTransType

           With lbo
               .Init()
               .Trans = "select"
               .Table = "sim_lib_payer_defaults"
               .Columns = "form"
               ' Payer and SIM values have single quotes doubled before going into the SQL text;
               ' the library ID comes from a Guid.
               .Where = "where service_item_lib_id = '" & lsSimlibId & "' AND payer_id = '" & Replace(sPayerID, "'", "''") & "' AND service_item_id = '" & Replace(Charge.SIM, "'", "''") & "' AND '" & Charge.BeginServiceDate & "' between eff_date and exp_date"
           End With

           returnLoad = gcMisc.Process(gcODBC.DBLoadArray(lbo, result, rc, returnMisc, Nothing))

           If (returnMisc > 0) Then
               ' Only the first row's form is used when several rows match; with no row the result
               ' stays Nothing.
               sReturn = Trim(result(1, 1))
           End If

           lbo = Nothing
           result = Nothing

           MMGetSIMLibPayerForm = sReturn

       End Function

       Private Function MMProcessDentalSIM() As Short

           Dim lSRetVal As String
		Dim lsEncId As String = String.Empty
		Dim lsForm As String = String.Empty
		Dim lbDentalPayer As Boolean
		Dim arrparm() As String
		Dim dCount As Short
		Dim lResp As Short
		Dim loEncPayer As MITAREXPayer

		' Any runtime error jumps to Cleanup with the result still -1, the same value as the
		' no-dental case.
		On Error GoTo Cleanup

           MMProcessDentalSIM = -1

		'Cannot rely on the bucketing routine to be called to assign primary payers.
		'assignment must me done using rules for defaulting COB1.

		If (Not Charge.Parent Is Nothing) AndAlso TypeOf Charge.Parent Is MITAREXEncounter Then
			lsEncId = Charge.Parent.EncounterID
		End If
		' The primary payer's form is found the same way MMGetPayerCOB finds later payers' forms,
		' with the same fallback to Charge.SIMForm.
		lsForm = modBusinessModel.BizGetCurrentPayerFormDefault(Charge.PrimaryPayer, gcODBC.DBFormat(VB6.Format(Charge.BeginServiceDate, "mm/dd/yyyy"), Odbc.TransTypeFormat.mmTransTypeDate, False), Charge.SIM, Charge.RenderingID, Charge.LocationID, lsEncId)

		If (lsForm = Nothing) Then
			lsForm = Charge.SIMForm
		End If

		lbDentalPayer = False

		For Each loEncPayer In Charge.Parent.Payers

			If (loEncPayer.DentalPayer) Then
				lbDentalPayer = True
			End If
		Next loEncPayer

		' The COB search runs when any encounter payer is dental or the primary form is ADA. It
		' gives a 1-based payer position, or 0 when no payer fits.
		If (lbDentalPayer Or lsForm = "ADA") Then

			dCount = MMGetPayerCOB(lsForm)

		Else

			dCount = -1 'no dental payer present do nothing

		End If

           MMProcessDentalSIM = dCount

Cleanup:

		loEncPayer = Nothing

	End Function

	''' <summary>
	''' Returns iCOBCurrent unchanged, a new 1-based payer position, 0, or -2 for an automatic
	''' adjustment. The position and adjustment outcomes also set the mbNC*, mbAutoAdjFlag,
	''' mcAutoAdjAmt and msNCAutoAdjTransID member fields.
	''' </summary>
	Private Function MMProcessNonCoordSIM(ByVal iCOBCurrent As Short) As Short

		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		Dim iLoop As Short
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		Dim iCounter As Short
		Dim sAutoAdjPayerNotPres As String
		Dim sAutoAdjTransID As String
		Dim sCheckBalMovedForBill As String
		Dim bExclInc As Boolean
		Dim bPayerNotPresent As Boolean = False
		Dim bFoundPayer As Boolean = False
		Dim iReturnCode As Short
		Dim lbo As MITAREXTransType
		Dim result(,) As String
		Dim returnLoad As Short
		Dim rc As Short
		Dim returnMisc As Integer
		Dim iNCAssignedCOB As Short
		Dim iNCCheck As Short
		Dim loEncPayer As MITAREXPayer
		Dim iPayer As Short
		Dim iExcludeIncluded As Short
		Dim iPayerHistory As Short
		Dim loEncPayerHist As MITAREXPayer
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		Dim iHold As Short
		Dim sExpression As String
		Dim sEncid As String = String.Empty

		MMProcessNonCoordSIM = iCOBCurrent
           ' Leaves with iCOBCurrent when the preference value compares equal to Nothing.
           If gcODBC.GetPracticePref(App.PreferenceKeyID.NGSIM_is_obsolete_ID, False) = Nothing Then
               Exit Function
           End If

           iNCAssignedCOB = -1
           iPayer = 0
           ' The service date is formatted once and used for both ends of the effective-date test.
           sExpression = gcODBC.DBFormat(VB6.Format(Charge.BeginServiceDate, "mm/dd/yyyy"), Odbc.TransTypeFormat.mmTransTypeDate, False)

           result = Nothing

		lbo = New MITAREXTransType
		With lbo
			.Init()
			.Trans = "Select"
			.Table = "nc_sim_lib_detail nsld inner join nc_sim_lib_Config nslc on nslc.nc_sim_line_id = nsld.nc_sim_line_id"
			.Columns = "parm_value, parm_type, nslc.bal_ctrl_move_to_payer, nslc.auto_adj_payer_not_present, nslc.nc_sim_line_id, nslc.check_bal_moved_for_bill"
			' Returns the type 2 and type 3 detail rows of each line in the practice's
			' non-coordinated SIM library that is in effect on the service date and has a type 1
			' detail equal to the charge's SIM. Columns come back 1-based: value, type,
			' bal_ctrl_move_to_payer, auto_adj_payer_not_present, line ID,
			' check_bal_moved_for_bill.
			.Where = "where (parm_type=2 or parm_type=3) and  nslc.nc_sim_line_id in (select nsld.nc_sim_line_id from practice_misc pm, nc_sim_lib_mstr nslm, nc_sim_lib_Config nslc, nc_sim_lib_detail nsld "
			.Where = .Where + "where pm.practice_id = '" & Replace(Me.PracticeID, "'", "''") & "' and pm.non_coord_sim_lib_id = nslm.nc_sim_lib_id and nslm.nc_sim_lib_id = nslc.nc_sim_lib_id and nslc.nc_sim_line_id = nsld.nc_sim_line_id "
			.Where = .Where + "AND (nslc.eff_date <= '" & sExpression & "' AND  nslc.exp_date >= '" & sExpression & "') AND parm_type=1 and parm_value = '" & Replace(Charge.SIM, "'", "''") & "')"
		End With

		returnLoad = gcMisc.Process(gcODBC.DBLoadArray(lbo, result, rc, returnMisc, Nothing))

		If (returnMisc > 0) Then

			' Payers are counted from 1 in collection order, and only those at or after
			' iCOBCurrent are candidates.
			For Each loEncPayer In Charge.Parent.Payers 'Charge.Parent is not activated in the collection, so there has to be another way to get payer history for the encounter
				iPayer = iPayer + 1
				If (iPayer >= iCOBCurrent) Then
					' Loop through to check for a participating payer that has not been moved
					For iLoop = 1 To returnMisc
						' A type 2 row names a payer its line applies to; the type 3 rows of the
						' same line are then searched for among payers earlier in the order.
						If (result(2, iLoop) = 2 And result(1, iLoop) = loEncPayer.Id) Then
							bPayerNotPresent = False
							bFoundPayer = False
							For iCounter = 1 To returnMisc
								If (result(2, iCounter) = 3 And result(5, iCounter) = result(5, iLoop)) Then
									bPayerNotPresent = True
									iPayerHistory = 0
									For Each loEncPayerHist In Charge.Parent.Payers 'Charge.Parent is not activated in the collection, so there has to be another way to get payer history for the encounter
										iPayerHistory = iPayerHistory + 1
										If (iPayerHistory < iPayer) Then
											If (result(2, iCounter) = 3 And result(1, iCounter) = loEncPayerHist.Id) Then
												bFoundPayer = True
											End If
										End If
									Next

								End If
							Next


							' The payer is taken when its line has no type 3 rows, when a type 3
							' payer of that line sits earlier in the order, or when it is the
							' first payer. Example: with iCOBCurrent 2, payers A then B, and a
							' line whose only row is type 2 for B, payer 1 is skipped and payer 2
							' matches, giving iNCAssignedCOB 2.
							If (Not bPayerNotPresent Or bFoundPayer Or iPayer = 1) Then
								' sAutoAdjPayerNotPres takes column 3 (bal_ctrl_move_to_payer) and
								' sAutoAdjTransID takes column 4 (auto_adj_payer_not_present).
								sAutoAdjPayerNotPres = result(3, iLoop)
								sAutoAdjTransID = result(4, iLoop)
								sCheckBalMovedForBill = result(6, iLoop)
								iNCAssignedCOB = iPayer
								Exit For
							End If
						End If
					Next
				End If

				If (iNCAssignedCOB > -1) Then
                       Exit For
                   End If
               Next

			' Check for a participating payer whose subscriber is not present and has not been moved
			If (iNCAssignedCOB = -1) Then
				' When no payer was assigned, the first type 2 row whose line has no type 3 rows
				' supplies the settings, without choosing a position.
				For iLoop = 1 To returnMisc
					If (result(2, iLoop) = 2) Then
						bPayerNotPresent = False
						For iCounter = 1 To returnMisc
							If (result(2, iCounter) = 3 And result(5, iCounter) = result(5, iLoop)) Then
								bPayerNotPresent = True
							End If
						Next

						If (Not bPayerNotPresent) Then
							sAutoAdjPayerNotPres = result(3, iLoop)
							sAutoAdjTransID = result(4, iLoop)
							sCheckBalMovedForBill = result(6, iLoop)
							Exit For
						End If
					End If
				Next
			End If

			' With column 3 "Y" and an assigned payer, that position is returned and mbNCBalMoved
			' is set only past the first payer; for example, position 2 gives True.
			If (sAutoAdjPayerNotPres = "Y") Then
				If (iNCAssignedCOB > -1) Then

					MMProcessNonCoordSIM = iNCAssignedCOB
					mbNCBalMoved = iNCAssignedCOB > 1

					If (sCheckBalMovedForBill = "Y") Then
						mbNCFlagBalMovedForBilling = True
					Else
						mbNCFlagBalMovedForBilling = False
					End If

				Else

					' With "Y" but no assigned payer, the result becomes 0 depending on
					' bPayerNotPresent and bFoundPayer as the loops above left them.
					If (Not bPayerNotPresent Or bFoundPayer) Then
                           MMProcessNonCoordSIM = 0
                       End If

                   End If
               ElseIf (Len(sAutoAdjTransID) > 0 And iNCAssignedCOB = -1) Then
                   ' With a column 4 value and no assigned payer, the same flag test decides
                   ' whether an automatic adjustment is flagged and -2 returned.
                   If (Not bPayerNotPresent Or bFoundPayer) Then

                       mbAutoAdjFlag = True
                       mbNCAutoAdjFlag = True
                       ' The adjustment is the full charge amount negated; a charge amount of 50
                       ' gives -50.
                       mcAutoAdjAmt = Charge.Amount * -1

                       msNCAutoAdjTransID = sAutoAdjTransID
                       MMProcessNonCoordSIM = -2
                   End If
               End If

           End If

		loEncPayer = Nothing

	End Function


#End Region 'Methods and Functions

End Class
