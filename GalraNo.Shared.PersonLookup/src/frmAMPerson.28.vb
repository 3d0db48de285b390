' Maintains notification-icon flags and race-order state for a person form, and drives its account
' button. Both race-order routines copy the rows of mclstSelectRaceOrder into a temp table and
' reload lstSelectRaceOrder from it. They then fill a race combo (cboRace or cboUDS(5)) with the
' ordered entries, followed by the remaining race list items. They act only when mbSetRaceOrder is
' set, and they drop the temp table on exit, even after an error. Two lookups return True when a
' query finds any row for a person, and False for an empty ID or any exception. cmdAccount_Click
' validates the form and checks for duplicates, then inserts or updates the person, closes the
' form and moPMInstance, and posts to gcPlaybook.
Partial Friend Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    '63521

    'PB-6102

	Private Sub InitializeNotificPrefIcon()
		' Clearing first lets this run more than once, because the keys below are added rather
		' than assigned.
		msIsNotifPrefIconVisible.Clear()
		' All twenty flags start False. The first five are per channel, and the other fifteen pair
		' Phone, Voice and SMS with the same five suffixes in the same order.
		msIsNotifPrefIconVisible.Add("IsEmailSelected", False)
		msIsNotifPrefIconVisible.Add("IsPhoneSelected", False)
		msIsNotifPrefIconVisible.Add("IsPortalSelected", False)
		msIsNotifPrefIconVisible.Add("IsSmsSelected", False)
		msIsNotifPrefIconVisible.Add("IsVoiceSelected", False)
		msIsNotifPrefIconVisible.Add("IsImgPhoneHP", False)
		msIsNotifPrefIconVisible.Add("IsImgPhoneDP", False)
		msIsNotifPrefIconVisible.Add("IsImgPhoneAP", False)
		msIsNotifPrefIconVisible.Add("IsImgPhoneSHP", False)
		msIsNotifPrefIconVisible.Add("IsImgPhoneCP", False)
		msIsNotifPrefIconVisible.Add("IsImgVoiceHP", False)
		msIsNotifPrefIconVisible.Add("IsImgVoiceDP", False)
		msIsNotifPrefIconVisible.Add("IsImgVoiceAP", False)
		msIsNotifPrefIconVisible.Add("IsImgVoiceSHP", False)
		msIsNotifPrefIconVisible.Add("IsImgVoiceCP", False)
		msIsNotifPrefIconVisible.Add("IsImgSMSHP", False)
		msIsNotifPrefIconVisible.Add("IsImgSMSDP", False)
		msIsNotifPrefIconVisible.Add("IsImgSMSAP", False)
		msIsNotifPrefIconVisible.Add("IsImgSMSSHP", False)
		msIsNotifPrefIconVisible.Add("IsImgSMSCP", False)
	End Sub

	Private Sub InsertSelectedRaceOrder()
		'70050 - added correct table variable

		Dim vSQL() As Epm.Components.Odbc.MITAREXTransTSType
		Dim vArray(,) As String = Nothing
		Dim lRetVal As Short
		Dim iCount As Short
		Dim iCnt As Short
		Dim clstAddRace As Epm.Components.ListBox.MITAREXListBox
		Dim i As Short
		Dim pcTrans As Epm.Components.Odbc.MITAREXTransType
		Dim cbiCBI As Epm.Components.UI.MITAREXComboEx.NGComboExItem

		On Error GoTo ErrHandler

		' When mbSetRaceOrder is False the body is skipped, but ExitHere still drops
		' msSelectRaceOrderTemp and resets mcTrans.
		If mbSetRaceOrder Then
			Erase vSQL
			' Only slot 1 of the freshly ReDim'd array is filled. Every statement's count goes
			' through gcMisc.Process.
			ReDim vSQL(1)
			vSQL(1) = New Epm.Components.Odbc.MITAREXTransTSType

			vSQL(1).Sql = gcODBC.CreateTempTableConversion(msSelectRaceOrderTemp, vbNullString) & " (race_item_id uniqueidentifier null, " & "race varchar(MAX) , race_order int ) " & gcODBC.CreateTempTableOnCommitPreserveRows
			iCount = gcODBC.DBExecManyTS(vSQL, False)
			lRetVal = gcMisc.Process(iCount)

			Erase vSQL
			ReDim vSQL(1)
			vSQL(1) = New Epm.Components.Odbc.MITAREXTransTSType
			' Emptying the table makes the inserts below the only source of the order.
			vSQL(1).Sql = "DELETE FROM " & msSelectRaceOrderTemp

			iCount = gcODBC.DBExecManyTS(vSQL, False)
			lRetVal = gcMisc.Process(iCount)

			clstAddRace = mclstSelectRaceOrder
			' List rows are zero-based, so race_order is iCnt + 1. For example, row 0 is stored
			' with order 1 and row 2 with order 3. Each row gets its own INSERT call.
			For iCnt = 0 To clstAddRace.ListCount - 1

				ReDim vSQL(1)
				vSQL(1) = New Epm.Components.Odbc.MITAREXTransTSType
				' Column 0 gives race_item_id and column 1 gives the race text. Single quotes are
				' doubled so the values stay inside the SQL literals, turning a'b into a''b.
				vSQL(1).Sql = "INSERT INTO " & msSelectRaceOrderTemp & " (race_item_id , race, race_order) VALUES ('" & Replace(mclstSelectRaceOrder.TextMatrix(iCnt, 0), "'", "''") & "', '" & Replace(mclstSelectRaceOrder.TextMatrix(iCnt, 1), "'", "''") & "', '" & CStr(iCnt + 1) & "' )"
				iCount = gcODBC.DBExecManyTS(vSQL, False)
				lRetVal = gcMisc.Process(iCount)

			Next iCnt

			clstAddRace = Nothing

			pcTrans = New Epm.Components.Odbc.MITAREXTransType
			'PB-6102
			lstSelectRaceOrder.Clear()

			With pcTrans
				.Trans = "select distinct"
				.Columns = "race_item_id, race, race_order"
				.Table = msSelectRaceOrderTemp
				.Where = vbNullString
				.OrderBy = "order by race_order asc"
			End With

			' Reloads the visible list from the temp table in race_order order. miNumCols and
			' mlNumRows are form fields, and the later loads overwrite them.
			iCount = gcODBC.DBTransMulti(lstSelectRaceOrder, pcTrans, miNumCols, mlNumRows)
			lRetVal = gcMisc.Process(iCount)

			'68819 - clear the existing
			cboRace.Clear()
			'TFS#4328 - Added the Listitem to be of item value -1, instead of 0, as 0 is a valid ID of a Race Item.
			cboRace.ListItems.Add(-1, vbNullString, ngSetRaceOrder)

			With pcTrans
				.Trans = "select distinct"
				.Columns = "race_item_id, race, race_order"
				.Table = msSelectRaceOrderTemp
				.Where = vbNullString
				.OrderBy = "order by race_order asc"
			End With

			' vArray is 1-based here: column 1 is the id, column 2 the text and column 3 the
			' order, matching the Columns string.
			lRetVal = gcMisc.Process(gcODBC.DBLoadArray(pcTrans, vArray, miNumCols, mlNumRows))

			If mlNumRows > 0 Then
				For iCnt = 1 To mlNumRows
					cboRace.mbProcessing = True
					' The race text is shown and the id is passed as the tag, which the selection
					' loop below compares against vArray column 1.
					Call cboRace.ListItems.Add(, , Trim(vArray(2, iCnt)), , , 0, False, True, Trim(vArray(1, iCnt)))
					' Rows with a nonzero race_order are marked selected. The inserts above number
					' them from 1.
					If Trim(vArray(3, iCnt)) <> "0" Then
						'select the item in ListItems collection
						For Each cbiCBI In cboRace.ListItems
							If cbiCBI.TagVariant = vArray(1, iCnt) Then
								cbiCBI.Selected = True
								' Builds semicolon-joined display text: the first selection sets
								' it and later ones append, so A then B gives A;B.
								cboRace.Text = IIf(cboRace.Text = String.Empty, cboRace.Items(iCnt).Text, cboRace.Text & ";" & cboRace.Items(iCnt).Text)
								Exit For
							End If
						Next
					End If
				Next iCnt
			End If

			' Init resets pcTrans before the second query. That query lists the race items not
			' already staged, so ordered races come first and the rest follow alphabetically.
			With pcTrans
				.Init()
				.Trans = "SELECT "
				.Columns = "mstr_list_item_desc, mstr_list_item_id  "
				.Table = "mstr_lists"
				' Keeps only cached, undeleted race rows whose enterprise is either the current ID
				' or the literal '00000'. NOT EXISTS drops ids already in the temp table.
				.Where = "  WHERE cache_ind = 'Y' and (enterprise_id = '00000' or enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "') AND mstr_list_type = 'race' and delete_ind = 'N' " & " and Not Exists ( Select race from " & msSelectRaceOrderTemp & " where " & msSelectRaceOrderTemp & ".race_item_id = " & " mstr_lists.mstr_list_item_id ) "
				.OrderBy = " order by mstr_lists.mstr_list_item_desc"

				'68819 - check for pref, and use correct moTrans index to load combo
				If gcODBC.GetEnterprisePref(Epm.Components.App.EnterprisePreferenceKeyID.eDashboardUseUDS, False) Then
					moTrans(1) = cboUDS(5)
				ElseIf gcODBC.GetEnterprisePref(Epm.Components.App.EnterprisePreferenceKeyID.eDashboardViewRace, False) Then
					moTrans(1) = cboRace
				End If

				' Add code list transaction
				.CodeListFile(1) = "ml_race"
				.CodeListFileFormat(1) = Epm.Components.Odbc.TransTypeFormat.DESC

			End With
			lRetVal = gcMisc.Process(gcODBC.DBLoadArray(pcTrans, vArray, miNumCols, mlNumRows))

			If mlNumRows > 0 Then
				For i = 1 To mlNumRows
					'add the data to the combo control
					cboRace.mbProcessing = True
					' Here the columns are swapped relative to the first load: column 1 is the
					' description and column 2 the id, following this query's Columns order.
					Call cboRace.ListItems.Add(, , Trim(vArray(1, i)), , , 0, False, True, Trim(vArray(2, i)))
				Next i
			End If

		End If
