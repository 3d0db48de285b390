' Event handlers for a report filter form, split across patient, diagnosis, procedure, medication
' and laboratory tabs. Patient filter combos clear their input when set back to entry 0, and entry
' 7 on the DOB and Age combos switches to a From/To range chosen through SetMinMaxValue. Checkbox
' handlers enable, disable and reset dependent combos, and keep the lab "no result" options and
' the "show result" options mutually exclusive. Buttons run column searches that leave SQL in form
' fields for LoadSearchCombo, add search blocks to modMain.gcReport tabs, reorder the sort and
' column lists, and add or edit sub reports. Most handlers return while IsInitializing is set, and
' several skip work or avoid setting mbDirty/mbFilter while mbLoading is set, so restoring a saved
' filter does not count as a user edit.
Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	
	''' <summary>
	''' The sender's position in the cboPtFilter array picks the patient field. Choosing entry 0
	''' empties that field's input. For DOB (3) and Age (4), entry 7 hides the single-value box and
	''' shows From/To bound labels instead.
	''' </summary>
	Private Sub cboPtFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPtFilter.SelectedIndexChanged
		If IsInitializing Then
			Return
		End If
		' GetIndex maps the sender to its slot in the control array; for example, the DOB combo
		' yields 3.
		Dim Index As Short = cboPtFilter.GetIndex(eventSender)
		Select Case Index
			Case 0
				If cboPtFilter.Item(0).SelectedIndex = 0 Then
					txtPtLastName.Text = String.Empty
				End If
			Case 1
				If cboPtFilter.Item(1).SelectedIndex = 0 Then
					txtPMidName.Text = String.Empty
				End If
			Case 2
				If cboPtFilter.Item(2).SelectedIndex = 0 Then
					txtPtFirstName.Text = String.Empty
				End If
			Case 3
				'DOB capture
				If cboPtFilter.Item(3).SelectedIndex = 7 And (Not mbLoading) Then
					' The lines after this call copy msPtDOBFrom and msPtDOBTo into the labels, so
					' the chosen range reaches the form through those fields. The dialog is not
					' opened while mbLoading is set, so restored bounds are kept as they are.
					SetMinMaxValue(cboPtFilter.Item(3), ValueDataType.MinMaxDate, msPtDOBFrom, msPtDOBTo, False, miPtDOBYearAgo, miPtDOBMonthAgo, miPtDOBDayAgo, GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType.FullDate, 0, 0, False, False)
					lblPtDOBFrom.Text = msPtDOBFrom
					lblPtDOBTo.Text = msPtDOBTo
					' If both bounds come back empty, the combo is set to 0. That raises
					' SelectedIndexChanged again and re-enters this handler, which clears
					' txtPtDOB. The visibility lines below then see entry 0 and restore the
					' single-value box.
					If msPtDOBFrom = "" And msPtDOBTo = "" And Not mbLoading Then
						cboPtFilter.Item(3).SelectedIndex = 0
					End If
				End If
				' Entry 7 shows only the two bound labels; any other entry shows only the text
				' box.
				txtPtDOB.Visible = cboPtFilter.Item(3).SelectedIndex <> 7
				lblPtDOBFrom.Visible = cboPtFilter.Item(3).SelectedIndex = 7
				lblPtDOBTo.Visible = cboPtFilter.Item(3).SelectedIndex = 7
				If cboPtFilter.Item(3).SelectedIndex = 0 Then
					txtPtDOB.CtlText = String.Empty
				End If
			Case 4
				'Age will be range of years
				If cboPtFilter.Item(4).SelectedIndex = 7 And (Not mbLoading) Then
					' Age ranges are numeric and use the Years date type. They pass zero for the
					' year, month and day "ago" values that the DOB call supplies.
					SetMinMaxValue(cboPtFilter.Item(4), ValueDataType.MinMaxNumeric, _
									msPtAgeFrom, msPtAgeTo, False, 0, 0, 0, GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType.Years, 0, 0, False, False)
					lblPtAgeFrom.Text = msPtAgeFrom
					lblPtAgeTo.Text = msPtAgeTo
				Else
					' This branch runs when the entry is not 7 or when mbLoading is set, and it
					' empties the stored age bounds. The DOB case above leaves msPtDOBFrom/To
					' untouched on other entries.
					msPtAgeFrom = String.Empty
					msPtAgeTo = String.Empty
				End If
				txtPtAge.Visible = cboPtFilter.Item(4).SelectedIndex <> 7
				lblPtAgeFrom.Visible = cboPtFilter.Item(4).SelectedIndex = 7
				lblPtAgeTo.Visible = cboPtFilter.Item(4).SelectedIndex = 7
				If cboPtFilter.Item(4).SelectedIndex = 0 Then
					txtPtAge.Text = String.Empty
				End If
			Case 5
				If cboPtFilter.Item(5).SelectedIndex = 0 Then
					txtPtAddress1.Text = String.Empty
				End If
			Case 6
				If cboPtFilter.Item(6).SelectedIndex = 0 Then
					txtPtCity.Text = String.Empty
				End If
			Case 7
				If cboPtFilter.Item(7).SelectedIndex = 0 Then
					txtPtState.Text = String.Empty
				End If
			Case 8
				If cboPtFilter.Item(8).SelectedIndex = 0 Then
					txtPtHomePhone.Text = String.Empty
				End If
			Case 9
				If cboPtFilter.Item(9).SelectedIndex = 0 Then
					txtPtDeceased.Text = String.Empty
				End If
			Case 10
				If cboPtFilter.Item(10).SelectedIndex = 0 Then
					txtPtPersonNumber.Text = String.Empty
				End If
		End Select
	End Sub
	
	''' <summary>
	''' Fully resets one patient filter row. Setting the combo to 0 can fire
	''' cboPtFilter_SelectedIndexChanged, which only clears the text. The explicit lines here also
	''' reset the stored range, labels, offsets and visibility, which that handler leaves alone.
	''' </summary>
	Private Sub ClearPatientFilter(ByVal ControlIndex As Short)
		Select Case ControlIndex
			Case 0
				cboPtFilter(0).SelectedIndex = 0
				txtPtLastName.Text = String.Empty
			Case 1
				cboPtFilter(1).SelectedIndex = 0
				txtPMidName.Text = String.Empty
			Case 2
				cboPtFilter(2).SelectedIndex = 0
				txtPtFirstName.Text = String.Empty
			Case 3
				cboPtFilter(3).SelectedIndex = 0
				txtPtDOB.CtlText = String.Empty
				lblPtDOBFrom.Text = String.Empty
				lblPtDOBTo.Text = String.Empty
				msPtDOBFrom = String.Empty
				msPtDOBTo = String.Empty
				' The "ago" offsets are passed to SetMinMaxValue on the next DOB range choice, so
				' zeroing them stops an old offset from carrying over.
				miPtDOBDayAgo = 0
				miPtDOBMonthAgo = 0
				miPtDOBYearAgo = 0
				txtPtDOB.Visible = True
				lblPtDOBFrom.Visible = False
				lblPtDOBTo.Visible = False
			Case 4
				cboPtFilter(4).SelectedIndex = 0
				txtPtAge.Text = String.Empty
				lblPtAgeFrom.Text = String.Empty
				lblPtAgeTo.Text = String.Empty
				msPtAgeFrom = String.Empty
				msPtAgeTo = String.Empty
				txtPtAge.Visible = True
				lblPtAgeFrom.Visible = False
				lblPtAgeTo.Visible = False
			Case 5
				cboPtFilter(5).SelectedIndex = 0
				txtPtAddress1.Text = String.Empty
			Case 6
				cboPtFilter(6).SelectedIndex = 0
				txtPtCity.Text = String.Empty
			Case 7
				cboPtFilter(7).SelectedIndex = 0
				txtPtState.Text = String.Empty
			Case 8
				cboPtFilter(8).SelectedIndex = 0
				txtPtHomePhone.Text = String.Empty
			Case 9
				cboPtFilter(9).SelectedIndex = 0
				txtPtDeceased.Text = String.Empty
			Case 10
				cboPtFilter(10).SelectedIndex = 0
				txtPtPersonNumber.Text = String.Empty
		End Select
	End Sub
	
	''' <summary>
	''' Changes made while mbLoading is set are restored state, not edits, so mbDirty and mbFilter
	''' are raised only outside loading. mbSubTotalCount follows the checkbox.
	''' </summary>
	Private Sub chkCountRows_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCountRows.CheckStateChanged
		If IsInitializing Then
			Return
		End If
		If mbLoading Then
			Exit Sub
		End If
		mbDirty = True
		mbFilter = True
		mbSubTotalCount = chkCountRows.CheckState = System.Windows.Forms.CheckState.Checked
	End Sub
	
	Private Sub chkDHad_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDHad.CheckStateChanged
		If IsInitializing Then
			Return
		End If
		Dim Index As Short = chkDHad.GetIndex(eventSender)
		' The before/after combo goes back to 0 whether the box is checked or unchecked. The combo
		' is then enabled only while the box is checked.
		cboDBeforeAfter(Index).SelectedIndex = 0
		cboDBeforeAfter(Index).Enabled = chkDHad.Item(Index).CheckState = System.Windows.Forms.CheckState.Checked
	End Sub
	
	Private Sub chkHad_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHad.CheckStateChanged
		If IsInitializing Then
			Return
		End If
		Dim bEnable As Boolean
		Dim Index As Short = chkHad.GetIndex(eventSender)
		cboBeforeAfter(Index).SelectedIndex = 0
		' Unchecking resets and disables the same row's year, month and day combos as well as
		' before/after. Checking enables only before/after and leaves the date-part combos
		' disabled here.
		If chkHad.Item(Index).CheckState = System.Windows.Forms.CheckState.Unchecked Then
			bEnable = False
			'baseline filter
			cboYear(Index).SelectedIndex = 0
			cboMonth(Index).SelectedIndex = 0
			cboDay(Index).SelectedIndex = 0
			cboBeforeAfter(Index).Enabled = False
			cboYear(Index).Enabled = False
			cboMonth(Index).Enabled = False
			cboDay(Index).Enabled = False
		Else
			bEnable = True
			cboBeforeAfter(Index).Enabled = True
		End If
	End Sub
	
	Private Sub chkLResultValue_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLResultValue.CheckStateChanged
		If IsInitializing Then
			Return
		End If
		PopulateTestResultFilterCombo()
	End Sub
	''' <summary>
	''' Refills the four combos cboLFilter(2) to (5). Numeric-field choices are used when
	''' chkLResultValue is checked, and text-field choices otherwise. Each combo is emptied first so
	''' entries do not pile up, then set to its first entry.
	''' </summary>
	Private Sub PopulateTestResultFilterCombo()
		Dim liIndex As Short
		For liIndex = 2 To 5
			cboLFilter(liIndex).Items.Clear()
			If chkLResultValue.CheckState = System.Windows.Forms.CheckState.Checked Then
				modPatient.PopulateFilterCombo(cboLFilter(liIndex), ZALRONIXColumn.FieldType.Numeric_Field, True)
			Else
				modPatient.PopulateFilterCombo(cboLFilter(liIndex), ZALRONIXColumn.FieldType.Text_Field, False)
			End If
			cboLFilter(liIndex).SelectedIndex = 0
		Next 
	End Sub
	
	Private Sub chkLShowResult_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLShowResult.CheckStateChanged
		If IsInitializing Then
			Return
		End If
		TestResultEnableDesable((chkLShowResult.CheckState = System.Windows.Forms.CheckState.Checked))
	End Sub
	''' <summary>
	''' Enables or disables every lab result control as one group. Enabling unchecks
	''' chkLTestNoResult and chkLIncludeOrderNoResults, the reverse of what
	''' chkLTestNoResult_CheckStateChanged does to chkLShowResult.
	''' </summary>
	Private Sub TestResultEnableDesable(ByRef bValue As Boolean)
		Dim liIndex As Short
		
		fraLTestResult.Enabled = bValue
		If bValue = True Then
			chkLTestNoResult.CheckState = System.Windows.Forms.CheckState.Unchecked
			chkLIncludeOrderNoResults.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		For liIndex = 1 To 5
			cboLFilter(liIndex).Enabled = bValue
		Next 
		txtLResultDate.CtlEnabled = bValue
		
		chkLResultValue.Enabled = bValue
		
		For liIndex = 0 To 3
			cboLabTestResult(liIndex).Enabled = bValue
			txtObservValue(liIndex).Enabled = bValue
			cmbLAbnormal(liIndex).Enabled = bValue
		Next 
		lblL(5).Enabled = bValue
		lblL(4).Enabled = bValue
		lblL(3).Enabled = bValue
		lblL(2).Enabled = bValue
		chkLResultValue.Enabled = bValue
		chkMostRecentRecord(4).Enabled = bValue
		
		If Not bValue Then
			' SelectedIndex -1 leaves these entry combos with nothing selected, unlike the other
			' resets in this method, which pick entry 0.
			cboSelectedFilter.Item(1).SelectedIndex = -1
			cboNmbrEntries.Item(1).SelectedIndex = -1
			cboEntryFilter.Item(1).SelectedIndex = -1
			lblEntryFromTo.Item(2).Text = String.Empty
			lblEntryFromTo.Item(3).Text = String.Empty
		End If
		cboSelectedFilter(1).Enabled = bValue
		cboNmbrEntries(1).Enabled = bValue
		cboEntryFilter(1).Enabled = bValue
		
		If bValue = False Then
			cboLFilter(1).SelectedIndex = 0
			txtLResultDate.CtlText = String.Empty
			lblLResultDateTo.Text = String.Empty
			lblLResultDateFrom.Text = String.Empty
			msLTestResultDateFrom = String.Empty
			msLTestResultDateTo = String.Empty
			' If this box was checked, unchecking it fires chkLResultValue_CheckStateChanged. That
			' handler refills cboLFilter(2) to (5) with text-field choices.
			chkLResultValue.CheckState = System.Windows.Forms.CheckState.Unchecked
			chkMostRecentRecord(4).CheckState = System.Windows.Forms.CheckState.Unchecked
			For liIndex = 0 To 3
				cboLabTestResult(liIndex).SelectedIndex = 0
				' The +2 offset pairs loop slot 0 to 3 with cboLFilter(2) to (5); for example,
				' slot 1 resets cboLFilter(3).
				cboLFilter(liIndex + 2).SelectedIndex = 0
				txtObservValue(liIndex).Text = String.Empty
				cmbLAbnormal(liIndex).SelectedIndex = 0
			Next 
		End If
	End Sub
	
	Private Sub chkLTestNoResult_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLTestNoResult.CheckStateChanged
		If IsInitializing Then
			Return
		End If
		' Checking "test with no result" unchecks the show-result, most-recent and include-order
		' boxes. Unchecking chkLShowResult in turn runs TestResultEnableDesable(False), which
		' disables and resets every result filter.
		If chkLTestNoResult.CheckState = System.Windows.Forms.CheckState.Checked Then
			chkLShowResult.CheckState = System.Windows.Forms.CheckState.Unchecked
			chkMostRecentRecord(4).CheckState = System.Windows.Forms.CheckState.Unchecked
			chkLIncludeOrderNoResults.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub
	
	Private Sub chkMHad_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMHad.CheckStateChanged
		Dim Index As Short = chkMHad.GetIndex(eventSender)
		If IsInitializing Then
			Return
		End If
		cboMBeforeAfter(Index).SelectedIndex = 0
		cboMBeforeAfter(Index).Enabled = chkMHad.Item(Index).CheckState = System.Windows.Forms.CheckState.Checked
	End Sub
	
	Private Sub chkMostRecentRecord_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMostRecentRecord.CheckStateChanged
		Dim Index As Short = chkMostRecentRecord.GetIndex(eventSender)
		If IsInitializing Then
			Return
		End If
		
		' Only box 4 has a rule here. Checking it unchecks chkLTestNoResult, matching the
		' exclusion enforced from the other side.
		If Index = 4 Then
			If chkMostRecentRecord(4).CheckState = System.Windows.Forms.CheckState.Checked Then
				chkLTestNoResult.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
		End If
	End Sub
	
	Private Sub chkPatient_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPatient.CheckStateChanged
		If IsInitializing Then
			Return
		End If
		Dim Index As Short = chkPatient.GetIndex(eventSender)
		Select Case Index
			Case 0 'Payer
				' Selected payers are cleared before the payer controls are disabled. Index 1 has
				' no action.
				If chkPatient.Item(0).CheckState = System.Windows.Forms.CheckState.Unchecked Then
					ClearPersonPayer()
				End If
				PayerEnabled((chkPatient.Item(0).CheckState = System.Windows.Forms.CheckState.Checked))
			Case 1 'Person
		End Select
	End Sub
	
	Private Sub chkPHad_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPHad.CheckStateChanged
		If IsInitializing Then
			Return
		End If
		Dim Index As Short = chkPHad.GetIndex(eventSender)
		cboPBeforeAfter(Index).SelectedIndex = 0
		cboPBeforeAfter(Index).Enabled = chkPHad.Item(Index).CheckState = System.Windows.Forms.CheckState.Checked
	End Sub
	
	''' <summary>
	''' Checked: marks the template tab visited (outside loading only) and narrows the list to
	''' selected items. Unchecked: reloads every template and re-reads the global report's template
	''' data. Both paths then run SetGlobalObjects(False) and rebuild the custom filter field list.
	''' </summary>
	Private Sub chkSelectedTemplatesFields_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSelectedTemplatesFields.CheckStateChanged
		Dim bFlag As Boolean
		If IsInitializing Then
			Return
		End If
		txtSearchTemplate.Text = String.Empty
		If chkSelectedTemplatesFields.CheckState = System.Windows.Forms.CheckState.Checked Then
			If Not mbLoading Then
				VisitedTemplateTab()
			End If
			SelectedItemsOnly()
		Else
			LoadTemplates()
			GetDataFromGlobalReportTemplate()
		End If
		bFlag = False
		SetGlobalObjects(bFlag)
		'Load the available fields
		MMUpdateCustomFilterFields()
	End Sub
	
	Private Sub chkSumOnly_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSumOnly.CheckStateChanged
		If IsInitializing Then
			Return
		End If
		' Same guard as chkCountRows, but only the dirty and filter flags change.
		If mbLoading Then
			Exit Sub
		End If
		mbDirty = True
		mbFilter = True
	End Sub
	
	Private Sub cmbPatientTabSearch_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPatientTabSearch.Click
		Dim Index As Short = cmbPatientTabSearch.GetIndex(eventSender)
		Select Case Index
			Case 0 'Payer
				' SearchColumnXML receives the payer column and the payer XML/SQL/restore fields.
				' LoadSearchCombo then fills cboPersonPayer from whatever SQL is left in
				' msPayerSql.
				SearchColumnXML(modMain.gcReport.Tabs("Payers").Columns("payer_name"), msPayerXML, msPayerSql, msPayerRestoreSQL, ColumnSearch.PAYER)
				LoadSearchCombo(True, cboPersonPayer, msPayerSql, DATA, True)
		End Select
	End Sub
	
	Private Sub cmbProcedureTabSearch_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbProcedureTabSearch.Click
		Dim Index As Short = cmbProcedureTabSearch.GetIndex(eventSender)
		' Case labels match button indices, not their order in the list. Provider (3) loads by
		' DESCRIPTION, while the other three load by DATA.
		Select Case Index
			Case 0 'Modifier
				SearchColumnXML(modMain.gcReport.Tabs("Procedure").Columns("modifier_description"), msPModifierXML, msPModifierSql, msPModifierRestoreSQL, ColumnSearch.Modifier)
				LoadSearchCombo(True, cboPModifier, msPModifierSql, DATA, True)
			Case 1 'Diagnosis Code
				SearchColumnXML(modMain.gcReport.Tabs("Procedure").Columns("diagnosis_code"), msPDiagnosisXML, msPDiagnosisSQL, msPDiagnosisRestoreSQL, ColumnSearch.ProcedureDiagnosis)
				LoadSearchCombo(True, cboPDiagnosisCode, msPDiagnosisSQL, DATA, True)
			Case 3 'Provider
				SearchColumnXML(modMain.gcReport.Tabs("Procedure").Columns("provider_description"), msPProviderXML, msPProviderSql, msPProviderRestoreSQL, ColumnSearch.ProviderSearch)
				LoadSearchCombo(True, cboPProvider, msPProviderSql, DESCRIPTION, True)
			Case 2 'Payer
				SearchColumnXML(modMain.gcReport.Tabs("Procedure").Columns("payer_name"), msPPayerXML, msPPayerSql, msPPayerRestoreSQL, ColumnSearch.PAYER)
				LoadSearchCombo(True, cboPPayer, msPPayerSql, DATA, True)
		End Select
	End Sub
	
	''' <summary>
	''' Order matters: the whole form and then the current tab are written to the global report
	''' before new block controls are created. The new block takes index equal to the old frame
	''' count (for example, 2 blocks gives index 2). Appending an empty SelectedSQLs entry
	''' afterwards lets the block's index find its entry, as cmdDiagnosisSearch_ClickEvent does. The
	''' tab is then reloaded from the global report.
	''' </summary>
	Private Sub cmdAddSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddSearch.Click
		Dim Index As Short = cmdAddSearch.GetIndex(eventSender)
		Dim liNewIndex As Short

		SetDataToGlobalReport()
		Select Case Index
			Case 0 'Diagnosis
				liNewIndex = fraDiagnosisSearchCode.Count()
				SetDataToGlobalReportDiagnosis()
				LoadSelectedSearch(liNewIndex, Index)
				SetScrollBarSearch(Index)
				modMain.gcReport.Tabs("Diagnosis").SelectedSQLs.Add(String.Empty, String.Empty, String.Empty, True, True)
				GetDataFromGlobalReportDiagnosis()
			Case 1 'Procedure
				liNewIndex = fraProcedureSearchCode.Count()
				SetDataToGlobalReportProcedure()
				LoadSelectedSearch(liNewIndex, Index)
				SetScrollBarSearch(Index)
				modMain.gcReport.Tabs("Procedure").SelectedSQLs.Add(String.Empty, String.Empty, String.Empty, True, True)
				GetDataFromGlobalReportProcedure()
			Case 2 'Medication
				liNewIndex = fraMSearchCode.Count()
				SetDataToGlobalReportMedication()
				LoadSelectedSearch(liNewIndex, Index)
				SetScrollBarSearch(Index)
				modMain.gcReport.Tabs("Medication").SelectedSQLs.Add(String.Empty, String.Empty, String.Empty, True, True)
				GetDataFromGlobalReportMedication()
		End Select
	End Sub
	'******************************* Conditional Formatting Dialog *****************************
	Private Sub cmdAddSqlInItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddSqlInItem.Click
		Dim Index As Short = cmdAddSqlInItem.GetIndex(eventSender)
		Dim dlg As New frmSqlSearchItems
		With dlg
			.RptFilterType = GalraNo.Epm.Components.Reports.Misc.ReportFilterType.mmReportCharType
			' Tag holds the raw result string, and Text shows ParseIN's version of it. Passing Tag
			' rather than Text gives the dialog back the unparsed value when it is reopened.
			.ResultString = txtCustomChar(Index).Tag
			dlg.ShowDialog(Me)
			txtCustomChar(Index).Text = mobjUtility.ParseIN(.ResultString, 6)
			txtCustomChar(Index).Tag = .ResultString
		End With
	End Sub

	Private Sub cmdAddSqlInItemN_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddSqlInItemN.Click
		Dim Index As Short = cmdAddSqlInItemN.GetIndex(eventSender)
		Dim dlg As New frmSqlSearchItems
		With dlg
			.RptFilterType = GalraNo.Epm.Components.Reports.Misc.ReportFilterType.mmReportNumericType
			' The numeric variant stores the dialog result straight in Text and does not use Tag.
			.ResultString = txtCustomInt(Index).Text
			dlg.ShowDialog(Me)
			txtCustomInt(Index).Text = .ResultString
		End With
	End Sub
	
	Private Sub AddSubReport()
		Dim dlg As New frmSubReportDialog
		Dim sName As String
		
		sName = ""
		' The sub report dialog is shown only while fewer than 2 reports exist, so at most one sub
		' report can be added here. An empty name returned by the dialog skips the add.
		If modMain.gcTopReport.Reports.Count() < 2 Then 
			With dlg
				.MainReport = False
				.ShowDialog(Me)
				sName = .ReportName
			End With 
			dlg = Nothing
		End If
		
		If modMain.gcTopReport.Reports.Count() < 2 And Len(sName) > 0 Then 
			MMUpdateCustomFilterFields()
			' The current form is saved into the outgoing gcReport before gcReport is switched to
			' the new report. GetDataFromGlobalReport then fills the form from the new one.
			SetDataToGlobalReport()
			'First sub report
			modMain.gcTopReport.Reports(0).GetColumns(modReport.gacColumns)
			' The new report reuses the ReportIndex of the last existing report. With only the
			' main report, Count() - 1 is 0, so Reports(0).ReportIndex is used.
			modMain.gcTopReport.Reports.Add(modMain.gcTopReport.Reports(modMain.gcTopReport.Reports.Count() - 1).ReportIndex, sName)
			modMain.gcReport = modMain.gcTopReport.Reports(modMain.gcTopReport.Reports.Count() - 1)
			GetDataFromGlobalReport()
			If Len(modMain.gcReport.ReportName) > 0 Then
				Me.Text = modMain.gcReport.ReportName
			End If
		End If
	End Sub
	
	Private Sub cmdButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdButton.Click
		Dim Index As Short = cmdButton.GetIndex(eventSender)
		Select Case Index
			Case 0 'Options
				MMLoadOptionsDialog()
			Case 1 'Headers and Footers
				MMLoadHeadFootDialog()
			Case 2 'Save
				'Save the current filter and stay in the filter dialog
				Save()
			Case 3 'Continue
				'Save the current filter and launch the report
				OK(True)
			Case 4 'Cancel
				Cancel()
		End Select
	End Sub
	
	Private Sub Cancel()
		' Cancelled records the outcome for code that reads it after the form closes. In task
		' mode, giTaskStatus is also set to 2 before closing.
		Cancelled = True
		If modSupport.gbTaskMode Then
			modMain.giTaskStatus = 2
		End If
		Me.Close()
	End Sub
	
	Private Sub cmdClearAllergy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClearAllergy.Click
		ClearAllergy()
	End Sub
	
	Private Sub cmdClearTab_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClearTab.Click
		Dim Index As Short = cmdClearTab.GetIndex(eventSender)
		Select Case Index
			Case 0 'Diagnosis
				ClearDiagnosisTab()
			Case 1 'Procedure
				ClearProcedureTab()
			Case 2 'Allergy
				ClearAllergyTab()
			Case 3 'Medication
				ClearMedicationTab()
			Case 4 'Laboratory
				' The lab clear works in two steps. If an order type is selected, the first click
				' only resets it to 0, and the tab is cleared when it is already 0. Every path
				' then runs SetGlobalObjects(False).
				If cboLOrderType.SelectedIndex = 0 Then
					ClearLaboratoryTab()
				Else
					cboLOrderType.SelectedIndex = 0
				End If
			Case 5
				ClearPatientTab()
			Case 6
				ClearProviderTab()
		End Select
		SetGlobalObjects(False)
	End Sub
	
	Private Sub cmdDClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDClear.Click
		Dim Index As Short = cmdDClear.GetIndex(eventSender)
		ClearDiagnosis(Index)
	End Sub
	
	Private Sub cmdDemote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemote.ClickEvent
		Dim Index As Short = cmdDemote.GetIndex(eventSender)
		Dim liIndex As Short
		Const ctlSort As Short = 0
		' Index 0 moves an item in the sort list; any other index moves an item in the column
		' list.
		If Index = ctlSort Then
			liIndex = CShort(mclstSort.ListIndex)
			' ListIndex below 0 means nothing is selected, so there is nothing to move.
			If liIndex < 0 Then
				Exit Sub
			End If
			If liIndex = mclstSort.ListCount - 1 Then
				MsgBox("The selected item cannot be demoted further.", MsgBoxStyle.Information, "GalraNo Report Server")
			Else
				' The selected item moves one place down and stays selected at its new position;
				' for example, item 2 of 5 becomes item 3. Sort moves set only mbDirty.
				mclstSort.MoveItem(liIndex + 1, liIndex, False)
				mclstSort.Selected(liIndex + 1) = True
				mbDirty = True
			End If
		Else
			liIndex = CShort(mclstColumns.ListIndex)
			If liIndex < 0 Then
				Exit Sub
			End If
			If liIndex = mclstColumns.ListCount - 1 Then
				MsgBox("The selected item cannot be demoted further", MsgBoxStyle.Information, "GalraNo Report Server")
			Else
				mclstColumns.MoveItem(liIndex + 1, liIndex, False)
				mclstColumns.Selected(liIndex + 1) = True
				mbDirty = True
				' Column moves also raise mbFilter and mbReorderedColumns, which sort moves do
				' not.
				mbFilter = True
				mbReorderedColumns = True
			End If
		End If
	End Sub
	
	Private Sub cmdDiagnosisSearch_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDiagnosisSearch.Click
		Dim Index As Short = cmdDiagnosisSearch.GetIndex(eventSender)
		' The search runs only when the Diagnosis tab has SelectedSQLs entries. The button's index
		' picks both the entry's SQL and its earlier SQLResult for LoadSearchList.
		If modMain.gcReport.Tabs("Diagnosis").SelectedSQLs.Count() > 0 Then
			SearchItemsSelected(Index, "Diagnosis")
			LoadSearchList(True, cboDiagnosis(Index), modMain.gcReport.Tabs("Diagnosis").SelectedSQLs(Index).SQL, DATA, modMain.gcReport.Tabs("Diagnosis").SelectedSQLs(Index).SQLResult)
		End If
	End Sub
	
	Private Sub cmdDiagnStatus_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDiagnStatus.Click
		' Same search-then-load pattern as the payer search: LoadSearchCombo reads the SQL that is
		' left in msDStatusSql.
		SearchColumnXML(modMain.gcReport.Tabs("Diagnosis").Columns("status_description"), msDStatusXML, msDStatusSql, msDStatusRestoreSQL, ColumnSearch.DiagStatus)
		LoadSearchCombo(True, cboDStatus, msDStatusSql, DATA, True)
	End Sub
	
	Private Sub cmdDSeverityClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDSeverityClear.Click
		ClearDiagnosisSeverity()
	End Sub
	
	Private Sub cmdDStatusClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDStatusClear.Click
		ClearDiagnosisStatus()
	End Sub

	Private Sub EditSubReport()
		Dim dlg As New frmSubReports
		
		On Error GoTo ErrorHandler
		
		' Before the dialog opens, the current tab is committed, the global columns are updated
		' and the form is written to the global report. After it closes, templates and the
		' denominator report are reloaded and mbLoading is cleared.
		CheckCurrentTab()
		UpdateGlobalColumns(macColumns)
		'Put the current report contents into the theReport object
		SetDataToGlobalReport()
		dlg.ShowDialog(Me)
		LoadTemplates()
		ReloadDenominatorReport()
		mbLoading = False
		Exit Sub
		
ErrorHandler:
		Err.Source = "frmReportFilter.EditSubReport"
		WriteErrorLog(Err, "")
		' Each error is logged with this method as its source. Resume Next then continues at the
		' following statement, so the later reload steps still run after a failure.
		Resume Next
	End Sub
End Class
