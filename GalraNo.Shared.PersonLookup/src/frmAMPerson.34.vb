' Part of a person-editing form. Its main job is to check the person in msPersonID against an
' external master patient index when that mode is on. If the person has no external ID, it runs a
' lookup form that links to an existing ID or creates a new one, and the outcome is recorded in
' miEMPIStatus. The combo handlers for ethnicity, address type and secondary address type all
' funnel Change, CloseUp and Leave into the click handler, which forwards to gcEventsSettings and
' sets mbDirty. Provider lookup buttons fill the PCP and PDP fields. GetExternalId reads the
' configured external ID that the consent button needs. ReqFieldInUDS combines enterprise and
' practice preferences. The global objects gcPerson, gcPatient and gcEMPI are shared with the rest
' of the program, and msPersonID must be set before validation or consent run.
Imports System.Math
Imports GalraNo.Epm.Components.App
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.ImGear

Partial Friend Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	'5.8.2
	'   START: added 12/20/2012
	'   END

	'5.4.28.356 Sequence Care
	
	
	'5.4.21.233 - Added flag for dirty form
	
	'5.4.28.327
    
	'5.8.2
	'-----------------------------------------------------------------------------------------------------
	'   ValidateQRFExternalID(ORIG)
	'   "frmAMPerson.frm"
	'   5.5.09.1416
	'-----------------------------------------------------------------------------------------------------
	Private Sub ValidateQRFExternalID()

		' The lookup form is created on every call, including calls that exit early; it is only
		' shown when the person has no external ID.
		Dim lcPersonLookup As New frmEMPIPersonLookupForm
		
		' From here on, any error jumps to ErrorHandler. Fields already copied into the shared
		' gcEMPI object stay as they were when that happens.
		On Error GoTo ErrorHandler
		
		'If EMPI-Qhr is not running in MPI MODE, exit sub...
		If gcEMPI.MPIMode <> 1 Then
			' Only MPIMode 1 runs the check. For any other mode, miEMPIStatus and the cached
			' objects are left untouched.
			Exit Sub
		End If
		
		'If msPersonID is equal to null but is not blank, q_UnwindSavePerson=FALSE AND gcEMPI.m_PatientOnlySynchInd <> "N" If Patient Object set to Nothing (don't need),
		'release the Person and Patient objects
		If msPersonID = vbNullString Then Exit Sub
		' An empty person ID or a patient-only synch indicator of "N" means there is nothing to
		' validate.
		If gcEMPI.PatientOnlySynchInd = "N" Then Exit Sub
		
		' The empty If branch keeps a cached person only when it belongs to msPersonID. A person
		' cached for someone else is dropped so that it is rebuilt for this ID below.
		If gcPerson Is Nothing Then
		ElseIf gcPerson.PersonID <> msPersonID Then 
			gcPerson = Nothing
		End If
		
		' Same rule for the cached patient: a patient belonging to a different person is released.
		If gcPatient Is Nothing Then
		ElseIf gcPatient.PersonID <> msPersonID Then 
			gcPatient = Nothing
		End If
		
		'If the Person object Or the Patient object are nothing (don't exist) then create each object
		If gcPerson Is Nothing Then
			' A missing object is created for this ID, while an existing one is refreshed through
			' PopulateProperties so that the search fields copied below are current.
			Call CreatePersonObject(msPersonID)
		Else 
			gcPerson.PopulateProperties()
		End If
		
		' The PersonID test after this block dereferences gcPatient, so it relies on one of these
		' two branches leaving gcPatient set.
		If gcPatient Is Nothing Then
			Call CreatePatientObject(msPersonID)
		Else 
			gcPatient.PopulateProperties()
		End If
		
		'If Patient object is still nothing AND gcEMPI.m_PatSynchInd = "Y" Then exit
		If gcPatient.PersonID = vbNullString And gcEMPI.PatSynchInd = "Y" Then Exit Sub
		
		'Call GetExternalID: return the externalID (that might be null)
		With gcEMPI
			' NGPersonID has to be assigned before GetExternalID, because ExternalID is tested
			' right after the call for this person.
			.NGPersonID = msPersonID
			.GetExternalID()
			'If there's no ExternalID, call the PersonLookupForm. If not, set External ID & proceed.
			If .ExternalID = vbNullString Then
				'    5.3.06.852
				gcMisc.ShowMessageBox("Patient does not have an external ID. Please select a match from the following list. Click 'No Matches' if there is not a match. Click 'Ignore' if you wish to continue to the next screen without doing anything.", MsgBoxStyle.Information, "")

				'Set the public variables of NGCEMPI to the current ZENREROPerson and ZENREROPatient; call Go()
				gcEMPI.NGPerson = gcPerson
				' gcEMPI receives the person and patient objects and then their demographics,
				' which become the search criteria for the lookup form.
				gcEMPI.NGPatient = gcPatient
				
				'set the variables used in the search
				gcEMPI.PersonNbr = gcPerson.PersonNbr
				' Field names do not always match one to one: Sex feeds Gender, BirthDate feeds
				' DOB, NickName feeds AliasName, and DayPhone feeds WorkPhone.
				gcEMPI.FirstName = gcPerson.FirstName
				gcEMPI.LastName = gcPerson.LastName
				gcEMPI.Gender = gcPerson.Sex
				gcEMPI.DOB = gcPerson.BirthDate
				gcEMPI.SSN = gcPerson.SSN
				gcEMPI.Address1 = gcPerson.Address1
				gcEMPI.Address2 = gcPerson.Address2
				gcEMPI.AliasName = gcPerson.NickName
				gcEMPI.City = gcPerson.City
				gcEMPI.ExpiredDate = gcPerson.ExpiredDate
				gcEMPI.ExpiredIndicator = gcPerson.ExpiredInd
				gcEMPI.HomePhone = gcPerson.HomePhone
				gcEMPI.MaritalStatus = gcPerson.MaritalStatus
				gcEMPI.MiddleName = gcPerson.MiddleName
				gcEMPI.MothersMaidenName = gcPerson.MothersMaidenName
				gcEMPI.Prefix = gcPerson.Prefix
				gcEMPI.Suffix = gcPerson.Suffix
				gcEMPI.Religion = gcPerson.Religion
				gcEMPI.State = gcPerson.State
				gcEMPI.WorkPhone = gcPerson.DayPhone
				gcEMPI.Zip = gcPerson.Zip
				gcEMPI.Race = gcPerson.Race
				gcEMPI.Ethnicity = gcPerson.Ethnicity
				gcEMPI.Language = gcPerson.Language

				' gcEMPI is shared, so these code fields are reset to Nothing; only the text
				' values copied above go into this search.
				gcEMPI.RaceCode = Nothing
				gcEMPI.LanguageCode = Nothing
				gcEMPI.EthnicityCode = Nothing
				gcEMPI.ChurchCode = Nothing
				gcEMPI.MaritalStatusCode = Nothing
				gcEMPI.ReligionCode = Nothing
				
				'5.0.02.2222
				'Call the LookUp form
				With lcPersonLookup
					' Go runs the lookup, and Status reports the user's choice: 2 creates and
					' links a new external ID, 1 links an existing one, and 0 and 3 only record
					' the status.
					.Go()
					' A Status outside 0 to 3 matches no case and leaves miEMPIStatus with its
					' earlier value.
					Select Case .Status
						Case 2 'ides are not equal
							'Create all the necessary external ID stuff
							gcEMPI.DOB = gcODBC.DBFormat(gcPerson.BirthDate, Epm.Components.Odbc.TransTypeFormat.IsDate, True)
							' Before NGMiniAdd creates the new external ID, DOB is reformatted as
							' a database date through DBFormat and SSN is copied again from
							' gcPerson.
							gcEMPI.SSN = gcPerson.SSN
							'5.2.05.619
							msExternalID = gcEMPI.NGMiniAdd(gcPerson.FirstName, gcPerson.LastName, gcPerson.Sex, gcPerson.MiddleName, Nothing)
							'link the newly created external ID
							gcEMPI.CreatePatientLink(msPersonID, msExternalID)
							' The new ID returned by NGMiniAdd is stored in msExternalID and
							' linked to msPersonID just before this status is set.
							miEMPIStatus = 2
						Case 1 'link ides
							'Link the current ID to the patient
							'New intelligent link
							msExternalID = gcEMPI.ExternalID
							' ExternalID was empty when the lookup opened, so this link uses
							' whatever value gcEMPI holds after Go returns.
							gcEMPI.CreatePatientLink(msPersonID, msExternalID)
							miEMPIStatus = 1
						Case 0 'ides are not equal  'no link and *NO DEMOG SYNC*
							miEMPIStatus = 0
						Case 3 'ides are equal
							miEMPIStatus = 3
					End Select
				End With
			Else 
				'set the public variables and continue
				.NGPerson = gcPerson
				' When an external ID already exists, there is no prompt: the objects are handed
				' over and miEMPIStatus is not changed.
				.NGPatient = gcPatient
			End If
		End With
		
