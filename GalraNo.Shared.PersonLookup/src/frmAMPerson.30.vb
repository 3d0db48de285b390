Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.[Shared].ExternalMpi
Imports GalraNo.NextMD.UI
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports ImageGear.Windows.Forms
Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm

#Region "Private Constants"

#Region "Private Enums"
#End Region

#End Region

#Region "Private Procedures"
    ''' <summary>
    ''' Returns True when the address is unchanged (no dialog is shown) or when the address-change
    ''' dialog leaves status 3011. msRelationAddressUpdateSQL is always cleared first, but the
    ''' related IDs and old address values keep whatever they held before unless status is 3011.
    ''' </summary>
    Private Function ApplyRelationsAddressChange() As Boolean

        ' apply relations person's address change to their relations
        ' (relationship to and back to this person) address if the checkbox
        ' was checked
        msRelationAddressUpdateSQL = vbNullString
        Dim bReturnCode As Boolean = True

        If mbAddrDirty = True Then
            ' display the frmPeopleAddressChange, and check if we need to
            ' update relations
            Dim frm As New frmPeopleAddressChange
            With frm
                .PersonID = msPersonID
                .Address1 = txtAddress1(0).Text
                .Address2 = txtAddress2(0).Text
                .City = txtCity(0).Text
                .State = gcMisc.MMGetCurrentComboValue(cboState(0), 0, cboState(0).ListIndex)
                .Zip = txtZip(0).Text
                .Country = cboCountry(0).Text
                .County = cboCounty(0).Text
                .CountryID = gcMisc.MMGetCurrentComboValue(cboCountry(0), 0, cboCountry(0).ListIndex)
                .CountyID = gcMisc.MMGetCurrentComboValue(cboCounty(0), 0, cboCounty(0).ListIndex)
                .HomePhone = txtContactPhone(0).Text
                Call .Go()
                ' doing it this way I assume it will not over
                ' write an existing error code by assigning a
                'non error code over it, i.e. 0 which is the nocode
                miStatus = IIf(.Status = 0, miStatus, .Status)
                ' This tests miStatus, not .Status, so when the dialog reports 0 the earlier
                ' status decides the result.
                If miStatus = 3011 Then
                    msRelationAddressUpdateSQL = .SQL
                    msRelatedPersonIDs = .RelatedPersonIDs
                    msOldAddress1 = .OldAddress1
                    msOldAddress2 = .OldAddress2
                    msOldCity = .OldCity
                    msOldState = .OldState
                    msOldZip = .OldZip
                    msOldCountry = .OldCountry
                    msOldCounty = .OldCounty
                    msOldHomePhone = .OldHomePhone

                    bReturnCode = True
                Else
                    bReturnCode = False
                End If
            End With
            ApplyRelationsAddressChange = bReturnCode
            ' Dispose comes only after SQL, RelatedPersonIDs and the old values have been copied
            ' out of the dialog.
            frm.Dispose()
        Else
            ApplyRelationsAddressChange = bReturnCode
        End If

    End Function

	Private Sub cmdPrimaryCare_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdPrimaryCare.ClickEvent
		mcPrimaryCareSearch.ButtonClick()
	End Sub

	Private Sub cmdPrimaryDental_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdPrimaryDental.ClickEvent
		mcPrimaryDentalSearch.ButtonClick()
	End Sub

	Private Sub cmdUD_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdUD.ClickEvent
		' Indexes 0 to 13 map to ClientDef1 to ClientDef14; any other index does nothing.
		Dim index As Short = cmdUD.GetIndex(eventSender)

		'Select case on a controls index is UGLY!!
		Select Case index
			Case 0
				mcClientDef1Search.ButtonClick()
			Case 1
				mcClientDef2Search.ButtonClick()
			Case 2
				mcClientDef3Search.ButtonClick()
			Case 3
				mcClientDef4Search.ButtonClick()
			Case 4
				mcClientDef5Search.ButtonClick()
			Case 5
				mcClientDef6Search.ButtonClick()
			Case 6
				mcClientDef7Search.ButtonClick()
			Case 7
				mcClientDef8Search.ButtonClick()
			Case 8
				mcClientDef9Search.ButtonClick()
			Case 9
				mcClientDef10Search.ButtonClick()
			Case 10
				mcClientDef11Search.ButtonClick()
			Case 11
				mcClientDef12Search.ButtonClick()
			Case 12
				mcClientDef13Search.ButtonClick()
			Case 13
				mcClientDef14Search.ButtonClick()
		End Select
	End Sub

	Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdWhoWhen.ClickEvent

		' this procedure will view the records in either the patient table, the person_UD table, or the
		' person table depending on which Who/When button is clicked
		'Need to make sure that we don't allow a WhoWhen unless person_id is not blank
		Dim iIndex As Short = cmdWhoWhen.GetIndex(eventSender)

        ' A blank or all-space person ID opens no history at all.
        If Trim(msPersonID) = vbNullString Then
        Else
            Dim lTrans As New MITAREXTransType
            Dim lWho As New MITAREXWhoWhen(gcMisc, gcODBC)
            Select Case iIndex
                Case 0
                    With lTrans
                        .Init()
                        .Table = "patient_status"
                        ' Single quotes are doubled so the IDs stay inside the SQL literal, e.g.
                        ' a'b becomes 'a''b'. Only patient_status is also limited to the current
                        ' practice.
                        .Where = "WHERE practice_id = '" & Replace(modPersonLookup.gcMisc.PracticeID, "'", "''") & "' AND person_id = '" & Replace(msPersonID, "'", "''") & "'"
                    End With
                Case 1
                    With lTrans
                        .Init()
                        .Table = "person_ud"
                        .Where = "WHERE person_id = '" & Replace(msPersonID, "'", "''") & "'"
                    End With
                Case 2
                    With lTrans
                        .Init()
                        .Table = "person"
                        .Where = "WHERE person_id = '" & Replace(msPersonID, "'", "''") & "'"
                    End With
            End Select

            InitPass(lWho)
            With lWho
                .TimeZoneEnabled = True
                .TransObject = lTrans
                Call .Go()
            End With
        End If

	End Sub

	Private Sub frmAMPerson_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Activated
		' Activated fires every time the form regains focus; this flag limits alerts to the first
		' activation.
		If mbActivatedAlready = False Then
			mbActivatedAlready = True
			ShowAlerts()
		End If
	End Sub

	''' <summary>
	''' Only appointment scheduling and person update modes raise alerts, and person update needs
	''' mbShowDemAlerts.
	''' </summary>
	Private Sub ShowAlerts()
		Select Case meMode
			Case ModificationMode.ngUpdateApptSched
				gcSessionAlerts.ShowAlerts(msPersonID, SessionAlertsSourceType.ApptSchedulingPerson)
			Case ModificationMode.ngUpdatePerson
				If mbShowDemAlerts = True Then 'only alert for demographics tab changes, not contact info tab changes, and alert only once.
					gcSessionAlerts.ShowAlerts(msPersonID, SessionAlertsSourceType.Demographic)
				End If
			Case Else
				'do nothing
		End Select
	End Sub

	Private Sub frmAMPerson_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        mbOrigPHIValuesSaved = False
        mbLoading = True
        mbChartBtnClicked = False
        ' The form stays hidden while it fills, so the user never sees controls being loaded.
        Me.Visible = False 'saves users not having to look at forms load.

        HelpFile = HelpFileEnum.PracticeManagement
		HelpTopic = HelpTopicEnum.ngAddModifyPerson

        Call SetTabOrder()
        Call SetupListBoxes()
        Call FormUseObjects() 'Instantiates our search objects
        Call InitSearch() 'did this here since it is searching during load
        Call PrefixSuffix()
        Call LoadControls() 'before disabling our controls here. 
        Call ValidateEMPIExternalID()
        Call GetPersonData()
        Call FormatForm()
        Call InitZip() 'Forcing a zipcode change will activate the zip code fielding on startup

        ' ValidateData runs before the race and UDS flags are reset, so anything it or the loading
        ' steps change is not counted as a user edit.
        Call ValidateData(False, False)

		mbCboRaceChanged = False
		mbCboUDS5Changed = False
        mbSetRaceOrder = False

		' The provider tab (index 3) opens only when at least one of the twelve license
		' preferences is set; otherwise the demographics tab (index 0) is used. Or, not OrElse,
		' reads all twelve preferences every time.
		If mePersonTab = PersonTab.ngProviderTab Then
			If gcODBC.GetPracticePref(PreferenceKeyID.LicenseNoProv1PrefKey, False) <> vbNullString Or gcODBC.GetPracticePref(PreferenceKeyID.LicenseNoProv2PrefKey, False) <> vbNullString Or gcODBC.GetPracticePref(PreferenceKeyID.LicenseNoProv3PrefKey, False) <> vbNullString Or gcODBC.GetPracticePref(PreferenceKeyID.LicenseNoProv4PrefKey, False) <> vbNullString Or gcODBC.GetPracticePref(PreferenceKeyID.LicenseNoProv5PrefKey, False) <> vbNullString Or gcODBC.GetPracticePref(PreferenceKeyID.LicenseNoProv6PrefKey, False) <> vbNullString Or gcODBC.GetPracticePref(PreferenceKeyID.LicenseNoProv7PrefKey, False) <> vbNullString Or gcODBC.GetPracticePref(PreferenceKeyID.LicenseNoProv8PrefKey, False) <> vbNullString Or gcODBC.GetPracticePref(PreferenceKeyID.LicenseNoProv9PrefKey, False) <> vbNullString Or gcODBC.GetPracticePref(PreferenceKeyID.LicenseNoProv10PrefKey, False) <> vbNullString Or gcODBC.GetPracticePref(PreferenceKeyID.License24HProv1PrefKey, False) <> vbNullString Or gcODBC.GetPracticePref(PreferenceKeyID.License24HProv2PrefKey, False) <> vbNullString Then
				'UPGRADE_WARNING: Form method frmAddModifyPerson.TabPerson.set_CurrTab has new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				tabPerson.CurrTab = 3
				mePersonTab = PersonTab.ngProviderTab
			Else
				'UPGRADE_WARNING: Form method frmAddModifyPerson.TabPerson.set_CurrTab has new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				tabPerson.CurrTab = 0
				mePersonTab = PersonTab.ngDemographicsTab
			End If
		End If
        ' This runs after the provider check and overrides it, keeping the last tab used for
        ' AutoFlow or appointment scheduling.
        If mbAutoFlow Or geSourceForm = SourceCallingForm.ApptSchedScrn Then
            'setting this to our mePersonTab value only in the case where
            'we are using autoflow or are calling from appt scheduling should
            'allow for the retention of the last tab used in the event that
            'when we come back from AM Person the client intends to go right
            'back to editing the person
            tabPerson.CurrTab = mePersonTab
        End If
        ' A new person (blank ID) and these related-person modes start dirty, so a save writes the
        ' record even if nothing was edited. Appointment scheduling counts only in full MPI mode.
        If msPersonID = vbNullString Or meMode = ModificationMode.ngUpdateContact Or meMode = ModificationMode.ngUpdateHOH Or meMode = ModificationMode.ngUpdateGuarantor Or meMode = ModificationMode.ngUpdateRelationship Or meMode = ModificationMode.ngUpdateEncounterGuarantor Or meMode = ModificationMode.ngUpdateInsured Or (meMode = ModificationMode.ngUpdateApptSched And gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngFull) Then
            mbDirty = True
            mbPrivacyDirty = True
            mbHOHDirty = True
        Else
            mbDirty = False
            mbPrivacyDirty = False
            mbHOHDirty = False
        End If

        ' Add modes in full MPI mode also start dirty, overriding the clean state set above for a
        ' person who already has an ID.
        If (meMode = ModificationMode.ngAddPerson Or meMode = ModificationMode.ngAddPatient) And gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngFull Then
            mbDirty = True
            mbPrivacyDirty = True
            mbHOHDirty = True
        End If

        ' mbLoading is cleared and mbAddrDirty is reset only after every load step, including
        ' InitZip, so address changes made while loading do not count as user edits.
        mbLoading = False
        mbAddrDirty = False
        mbPatPictureFlag = False

        igPic.Visible = True
        mbIgnoreDupe = False
        cmdFlow.Text = "AutoFlow"

        'Logs a user's authorization to view/modify a person's demographics,
        'if being done by search (relies on SBS_ID --> format in audit.get_log_string will convert it to the value)
        'NOTE: This audit event base type is a subtype of "ngSigEvent.guantAccess", whose ID is "1017003", and a subtype
        'of gustNormalUpdate.guactID, whose value is "1", so both should be logged, even if preferences are turned off.
        If msPersonID <> vbNullString Then
            LogAdvAuditSigEvent()
        End If


        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

	End Sub


	''' <summary>
	''' Only these six related-person modes move the controls; all other modes keep their designer
	''' positions.
	''' </summary>
	Private Sub PositionControls()
		'This method sets the right position for some of the controls on the PersonTab 

		If meMode = ModificationMode.ngUpdateContact Or meMode = ModificationMode.ngUpdateHOH Or meMode = ModificationMode.ngUpdateGuarantor Or meMode = ModificationMode.ngUpdateRelationship Or meMode = ModificationMode.ngUpdateEncounterGuarantor Or meMode = ModificationMode.ngUpdateInsured Then
			' The relation combo sits 90 twips right of the sex combo; at 96 DPI (15 twips per
			' pixel) that is a 6 pixel gap.
			cboRelation.Left = Support.TwipsToPixelsX(Support.PixelsToTwipsX(cboSex.Left) + Support.PixelsToTwipsX(cboSex.Width) + 90)
			lblLabel(43).Left = cboRelation.Left
			' Same 90 twip gap, placing the copy button right of the insurance button.
			cmdCopyDemo.Left = Support.TwipsToPixelsX(Support.PixelsToTwipsX(cmdIns.Left) + Support.PixelsToTwipsX(cmdIns.Width) + 90)

		End If
	End Sub
#End Region

End Class
