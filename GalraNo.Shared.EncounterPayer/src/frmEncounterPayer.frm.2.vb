' Handles the OK and Remove buttons of the encounter insurance form, plus a follow-up that spreads
' new insurance to the person's other self-pay encounters. OK validates the form state and then
' does one of three things: loads the lab selection, hands the chosen payer ids and copays back to
' the encounter-changes caller without saving, or saves the person payers and re-prorates the
' encounter when its first payer changed. All of these read the mclstPayers grid, whose row 0 is
' the primary payer; columns 0, 1, 2, 6 and 9 hold payer id, person id, person payer id, payer
' name and copay. Self-pay processing temporarily repoints msEncounterID at each selected
' encounter and restores it afterwards.
#If Not LOADER_OLD_MM Then
Option Explicit On

Imports GalraNo.[Shared].MM
Imports GalraNo.[Shared].CMN
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc.NGEPMCDB
Imports GalraNo.Epm.Components.Odbc
Imports rpt = GalraNo.[Shared].Reporting
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.BusinessModel.Claims
Partial Friend Class frmEncounterPayer
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Each exit path goes through exit_Handler, which only drops the two business objects, so
	''' paths that must dismiss the form call Close themselves before jumping there.
	''' </summary>
	Private Sub cmdOk_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOk.Click
		Dim oSigEvents As New SignificantEvents.MITAREXSigEvents(gcMisc, gcODBC)
		Dim oManagedCare As New BusinessModel.MITAREXManagedCare(gcMisc, gcODBC, gcPlaybook, oSigEvents)

		Dim oMultiEncAddIns As MultiEncAddInsurance
		Dim sSelfEncounters As String

        'do a little error checking here.
        If mbPreList Then
            ' In pre-list mode nothing is saved; the form closes only when running in auto flow
            ' and otherwise stays open.
            If mbAutoFlow Then
                Close()
                GoTo exit_Handler
            Else
                GoTo exit_Handler
            End If
        End If

        If Not mbCalledFromCase Then
            ' Skipped when called from case management, where the insurance owner is not checked
            ' against the encounter person.
            If VerifyEncounterPerson() = False Then
                gcMisc.ShowMessageBox("Internal coding error." & vbCrLf & "The person the current insurance belongs to does not match the encounter person the insurance is being attached to.",
                                             MsgBoxStyle.Exclamation, "")
                GoTo exit_Handler
            End If
        End If

		'If the example shows up, than we know that the operation has occured and we don't
		'need the example anymore.
		If myMode = mmModeLab Then
			LoadSelectedIns()
		Else
			'If the data in MITAREXListBox hasn't changes, then the value of mbDirty will be false,
			'Show the pop-up that information has not been added.
			If mbDirty = False Then
				' Nothing was changed, so the user is alerted, status 3006 is recorded and the
				' Cancel handler closes the form instead of saving.
				DisplayAlert()
				msStatus = 3006
				cmdCancel_Click(cmdCancel, New EventArgs())
				GoTo exit_Handler
			End If

			If CheckEncounterCopayRequired() = False Then
				GoTo exit_Handler
			End If

			' Assumed true here and cleared below only when the primary payer id and person payer
			' id both match their previous values.
			mbPrimaryPayerModified = True

			' In encounter-changes mode nothing is written here; the chosen ids and copays are
			' left in fields for the caller to read after the form closes.
			If CalledFromEncounterChanges Then
				If mclstPayers.ListCount <> 0 Then
					' Rows 0, 1 and 2 are read as primary, secondary and tertiary payers, whatever
					' the list count.
					msPrimPayerId = mclstPayers.TextMatrix(0, 0, Nothing)
					msPrimPersonPayerId = mclstPayers.TextMatrix(0, 2, Nothing)

					msSecPayerId = mclstPayers.TextMatrix(1, 0, Nothing)
					msSecPersonPayerId = mclstPayers.TextMatrix(1, 2, Nothing)

					msTerPayerId = mclstPayers.TextMatrix(2, 0, Nothing)
					msTerPersonPayerId = mclstPayers.TextMatrix(2, 2, Nothing)

					' Even when the primary is unchanged, the remaining ids and copays are still
					' copied and the form still closes.
					If (msPrimPayerId = msPrevPrimPayerId) And (msPrimPersonPayerId = msPrevPrimPersonPayerId) Then
						gcMisc.ShowMessageBox("The primary insurance was not changed.  No insurance changes will be applied to this encounter.",
										   MsgBoxStyle.Information, "")
						mbPrimaryPayerModified = False
					End If

					msPrimInsPersonPayerId = mclstPayers.TextMatrix(0, 1, Nothing)
					msSecInsPersonPayerId = mclstPayers.TextMatrix(1, 1, Nothing)
					msTerInsPersonPayerId = mclstPayers.TextMatrix(2, 1, Nothing)

					' An empty copay cell in column 9 falls back to the cached encounter copay for
					' that row's person payer id.
					If String.IsNullOrEmpty(mclstPayers.TextMatrix(0, 9, Nothing)) Then
						msEncPriCopayAmt = MMGetCachedEncounterCopay(msPrimPersonPayerId)
					Else
						msEncPriCopayAmt = mclstPayers.TextMatrix(0, 9, Nothing)
					End If

					If String.IsNullOrEmpty(mclstPayers.TextMatrix(1, 9, Nothing)) Then
						msEncSecCopayAmt = MMGetCachedEncounterCopay(msSecPersonPayerId)
					Else
						msEncSecCopayAmt = mclstPayers.TextMatrix(1, 9, Nothing)
					End If

					If String.IsNullOrEmpty(mclstPayers.TextMatrix(2, 9, Nothing)) Then
						msEncTerCopayAmt = MMGetCachedEncounterCopay(msTerPersonPayerId)
					Else
						msEncTerCopayAmt = mclstPayers.TextMatrix(2, 9, Nothing)
					End If

					Close()
					GoTo exit_Handler
				Else
					If mclstPayers.ListCount = 0 Then
						' An emptied list tells the caller to remove insurance from the encounter.
						msRemoveInsurance = True
						Close()
						GoTo exit_Handler
					End If
				End If
			Else
				' The person payer update runs before the UB92 payer check, with the alert shown
				' between them.
				SQL(SQLCallTypes.ngUpdatePersonPayer)
				DisplayAlert()
				SQL(SQLCallTypes.ngVerifyUB92Payer)

				If mclstPayers.ListCount = 0 Then
					' The list is now empty. Re-prorating is needed only if the encounter had a
					' first payer before, meaning all three stored COB1 ids are non-blank.
					If msCOB1PayerID <> vbNullString And msCOB1PersonID <> vbNullString And msCOB1PersonPayerID <> vbNullString Then
						System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

						If Not mbCaseMode Then

							With oManagedCare
								.ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.EncounterPayer
								'tack on the quotes no matter what, because you cannot test for null and empty by testing for empty.
								If CheckforCharge(msEncounterID) Then

									' Quoting changes the msCOB1PayerID field itself, so it keeps
									' the quotes for the rest of this handler, including the
									' self-pay test further down.
									If Not String.IsNullOrEmpty(msCOB1PayerID) Then
										msCOB1PayerID = "'" & msCOB1PayerID & "'"
									End If

									.ProrateEncounter(msEncounterID, True, vbNullString, True, msCOB1PayerID, False)
								Else

									.ProrateEncounter(msEncounterID, True, vbNullString, False, vbNullString, False)
								End If

							End With
						End If
						System.Windows.Forms.Cursor.Current = Cursors.Default
					End If

				Else
					' Re-prorating runs only if row 0 differs from the stored first payer in any
					' of its three ids. For example, stored payer A versus row 0 payer B prorates,
					' while an unchanged row 0 only rechecks the patient responsibility date.
					If msCOB1PayerID <> mclstPayers.TextMatrix(0, 0, Nothing) Or msCOB1PersonID <> mclstPayers.TextMatrix(0, 1, Nothing) _
						Or msCOB1PersonPayerID <> mclstPayers.TextMatrix(0, 2, Nothing) Then
						System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

						If Not mbCaseMode Then

							With oManagedCare
								.ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.EncounterPayer
								'tack on the quotes no matter what, because you cannot test for null and empty by testing for empty.
								If CheckforCharge(msEncounterID) Then

									If Not String.IsNullOrEmpty(msCOB1PayerID) Then
										msCOB1PayerID = "'" & msCOB1PayerID & "'"
									End If

									.ProrateEncounter(msEncounterID, True, vbNullString, True, msCOB1PayerID, False)
								Else

									.ProrateEncounter(msEncounterID, True, vbNullString, False, vbNullString, False)
								End If

							End With
						End If
						System.Windows.Forms.Cursor.Current = Cursors.Default
					Else
						oManagedCare.MMCheckPatRespDate(msEncounterID)
					End If

					System.Windows.Forms.Cursor.Current = Cursors.Default
				End If
			End If
		End If

		'Add support for SelfPay
        If myMode <> mmModeLab And mbCalledFromCase = False And geSource = Misc.SourceApplication.Charges And msCOB1PayerID = vbNullString Then  'SelfPay
            sSelfEncounters = vbNullString
            ' AndAlso keeps FindSelfPayEncounters from running on an empty list, which would give
            ' it an empty payer id list.
            If mclstPayers.ListCount > 0 _
                AndAlso FindSelfPayEncounters(sSelfEncounters) Then
                oMultiEncAddIns = New MultiEncAddInsurance
                With oMultiEncAddIns
                    .PersonID = msPersonID
                    .PatName = lblPatName.Text
                    If mclstPayers.ListCount > 1 Then
                        ' With several payers no single name fits, so the dialog gets a blank
                        ' payer name.
                        .PayerName = vbNullString
                    Else
                        .PayerName = mclstPayers.TextMatrix(0, 6, Nothing)
                    End If
                    .SelfPayEncIDs = sSelfEncounters
                    .Go()
                    If .EncIDs <> vbNullString Then
                        ' Only encounters the user picked in the dialog are returned in EncIDs and
                        ' updated.
                        ProcessSelfPayEncs(.EncIDs)
                    End If
                End With
            End If 'If mclstPayers.ListCount > 0 Then
        End If 'SelfPay
		'Set the status message at the bottom of the form.
		Cursor.Current = Cursors.WaitCursor
		msStatus = 3011
		Cursor.Current = Cursors.Default


		'Se the dirty flag to false to enable the cancel button to work.
		gcPlaybook.MMPostMessage(Playbook.QBCalls.mmWREncounterInsChange, Me, msPersonID, msEncounterID)
		mbDirty = False

		'Re-order gaps on person payer ids
		mclsEncounterPayers.MMGetCOBOrder("AFTER", mclstPayers, 6)
		If mclsEncounterPayers.MMCOBOrderChanged Then
			mclsEncounterPayers.MMEncInsReorderedSigEvent(msPersonID, msEncounterID)
		End If

		' Closed last: Mono raises FormClosed (which drops the payer objects) inside Close, where Windows waits for the end of this handler.
		Me.Close()

