' Menu and action handlers for a person maintenance form that edits a patient's linked people,
' flow steps and sub-records. Most handlers read the shared mode (meMode), the current person
' (msPersonID) and the patient (msPatientPersonID), then open a lookup or child form and refresh
' the related list when it reports status 3011. When msPersonID is still Nothing in an add mode,
' the person must first pass ValidateData and DuplicatePerson and be inserted before dependent
' dialogs open. The flow button walks the masFlowActions table to choose the next tab, and
' finishes through cmdOK_Click.
#Region "Imports Statements"

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.[Shared].Insurance
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports Microsoft.VisualBasic.Compatibility

#End Region

Partial Friend Class frmAMPerson
	Inherits NGEPMBaseForm
#Region "Menu Modifications"

#Region "Menu Items"

	''' <summary>
	''' Returns True when msPersonID is Nothing after the prompt, or the DeletePersonRelationship
	''' result in relationship mode. In the guarantor, contact and head-of-household modes, choosing
	''' OK nulls the patient's link column and clears msPersonID. If msPersonID was already Nothing,
	''' True is returned even when the user cancels.
	''' </summary>
	Private Function RemovePerson() As Boolean
		Dim iRtn As Short
		Dim bCancel As Boolean

		bCancel = False
		Select Case meMode
			Case ModificationMode.ngUpdateGuarantor
				iRtn = gcMisc.ShowMessageBox("Confirm removal of legal guarantor from patient chart?", vbOKCancel + vbQuestion + vbDefaultButton2, "")
				' Cancel leaves the chart unchanged.
				If iRtn = vbOK Then
					' Only element 1 of the batch is filled, so the batch is read from index 1.
					' Single quotes in the IDs are doubled to keep them inside the SQL literals.
					ReDim maobjTransTS(1)
					maobjTransTS(1) = New MITAREXTransTSType()
					maobjTransTS(1).Sql = "Update patient set guar_id = null, guar_type = '' where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPatientPersonID, "'", "''") & "'"
					maobjTransTS(1).Signature = -1
					' msPersonID is cleared after this call whatever iRtn holds.
					iRtn = gcODBC.DBExecManyTS(maobjTransTS, False, False)
					msPersonID = Nothing
				End If
				If msPersonID = Nothing Then
					bCancel = True
				End If
			Case ModificationMode.ngUpdateContact
				iRtn = gcMisc.ShowMessageBox("Confirm removal of patient contact?", vbOKCancel + vbQuestion + vbDefaultButton2, "")
				If iRtn = vbOK Then
					ReDim maobjTransTS(1)
					maobjTransTS(1) = New MITAREXTransTSType()
					maobjTransTS(1).Sql = "Update patient set contact_person_id = null where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPatientPersonID, "'", "''") & "'"
					maobjTransTS(1).Signature = -1
					iRtn = gcODBC.DBExecManyTS(maobjTransTS, False, False)
					msPersonID = Nothing
				End If
				If msPersonID = Nothing Then
					bCancel = True
				End If
			Case ModificationMode.ngUpdateHOH
				iRtn = gcMisc.ShowMessageBox("Confirm removal of patient head of household?", vbOKCancel + vbQuestion + vbDefaultButton2, "")
				If iRtn = vbOK Then
					ReDim maobjTransTS(1)
					maobjTransTS(1) = New MITAREXTransTSType()
					maobjTransTS(1).Sql = "Update patient set head_of_household_id = null where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPatientPersonID, "'", "''") & "'"
					maobjTransTS(1).Signature = -1
					iRtn = gcODBC.DBExecManyTS(maobjTransTS, False, False)
					msPersonID = Nothing
				End If
				If msPersonID = Nothing Then
					bCancel = True
				End If
			Case ModificationMode.ngUpdateRelationship
				bCancel = DeletePersonRelationship(msPatientPersonID, msPersonID, Nothing)
		End Select

		Return bCancel
	End Function

	Private Sub cmdFlow_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFlow.ClickEvent
		Dim iRow As Short
		Dim iUpper As Short
		Dim hWndAF As Object

		' Row 1 of masFlowActions holds the step id, and row 4 holds a "Y" flag for steps that are
		' skipped while no chart exists.
		iUpper = UBound(masFlowActions, 2)
		For iRow = 1 To iUpper
			If miNextFlow = masFlowActions(1, iRow) Then
				'       Exit if last row. miNextFlow may already be set.
				If UBound(masFlowActions, 2) = iRow Then
					Exit For
				End If

				If miNextFlow = 12 Then
					If Not ValidateData(True, False) Then
						Exit Sub
					End If
				End If

				' Example with steps 12, 13(Y), 14 and no chart: from 12 the data is validated,
				' miNextFlow becomes 13 and the loop continues. Row 2 then matches 13, so the form
				' moves to tab 2 for step 14.
				If Not mbChartCreated And Trim(masFlowActions(4, iRow + 1)) = "Y" Then
					miNextFlow = masFlowActions(1, iRow + 1)
					Continue For
				End If

				' If the next step id falls outside 12–21, miNextFlow is not advanced and the loop
				' continues. It then ends at the finish below unless a later row matches.
				Select Case masFlowActions(1, iRow + 1)
					Case 12, 13, 14, 15, 16, 17, 18, 19, 20, 21
						Select Case masFlowActions(1, iRow + 1)
							Case 12
								tabPerson.CurrTab = 0
							Case 13
								tabPerson.CurrTab = 1
							Case 14
								tabPerson.CurrTab = 2
							Case 15
								' Tab 3 is selected only when at least one of these practice
								' preferences has a value. The step still advances when none is
								' set, leaving the tab unchanged.
								If gcODBC.GetPracticePref(CType(1473, PreferenceKeyID), False) <> Nothing Or _
									gcODBC.GetPracticePref(CType(1474, PreferenceKeyID), False) <> Nothing Or _
									gcODBC.GetPracticePref(CType(1475, PreferenceKeyID), False) <> Nothing Or _
									gcODBC.GetPracticePref(CType(1476, PreferenceKeyID), False) <> Nothing Or _
									gcODBC.GetPracticePref(CType(1477, PreferenceKeyID), False) <> Nothing Or _
									gcODBC.GetPracticePref(CType(1478, PreferenceKeyID), False) <> Nothing Or _
									gcODBC.GetPracticePref(CType(1479, PreferenceKeyID), False) <> Nothing Or _
									gcODBC.GetPracticePref(CType(1480, PreferenceKeyID), False) <> Nothing Or _
									gcODBC.GetPracticePref(CType(1481, PreferenceKeyID), False) <> Nothing Or _
									gcODBC.GetPracticePref(CType(1482, PreferenceKeyID), False) <> Nothing Or _
									gcODBC.GetPracticePref(CType(1483, PreferenceKeyID), False) <> Nothing Or _
									gcODBC.GetPracticePref(CType(1484, PreferenceKeyID), False) <> Nothing Then
									tabPerson.CurrTab = 3
								End If
							Case 16
								tabPerson.CurrTab = 4
							Case 17
								tabPerson.CurrTab = 5
							Case 18
								tabPerson.CurrTab = 6
							Case 19
								tabPerson.CurrTab = 7
							Case 20
								' Steps 20 and 21 map to tabs 9 and 8 respectively, not in id
								' order.
								tabPerson.CurrTab = 9
							Case 21
								tabPerson.CurrTab = 8
						End Select

						gcPlaybook.MMPostMessage(CType(5063, QBCalls), Me, New Object() {99})
						miNextFlow = masFlowActions(1, iRow + 1)

						' The late-bound AutoFlow form, when open, supplies the ButtonType used to
						' restyle cmdFlow.
						If System.Windows.Forms.Application.OpenForms("AutoFlow") IsNot Nothing Then
							hWndAF = System.Convert.ChangeType(System.Windows.Forms.Application.OpenForms("AutoFlow"), System.Windows.Forms.Application.OpenForms("AutoFlow").GetType())
							MITAREXImages.SetupCommandButton(cmdFlow, hWndAF.ButtonType)
						End If
						Exit Sub
				End Select
			End If
		Next iRow

		' Reached when the current step is the last row or no later step is shown, so the flow
		' finishes by saving through cmdOK_Click.
		miNextFlow = 99
		cmdOK_Click(cmdOK, New System.EventArgs())
	End Sub

	Private Sub cmdIns_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIns.Click
		Dim bNewPerson As Boolean
		' An unsaved person in an add mode must be validated, checked for duplicates and inserted
		' before insurance can be attached.
		If (meMode = ModificationMode.ngAddPerson Or meMode = ModificationMode.ngAddPatient Or meMode = ModificationMode.ngUpdateRelationship Or meMode = ModificationMode.ngUpdateApptSched) And msPersonID = Nothing Then
			If ValidateData(True, False) Then
				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
				bNewPerson = False
				' DuplicatePerson sets bNewPerson by reference. When True is returned, the form is
				' reloaded instead of inserting; when bNewPerson comes back True, the handler
				' stops.
				If DuplicatePerson(bNewPerson) Then
					ReloadPersonMaint()
					System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
				Else
					If bNewPerson Then Exit Sub
					If InsertPerson() Then
						' After insertion the form switches to update mode unless the source
						' application is 1.
						If geSource <> CType(1, SourceApplication) Then
							meMode = ModificationMode.ngUpdatePerson
						End If
						With gcInsuranceMaint
							.Clear()
							.Mode = CType(4, ZENREROInsurance.InsuranceMaintenanceMode)
							.InsListMode = CType(1, ZENREROInsurance.InsurancePersonEmployer)
							.PersonID = msPersonID
							.InsuredName = txtLast.Text & ", " & txtFirst.Text & " " & txtMiddle.Text
							.PatientPersonID = msPatientPersonID
							.Go()
						End With
					End If
					System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
				End If
			End If
		Else
			' A guarantor that has not been saved yet is first submitted through cmdOK_Click, then
			' validated before insurance maintenance opens.
			If (meMode = ModificationMode.ngUpdateEncounterGuarantor Or meMode = ModificationMode.ngUpdateGuarantor) And msPersonID = Nothing Then
				cmdOK_Click(cmdOK, New System.EventArgs())
			End If
			If ValidateData(True, False) Then
				With gcInsuranceMaint
					.Clear()
					.Mode = CType(4, ZENREROInsurance.InsuranceMaintenanceMode)
					.InsListMode = CType(1, ZENREROInsurance.InsurancePersonEmployer)
					.PersonID = msPersonID
					.InsuredName = txtLast.Text & ", " & txtFirst.Text & " " & txtMiddle.Text
					.PatientPersonID = msPatientPersonID
					.Go()
				End With
			End If
		End If
	End Sub

	Private Sub cmdMenu_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMenu.ClickEvent
		' The index of the clicked button in the control array selects the menu, which is anchored
		' to that button.
		Dim Index As Short = cmdMenu.GetIndex(CType(eventSender, MITAREXFpBtn))

		Select Case Index
			Case 0
				EmployerMenu(cmdMenu(0))
			Case 1
				PatProvMenu(cmdMenu(1))
			Case 2
				MenuRelationship(cmdMenu(2))
			Case 3
				ExternalMenu(cmdMenu(3))
			Case 4
				SlidingFeeMenu(cmdMenu(4))
			Case 5
				FamilyInfoMenu(cmdMenu(5))
			Case 6
				SupportRoleMenu(cmdMenu(6))
			Case 7
				PatStatusDesignationMenu(cmdMenu(7))
		End Select
	End Sub

	Private Sub AddRelationship(ByRef iRtn As Short, ByRef iIndex As Short)
		Dim frmLookup As New frmPersonLookup()

		With frmLookup
			.myMode = SearchMode.ngSearchRelationship
			.PatientPersonID = msPersonID

			' Only when iRtn exceeds 1 and a relation row is selected does column 0 of that row
			' seed the lookup. Otherwise no person ID is passed.
			If iRtn > 1 Then
				'           Get Person ID in selected index to exclude from the dictionary set
				If iIndex >= 0 Then
					.PersonID = mclstRelations.TextMatrix(iIndex, 0, Nothing)
				End If
			Else
				.PersonID = Nothing
			End If

			.DefEntChartInd = msDefEntChartInd
			.EnterpriseChart = mbEntChartInd
			.Go()

			' The relation list is reloaded only when the lookup reports status 3011.
			If .PersonStatus = 3011 Then
				LoadRelationListBox(lstRelations, msPersonID)
				ApplyRelationColumnDeleted()
			End If
		End With
		frmLookup.Dispose()
	End Sub

	Private Sub LaunchSupportRole(ByRef eMode As SupportRoleMode)
		Dim frmNew As New NGSupportRoleInfo()
		Dim sRelatedPersonID As String
		Dim sRelationCode As String
		Dim sSupportRoleID As String

		Select Case eMode
			Case SupportRoleMode.ngCreateFromRelationship
				With mclstRelations
					' Column 0 of the selected relation row gives the related person and column 6
					' the relation code.
					sRelatedPersonID = .TextMatrix(.ListIndex, 0, Nothing)
					sRelationCode = .TextMatrix(.ListIndex, 6, Nothing)

					With frmNew
						.PersonID = msPersonID
						.RelatedPersonID = sRelatedPersonID
						.RelationCode = sRelationCode
						.Go()
					End With
				End With
			Case SupportRoleMode.ngNew
				With frmNew
					.PersonID = msPersonID
					.Go()
				End With
			Case SupportRoleMode.ngOpen
				With mclstSupportRoleInfo
					sSupportRoleID = .TextMatrix(.ListIndex, 0, Nothing)

					' An empty ID in the selected support-role row opens nothing.
					If sSupportRoleID <> String.Empty Then
						With frmNew
							.SupportRoleID = sSupportRoleID
							.PersonID = msPersonID
							.Go()
						End With
					End If
				End With

		End Select

		' Support roles reload after every mode, even when no form was shown.
		LoadSupportRoles()
		frmNew.Dispose()
	End Sub

	Private Sub AddHOH()
		Dim frmLookup As frmPersonLookup
		Dim bNewPerson As Boolean

		' A new patient must exist before a head of household can be linked. Any failed
		' validation, duplicate handling or insert exits before the lookup opens. On success the
		' form is reloaded in update mode on tab 7.
		If meMode = ModificationMode.ngAddPatient And msPersonID = Nothing Then
			If ValidateData(True, False) Then
				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
				bNewPerson = False
				If DuplicatePerson(bNewPerson) Then
					System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
					ReloadPersonMaint()
					System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
					Exit Sub
				Else
					If bNewPerson Then
						Exit Sub
					End If
					If InsertPatient() Then
						meMode = ModificationMode.ngUpdatePatient
						ReloadPersonMaint()
						tabPerson.CurrTab = 7
					Else
						Exit Sub
					End If
				End If
			Else
				Exit Sub
			End If
		End If

		frmLookup = New frmPersonLookup()
		With frmLookup
			.myMode = SearchMode.ngSearchHOH
			.PatientPersonID = msPersonID
			.PersonID = Nothing
			.Go()
			If .PersonStatus = 3011 Then
				'If there is a new HOH, update the screen.
				If .PersonID <> msHOHID Then
					msHOHID = .PersonID
					If msHOHID = Nothing Then
						lblHOHName.Text = Nothing
						mclstFamilyInfo.Clear()
						fraUDS(1).Enabled = False
					Else
						lblHOHName.Text = GetHOHName()
						fraUDS(1).Enabled = True
						MMLoadFamilyInfoList()
					End If
				End If
			End If
		End With
		frmLookup.Dispose()
		' Both dirty flags are set after every lookup, whatever it returned.
		mbDirty = True
		mbHOHDirty = True
	End Sub

	Private Sub UpdateRelationship()
		Dim iIdx As Short
		' A second instance of this same form edits the selected relationship, with this person as
		' its patient and this instance passed as its parent.
		Dim frmUpdateRel As New frmAMPerson()

		With frmUpdateRel
			.Mode = ModificationMode.ngUpdateRelationship
			.PatientPersonID = msPersonID
			iIdx = mclstRelations.ListIndex
			If iIdx >= 0 Then
				.PersonID = mclstRelations.TextMatrix(iIdx, 0, Nothing)
			Else
				frmUpdateRel.Dispose()
				Exit Sub
			End If
			.PersonMaintInstance = Me
			.KeepPLOpen = mbKeepPLOpen
			.EnterpriseChart = mbEntChartInd
			.Go()
			If .Status = 3011 Then
				LoadRelationListBox(lstRelations, msPersonID)
				ApplyRelationColumnDeleted()
			End If
		End With
		frmUpdateRel.Dispose()
	End Sub

#End Region
#End Region
#Region "Menu Modifications-End"

	'   Action/Menu properties
	'   Poulate the family info MITAREXListbox at the Patient tab
#End Region

End Class
