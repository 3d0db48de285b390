' Fills the person form's demographic controls from an external master-person index and lists the
' person's external IDs. GetPersonEMPIData acts only in external MPI mode. It has gcEMPI fetch a
' person, re-resolves through the person ID when an earlier duplicate problem was flagged, and
' stores the external ID on gcPerson. It then copies either the selected gcEMPI row or the form's
' cached ms* fields into text boxes and combos. Enterprise preferences decide whether race and
' ethnicity go to their own combos or to cboUDS slots. LoadExternal queries the external
' cross-reference tables for msPersonID and fills lstExternal, and both methods report errors
' through gcMisc.MMErrorMsg instead of raising them.
Partial Friend Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " PRAGMAS"
#Region " Methods"

	' Returns data from EMPI which overrides the populated control
	Private Sub GetPersonEMPIData()

		' Any runtime error jumps to the handler, which reports it; controls already filled keep
		' their new values and the caller sees no error.
		On Error GoTo NotImplementedHandler

		' Outside external MPI mode nothing happens and the form keeps its current values.
		If mbExternalMPIMode Then

			' An explicit external ID takes precedence over the row selected in gcEMPI's result
			' list.
			If msExternalID <> vbNullString Then
				gcEMPI.GetPerson(msExternalID)
			Else
				gcEMPI.GetPerson(gcEMPI.ReturnExternalID(gcEMPI.SelectedIndex))
			End If

			' When an earlier duplicate problem was flagged and the person ID is known, the lookup
			' is redone from that ID. NGPersonID is set, GetExternalID runs, and only then is
			' gcEMPI.ExternalID read for the fetch, so these steps must stay in this order.
			If mbPrevEMPIDupeProb And msPersonID <> vbNullString Then
				With gcEMPI
					.NGPersonID = msPersonID
					.GetExternalID()
					.GetPerson(gcEMPI.ExternalID)
				End With


				' If the re-fetch finds no rows, the method stops before touching gcPerson or any
				' control.
				If gcEMPI.Count < 1 Then Exit Sub


			End If

			' gcPerson may be Nothing; the ID is stored only when it exists, with the same
			' precedence as the fetch above.
			If gcPerson IsNot Nothing Then
				If msExternalID <> vbNullString Then
					gcPerson.ExternalID = msExternalID
				Else
					gcPerson.ExternalID = gcEMPI.ReturnExternalID(gcEMPI.SelectedIndex)
				End If
			End If

			' With no rows, the smaller cached-value branch at the end runs instead.
			If gcEMPI.Count > 0 Then

				' Only an exact "N" copies from the selected gcEMPI row; any other value,
				' including an empty one, uses the cached ms* fields below.
				If gcEMPI.UseQRFInd = "N" Then

					With gcEMPI
						Me.txtMedRec.Text = .ReturnMRN(.SelectedIndex)
						Me.txtSSN.Text = .ReturnSSN(.SelectedIndex)
						Me.txtLast.Text = .ReturnLastName(.SelectedIndex)
						Me.txtFirst.Text = .ReturnFirstName(.SelectedIndex)
						Me.txtMiddle.Text = .ReturnMiddleName(.SelectedIndex)
						' Dates pass through gcODBC.DBFormat with format code 13 before display;
						' the date of death below uses the same code.
						Me.txtBirthDate.Text = gcODBC.DBFormat(.ReturnDOB(.SelectedIndex), 13)
						' This pattern repeats for each lookup: an empty value clears the combo
						' with ListIndex -1, otherwise ComboFindString selects the matching entry.
						If .ReturnGender(.SelectedIndex) = vbNullString Then
							Me.cboSex.ListIndex = -1
						Else
							gcMisc.ComboFindString(cboSex, .ReturnGender(.SelectedIndex))
						End If

						Me.txtContactPhone(0).Text = .ReturnHomePhone(.SelectedIndex)
						Me.txtAddress1(0).Text = .ReturnAddress1(.SelectedIndex)
						Me.txtAddress2(0).Text = .ReturnAddress2(.SelectedIndex)
						Me.txtCity(0).Text = .ReturnCity(.SelectedIndex)

						If .ReturnState(.SelectedIndex) = vbNullString Then
							Me.cboState(0).ListIndex = -1
						Else
							gcMisc.ComboFindString(cboState(0), .ReturnState(.SelectedIndex))
						End If
						Me.txtZip(0).Text = .ReturnZip(.SelectedIndex)

						If .ReturnCountry(.SelectedIndex) = vbNullString Then
							Me.cboCountry(0).ListIndex = -1
						Else
							gcMisc.ComboFindString(cboCountry(0), .ReturnCountry(.SelectedIndex))
						End If
						If .ReturnCounty(.SelectedIndex) = vbNullString Then
							Me.cboCounty(0).ListIndex = -1
						Else
							gcMisc.ComboFindString(cboCounty(0), .ReturnCounty(.SelectedIndex))
						End If
						If .ReturnMaritalStatus(.SelectedIndex) = vbNullString Then
							Me.cboMrtlStat.ListIndex = -1
						Else
							gcMisc.ComboFindString(cboMrtlStat, .ReturnMaritalStatus(.SelectedIndex))
						End If

						Me.txtContactPhone(1).Text = .ReturnWorkPhone(.SelectedIndex)
						Me.txtAge.Text = .ReturnAge(.SelectedIndex)

						If .ReturnLanguage(.SelectedIndex) = vbNullString Then
							Me.cboLang.ListIndex = -1
						Else
							gcMisc.ComboFindString(cboLang, .ReturnLanguage(.SelectedIndex))
						End If

						If .ReturnReligion(.SelectedIndex) = vbNullString Then
							Me.cboReligion.ListIndex = -1
						Else
							gcMisc.ComboFindString(cboReligion, .ReturnReligion(.SelectedIndex))
						End If

						' With no race, preference 4138 clears cboRace; only when 4138 is off and
						' 4140 is on is cboUDS(5) cleared instead.
						If .ReturnRace(.SelectedIndex).Length = 0 Then
							If gcODBC.GetEnterprisePref(4138) Then
								Me.cboRace.ListIndex = -1
							Else
								If gcODBC.GetEnterprisePref(4140) Then
									Me.cboUDS(5).ListIndex = -1
								End If
							End If
						Else
							Dim iIdx As Integer = -1

							' Race may hold several values separated by semicolons, each matched
							' on its own. A piece is trimmed and compared case-insensitively with
							' the first tab-separated field of each item. The first match is
							' selected and appended to mclstSelectRaceOrder as tag, tab, text. For
							' example, "White; Asian" is tried as "white" and then "asian".
							For Each sVal As String In .ReturnRace(.SelectedIndex).Split(";"c)

								If gcODBC.GetEnterprisePref(4138) AndAlso cboRace.ListCount > 0 Then

									For iCtr As Integer = 0 To (cboRace.ListItems.Count - 1)
										If LCase(gcMisc.StringParse(cboRace.ListItems(iCtr).Text, vbTab, 1)) = sVal.Trim().ToLower() Then
											With cboRace
												.mbProcessing = True
												.ListItems(iCtr).Selected = True
												Me.mclstSelectRaceOrder.AddItem(.ListItems(iCtr).TagVariant & vbTab & .ListItems(iCtr).Text, -333)
											End With
											' The combo text becomes the whole raw race string,
											' not only the matched piece.
											cboRace.Text = .ReturnRace(.SelectedIndex)
											iIdx = iCtr
											Exit For
										End If
									Next iCtr
								Else
									' cboUDS(5) is tried when 4138 is off or cboRace has no items,
									' and only if 4140 is on and it has items; otherwise the piece
									' is ignored.
									If gcODBC.GetEnterprisePref(4140) AndAlso cboUDS(5).ListCount > 0 Then

										For iCtr As Integer = 0 To (cboUDS(5).ListItems.Count - 1)
											If LCase(gcMisc.StringParse(cboUDS(5).ListItems(iCtr).Text, vbTab, 1)) = sVal.Trim().ToLower() Then
												With cboUDS(5)
													.mbProcessing = True
													.ListItems(iCtr).Selected = True
													Me.mclstSelectRaceOrder.AddItem(.ListItems(iCtr).TagVariant & vbTab & .ListItems(iCtr).Text, -333)
												End With
												cboUDS(5).Text = .ReturnRace(.SelectedIndex)
												iIdx = iCtr
												Exit For
											End If
										Next iCtr
									End If
								End If

							Next sVal
						End If

						Me.txtContactExt(1).Text = .ReturnWorkPhoneExt(.SelectedIndex)

						Me.txtExpDate.Text = gcODBC.DBFormat(.ReturnDOD(.SelectedIndex), 13)
						' A date of death alone is enough to check Expired, even without a "Y"
						' indicator.
						If Trim(.ReturnExpiredIndicator(.SelectedIndex)) = "Y" Or .ReturnDOD(.SelectedIndex) <> vbNullString Then
							Me.chkExpired.CheckState = System.Windows.Forms.CheckState.Checked
						Else
							Me.chkExpired.CheckState = System.Windows.Forms.CheckState.Unchecked
						End If
						' An empty date of death blanks the expiry text box.
						If .ReturnDOD(.SelectedIndex) = vbNullString Then
							Me.txtExpDate.Text = vbNullString
						Else
							Me.txtExpDate.Text = gcODBC.DBFormat(.ReturnDOD(.SelectedIndex), 13)
						End If

						If .ReturnMothersMaidenName(.SelectedIndex) = vbNullString Then
							Me.txtMothersMaidenName.Text = vbNullString
						Else
							Me.txtMothersMaidenName.Text = .ReturnMothersMaidenName(.SelectedIndex)
						End If

						If .ReturnEthnicity(.SelectedIndex) = vbNullString Then
							Me.cboEthnicity.ListIndex = -1
						Else
							' Ethnicity goes to cboEthnicity when preference 4137 is on, otherwise
							' to cboUDS(6); unlike race, it is not split into several values.
							If gcODBC.GetEnterprisePref(4137) Then
								gcMisc.ComboFindString(cboEthnicity, .ReturnEthnicity(.SelectedIndex))
							Else
								gcMisc.ComboFindString(cboUDS(6), .ReturnEthnicity(.SelectedIndex))
							End If
						End If

					End With


				Else
					' Cached form values replace the gcEMPI row here. This branch also fills phone
					' comments, second home and mobile phones, email, prefix, suffix, address type
					' and church, none of which the gcEMPI branch sets.
					Me.txtLast.Text = msLastName
					Me.txtFirst.Text = msFirstName
					Me.txtMiddle.Text = msMiddleName
					Me.txtBirthDate.Text = msBirthDate
					If msSex = vbNullString Then
						Me.cboSex.ListIndex = -1
					Else
						gcMisc.ComboFindString(cboSex, msSex)
					End If

					Me.txtSSN.Text = msSSN
					Me.txtAddress1(0).Text = msAddressLine1
					Me.txtAddress2(0).Text = msAddressLine2

					Me.txtContactPhone(0).Text = msHomePhone
					Me.txtCity(0).Text = msCity

					If msState = vbNullString Then
						Me.cboState(0).ListIndex = -1
					Else
						gcMisc.ComboFindString(cboState(0), msState)
					End If

					Me.txtZip(0).Text = msZip
					Me.txtContactPhone(1).Text = msWorkPhone
					Me.txtContactExt(1).Text = msWorkPhoneExt
					Me.txtMothersMaidenName.Text = msMothersMaidenName
					If msEthnicity = vbNullString Then
						Me.cboEthnicity.ListIndex = -1
					Else
						If gcODBC.GetEnterprisePref(4137) Then
							gcMisc.ComboFindString(cboEthnicity, msEthnicity)
						Else
							gcMisc.ComboFindString(cboUDS(6), msEthnicity)
						End If
					End If

					Me.txtContactComment(0).Text = msHomePhoneComment
					Me.txtContactComment(1).Text = msWorkPhoneComment
					Me.txtContactPhone(3).Text = msSecondHomePhone
					Me.txtContactComment(3).Text = msSecondHomePhoneComment
					Me.txtContactPhone(4).Text = msMobilePhone
					Me.txtContactComment(5).Text = msMobilePhoneComment
					Me.txtContactEmail.Text = msEmail

					' Prefix, suffix and address type are selected only when non-empty; an empty
					' value leaves the combo's current selection unchanged rather than clearing
					' it.
					If Not msSuffix = String.Empty Then _
						gcMisc.ComboFindString(cboSuffix, msSuffix)
					If Not msPrefix = String.Empty Then _
						gcMisc.ComboFindString(cboPrefix, msPrefix)
					If Not msAddressType = String.Empty Then _
						gcMisc.ComboFindString(cboAddressType, msAddressType)

					' Same semicolon-split race matching as in the gcEMPI branch, except that the
					' combo text is set from msRace.
					If msRace = vbNullString Then
						cboRace.ListIndex = -1
					Else
						Dim iIdx As Integer = -1

						For Each sVal As String In msRace.Split(";"c)


							If gcODBC.GetEnterprisePref(4138) AndAlso cboRace.ListCount > 0 Then

								For iCtr As Integer = 0 To (cboRace.ListItems.Count - 1)
									If LCase(gcMisc.StringParse(cboRace.ListItems(iCtr).Text, vbTab, 1)) = sVal.Trim().ToLower() Then
										With cboRace
											.mbProcessing = True
											.ListItems(iCtr).Selected = True
											Me.mclstSelectRaceOrder.AddItem(.ListItems(iCtr).TagVariant & vbTab & .ListItems(iCtr).Text, -333)
										End With
										iIdx = iCtr
										cboRace.Text = msRace
										Exit For
									End If
								Next iCtr

							Else
								If gcODBC.GetEnterprisePref(4140) AndAlso cboUDS(5).ListCount > 0 Then

									For iCtr As Integer = 0 To (cboUDS(5).ListItems.Count - 1)
										If LCase(gcMisc.StringParse(cboUDS(5).ListItems(iCtr).Text, vbTab, 1)) = sVal.Trim().ToLower() Then
											With cboUDS(5)
												.mbProcessing = True
												.ListItems(iCtr).Selected = True
												Me.mclstSelectRaceOrder.AddItem(.ListItems(iCtr).TagVariant & vbTab & .ListItems(iCtr).Text, -333)
											End With
											cboUDS(5).Text = msRace
											iIdx = iCtr
											Exit For
										End If
									Next iCtr

								End If
							End If

						Next sVal
					End If

					If msLanguage = vbNullString Then
						Me.cboLang.ListIndex = -1
					Else
						gcMisc.ComboFindString(cboLang, msLanguage)
					End If

					If msReligion = vbNullString Then
						Me.cboReligion.ListIndex = -1
					Else
						gcMisc.ComboFindString(cboReligion, msReligion)
					End If

					If msMaritalStatus = vbNullString Then
						Me.cboMrtlStat.ListIndex = -1
					Else
						gcMisc.ComboFindString(cboMrtlStat, msMaritalStatus)
					End If

					If msChurch = vbNullString Then
						Me.cboChurch.ListIndex = -1
					Else
						gcMisc.ComboFindString(cboChurch, msChurch)
					End If

				End If 'Special Call here to use different EMPI off QRF Data Field

			Else

				' With no gcEMPI rows, cached values fill a smaller set of fields, without the
				' second address line, work or mobile phones, or email.
				Me.txtLast.Text = msLastName
				Me.txtFirst.Text = msFirstName
				Me.txtMiddle.Text = msMiddleName
				Me.txtBirthDate.Text = msBirthDate
				If msSex = vbNullString Then
					Me.cboSex.ListIndex = -1
				Else
					gcMisc.ComboFindString(cboSex, msSex)
				End If

				Me.txtSSN.Text = msSSN
				Me.txtAddress1(0).Text = msAddressLine1
				Me.txtCity(0).Text = msCity

				If msState = vbNullString Then
					Me.cboState(0).ListIndex = -1
				Else
					gcMisc.ComboFindString(cboState(0), msState)
				End If

				Me.txtZip(0).Text = msZip
				Me.txtMothersMaidenName.Text = msMothersMaidenName
				If msEthnicity = vbNullString Then
					Me.cboEthnicity.ListIndex = -1
				Else
					If gcODBC.GetEnterprisePref(4137) Then
						gcMisc.ComboFindString(cboEthnicity, msEthnicity)
					Else
						gcMisc.ComboFindString(cboUDS(6), msEthnicity)
					End If
				End If

				' Here race is matched as one whole string rather than split on semicolons.
				' Preference 4138 alone picks cboRace over cboUDS(5).
				If msRace = vbNullString Then
					Me.cboRace.ListIndex = -1
				ElseIf gcODBC.GetEnterprisePref(4138) Then
					gcMisc.ComboFindString(cboRace, msRace)
				Else
					gcMisc.ComboFindString(cboUDS(5), msRace)
				End If

				If msLanguage = vbNullString Then
					Me.cboLang.ListIndex = -1
				Else
					gcMisc.ComboFindString(cboLang, msLanguage)
				End If

				If msReligion = vbNullString Then
					Me.cboReligion.ListIndex = -1
				Else
					gcMisc.ComboFindString(cboReligion, msReligion)
				End If

				If msMaritalStatus = vbNullString Then
					Me.cboMrtlStat.ListIndex = -1
				Else
					gcMisc.ComboFindString(cboMrtlStat, msMaritalStatus)
				End If

				If msChurch = vbNullString Then
					Me.cboChurch.ListIndex = -1
				Else
					gcMisc.ComboFindString(cboChurch, msChurch)
				End If

			End If

		End If

		' A normal exit must leave before the handler label, or the error message would show on
		' every call.
		Exit Sub