' Reached by every path, including early exits, and used only for cleanup.
exit_Handler:
        oSigEvents = Nothing
        oManagedCare = Nothing
    End Sub

	''' <summary>
	''' Reapplies the current payers to each comma-separated encounter by pointing msEncounterID at
	''' it, because UpdatePersonPayer and prorating act on that field. UpdatePersonPayer returning
	''' -1 means success; the first failure stops the loop, and later encounters are left untouched.
	''' </summary>
	Private Sub ProcessSelfPayEncs(ByVal sEncIds As String)
		Dim asEncIDs() As String
		Dim sSaveEncID As String
		Dim bSaveAddQB As Boolean
		Dim lRet As Integer
		Dim iIndex As Integer
		Dim clsManagedCare As New BusinessModel.MITAREXManagedCare(gcMisc, gcODBC, gcPlaybook, Nothing)


		sSaveEncID = vbNullString
		bSaveAddQB = False

		asEncIDs = Split(sEncIds, ",")

		sSaveEncID = msEncounterID
		' AddedCob1 is cleared for each encounter and later restored only if it was set on entry;
		' otherwise it keeps whatever the last iteration left.
		bSaveAddQB = mclsEncounterPayers.AddedCob1
		For iIndex = 0 To UBound(asEncIDs)
			msEncounterID = asEncIDs(iIndex)
			mclsEncounterPayers.AddedCob1 = False
			lRet = UpdatePersonPayer(True)
			If lRet = -1 Then  'successful update
                With clsManagedCare
                    ' Alerts are suppressed so prorating several encounters in a row does not
                    ' prompt for each one.
                    .SuppressAlerts = True
                    .ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.EncounterPayer
                    .ProrateEncounter(msEncounterID, True, vbNullString, False, vbNullString, False)
                End With

				mclsEncounterPayers.MMEncInsReorderedSigEvent(msPersonID, msEncounterID)

			Else
				Exit For
			End If
		Next iIndex

		If bSaveAddQB Then
			mclsEncounterPayers.AddedCob1 = True
		End If
		' Restores the form's own encounter so code after this call works on it again.
		msEncounterID = sSaveEncID
		clsManagedCare = Nothing
	End Sub
	''' <summary>
	''' Builds the same base filter FindSelfPayEncounters uses: this person's billable encounters
	''' without a first payer, not in status A or H, and not the current encounter. It then adds
	''' optional policy date bounds, with single quotes doubled in every embedded value.
	''' </summary>
	Private Function GetSelfPayEncountersSQLWhere(ByVal sPersonID As String, ByVal sEffDate As String, ByVal sExpDate As String) As String
		Dim sRet As String


		GetSelfPayEncountersSQLWhere = vbNullString

		sRet = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(sPersonID, "'", "''") & "' " & _
			"and billable_ind = 'Y' and cob1_payer_id is null " & _
			"and enc_status not in ('A','H') and enc_id <> '" & Replace(msEncounterID, "'", "''") & "' "

		' Each bound is fixed at 00:00:00 of its date, so an expiry-only bound drops encounters
		' billed later on the expiry day; with both dates blank no date condition is added.
		If Len(sEffDate) > 0 And Len(sExpDate) = 0 Then
            sRet = sRet & "and billable_timestamp >= " & gcODBC.GetDBConvert("'" & gcODBC.DBFormat(sEffDate, TransTypeFormat.DATE_TIME_FOR_SQL, True) & " 00:00:00'", "timestamp", "YYYYMMDD HH24:MI:SS") & " "
		ElseIf Len(sEffDate) = 0 And Len(sExpDate) > 0 Then
            sRet = sRet & "and billable_timestamp <= " & gcODBC.GetDBConvert("'" & gcODBC.DBFormat(sExpDate, TransTypeFormat.DATE_TIME_FOR_SQL, True) & " 00:00:00'", "timestamp", "YYYYMMDD HH24:MI:SS") & " "
		ElseIf Len(sEffDate) > 0 And Len(sExpDate) > 0 Then
            sRet = sRet & "and billable_timestamp >= " & gcODBC.GetDBConvert("'" & gcODBC.DBFormat(sEffDate, TransTypeFormat.DATE_TIME_FOR_SQL, True) & " 00:00:00'", "timestamp", "YYYYMMDD HH24:MI:SS") _
                        & " and billable_timestamp <= " & gcODBC.GetDBConvert("'" & gcODBC.DBFormat(sExpDate, TransTypeFormat.DATE_TIME_FOR_SQL, True) & " 00:00:00'", "timestamp", "YYYYMMDD HH24:MI:SS") & " "
		End If

		GetSelfPayEncountersSQLWhere = sRet

	End Function
	''' <summary>
	''' Decides whether an encounter's billable timestamp falls inside a policy window, with
	''' inclusive bounds and a blank bound meaning open-ended.
	''' </summary>
	Private Function SelfPayEncounterQualifies(ByVal sBillableTS As String, ByVal sEffDate As String, ByVal sExpDate As String) As Boolean
		Dim bRet As Boolean

		bRet = False

		' The timestamp is reformatted and then compared as a string, so the policy dates must use
		' the same sortable format for the comparisons below to order correctly.
		sBillableTS = gcODBC.DBFormat(sBillableTS, TransTypeFormat.DATE_TIME_FOR_SQL, False)

		If Len(sEffDate) > 0 And Len(sExpDate) = 0 Then
			If sBillableTS >= sEffDate Then
				bRet = True
			End If
		ElseIf Len(sEffDate) = 0 And Len(sExpDate) > 0 Then
			If sBillableTS <= sExpDate Then
				bRet = True
			End If
		ElseIf Len(sEffDate) > 0 And Len(sExpDate) > 0 Then
			If sBillableTS >= sEffDate _
				And sBillableTS <= sExpDate Then
				bRet = True
			End If
		Else ' Both blank
			' A policy with neither date covers every encounter.
			bRet = True
		End If

		SelfPayEncounterQualifies = bRet

	End Function
	''' <summary>
	''' Appends to sEncIDs a quoted, comma-separated list of the person's other qualifying
	''' encounters, and returns True when at least one is found. An encounter qualifies when any
	''' active payer in the list has a policy window covering its billable timestamp.
	''' </summary>
	Private Function FindSelfPayEncounters(ByRef sEncIDs As String) As Boolean
		Dim bRet As Boolean
		Dim tMyTrans As New MITAREXTransType
		Dim iPayer As Integer
		Dim iEnc As Integer
		Dim lRet As Short
		Dim alCount As Short, asCount As Integer
		Dim lEncCount As Integer
		Dim sPayerIDs As String

		bRet = False

		sPayerIDs = vbNullString

		' Collects the person payer id of every row as a quoted item; two rows give 'X','Y', once
		' the trailing comma below is cut.
		For iPayer = 0 To mclstPayers.ListCount - 1
			sPayerIDs = sPayerIDs & "'" & Replace(mclstPayers.TextMatrix(iPayer, 2, Nothing), "'", "''") & "',"
		Next

		If Len(sPayerIDs) > 0 Then
			If Strings.Right(sPayerIDs, 1) = "," Then
				sPayerIDs = Mid(sPayerIDs, 1, Len(sPayerIDs) - 1)
			End If
		End If

		With tMyTrans
			.Init()
			.Trans = "SELECT"
			.Table = "person_payer"
			.Columns = "policy_eff_date, policy_exp_date, active_ind, person_payer_id"
			.Where = "where person_payer_id in (" & sPayerIDs & ")"
		End With

		' Results come back 1-based as (column, row): column 1 is the effective date, 2 the expiry
		' date, 3 the active flag and 4 the id.
		lRet = gcMisc.Process(gcODBC.DBLoadArray(tMyTrans, masPayerData, alCount, asCount, Nothing))
		' The encounter query runs only when at least one payer row was loaded; otherwise the
		' result stays False.
		If asCount > 0 Then
			With tMyTrans
				.Init()
				.Trans = "SELECT"
				.Table = "patient_encounter pe"
				.Columns = "pe.enc_id, pe.billable_timestamp"
				.Where = "WHERE pe.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pe.person_id = '" & Replace(msPersonID, "'", "''") & "' " & _
							"and pe.billable_ind = 'Y' and pe.cob1_payer_id is null " & _
							"and pe.enc_status not in ('A','H') and pe.enc_id <> '" & Replace(msEncounterID, "'", "''") & "' "
				' Unless the practice preference allows billing unassociated encounters,
				' encounters linked to a case are excluded.
				If Not gcODBC.GetPracticePref(Epm.Components.App.PreferenceKeyID.gppBILL_UNASSOCIATED, False) Then
					.Where = .Where & "and pe.casemgt_case_id is null"
				End If
				' Users with the encounter-changes permission skip encounters that already have
				' charges.
				If gcSecurity.CheckOperation(Security.PermPosOperation.PERM_ENCOUNTER_CHANGES) Then
					'This one isn't being done with a join because it takes too long to process
					.Where = .Where & " and not exists (select 1 from charges where pe.enc_id = charges.source_id and charges.source_type = 'V') "
				End If
				.FormatCol(2) = TransTypeFormat.DATE_SCHEDULE_FOR_SQL
			End With
			lRet = gcMisc.Process(gcODBC.DBLoadArray(tMyTrans, masEncData, alCount, lEncCount, Nothing))
			For iEnc = 1 To lEncCount
				For iPayer = 1 To asCount
					If masPayerData(3, iPayer) = "Y" Then
						If SelfPayEncounterQualifies(masEncData(2, iEnc), masPayerData(1, iPayer), masPayerData(2, iPayer)) Then
							sEncIDs = sEncIDs & "'" & Replace(masEncData(1, iEnc), "'", "''") & "',"
							' The first active payer covering the encounter is enough; leaving the
							' inner loop keeps an encounter from being added twice.
							Exit For
						End If
					End If
				Next
			Next
			If Len(sEncIDs) > 0 Then
				If Strings.Right(sEncIDs, 1) = "," Then
					sEncIDs = Mid(sEncIDs, 1, Len(sEncIDs) - 1)
				End If
			End If
			If Trim(sEncIDs) = vbNullString Then
				bRet = False
			Else
				bRet = True
			End If
		End If
		FindSelfPayEncounters = bRet

	End Function

	''' <summary>
	''' Runs the ng_check_enc_pending_appr procedure for this encounter, practice and approval type,
	''' and returns True only when its output flag is exactly "Y".
	''' </summary>
	Private Function ApprovalPending(ByVal ApprType As Char) As Boolean
		Dim re As MITAREXTransTSType()
		Dim lRet As Short
		Dim sResult As String = String.Empty

		Dim oProcedure As MITAREXProcedure

		' Only element 1 of the array is filled and passed to the call.
		ReDim re(1)
		re(1) = New MITAREXTransTSType
		oProcedure = re(1).Procedure
		With oProcedure
			.ProcedureName = "ng_check_enc_pending_appr"
			.AddParmVar("pi_enc_id", EncounterID, Nothing)
			.AddParmVar("pi_practice_id", gcMisc.PracticeID, Nothing)
			.AddParmVar("pi_appr_type", ApprType, Nothing)

		End With
		lRet = gcODBC.DBExecManyTS(re, False, False)

		sResult = re(1).Procedure.Parm("po_enc_appr_ind").ParmValue

		If sResult = "Y" Then
			ApprovalPending = True
		Else
			ApprovalPending = False
		End If

		oProcedure = Nothing
	End Function

	''' <summary>
	''' Any runtime error jumps to exit_Handler, so a failure just resets the cursor and leaves the
	''' list unchanged.
	''' </summary>
	Private Sub cmdRemove_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdRemove.ClickEvent
		Dim lNumCols As Short
		Dim lNumRecs As Integer
		Dim asBuckets(,) As String
		Dim result As Short

		Dim sPayerID As String = String.Empty
		Dim sPersonID As String = String.Empty
		Dim sPersonPayerID As String = String.Empty
		Dim sFields As String = String.Empty
		Dim sBuckets As String = String.Empty


		On Error GoTo ERROR_EXIT

		If mbPreList Then
			'Stop processing
			Exit Sub
		End If
		If mbPreventAddRemove Then
			Exit Sub
		End If

		If mbCalledFromCase = False Then
			' Runs before the permission checks below, which read mbGotCharge.
			CheckForCharges()
		End If

		If mclstPayers.ListIndex < 0 Or mclstPayers.SelectCount = 0 Then
			result = gcMisc.ShowMessageBox("Please select an insurance.", MsgBoxStyle.Exclamation, "")
			GoTo exit_Handler
		End If

		' Only the primary row is guarded. With the permission, it is guarded only outside
		' encounter changes and when a charge exists; a pending approval blocks removal, and
		' otherwise the encounter must be in progress or the call must come from case management.
		' Without the permission, only a pending approval blocks removal.
		If gcSecurity.CheckOperation(Security.PermPosOperation.PERM_ENCOUNTER_CHANGES) Then
			If Not CalledFromEncounterChanges AndAlso mbGotCharge AndAlso mclstPayers.ListIndex = 0 Then
				If ApprovalPending("A") Then
					result = gcMisc.ShowMessageBox("This encounter is pending an approval.  The primary insurance cannot be changed.", MsgBoxStyle.Exclamation, "")
					Exit Sub
				Else
					If Not (IsEncounterInProgress()) And Not mbCalledFromCase Then 'allow deleting primary insurance when called from case mgt
						result = gcMisc.ShowMessageBox("The primary insurance cannot be changed, must use the Encounter Changes feature", MsgBoxStyle.Exclamation, "")
						Exit Sub
					End If
				End If


			End If
		Else
			If mclstPayers.ListIndex = 0 Then
				If ApprovalPending("A") Then
					result = gcMisc.ShowMessageBox("This encounter is pending an approval.  The primary insurance cannot be changed.", MsgBoxStyle.Exclamation, "")
					Exit Sub
				End If
			End If
		End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

		sPayerID = mclstPayers.TextMatrix(mclstPayers.ListIndex, 0, Nothing)
		sPersonID = mclstPayers.TextMatrix(mclstPayers.ListIndex, 1, Nothing)
		sPersonPayerID = mclstPayers.TextMatrix(mclstPayers.ListIndex, 2, Nothing)

		If mbCalledFromCase AndAlso Not (msInsWithTrans = "") Then
			' In case management, a transaction on this insurance can stop the removal.
			If TransactionExists(msInsWithTrans, sPayerID, sPersonID, sPersonPayerID) Then
				GoTo exit_Handler
			End If
		End If


		' Only the first three rows have COB buckets, so later rows skip the balance check.
		Select Case mclstPayers.ListIndex + 1
			Case 1, 2, 3
				sFields = " SUM(cob1_amt), SUM(cob2_amt), SUM(cob3_amt), source_id "
			Case Else
				sFields = vbNullString
		End Select

		'Check if there's a charge assigned to this insurance with an amount
		If sFields <> vbNullString Then
			' Sums each COB bucket across this encounter's charges, giving one row whose columns 1
			' to 3 are cob1 to cob3.
			With mtTrans
				.Init()
				.Trans = "Select"
				.Columns = sFields
				.Table = "charges"
				.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND source_type = 'V' " & _
					"and source_id = '" & Replace(msEncounterID, "'", "''") & "' GROUP BY source_id"
				.OrderBy = "Order By source_id"
			End With

			result = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, asBuckets, lNumCols, lNumRecs, Nothing))

			If lNumRecs > 0 Then
				' Removing a payer moves the payers below it up, so the bucket that would be left
				' without a payer must be zero. For example, with three payers and the primary
				' removed, a cob3 sum of 25 stops removal with a message naming bucket 3.
				If mclstPayers.ListIndex + 1 = 1 Then
					If mclstPayers.ListCount = 2 And Val(Trim(asBuckets(2, 1))) <> 0 Then  'According to the code behind, the buckets begin with cob1, so asBuckets(2, 1) refers to the 2nd cob
						sBuckets = "2"
					ElseIf mclstPayers.ListCount = 3 And Val(Trim(asBuckets(3, 1))) <> 0 Then
						sBuckets = "3"
					End If
				ElseIf mclstPayers.ListIndex + 1 = 2 And Val(Trim(asBuckets(3, 1))) <> 0 Then
					sBuckets = "3"
				End If
			End If

			'If $ exist in any buckets, issue a msgbox and stop.
			If sBuckets <> vbNullString Then
				result = gcMisc.ShowMessageBox("There is a dollar amount in balance control bucket " & sBuckets & "." & vbCrLf & vbCrLf & "Balance control must be updated before this payer can be deleted.", MsgBoxStyle.Information, "GalraNo EPM")
				System.Windows.Forms.Cursor.Current = Cursors.Default
				GoTo exit_Handler
			End If 'If sBuckets <> vbNullString Then
		End If 'if sFields <> vbNullString then

		' Lab mode only edits the list. Otherwise the database association is removed first, and
		' the row disappears only if that succeeds.
		If myMode = mmModeLab Then
			'Remove the item from the ListBox, clear the datbound object and set
			'mbDirty to True.  The ListBox reset is due to WR 803.
			mclstPayers.RemoveItem(mclstPayers.ListIndex, Nothing, False)
			mbDirty = True
		Else
			'Remove the assocoiation from the person to the payer in the person_payer
			'table.
			With mclsEncounterPayers
				.ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.EncounterPayer
				.CalledFromEncounterChanges = CalledFromEncounterChanges
				If .RemoveEncounterPayer(msEncounterID, sPayerID, sPersonID, Nothing, Nothing, Nothing, sPersonPayerID) Then
					mclstPayers.RemoveItem(mclstPayers.ListIndex, Nothing, False)
					mbDirty = True
				End If
			End With
		End If

		System.Windows.Forms.Cursor.Current = Cursors.Default

exit_Handler:
        System.Windows.Forms.Cursor.Current = Cursors.Default
		Exit Sub

ERROR_EXIT:
		GoTo exit_Handler
	End Sub
End Class
#End If