' Reached on both the normal and the error path, so the temp table is dropped whenever the routine
' ends.
ExitHere:
		gcODBC.DBDropTempTable(msSelectRaceOrderTemp)

		' mcTrans is the form-level transaction. It is reset here even though this routine builds
		' its queries on its own pcTrans.
		mcTrans.Init()

		vArray = Nothing
		Exit Sub

ErrHandler:
		' Reports the error under the form's type name, then jumps back to ExitHere for cleanup.
		gcMisc.MMErrorMsg(Err, TypeName(Me), "InsertSelectedRaceOrderError")

		GoTo ExitHere

	End Sub

	''' <summary>
	''' Runs the same staging flow as InsertSelectedRaceOrder, but with msCboRaceOrderTemp and
	''' cboUDS(5). It still reloads lstSelectRaceOrder.
	''' </summary>
	Private Sub InsertSelectedUDSRaceOrder()
		'70050 - added correct table variable

		Dim vSQL() As Epm.Components.Odbc.MITAREXTransTSType
		Dim vArray(,) As String = Nothing
		Dim lRetVal As Short
		Dim iCount As Short
		Dim iCnt As Short
		Dim clstAddRace As Epm.Components.ListBox.MITAREXListBox
		Dim i As Short
		Dim pcTrans As Epm.Components.Odbc.MITAREXTransType
		Dim cbiCBI As Epm.Components.UI.MITAREXComboEx.NGComboExItem

		On Error GoTo ErrHandler

		If mbSetRaceOrder Then
			Erase vSQL
			ReDim vSQL(1)
			vSQL(1) = New Epm.Components.Odbc.MITAREXTransTSType

			vSQL(1).Sql = gcODBC.CreateTempTableConversion(msCboRaceOrderTemp, vbNullString) & " (race_item_id uniqueidentifier null, " & "race varchar(MAX) , race_order int ) " & gcODBC.CreateTempTableOnCommitPreserveRows
			iCount = gcODBC.DBExecManyTS(vSQL, False)
			lRetVal = gcMisc.Process(iCount)

			Erase vSQL
			ReDim vSQL(1)
			vSQL(1) = New Epm.Components.Odbc.MITAREXTransTSType
			vSQL(1).Sql = "DELETE FROM " & msCboRaceOrderTemp

			iCount = gcODBC.DBExecManyTS(vSQL, False)
			lRetVal = gcMisc.Process(iCount)

			clstAddRace = mclstSelectRaceOrder
			For iCnt = 0 To clstAddRace.ListCount - 1

				ReDim vSQL(1)
				vSQL(1) = New Epm.Components.Odbc.MITAREXTransTSType
				vSQL(1).Sql = "INSERT INTO " & msCboRaceOrderTemp & " (race_item_id , race, race_order) VALUES ('" & Replace(mclstSelectRaceOrder.TextMatrix(iCnt, 0), "'", "''") & "', '" & Replace(mclstSelectRaceOrder.TextMatrix(iCnt, 1), "'", "''") & "', '" & CStr(iCnt + 1) & "' )"
				iCount = gcODBC.DBExecManyTS(vSQL, False)
				lRetVal = gcMisc.Process(iCount)

			Next iCnt

			clstAddRace = Nothing

			'PB-6102
			lstSelectRaceOrder.Clear()

			pcTrans = New Epm.Components.Odbc.MITAREXTransType

			With pcTrans
				.Trans = "select distinct"
				.Columns = "race_item_id, race, race_order"
				.Table = msCboRaceOrderTemp
				.Where = vbNullString
				.OrderBy = "order by race_order asc"
			End With

			iCount = gcODBC.DBTransMulti(lstSelectRaceOrder, pcTrans, miNumCols, mlNumRows)
			lRetVal = gcMisc.Process(iCount)

			'68819 - clear the existing
			cboUDS(5).Clear()
			'TFS#4328 - Added the Listitem to be of item value -1, instead of 0, as 0 is a valid ID of a Race Item.
			cboUDS(5).ListItems.Add(-1, vbNullString, ngSetRaceOrder)

			' Unlike InsertSelectedRaceOrder, this routine erases vArray before each DBLoadArray
			' call.
			Erase vArray

			With pcTrans
				.Trans = "select distinct"
				.Columns = "race_item_id, race, race_order"
				.Table = msCboRaceOrderTemp
				.Where = vbNullString
				.OrderBy = "order by race_order asc"
			End With


			lRetVal = gcMisc.Process(gcODBC.DBLoadArray(pcTrans, vArray, miNumCols, mlNumRows))

			If mlNumRows > 0 Then
				For iCnt = 1 To mlNumRows
					cboUDS(5).mbProcessing = True
					Call cboUDS(5).ListItems.Add(, , Trim(vArray(2, iCnt)), , , 0, False, True, Trim(vArray(1, iCnt)))
					If Trim(vArray(3, iCnt)) <> "0" Then
						'select the item in ListItems collection
						For Each cbiCBI In cboUDS(5).ListItems
							If cbiCBI.TagVariant = vArray(1, iCnt) Then
								cbiCBI.Selected = True
								cboUDS(5).Text = IIf(cboUDS(5).Text = String.Empty, cboUDS(5).Items(iCnt).Text, cboUDS(5).Text & ";" & cboUDS(5).Items(iCnt).Text)
								Exit For
							End If
						Next
					End If
				Next iCnt
			End If
			Erase vArray

			With pcTrans
				.Init()
				.Trans = "SELECT "
				.Columns = "mstr_list_item_desc, mstr_list_item_id  "
				.Table = "mstr_lists"
				.Where = "  WHERE cache_ind = 'Y' and (enterprise_id = '00000' or enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "') AND mstr_list_type = 'race' and delete_ind = 'N' " & " and Not Exists ( Select race from " & msCboRaceOrderTemp & " where " & msCboRaceOrderTemp & ".race_item_id = " & " mstr_lists.mstr_list_item_id ) "
				.OrderBy = " order by mstr_lists.mstr_list_item_desc"
				'68819
				If gcODBC.GetEnterprisePref(Epm.Components.App.EnterprisePreferenceKeyID.eDashboardUseUDS, False) Then
					moTrans(1) = cboUDS(5)
				ElseIf gcODBC.GetEnterprisePref(Epm.Components.App.EnterprisePreferenceKeyID.eDashboardViewRace, False) Then
					moTrans(1) = cboUDS(5)
				End If

				' Add code list transaction
				.CodeListFile(1) = "ml_race"
				.CodeListFileFormat(1) = Epm.Components.Odbc.TransTypeFormat.DESC

			End With
			lRetVal = gcMisc.Process(gcODBC.DBLoadArray(pcTrans, vArray, miNumCols, mlNumRows))

			If mlNumRows > 0 Then
				For i = 1 To mlNumRows
					'add the data to the combo control
					cboUDS(5).mbProcessing = True
					Call cboUDS(5).ListItems.Add(, , Trim(vArray(1, i)), , , 0, False, True, Trim(vArray(2, i)))
				Next i
			End If

		End If