NotImplementedHandler:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "GetPersonEMPIData")

	End Sub

	''' <summary>
	''' Fills lstExternal with each external ID recorded for msPersonID, together with the external
	''' system name, the full name of the user who created the link and the creation timestamp,
	''' ordered by external ID.
	''' </summary>
	Private Sub LoadExternal()
		'Fills external id lb with values from Person_Ext_Xref table
		Dim iErr As Short
		Dim iRows As Integer

		On Error GoTo ProcError

		Dim Trans As New GalraNo.Epm.Components.Odbc.MITAREXTransType

		With Trans
			.Init()
			.Trans = "select"
			' The user's full name is built in SQL as first name, a space and last name, using the
			' database-specific concatenation operator from GetDBConcat.
			.Columns = "pex.person_id, pex.external_system_id, pex.external_id, external_system_name, u.first_name " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " u.last_name, pex.create_timestamp "
			.Table = "user_mstr u, person_external_xref pex, external_system es"
			' Single quotes in msPersonID are doubled so the ID stays inside its SQL string
			' literal.
			.Where = "where pex.created_by = u.user_id and pex.external_system_id = es.external_system_id and person_id = '" & Replace(msPersonID, "'", "''") & "'"
			.OrderBy = "order by external_id"
			' Column index 6 gets display format code 39.
			.FormatCol(6) = 39
		End With
		' DBTransMulti runs the query into the list box and sets iRows; its result goes through
		' gcMisc.Process into iErr.
		iErr = gcMisc.Process(gcODBC.DBTransMulti(Me.lstExternal, Trans, iErr, iRows))

' Both the normal and the error paths end here, so the transaction object is released either way.
ProcExit:
		Trans = Nothing
		Exit Sub

ProcError:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadExternal")
		GoTo ProcExit

	End Sub

#End Region
#End Region

End Class
