' Switches the person lookup form's search fields between editable and locked, depending on what
' the user has already typed, so that a single search uses either identifiers or descriptive
' criteria. ValidateSearch reads the current field contents and greys out the fields that cannot
' be combined with them. When nothing is entered, it falls back to SearchReset, which puts every
' field, label and button back to its enabled look. SearchReset also sets the Site ID field and
' the phonetic-search checkbox from session data and preferences. GetParentIndex walks the results
' listing upward from the selected row to find the row at level 0 above it.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Base
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Insurance
Imports PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID
Imports GalraNo.Epm.Components.Tasks
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmPersonLookup
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	Implements IMessageFilter

#Region " Private Methods "

	''' <summary>
	''' Re-evaluates which criteria stay usable after the entries change. The branches are tested in
	''' order, and the first match wins: relations checked, then any descriptive or appointment
	''' criterion, then any identifier (or the non-person box). When none of these match, the whole
	''' form is reset.
	''' </summary>
	Private Sub ValidateSearch()

		' In external MPI search mode the field states are left exactly as they are.
		If meSearchMode = SearchMode.ngSearchExternalMPI Then

		Else

			If Me.chkRelations.CheckState = System.Windows.Forms.CheckState.Checked Then

				' With relations checked, DisableControls decides the field states, and the entry
				' tests below are skipped.
				Call DisableControls()

			ElseIf txtLast.Text <> vbNullString Or txtFirst.Text <> vbNullString Or txtMiddle.Text <> vbNullString Or txtPrev.Text <> vbNullString Or cboSex.ListIndex > -1 Or IsDate(txtBirthDate.Text) = True Or Len(txtCity.Text) > 0 Or txtL4DSSN.Text <> vbNullString Or IsDate(txtDOBSecure.Text) = True Or cboSpecialty.ListIndex > 0 Or cboRendering.ListIndex > 0 Or Len(Me.txtProvider.Text) > 0 Or IsDate(Me.txtApptDate.Text) = True Or Len(Me.txtRoom.Text) > 0 Or Len(txtExternalID.Text) > 0 Or Len(txtPolicyNbr.Text) > 0 Or txtMaidenName.Text <> vbNullString Then
				' Reached when any name, sex, valid birth date, city, last four SSN, secure DOB,
				' provider, appointment, room, external ID, policy or maiden name is filled.
				' Specialty and rendering count only at list index above 0, while sex counts at
				' any selection. Address, ZIP, view-by, location and the user-defined search do
				' not trigger this branch. The identifier fields are then locked, so the two kinds
				' of search cannot be mixed.
				txtMedRec.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtMedRec.ReadOnly = True
				txtMedRec.TabStop = False

				txtEncounterNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtEncounterNbr.Enabled = False
				txtEncounterNbr.TabStop = False

				' Site ID is emptied as well as disabled, so a stale site cannot narrow the
				' descriptive search. SearchReset refills it only when called without clearing.
				txtSiteID.Text = vbNullString
				txtSiteID.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtSiteID.Enabled = False
				txtSiteID.TabStop = False

				txtHomePhone.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtHomePhone.Enabled = False
				txtHomePhone.TabStop = False

				txtSSN.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtSSN.Enabled = False
				txtSSN.TabStop = False

				txtDocNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtDocNbr.ReadOnly = True
				txtDocNbr.TabStop = False

			ElseIf txtMedRec.Text <> vbNullString Or txtEncounterNbr.Text <> vbNullString Or txtHomePhone.Text <> vbNullString Or txtSSN.Text <> vbNullString Or txtDocNbr.Text <> vbNullString _
				Or chkNonPerson.CheckState = CheckState.Checked Then

				' Only one identifier stays editable, picked in this priority order: SSN, medical
				' record, encounter, home phone, document number, non-person. For example, if both
				' SSN and medical record are filled, SSN wins and medical record is locked.
				If txtSSN.Text <> vbNullString Then

					txtMedRec.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtMedRec.ReadOnly = True
					txtMedRec.TabStop = False

					txtEncounterNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtEncounterNbr.Enabled = False
					txtEncounterNbr.TabStop = False

					txtSiteID.Text = vbNullString
					txtSiteID.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtSiteID.Enabled = False
					txtSiteID.TabStop = False

					txtHomePhone.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtHomePhone.Enabled = False
					txtHomePhone.TabStop = False

				ElseIf txtMedRec.Text <> vbNullString Then

					' A medical record number locks encounter, site, phone and SSN. The medical
					' record field itself stays editable.
					txtEncounterNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtEncounterNbr.Enabled = False
					txtEncounterNbr.TabStop = False

					txtSiteID.Text = vbNullString
					txtSiteID.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtSiteID.Enabled = False
					txtSiteID.TabStop = False

					txtHomePhone.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtHomePhone.Enabled = False
					txtHomePhone.TabStop = False

					txtSSN.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtSSN.Enabled = False
					txtSSN.TabStop = False

				ElseIf txtEncounterNbr.Text <> vbNullString Then

					' The encounter number leaves Site ID untouched, so the two can be entered
					' together.
					txtMedRec.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtMedRec.ReadOnly = True
					txtMedRec.TabStop = False

					txtHomePhone.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtHomePhone.Enabled = False
					txtHomePhone.TabStop = False

					txtSSN.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtSSN.Enabled = False
					txtSSN.TabStop = False

				ElseIf txtHomePhone.Text <> vbNullString Then

					txtMedRec.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtMedRec.ReadOnly = True
					txtMedRec.TabStop = False

					txtEncounterNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtEncounterNbr.Enabled = False
					txtEncounterNbr.TabStop = False

					txtSiteID.Text = vbNullString
					txtSiteID.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtSiteID.Enabled = False
					txtSiteID.TabStop = False

					txtSSN.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtSSN.Enabled = False
					txtSSN.TabStop = False

				ElseIf txtDocNbr.Text <> vbNullString Then

					' A document number locks the most fields. It also locks the category,
					' document type, ICS search and the non-person box, so that box cannot be
					' toggled while a document number is present.
					txtMedRec.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtMedRec.ReadOnly = True
					txtMedRec.TabStop = False

					txtEncounterNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtEncounterNbr.Enabled = False
					txtEncounterNbr.TabStop = False

					txtSiteID.Text = vbNullString
					txtSiteID.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtSiteID.Enabled = False
					txtSiteID.TabStop = False

					txtSSN.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtSSN.Enabled = False
					txtSSN.TabStop = False

					txtHomePhone.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtHomePhone.Enabled = False
					txtHomePhone.TabStop = False

					' The search-by combo is only disabled and recoloured here. Its TabStop is not
					' changed, and SearchReset likewise restores only Enabled and colour.
					cboSearchBy.Enabled = False
					cboSearchBy.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)

					cboCategory.Enabled = False
					cboCategory.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					cboCategory.TabStop = False

					cboDocType.Enabled = False
					cboDocType.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					cboDocType.TabStop = False

					txtIcsSearch.Enabled = False
					txtIcsSearch.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
					txtIcsSearch.TabStop = False

					chkNonPerson.Enabled = False
					chkNonPerson.TabStop = False

                ElseIf Me.chkNonPerson.CheckState = CheckState.Checked Then
                    ' The non-person box on its own locks every other identifier and search-by.
                    ' Category, document type and ICS search stay usable in this case.
                    txtMedRec.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    txtMedRec.ReadOnly = True
                    txtMedRec.TabStop = False

                    txtEncounterNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    txtEncounterNbr.Enabled = False
                    txtEncounterNbr.TabStop = False

                    txtSiteID.Text = vbNullString
                    txtSiteID.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    txtSiteID.Enabled = False
                    txtSiteID.TabStop = False

                    txtSSN.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    txtSSN.Enabled = False
                    txtSSN.TabStop = False

                    txtHomePhone.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    txtHomePhone.Enabled = False
                    txtHomePhone.TabStop = False

                    cboSearchBy.Enabled = False
                    cboSearchBy.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)

                End If

				' Whichever identifier won above, all descriptive, provider, appointment, external
				' and user-defined criteria are locked after it.
				txtFirst.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtFirst.ReadOnly = True
				txtFirst.TabStop = False

				txtLast.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtLast.ReadOnly = True
				txtLast.TabStop = False

				txtMiddle.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtMiddle.ReadOnly = True
				txtMiddle.TabStop = False

				txtPrev.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtPrev.ReadOnly = True
				txtPrev.TabStop = False

				txtMaidenName.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtMaidenName.ReadOnly = True
				txtMaidenName.TabStop = False

				txtBirthDate.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtBirthDate.ReadOnly = True
				txtBirthDate.TabStop = False

				cboSex.Enabled = False
				cboSex.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				cboSex.TabStop = False

				txtCity.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtCity.ReadOnly = True
				txtCity.TabStop = False

				txtAddress1.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtAddress1.ReadOnly = True
				txtAddress1.TabStop = False

				txtZipCode.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtZipCode.ReadOnly = True
				txtZipCode.TabStop = False

				txtPolicyNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtPolicyNbr.ReadOnly = True
				txtPolicyNbr.TabStop = False

				' Last four SSN is disabled through Enabled rather than ReadOnly, matching how
				' SearchReset re-enables it.
				txtL4DSSN.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtL4DSSN.Enabled = False
				txtL4DSSN.TabStop = False

				txtDOBSecure.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtDOBSecure.ReadOnly = True
				txtDOBSecure.TabStop = False

				cboViewBy.Enabled = False
				cboViewBy.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				cboViewBy.TabStop = False

				cboSpecialty.Enabled = False
				cboSpecialty.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				cboSpecialty.TabStop = False

				cboLocation.Enabled = False
				cboLocation.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				cboLocation.TabStop = False

				cboRendering.Enabled = False
				cboRendering.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				cboRendering.TabStop = False

				txtProvider.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtProvider.ReadOnly = True
				txtProvider.TabStop = False

				cmdProvider.Enabled = False

				txtRoom.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtRoom.ReadOnly = True
				txtRoom.TabStop = False

				txtApptDate.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtApptDate.ReadOnly = True
				txtApptDate.TabStop = False

				cboExtType.Enabled = False
				cboExtType.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				cboExtType.TabStop = False

				txtExternalID.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtExternalID.ReadOnly = True
				txtExternalID.TabStop = False

				txtUDSearch.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
				txtUDSearch.ReadOnly = True
				txtUDSearch.TabStop = False

				cmdUDSearch.Enabled = False

            Else
                ' Nothing is entered, so every field is unlocked. Passing True also clears City
                ' and stops Site ID being refilled from the session.
                SearchReset(True)
            End If

        End If

	End Sub

	''' <summary>
	''' Restores the form to its editable state. When bClear is False, Site ID is refilled from the
	''' session setting and City keeps its text. When it is True, City is emptied and Site ID is
	''' left as found. The result buttons are also reset and the phonetic checkbox is re-derived
	''' from preferences.
	''' </summary>
	Private Sub SearchReset(Optional ByRef bClear As Boolean = False)

		Dim x, y As Integer

		' The enabled text and background colours are resolved once into ARGB integers and reused
		' for every control below.
		x = System.Drawing.Color.FromName(gcMisc.mmEnabledText).ToArgb()
		y = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground).ToArgb()

		' Labels 0, 1, 2, 4, 5 and 6 get the normal text colour and lose bold, which clears any
		' highlight set elsewhere.
		lblLabel(0).ForeColor = System.Drawing.Color.FromArgb(x)
		lblLabel(0).Font = VB6.FontChangeBold(lblLabel(0).Font, False)

		lblLabel(1).ForeColor = System.Drawing.Color.FromArgb(x)
		lblLabel(1).Font = VB6.FontChangeBold(lblLabel(1).Font, False)

		lblLabel(2).ForeColor = System.Drawing.Color.FromArgb(x)
		lblLabel(2).Font = VB6.FontChangeBold(lblLabel(2).Font, False)

		lblLabel(5).ForeColor = System.Drawing.Color.FromArgb(x)
		lblLabel(5).Font = VB6.FontChangeBold(lblLabel(5).Font, False)

		lblLabel(6).ForeColor = System.Drawing.Color.FromArgb(x)
		lblLabel(6).Font = VB6.FontChangeBold(lblLabel(6).Font, False)

		lblLabel(4).ForeColor = System.Drawing.Color.FromArgb(x)
		lblLabel(4).Font = VB6.FontChangeBold(lblLabel(4).Font, False)

		txtHomePhone.BackColor = System.Drawing.Color.FromArgb(y)
		txtHomePhone.Enabled = True
		txtHomePhone.TabStop = True
		txtHomePhone.Refresh()

		txtL4DSSN.BackColor = System.Drawing.Color.FromArgb(y)
		txtL4DSSN.Enabled = True
		txtL4DSSN.TabStop = True

		txtDOBSecure.BackColor = System.Drawing.Color.FromArgb(y)
		txtDOBSecure.ReadOnly = False
		txtDOBSecure.TabStop = True
		txtDOBSecure.Refresh()

		' The medical record field is given both Enabled and ReadOnly = False, because
		' ValidateSearch locks it through ReadOnly.
		With txtMedRec
			.Enabled = True
			.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
			.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
		End With

		txtMedRec.ReadOnly = False
		txtMedRec.TabStop = True

		txtEncounterNbr.BackColor = System.Drawing.Color.FromArgb(y)
		txtEncounterNbr.Enabled = True
		txtEncounterNbr.TabStop = True

		' Site ID is re-enabled only when a rep role is set. Otherwise it keeps whatever state
		' ValidateSearch left, including disabled.
		If gcMisc.RepRole <> String.Empty Then

			' The session site is copied in only when one exists and the caller did not ask to
			' clear. For example, SearchReset(True) from ValidateSearch leaves Site ID empty.
			If gcMisc.SessionSettingSiteID <> vbNullString And bClear = False Then
				txtSiteID.Text = gcMisc.SessionSettingSiteID
			End If

			txtSiteID.BackColor = System.Drawing.Color.FromArgb(y)
			txtSiteID.Enabled = True
			txtSiteID.TabStop = True

		End If

		txtDocNbr.BackColor = System.Drawing.Color.FromArgb(y)
		txtDocNbr.ReadOnly = False
		txtDocNbr.TabStop = True
		txtDocNbr.Enabled = True

		txtFirst.BackColor = System.Drawing.Color.FromArgb(y)
		txtFirst.ReadOnly = False
		txtFirst.TabStop = True

		txtLast.BackColor = System.Drawing.Color.FromArgb(y)
		txtLast.ReadOnly = False
		txtLast.TabStop = True

		txtMiddle.BackColor = System.Drawing.Color.FromArgb(y)
		txtMiddle.ReadOnly = False
		txtMiddle.TabStop = True

		txtPrev.BackColor = System.Drawing.Color.FromArgb(y)
		txtPrev.ReadOnly = False
		txtPrev.TabStop = True

		txtMaidenName.BackColor = System.Drawing.Color.FromArgb(y)
		txtMaidenName.ReadOnly = False
		txtMaidenName.TabStop = True

		txtBirthDate.BackColor = System.Drawing.Color.FromArgb(y)
		txtBirthDate.ReadOnly = False
		txtBirthDate.TabStop = True
		txtBirthDate.Refresh()

		txtSSN.BackColor = System.Drawing.Color.FromArgb(y)
		txtSSN.Enabled = True
		txtSSN.TabStop = True
		txtSSN.Refresh()

        cboSex.Enabled = True
		cboSex.BackColor = System.Drawing.Color.FromArgb(y)
		cboSex.TabStop = True

		cboViewBy.Enabled = True
		cboViewBy.BackColor = System.Drawing.Color.FromArgb(y)
		cboViewBy.TabStop = True

		cboSpecialty.Enabled = True
		cboSpecialty.BackColor = System.Drawing.Color.FromArgb(y)
		cboSpecialty.TabStop = True

		cboLocation.Enabled = True
		cboLocation.BackColor = System.Drawing.Color.FromArgb(y)
		cboLocation.TabStop = True

		cboRendering.Enabled = True
		cboRendering.BackColor = System.Drawing.Color.FromArgb(y)
		cboRendering.TabStop = True

		txtProvider.BackColor = System.Drawing.Color.FromArgb(y)
		txtProvider.ReadOnly = False
		txtProvider.TabStop = True

		cmdProvider.Enabled = True

		txtRoom.BackColor = System.Drawing.Color.FromArgb(y)
		txtRoom.ReadOnly = False
		txtRoom.TabStop = True

		txtApptDate.BackColor = System.Drawing.Color.FromArgb(y)
		txtApptDate.ReadOnly = False
		txtApptDate.TabStop = True

		cboExtType.Enabled = True
		cboExtType.BackColor = System.Drawing.Color.FromArgb(y)
		cboExtType.TabStop = True

		txtExternalID.BackColor = System.Drawing.Color.FromArgb(y)
		txtExternalID.ReadOnly = False
		txtExternalID.TabStop = True

		' Relations is unchecked so that the next ValidateSearch pass does not route straight to
		' DisableControls.
		chkRelations.CheckState = System.Windows.Forms.CheckState.Unchecked

		cboSearchBy.Enabled = True
		cboSearchBy.BackColor = System.Drawing.Color.FromArgb(y)

		cboCategory.Enabled = True
		cboCategory.BackColor = System.Drawing.Color.FromArgb(y)
		cboCategory.TabStop = True

		cboDocType.Enabled = True
		cboDocType.BackColor = System.Drawing.Color.FromArgb(y)
		cboDocType.TabStop = True

		txtIcsSearch.Enabled = True
		txtIcsSearch.BackColor = System.Drawing.Color.FromArgb(y)
		txtIcsSearch.TabStop = True

		chkNonPerson.Enabled = True
		chkNonPerson.TabStop = True

		' City is the only field whose text this method can empty. All other entries keep their
		' contents, and only their editability is restored.
		With txtCity
			' An empty text, not Nothing: Mono's text box raises TextChanged for Nothing over an empty text, whose handler comes back here.
			If bClear = True Then .Text = String.Empty
			.BackColor = System.Drawing.Color.FromArgb(y)
			.ReadOnly = False
			.TabStop = True
		End With

		txtPolicyNbr.BackColor = System.Drawing.Color.FromArgb(y)
		txtPolicyNbr.ReadOnly = False
		txtPolicyNbr.TabStop = True

		txtAddress1.BackColor = System.Drawing.Color.FromArgb(y)
		txtAddress1.ReadOnly = False
		txtAddress1.TabStop = True

		txtZipCode.BackColor = System.Drawing.Color.FromArgb(y)
		txtZipCode.ReadOnly = False
		txtZipCode.TabStop = True

		txtUDSearch.BackColor = System.Drawing.Color.FromArgb(y)
		txtUDSearch.ReadOnly = False
		txtUDSearch.TabStop = True
		txtUDSearch.Enabled = True

		cmdUDSearch.Enabled = True

        ' A reset leaves no accepted selection, so OK is hidden and Accept disabled. Open is
        ' touched only when it is already shown.
        cmdOK.Visible = False
        cmdAccept.Enabled = False

		If cmdOpen.Visible = True Then cmdOpen.Enabled = False

        ' Practice permission plus user override shows the phonetic box and forces it checked on
        ' every reset.
        If gcODBC.GetPracticePref(PreferenceKeyID.AdvancedSearchPermitFaceSheetPhoneticSearch, False) And gcODBC.GetUserPref(PreferenceKeyID.AdvancedSearchAllowUserToOverrideFacesheetPhnfromPracticePref, False) Then
            chkPhoneticSearch.Visible = True
            chkPhoneticSearch.CheckState = CheckState.Checked

        ElseIf gcODBC.GetPracticePref(PreferenceKeyID.AdvancedSearchPermitFaceSheetPhoneticSearch, False) And Not gcODBC.GetUserPref(PreferenceKeyID.AdvancedSearchAllowUserToOverrideFacesheetPhnfromPracticePref, False) Then
            chkPhoneticSearch.Visible = True
            If bClear = False And chkPhoneticSearch.Checked = False Then chkPhoneticSearch.CheckState = CheckState.Unchecked
        Else
            ' Without practice permission, the phonetic box is unchecked before it is hidden, so a
            ' hidden box never carries a checked state into a search.
            chkPhoneticSearch.CheckState = CheckState.Unchecked
            chkPhoneticSearch.Visible = False
        End If
        Me.Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' Returns the index of the level-0 row at or above the current selection in mclstListing,
    ''' scanning one row at a time toward the top.
    ''' </summary>
    Private Function GetParentIndex() As Short

		'=======================================================================
		' GetParentIndex
		'=======================================================================
		Dim nIdx1, x As Short

		With mclstListing
			nIdx1 = .ListIndex
			' The loop ends either on a level-0 row or after row 0 has been checked. For example,
			' with levels 0,1,1,0,1 and ListIndex 2, rows 2, 1 and 0 are checked, and the result
			' is 0.
			Do While True
				If .ItemLevel(nIdx1) = 0 Then
					x = nIdx1
					Exit Do
				ElseIf nIdx1 - 1 >= 0 Then
					nIdx1 -= 1
				Else
					' When no row up to index 0 is level 0, x was never assigned and keeps its
					' default of 0.
					Exit Do
				End If
			Loop
		End With

		' For ListIndex 4 in the example above, row 4 is level 1 and row 3 is level 0, so 3 is
		' returned.
		Return x

	End Function

End Class