ExitHere:
		gcODBC.DBDropTempTable(msCboRaceOrderTemp)

		mcTrans.Init()

		vArray = Nothing
		Exit Sub

ErrHandler:

		' Uses the same message key as InsertSelectedRaceOrder, so errors from either routine
		' report identically.
		gcMisc.MMErrorMsg(Err, TypeName(Me), "InsertSelectedRaceOrderError")

		GoTo ExitHere
	End Sub

	''' <summary>
	''' Returns True only when at least one enrollment row with enrollment_status 3 exists for the
	''' person. That row must join to a practice whose practice_id equals gcMisc.PracticeID.
	''' </summary>
	Private Function IsPersonEnrolledInNextMD(ByVal sPersonID As String) As Boolean
		Dim lRetVal As Integer
		Dim iNumCols As Integer
		Dim lNumRows As Long
		Dim vArray(,) As String = Nothing
		Dim pcTrans As New Epm.Components.Odbc.MITAREXTransType

		Try

			IsPersonEnrolledInNextMD = False


			' In Visual Basic an empty string also equals vbNullString, so both empty and Nothing
			' return False without a query.
			If sPersonID = vbNullString Then
				Exit Function
			End If

			' get enroll into lobby flag
			With pcTrans
				.Init()
				.Trans = "Select"
				' Only the row count is used, so the query selects null instead of real columns.
				.Columns = "null"
				.Table = "ngweb_enrollments nge, brilelix_practices np"
				.Where = "where  person_id = '" & Replace(sPersonID, "'", "''") & "' and enrollment_status = 3 " & " AND nge.nx_practice_id = np.nx_practice_id" & " AND np.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
			End With

			lRetVal = gcMisc.Process(gcODBC.DBLoadArray(pcTrans, vArray, iNumCols, lNumRows))

			If lNumRows > 0 Then
				IsPersonEnrolledInNextMD = True
			Else
				IsPersonEnrolledInNextMD = False
			End If

		Catch ex As Exception
			' Any exception gives False, the same result as finding no enrollment row.
			IsPersonEnrolledInNextMD = False
			' no enrollment record
		End Try
	End Function

	''' <summary>
	''' Returns True when person_race_xref holds any row for the person. An empty ID or any
	''' exception gives False.
	''' </summary>
	Private Function DoesRaceOrderExists(ByVal sPersonID As String) As Boolean
		Dim lRetVal As Integer
		Dim iNumCols As Integer
		Dim lNumRows As Long
		Dim vArray(,) As String = Nothing
		Dim pcTrans As New Epm.Components.Odbc.MITAREXTransType

		Try

			DoesRaceOrderExists = False


			If sPersonID = vbNullString Then
				Exit Function
			End If

			With pcTrans
				.Init()
				.Trans = "Select"
				.Columns = "null"
				.Table = " person_race_xref "
				.Where = "where person_id = '" & Replace(sPersonID, "'", "''") & "'"
			End With

			lRetVal = gcMisc.Process(gcODBC.DBLoadArray(pcTrans, vArray, iNumCols, lNumRows))

			If lNumRows > 0 Then
				DoesRaceOrderExists = True
			End If

		Catch ex As Exception
			DoesRaceOrderExists = False
		End Try
	End Function

	Private Sub cmdAccount_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAccount.Click
		Dim bResp As Boolean
		With Me

			' If validation fails, the click does nothing.
			If .ValidateData(True) Then

				' The insert path runs for add, relationship and appointment-schedule modes only
				' while no person ID exists yet. Every other case takes the update path below.
				If (meMode = ModificationMode.ngAddPerson Or meMode = ModificationMode.ngAddPatient Or meMode = ModificationMode.ngUpdateRelationship Or meMode = ModificationMode.ngUpdateApptSched) And msPersonID = vbNullString Then

					System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
					bResp = False
					' DuplicatePerson fills bResp by reference. True reloads the person
					' maintenance form instead of saving. False with bResp set stops without
					' saving.
					If .DuplicatePerson(bResp) Then
						System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
						.ReloadPersonMaint()
						System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
						Exit Sub
					Else
						If bResp Then
							Exit Sub
						Else
							System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
							If .InsertPerson Then
								' Switching to update mode means a later click takes the update
								' path, even if the user cancels the confirmation and the form
								' stays open.
								meMode = ModificationMode.ngUpdatePerson
								'60072 Remove First Name From Confirmation Msg
								If gcMisc.ShowMessageBox("Confirm create of account?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "") = MsgBoxResult.Ok Then '69479
									' mbDirty is cleared only when the user confirms. On cancel
									' the form stays open, and the person has already been
									' inserted.
									mbDirty = False
									.Close()

									If Not moPMInstance Is Nothing Then
										'CR7310CPS-42 - close the form using the PersonMaint instance, as the PersonMaint handles the unloading of person form created using PersonMain::ReloadPersonMaint
										moPMInstance.Close()
									End If
									' Posts the close call with the person ID and "P", and
									' miStatus records the same call code.
									If Not gcPlaybook Is Nothing Then gcPlaybook.MMPostMessage(Epm.Components.Playbook.QBCalls.CLOSEASYNEWSCREEN, Nothing, New Object() {msPersonID, "P"})
									miStatus = Epm.Components.Playbook.QBCalls.CLOSEASYNEWSCREEN

								End If
							End If
						End If
					End If

					System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
				Else
					bResp = False
					If .DuplicatePerson(bResp) Then
						System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
						.ReloadPersonMaint()
						System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
						Exit Sub
					Else
						If bResp Then
							Exit Sub
						Else
							' UpdatePerson must succeed. AccountExists then decides whether to
							' close at once or to ask first, as for a new account.
							If .UpdatePerson Then '46870
								If .AccountExists Then '48111
									.Close()

									If Not moPMInstance Is Nothing Then
										'CR7310CPS-42 - close the form using the PersonMaint instance, as the PersonMaint handles the unloading of person form created using PersonMain::ReloadPersonMaint
										moPMInstance.Close()
									End If
									If Not gcPlaybook Is Nothing Then gcPlaybook.MMPostMessage(Epm.Components.Playbook.QBCalls.CLOSEASYNEWSCREEN, Nothing, New Object() {msPersonID, "P"})
									miStatus = Epm.Components.Playbook.QBCalls.CLOSEASYNEWSCREEN

								Else
									'48111 - Added back in check for status so it will confirm a new account
									' 60072 Remove First Name from Confirm Msg
									'49249 Change Yes to OK
									If gcMisc.ShowMessageBox("Confirm create of account?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "") = MsgBoxResult.Ok Then  '69478
										.Close()

										If Not moPMInstance Is Nothing Then
											'CR7310CPS-42 - close the form using the PersonMaint instance, as the PersonMaint handles the unloading of person form created using PersonMain::ReloadPersonMaint
											moPMInstance.Close()
										End If
										If Not gcPlaybook Is Nothing Then gcPlaybook.MMPostMessage(Epm.Components.Playbook.QBCalls.CLOSEASYNEWSCREEN, Nothing, New Object() {msPersonID, "P"})
										' Only the confirmed new-account branch also posts
										' REFRESHLSTBOX with "NEW".
										If Not gcPlaybook Is Nothing Then gcPlaybook.MMPostMessage(Epm.Components.Playbook.QBCalls.REFRESHLSTBOX, Nothing, New Object() {"NEW"})
										miStatus = Epm.Components.Playbook.QBCalls.CLOSEASYNEWSCREEN
									End If
								End If
								'67901
								.TrackPHIFields()
								' These tracking calls, and TrackPHIFields before them, run after
								' every successful update. That includes a declined confirmation
								' and a form that has already been closed.
								.TrackClientDefinedFields()
								.TrackPatStatusFields()
							End If
						End If
					End If
				End If
			End If
		End With

		' Releases the PersonMaint reference at the end of the handler. The Exit Sub paths above
		' leave before reaching this line.
		moPMInstance = Nothing

	End Sub

End Class