NormalExit: 
		' This exit keeps the normal path from falling through into the error handler label.
		Exit Sub
ErrorHandler: 
		' Reports the error with the form's type name and the procedure name, then leaves the sub
		' without retrying.
		Call gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateQRFExternalID")
	End Sub
	
	'5.3.04.820
	Private Sub cboEthnicity_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEthnicity.Change
		' Typing in the combo is treated the same as a click, so it also marks the form dirty.
		cboEthnicity_ClickEvent(cboEthnicity, New System.EventArgs())
	End Sub

	'5.4.21.233
	Private Sub cboEthnicity_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEthnicity.ClickEvent
		' The form is marked dirty on every click, change, close-up and leave, even when the
		' selected value has not changed.
		gcEventsSettings.UseObject(cboEthnicity, Epm.Components.EventSettings.EventAction.ngEAClickCombo, Nothing)
		mbDirty = True 	
	End Sub
	
	
	'5.3.04.820
	Private Sub cboEthnicity_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEthnicity.CloseUp
		' Closing the drop-down is routed through the click handler as well.
		cboEthnicity_ClickEvent(cboEthnicity, New System.EventArgs())
	End Sub
	
	'5.6.00.055
	Private Sub cboEthnicity_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboEthnicity.KeyDown
		' Only the Down arrow is forwarded; other keys get no special handling here.
		If e.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventsSettings.UseObject(cboEthnicity, Epm.Components.EventSettings.EventAction.ngEADownArrowCombo, Nothing)
		End If
	End Sub

	'5.3.04.820
	Private Sub cboEthnicity_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEthnicity.Leave
		Dim lsOldValue As String
		' When gcEventsSettings reports the combo as already handled, the leave processing is
		' skipped entirely.
		If gcEventsSettings.HandledNewCombo Then Exit Sub
		
		cboEthnicity_ClickEvent(cboEthnicity, New System.EventArgs())
		
		' The text is saved before the lost-focus action on the "ml_ethnicity" list runs, and
		' afterwards the combo is searched for that text again so the user's entry stays selected.
		lsOldValue = cboEthnicity.Text
		gcEventsSettings.UseObject(cboEthnicity, Epm.Components.EventSettings.EventAction.ngEALostFocusStateCombo, "ml_ethnicity")
		
		' An empty saved value is not searched for again.
		If lsOldValue <> vbNullString Then gcMisc.ComboFindString(cboEthnicity, lsOldValue, Nothing)
		'5.4.28.327
		mbCancel = False
	End Sub
	
	'5.3.04.820
	Private Sub cboAddressType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAddressType.Change
		cboAddressType_ClickEvent(cboAddressType, New System.EventArgs())
	End Sub

	
	'5.4.21.233
	Private Sub cboAddressType_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAddressType.ClickEvent
		' Same pattern as the ethnicity combo: the event is forwarded to gcEventsSettings and
		' mbDirty is set.
		gcEventsSettings.UseObject(cboAddressType, Epm.Components.EventSettings.EventAction.ngEAClickCombo, Nothing)
		mbDirty = True 	
	End Sub
	
	'5.3.04.820
	Private Sub cboAddressType_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAddressType.CloseUp
		cboAddressType_ClickEvent(cboAddressType, New System.EventArgs())
	End Sub
	
	'5.6.00.055
	Private Sub cboAddressType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboAddressType.KeyDown
		' Only the Down arrow is forwarded to gcEventsSettings.
		If e.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventsSettings.UseObject(cboAddressType, Epm.Components.EventSettings.EventAction.ngEADownArrowCombo, Nothing)
		End If
	End Sub
	
	
	
	'5.3.04.820
	Private Sub cboAddressType_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAddressType.Leave
		Dim lsOldValue As String
		' Skipped when gcEventsSettings reports the combo as already handled.
		If gcEventsSettings.HandledNewCombo Then Exit Sub
		
		cboAddressType_ClickEvent(cboAddressType, New System.EventArgs())
		
		lsOldValue = cboAddressType.Text
		' The primary and secondary address type combos share the "ml_address_type" list name.
		gcEventsSettings.UseObject(cboAddressType, Epm.Components.EventSettings.EventAction.ngEALostFocusStateCombo, "ml_address_type")
		
		If lsOldValue <> vbNullString Then gcMisc.ComboFindString(cboAddressType, lsOldValue, Nothing)
		'5.4.28.327
		mbCancel = False
	End Sub
	
	'5.3.04.820
	Private Sub cboSecAddressType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSecAddressType.Change
		cboSecAddressType_ClickEvent(cboSecAddressType, New System.EventArgs())
	End Sub

	'5.4.21.233
	Private Sub cboSecAddressType_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSecAddressType.ClickEvent
		' Marks the form dirty for the secondary address type, in the same way as the primary one.
		gcEventsSettings.UseObject(cboSecAddressType, Epm.Components.EventSettings.EventAction.ngEAClickCombo, Nothing)
		mbDirty = True 	
	End Sub
	
	
	'5.3.04.820
	Private Sub cboSecAddressType_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSecAddressType.CloseUp
		cboSecAddressType_ClickEvent(cboSecAddressType, New System.EventArgs())
	End Sub
	
	'5.6.00.055
	Private Sub cboSecAddressType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboSecAddressType.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventsSettings.UseObject(cboSecAddressType, Epm.Components.EventSettings.EventAction.ngEADownArrowCombo, Nothing)
		End If
	End Sub
	
	
	'5.3.04.820
	Private Sub cboSecAddressType_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSecAddressType.Leave
		Dim lsOldValue As String
		' Same leave sequence as the primary address type: skip if already handled, then save the
		' text, run the lost-focus action and restore the text.
		If gcEventsSettings.HandledNewCombo Then Exit Sub
		
		cboSecAddressType_ClickEvent(cboSecAddressType, New System.EventArgs())
		
		lsOldValue = cboSecAddressType.Text
		gcEventsSettings.UseObject(cboSecAddressType, Epm.Components.EventSettings.EventAction.ngEALostFocusStateCombo, "ml_address_type")
		
		If lsOldValue <> vbNullString Then gcMisc.ComboFindString(cboSecAddressType, lsOldValue, Nothing)
		'5.4.28.327
		mbCancel = False
	End Sub
	
	'5.4.28.356 Sequence Care
	'---------------------------------------------------------------------------------------
	' Procedure : cmdPCPLookup_Click
	'---------------------------------------------------------------------------------------
	
	Private Sub cmdPCPLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCPLookup.Click
		Dim lcPCPLookup As ProviderLookup.ProviderLookupForm
        Dim liIndex As Short

        ' The PCP lookup is opened with Go(True); the dental lookup below uses Go(False).
        lcPCPLookup = New ProviderLookup.ProviderLookupForm(gcMisc, gcODBC, gcPlaybook)
        lcPCPLookup.Go(True)
		
		' If the lookup returns without both an ID and a name, msPrimaryCare and txtPCP keep their
		' previous values.
		If (lcPCPLookup.ProviderID = vbNullString) Or (lcPCPLookup.ProviderName = vbNullString) Then Exit Sub
		
		'    '5.4.28.237 PCP Changes
		
		msPrimaryCare = lcPCPLookup.ProviderID
		
		With mcPrimaryCareSearch
			' SearchList returns the matching row index, or a negative number when the trimmed
			' provider name is not in the list; only a match is selected.
			liIndex = .SearchList(0, 1, Trim(lcPCPLookup.ProviderName))
			If liIndex >= 0 Then
				.ListIndex = liIndex
				.Selected(.ListIndex) = True
			End If
		End With
		
		'UPGRADE_WARNING: Couldn't resolve default property of object txtPCP.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		txtPCP.Text = lcPCPLookup.ProviderName
		
		
	End Sub
	
	
	'ML-1469
	
	'---------------------------------------------------------------------------------------
	' Procedure : cmdPDPLookup_Click
	'---------------------------------------------------------------------------------------
	Private Sub cmdPDPLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPDPLookup.Click
		Dim lcPDPLookup As ProviderLookup.ProviderLookupForm
	
        Dim liIndex As Short


        lcPDPLookup = New ProviderLookup.ProviderLookupForm(gcMisc, gcODBC, gcPlaybook)
        lcPDPLookup.Go(False)

        If (lcPDPLookup.ProviderID = vbNullString) Or (lcPDPLookup.ProviderName = vbNullString) Then Exit Sub

        '    '5.4.28.237 PCP Changes

        msPrimaryDental = lcPDPLookup.ProviderID

        With mcPrimaryDentalSearch
            ' The dental search turns auto drop-down off and forced reading on only while it
            ' searches, then restores both. Unlike the PCP search, it passes 1 as the first
            ' argument and does not trim the name.
            .AutoDropList = False
            .SearchListForceRead = True
            liIndex = .SearchList(1, 1, lcPDPLookup.ProviderName)
            .SearchListForceRead = False
            .AutoDropList = True
            If liIndex >= 0 Then
                .ListIndex = liIndex
                .Selected(.ListIndex) = True
            End If
        End With

        'UPGRADE_WARNING: Couldn't resolve default property of object txtPDP.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        txtPDP.Text = lcPDPLookup.ProviderName

    End Sub

    ''' <summary>
    ''' Returns False straight away unless the enterprise preference enarCBD50Required is on.
    ''' Otherwise it returns True when any listed enterprise or practice preference is set.
    ''' </summary>
    Private Function ReqFieldInUDS() As Boolean
        Dim isRequiredFieldInUDS As Boolean
        If Not gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.enarCBD50Required, False) Then
            ReqFieldInUDS = False
            Exit Function
        End If

        ' Or and And do not short-circuit, so every preference is read on each call. The last two
        ' terms need both enterprise preferences in their pair. For example, with only practice
        ' preference 1980 on, the result is True.
        isRequiredFieldInUDS = gcODBC.GetEnterprisePref(CType(4116, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(1980, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4127, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(2103, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4128, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(2104, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4086, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(1901, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4125, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(2101, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4088, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(1903, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4087, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(1902, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4089, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(1904, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4103, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(1956, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4104, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(1957, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4115, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(1979, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4126, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(2102, PreferenceKeyID), False) Or
            gcODBC.GetEnterprisePref(CType(4117, EnterprisePreferenceKeyID), False) Or gcODBC.GetPracticePref(CType(1981, PreferenceKeyID), False) Or
            (gcODBC.GetEnterprisePref(CType(4113, EnterprisePreferenceKeyID), False) And gcODBC.GetEnterprisePref(CType(4140, EnterprisePreferenceKeyID), False)) Or
            (gcODBC.GetEnterprisePref(CType(4114, EnterprisePreferenceKeyID), False) And gcODBC.GetEnterprisePref(CType(4139, EnterprisePreferenceKeyID), False))

        ' The return value is simply isRequiredFieldInUDS.
        If isRequiredFieldInUDS Then
            ReqFieldInUDS = True
        Else
            ReqFieldInUDS = False
        End If
	End Function

    'MC-852
    Private Function GetExternalId() As String
        ' Builds a single SELECT, runs it through DBLoadArray and returns the first column of the
        ' first row, or String.Empty when no row comes back.
        Dim iOK As Short
        Dim sSql As String
        Dim asColmns(,) As String 'UPGRADE_WARNING: Lower bound of array alColmns was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AB5E-478A-8EAA-C9CDB06125EE"'
        Dim iOption As Short
        Dim iNumOfRecs As Integer
        Dim tcTransType As Epm.Components.Odbc.MITAREXTransType
        Dim sExternId As String
        
        sSql = String.Empty
        '   Get the external ID from the appropriate table
        tcTransType = New Epm.Components.Odbc.MITAREXTransType
        ' When the practice override preference is on, the ID comes from practice_misc rows whose
        ' override flag is 'Y'; otherwise it comes from enterprise_prefs. Single quotes in the IDs
        ' are doubled before being placed in the SQL text.
        If gcODBC.GetPracticePref(PreferenceKeyID.ResolveEMPIOvrrdInd, False) Then
            '   Practice level external ID
            sSql = "SELECT external_id FROM practice_misc WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND override_ent_EMPI_ind = 'Y'"
        Else
            '   Enterprise level external ID
            sSql = "SELECT external_id FROM enterprise_prefs WHERE enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
        End If

        With tcTransType
            .Init()
            ' GenSQL 2 marks the statement as a SELECT.
            .GenSQL = 2 'SELECT
            .Sql = sSql
        End With
        ' DBLoadArray fills asColmns and iNumOfRecs, and its return code is passed through
        ' gcMisc.Process.
        iOK = gcMisc.Process(gcODBC.DBLoadArray(tcTransType, asColmns, iOption, iNumOfRecs, Nothing))
        If iNumOfRecs > 0 Then
            ' The array is read at (1, 1), so the first row and first column are taken from index
            ' 1.
            sExternId = asColmns(1, 1)
        Else
            sExternId = String.Empty
        End If
        GetExternalId = sExternId
    End Function

    'MC-852
    Private Sub cmdConsent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConsent.Click
        ' New Guid throws if msPersonID is not in GUID form, and this method has no error handler;
        ' the conversion happens before the external ID is checked.
        Dim patientId = New Guid(msPersonID)
        Dim sExternalId As String = GetExternalId()
        ' Without an external ID, the user sees a message and the consent dialog is not opened.
        If sExternalId = String.Empty Then
            MessageBox.Show("An external ID was not found.", "GalraNo Error Message", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Using disposes the consent form once ShowDialog returns.
        Using tempForm = New Consent.Forms.HieConsent(gcMisc.EnterpriseID, gcMisc.PracticeID, sExternalId, patientId)
            tempForm.ShowDialog()
        End Using
    End Sub

    Private Sub lstPatStatusDesignation_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstPatStatusDesignation.ItemDblClick

        ' Only AreaType 5 with Button 1 opens the editor; any other double-click is ignored.
        If AreaType <> 5 Then Exit Sub
        If Button <> 1 Then Exit Sub

        ' CShort narrows the row index, which raises an overflow error for indexes above 32767.
        Call EditPatStatusDesignation(CShort(Index))

    End Sub

    Private Sub lstPatStatusDesignation_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstPatStatusDesignation.MouseUp

        ' The menu opens only for Button 2, and only when HitTest finds an item under the pointer;
        ' a negative result means no item there.
        If Button <> 2 Then Exit Sub
        If (lstPatStatusDesignation.HitTest(CInt(X), CInt(Y)) < 0) Then Exit Sub

        Call PatStatusDesignationMenu(Nothing)

    End Sub

    '5.7.28.265
    Private Sub _cboUDS_5_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cboUDS_5.Change
        ' A change in this UDS combo is routed to its click handler, following the same pattern as
        ' the other combos.
        _cboUDS_5_ClickEvent(_cboUDS_5, New System.EventArgs())
    End Sub
End Class
