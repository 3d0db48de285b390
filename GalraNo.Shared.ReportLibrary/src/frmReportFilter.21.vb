' Restores saved report filter settings from the global report object gcReport into this form's
' Procedure and Medication tab controls. Each method reads one tab in two passes: first the
' repeatable selection rows in SelectedSQLs, each mapped by its position onto the same index of
' several control arrays, then the named single-column filters under Columns. Those filters supply
' the operator, value and date range that go into combos, text boxes, labels and form-level
' fields. Lookup combos are reloaded by running stored SQL through LoadSearchList and
' LoadSearchCombo, and the SQL, XML and RestoreSQL strings are cached in form fields. Both methods
' log each runtime error through WriteErrorLog and resume at the next statement, so one bad value
' does not stop the remaining controls from loading.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Imports GalraNo.[Shared].ReportLibrary.Utility
Imports GalraNo.[Shared].ReportLibrary.frmReportFilter
Imports GalraNo.[Shared].ReportLibrary.modMain
Imports GalraNo.[Shared].ReportLibrary.clsReportSec
Imports GalraNo.[Shared].ReportLibrary.clsCoverPage
Imports GalraNo.[Shared].ReportLibrary.clsSort
Imports GalraNo.[Shared].ReportLibrary.clsAudit
Imports GalraNo.[Shared].ReportLibrary.clsReportRelationship
Imports GalraNo.[Shared].ReportLibrary.mdlText
Imports GalraNo.[Shared].ReportLibrary.clsHeader
Imports GalraNo.[Shared].ReportLibrary.clsFooter
Imports GalraNo.[Shared].ReportLibrary.XMLRoutines
Imports GalraNo.[Shared].ReportLibrary.clsAdvFilter
Imports GalraNo.[Shared].ReportLibrary.clsHide
Imports GalraNo.[Shared].ReportLibrary.clsURL
Imports GalraNo.[Shared].ReportLibrary.clsHideSuppressRptLines


Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	''' <summary>
	''' Fills the Procedure tab from gcReport.Tabs("Procedure"). Its selection rows use index 1 of
	''' the shared cboNumber and cboNumberFilter arrays, while the Medication loader below uses
	''' index 3.
	''' </summary>
	Private Sub GetDataFromGlobalReportProcedure()
		' ix is the control-array index for the current selection row. It starts at zero and rises
		' by one per SelectedSQL, so the nth saved row lands in the nth cboProcedure, chkPHad and
		' related controls.
		Dim ix As Short
		Dim RptSelectedSql As ZALRONIXSelectedSQL

		On Error GoTo L0

		cboNumber(1).SelectedIndex = gcReport.Tabs("Procedure").NumberOfTimes
		cboNumberFilter(1).SelectedIndex = gcReport.Tabs("Procedure").NumberOfTimesFilterIndex

		' Rows are restored in collection order. More rows than a control array has elements
		' raises an error, which the handler logs before carrying on.
		For Each RptSelectedSql In gcReport.Tabs("Procedure").SelectedSQLs
			With RptSelectedSql
				' The row's saved SQL is run again to repopulate that row's list.
				LoadSearchList(True, cboProcedure(ix), .SQL, DATA, "")
				chkPHad(ix).CheckState = IIf(.PatientHaveHad = True, 1, 0)
				' Only the first row carries the never-had and have-not-had checkboxes, so they
				' are set just for ix 0.
				If ix = 0 Then
					chkPNotHad(ix).CheckState = IIf(.PatientHaveNeverHad = True, 1, 0)
					chkPHaveNotHad(ix).CheckState = IIf(.PatientHaveNotHad = True, 1, 0)
				End If
				cboPBeforeAfter(ix).SelectedIndex = .BeforeAfterIndex
				' The conversion helper is called only when a stored before/after date exists and
				' all three offsets are zero. For example, YearAgo 0, MonthAgo 0 and DayAgo 0 with
				' a date present take this branch.
				If Len(.BeforeAfterDate) > 0 And .YearAgo = 0 And .MonthAgo = 0 And .DayAgo = 0 Then
					ConvertBeforeAfterDateToYearMonthDay(.BeforeAfterDate, CStr(.YearAgo), CStr(.MonthAgo), CStr(.DayAgo))
				End If
				' The stored offsets are used directly as list indexes, so a YearAgo of 3 selects
				' item index 3 of the year combo.
				cboPYear(ix).SelectedIndex = .YearAgo
				cboPMonth(ix).SelectedIndex = .MonthAgo
				cboPDay(ix).SelectedIndex = .DayAgo
				lblPSrvceDateFrom(ix).Text = .DateFrom.ToString
				lblPSrvceDateTo(ix).Text = .DateTo.ToString
				' A false Include checks the Exclude option for the row instead.
				If .Include = True Then
					optPInclude(ix).Checked = True
				Else
					optPExclude(ix).Checked = True
				End If
				' Only rows after the first get an And or Or choice restored. ANDSQL true checks
				' And, and false checks Or.
				If .ANDSQL = True Then
					If ix > 0 Then optPAnd(ix).Checked = True
				Else
					If ix > 0 Then optPOr(ix).Checked = True
				End If
				ix = ix + 1
			End With
		Next RptSelectedSql

		RptSelectedSql = Nothing

		With gcReport.Tabs("Procedure").Columns
			'service item desc
			cboPFilter(0).SelectedIndex = .Item("service_item_desc").FieldFilter_Renamed

			txtPServiceDescription.Text = .Item("service_item_desc").FieldValue

			'service date
			txtPServiceDate.CtlText = mobjUtility.ConvertStringToDate(.Item("service_date").FieldValue)
			' The From and To strings pass through ConvertStringToDate before display, while the
			' day, month and year offsets are read as stored.
			msPServiceDateFrom = mobjUtility.ConvertStringToDate(.Item("service_date").FieldValueFrom)
			msPServiceDateTo = mobjUtility.ConvertStringToDate(.Item("service_date").FieldValueTo)
			miPServiceDateDay = .Item("service_date").DayAgo
			miPServiceDateMonth = .Item("service_date").MonthAgo
			miPServiceDateYear = .Item("service_date").YearAgo

			' A stored relative offset replaces the saved absolute range. To becomes today as
			' MM/dd/yyyy, and From comes from ConvertDate with the year, month and day offsets.
			' With all three offsets at 0, the stored From and To are kept.
			If miPServiceDateDay > 0 Or miPServiceDateMonth Or miPServiceDateYear > 0 Then
				msPServiceDateTo = Date.Today.ToString("MM/dd/yyyy")
				msPServiceDateFrom = mobjUtility.ConvertDate(miPServiceDateYear, miPServiceDateMonth, miPServiceDateDay)
			End If

			' The labels show whichever range survived the check above.
			lblPServiceDateFrom.Text = msPServiceDateFrom
			lblPServiceDateTo.Text = msPServiceDateTo
			cboPFilter(1).SelectedIndex = .Item("service_date").FieldFilterDate_Renamed

			'date resolved
			txtPDateResolved.CtlText = mobjUtility.ConvertStringToDate(.Item("date_resolved").FieldValue)
			msPDateResolvedFrom = mobjUtility.ConvertStringToDate(.Item("date_resolved").FieldValueFrom)
			msPDateResolvedTo = mobjUtility.ConvertStringToDate(.Item("date_resolved").FieldValueTo)
			miPDateResolvedDay = .Item("date_resolved").DayAgo
			miPDateResolvedMonth = .Item("date_resolved").MonthAgo
			miPDateResolvedYear = .Item("date_resolved").YearAgo

			' The same relative-offset rule as for service date applies here to the date-resolved
			' range.
			If miPDateResolvedDay > 0 Or miPDateResolvedMonth Or miPDateResolvedYear > 0 Then
				msPDateResolvedTo = Date.Today.ToString("MM/dd/yyyy")
				msPDateResolvedFrom = mobjUtility.ConvertDate(miPDateResolvedYear, miPDateResolvedMonth, miPDateResolvedDay)
			End If

			lblPDateResolvedFrom.Text = msPDateResolvedFrom
			lblPDateResolvedTo.Text = msPDateResolvedTo
			cboPFilter(2).SelectedIndex = .Item("date_resolved").FieldFilterDate_Renamed

			'create_timestamp
			txtPCreateTimestamp.CtlText = .Item("create_timestamp").FieldValue
			' Unlike the two date columns above, create_timestamp values are copied as stored,
			' without ConvertStringToDate.
			msPCreateTimestampFrom = .Item("create_timestamp").FieldValueFrom
			msPCreateTimestampTo = .Item("create_timestamp").FieldValueTo
			miPCreateTimestampDayAgo = .Item("create_timestamp").DayAgo
			miPCreateTimestampMonthAgo = .Item("create_timestamp").MonthAgo
			miPCreateTimestampYearAgo = .Item("create_timestamp").YearAgo

			' The relative-offset rule again applies: any stored offset overrides the saved range
			' with today and a ConvertDate result.
			If miPCreateTimestampDayAgo > 0 Or miPCreateTimestampMonthAgo Or miPCreateTimestampYearAgo > 0 Then
				msPCreateTimestampTo = Date.Today.ToString("MM/dd/yyyy")
				msPCreateTimestampFrom = mobjUtility.ConvertDate(miPCreateTimestampYearAgo, miPCreateTimestampMonthAgo, miPCreateTimestampDayAgo)
			End If

			lblPCreateTimestampFrom.Text = msPCreateTimestampFrom
			lblPCreateTimestampTo.Text = msPCreateTimestampTo
			cboPCreateTimestamp.SelectedIndex = .Item("create_timestamp").FieldFilterDate_Renamed

			'place of service
			cboPFilter(3).SelectedIndex = .Item("place_of_service").FieldFilter_Renamed

			txtPServicePlace.Text = .Item("place_of_service").FieldValue

			'note
			cboPFilter(4).SelectedIndex = .Item("note").FieldFilter_Renamed

			txtPServiceNote.Text = .Item("note").FieldValue

			'amount
			cboPFilter(5).SelectedIndex = .Item("amount").FieldFilter_Renamed

			txtPAmount.Text = .Item("amount").FieldValue

			'Referring Provider
			msPProviderReferralSql = .Item("referring_provider_name").SQL
			' Only the SQL is kept for the referring provider, whereas the modifier, diagnosis and
			' payer lookups below also cache XML and RestoreSQL.
			LoadSearchCombo(True, cboPProviderReferral, msPProviderReferralSql, DESCRIPTION, True)
			' The stored indicator, converted by NumericValue, picks which element of each option
			' array gets checked. A value of 1 checks element 1.
			optPSuppressBilling(mobjUtility.NumericValue(.Item("suppress_billing_ind").FieldValue)).Checked = True
			optPAcceptAssign(mobjUtility.NumericValue(.Item("accept_assign_ind").FieldValue)).Checked = True

			'provider name
			msPProviderSql = .Item("provider_description").SQL
			LoadSearchCombo(True, cboPProvider, msPProviderSql, DESCRIPTION, True)

			'modifier
			msPModifierSql = .Item("modifier_description").SQL
			' XML and RestoreSQL are cached in form fields next to the SQL, but only the SQL is
			' used to reload the combo here.
			msPModifierXML = .Item("modifier_description").XML
			msPModifierRestoreSQL = .Item("modifier_description").RestoreSQL
			LoadSearchCombo(True, cboPModifier, msPModifierSql, DATA, True)

			'diagnosis code
			msPDiagnosisSQL = .Item("diagnosis_code").SQL
			msPDiagnosisXML = .Item("diagnosis_code").XML
			msPDiagnosisRestoreSQL = .Item("diagnosis_code").RestoreSQL
			LoadSearchCombo(True, cboPDiagnosisCode, msPDiagnosisSQL, DATA, True)

			'payer name
			msPPayerSql = .Item("payer_name").SQL
			msPPayerXML = .Item("payer_name").XML
			msPPayerRestoreSQL = .Item("payer_name").RestoreSQL
			LoadSearchCombo(True, cboPPayer, msPPayerSql, DATA, True)
		End With

		Exit Sub
' The handler tags Err.Source with the method name for the log. Resume Next then continues after
' the failing statement, so later controls still load.
L0: 
		Err.Source = "frmReportFilter.GetDataFromGlobalReportProcedure"
		WriteErrorLog(Err, "")
		Resume Next

	End Sub
	''' <summary>
	''' Fills the Medication tab from gcReport.Tabs("Medication") with the same two passes as the
	''' Procedure loader, using index 3 of the cboNumber arrays. Each selection row's stored SQL is
	''' turned into a query that returns readable medication descriptions.
	''' </summary>
	Private Sub GetDataFromGlobalReportMedication()
		' msFieldXML and msFieldSQL are scratch strings here. The first holds the audit type value
		' and the second the raw expiration date.
		Dim msFieldXML As String
		Dim msFieldSQL As String
		Dim ix As Short
		Dim SQL As String
		Dim RptSelectedSql As ZALRONIXSelectedSQL

		On Error GoTo L0
		cboNumber(3).SelectedIndex = gcReport.Tabs("Medication").NumberOfTimes
		cboNumberFilter(3).SelectedIndex = gcReport.Tabs("Medication").NumberOfTimesFilterIndex

		For Each RptSelectedSql In gcReport.Tabs("Medication").SelectedSQLs
			With RptSelectedSql
				' Each row's list is cleared before it is reloaded, so entries from an earlier
				' load are not kept.
				cboMedication(ix).Items.Clear()
				' The query uses ODBC escape functions to build one display column: the trimmed
				' brand name followed by "( ndc_id: <id>)".
				SQL = "select {fn Concat( {fn Rtrim( brand_name)},{fn Concat ('( ndc_id: ', {fn Concat(ndc_id,')')} )})} description "
				If String.IsNullOrEmpty(.SQL) = False Then
					' The stored SQL is treated as a subquery of ndc_id values, and the FROM table
					' is picked by which table name it mentions, with fdb_med_single checked
					' first. For example, a stored "select ndc_id from fdb_medication where ..."
					' yields "... From fdb_medication where ndc_id in ( select ndc_id from
					' fdb_medication where ... )".
					If .SQL.Contains("fdb_med_single") Then
						SQL = SQL & " From fdb_med_single where ndc_id in ( " & .SQL & ")"
					Else
						If .SQL.Contains("fdb_medication") Then
							SQL = SQL & " From fdb_medication where ndc_id in ( " & .SQL & ")"
						End If
					End If
				End If
				' An empty stored SQL skips the load and leaves the cleared list empty.
				If Len(.SQL) > 0 Then
					LoadSearchList(True, cboMedication(ix), SQL, DESCRIPTION, "")
				End If
				chkMHad(ix).CheckState = IIf(.PatientHaveHad = True, 1, 0)
				If ix = 0 Then
					chkMNotHad(ix).CheckState = IIf(.PatientHaveNeverHad = True, 1, 0)
					chkMHaveNotHad(ix).CheckState = IIf(.PatientHaveNotHad = True, 1, 0)
				End If
				cboMBeforeAfter(ix).SelectedIndex = .BeforeAfterIndex

				' As on the Procedure tab, the helper is called only when a before/after date is
				' stored and all offsets are zero.
				If Len(.BeforeAfterDate) > 0 And .YearAgo = 0 And .MonthAgo = 0 And .DayAgo = 0 Then
					ConvertBeforeAfterDateToYearMonthDay(.BeforeAfterDate, CStr(.YearAgo), CStr(.MonthAgo), CStr(.DayAgo))
				End If
				cboMYear(ix).SelectedIndex = .YearAgo
				cboMMonth(ix).SelectedIndex = .MonthAgo
				cboMDay(ix).SelectedIndex = .DayAgo

				' DateFrom and DateTo are shown through ToString exactly as stored, without date
				' conversion.
				lblMDateFrom(ix).Text = .DateFrom.ToString
				lblMDateTo(ix).Text = .DateTo.ToString

				If .Include = True Then
					optMInclude(ix).Checked = True
				Else
					optMExclude(ix).Checked = True
				End If
				If .ANDSQL = True Then
					If ix > 0 Then optMAnd(ix).Checked = True
				Else
					If ix > 0 Then optMOr(ix).Checked = True
				End If
				ix = ix + 1
			End With
		Next RptSelectedSql

		RptSelectedSql = Nothing

		With gcReport.Tabs("Medication").Columns
			'brand_name
			cboMFilter(0).SelectedIndex = .Item(BRAND_NAME).FieldFilter_Renamed

			txtMFilter(0).Text = .Item(BRAND_NAME).FieldValue

			'generic_name
			cboMFilter(1).SelectedIndex = .Item("generic_name").FieldFilter_Renamed

			txtMFilter(1).Text = .Item("generic_name").FieldValue

			'dose
			cboMFilter(2).SelectedIndex = .Item("dose").FieldFilter_Renamed

			txtMFilter(2).Text = .Item("dose").FieldValue

			'dose form
			cboMFilter(3).SelectedIndex = .Item("dose_form_desc").FieldFilter_Renamed

			txtMFilter(3).Text = .Item("dose_form_desc").FieldValue

			'route
			cboMFilter(4).SelectedIndex = .Item("route_desc").FieldFilter_Renamed
			txtMFilter(4).Text = .Item("route_desc").FieldValue

			'med_cat_class_desc
			cboMFilter(5).SelectedIndex = .Item("med_cat_class_desc").FieldFilter_Renamed
			txtMFilter(5).Text = .Item("med_cat_class_desc").FieldValue

			'start_date
			txtMStartDate.CtlText = mobjUtility.ConvertStringToDate(.Item("start_date").FieldValue)
			msMStartDateFrom = mobjUtility.ConvertStringToDate(.Item("start_date").FieldValueFrom)
			msMStartDateTo = mobjUtility.ConvertStringToDate(.Item("start_date").FieldValueTo)
			miMStartDateDay = .Item("start_date").DayAgo
			miMStartDateMonth = .Item("start_date").MonthAgo
			miMStartDateYear = .Item("start_date").YearAgo

			' A stored relative offset replaces the saved start-date range with today and the
			' ConvertDate result. All-zero offsets keep the stored range.
			If miMStartDateDay > 0 Or miMStartDateMonth Or miMStartDateYear > 0 Then
				msMStartDateTo = Date.Today.ToString("MM/dd/yyyy")
				msMStartDateFrom = mobjUtility.ConvertDate(miMStartDateYear, miMStartDateMonth, miMStartDateDay)
			End If

			lblMStartDateFrom.Text = msMStartDateFrom
			lblMStartDateTo.Text = msMStartDateTo
			cboMFilter(6).SelectedIndex = .Item("start_date").FieldFilterDate_Renamed

			'date stopped
			txtMStopDate.CtlText = mobjUtility.ConvertStringToDate(.Item("date_stopped").FieldValue)
			msMStopDateFrom = mobjUtility.ConvertStringToDate(.Item("date_stopped").FieldValueFrom)
			msMStopDateTo = mobjUtility.ConvertStringToDate(.Item("date_stopped").FieldValueTo)
			miMStopDateDay = .Item("date_stopped").DayAgo
			miMStopDateMonth = .Item("date_stopped").MonthAgo
			miMStopDateYear = .Item("date_stopped").YearAgo

			' The same relative-offset rule applies to the date-stopped range.
			If miMStopDateDay > 0 Or miMStopDateMonth Or miMStopDateYear > 0 Then
				msMStopDateTo = Date.Today.ToString("MM/dd/yyyy")
				msMStopDateFrom = mobjUtility.ConvertDate(miMStopDateYear, miMStopDateMonth, miMStopDateDay)
			End If

			lblMStopDateFrom.Text = msMStopDateFrom
			lblMStopDateTo.Text = msMStopDateTo
			cboMFilter(7).SelectedIndex = .Item("date_stopped").FieldFilterDate_Renamed

			'date last refilled
			txtMLastRefilDate.CtlText = mobjUtility.ConvertStringToDate(.Item("date_last_refilled").FieldValue)
			msMRefilDateFrom = mobjUtility.ConvertStringToDate(.Item("date_last_refilled").FieldValueFrom)
			msMRefilDateTo = mobjUtility.ConvertStringToDate(.Item("date_last_refilled").FieldValueTo)
			miMRefilDateDay = .Item("date_last_refilled").DayAgo
			miMRefilDateMonth = .Item("date_last_refilled").MonthAgo
			miMRefilDateYear = .Item("date_last_refilled").YearAgo

			' The same relative-offset rule applies to the last-refilled range.
			If miMRefilDateDay > 0 Or miMRefilDateMonth Or miMRefilDateYear > 0 Then
				msMRefilDateTo = Date.Today.ToString("MM/dd/yyyy")
				msMRefilDateFrom = mobjUtility.ConvertDate(miMRefilDateYear, miMRefilDateMonth, miMRefilDateDay)
			End If

			lblMRefilDateFrom.Text = msMRefilDateFrom
			lblMRefilDateTo.Text = msMRefilDateTo
			cboMFilter(8).SelectedIndex = .Item("date_last_refilled").FieldFilterDate_Renamed

			'lot number
			cboMFilter(9).SelectedIndex = .Item("lot_number").FieldFilter_Renamed
			txtMLotNumber.Text = .Item("lot_number").FieldValue

			'diagnosis code
			msMedDiagnosisSQL = .Item("diagnosis_code").SQL
			msMedDiagnosisXML = .Item("diagnosis_code").XML
			msMedDiagnosisRestoreSQL = .Item("diagnosis_code").RestoreSQL
			LoadSearchCombo(True, cboMDiagnosis, msMedDiagnosisSQL, DATA, True)

			'location name
			msMLocationSql = .Item("location_name").SQL
			msMLocationXML = .Item("location_name").XML
			msMLocationRestoreSQL = .Item("location_name").RestoreSQL
			LoadSearchCombo(True, cboMFilterLocation, msMLocationSql, DATA, True)

			'dea level
			msMdea_idSql = .Item("dea_id").SQL
			msMdea_idXML = .Item("dea_id").XML
			msMdea_idRestoreSQL = .Item("dea_id").RestoreSQL
			LoadSearchCombo(True, cboMFilterDEALevel, msMdea_idSql, DATA, True)

			'provider name
			msMedProviderSql = .Item("provider_description").SQL
			msMedProviderXML = .Item("provider_description").XML
			msMedProviderRestoreSQL = .Item("provider_description").RestoreSQL
			' The medication provider combo is loaded with "prov_data", where the other lookups
			' pass DATA or DESCRIPTION.
			LoadSearchCombo(True, cboMFilterProvider, msMedProviderSql, "prov_data", True)

			'med active_medications_ind
			cboMNoActiveMedications.SelectedIndex = IIf(.Item("no_active_medications_ind").FieldValue = "", 0, .Item("no_active_medications_ind").FieldValue)

			'prn ind
			cboMPRN.SelectedIndex = IIf(.Item("prn_ind").FieldValue = "", 0, .Item("prn_ind").FieldValue)

			'sample ind
			cboMSample.SelectedIndex = IIf(.Item("samples_ind").FieldValue = "", 0, .Item("samples_ind").FieldValue)

			'limit renewals
			cboMLimitRenewals.SelectedIndex = IIf(.Item("refill_limit").FieldValue = "", 0, .Item("refill_limit").FieldValue)

			'prescribed_else_ind
			cboMPrescrElsewhere.SelectedIndex = IIf(.Item("prescribed_else_ind").FieldValue = "", 0, .Item("prescribed_else_ind").FieldValue)

			'prior_auth_ind
			cboMPriorAuthoriztn.SelectedIndex = IIf(.Item("prior_auth_ind").FieldValue = "", 0, .Item("prior_auth_ind").FieldValue)

			'dispense_as_writtn_ind
			cboMDispenseAsWritten.SelectedIndex = IIf(.Item("dispense_as_writtn_ind").FieldValue = "", 0, .Item("dispense_as_writtn_ind").FieldValue)

			'prn_reason
			cboMFilterReason.SelectedIndex = .Item("prn_reason").FieldFilter_Renamed
			txtMReason.Text = .Item("prn_reason").FieldValue

			'expiration date
			cboMFilterExpirationDate.SelectedIndex = .Item("expiration_date").FieldFilterDate_Renamed

			msFieldSQL = .Item("expiration_date").FieldValue
			' The raw expiration value is read as year then month. For "202412" the month combo
			' gets "12" and the year combo gets "2024". Nothing, or a value of five characters or
			' fewer, leaves both combos untouched.
			If msFieldSQL IsNot Nothing AndAlso msFieldSQL.Length > 5 Then cboMExpMonth.Text = msFieldSQL.Substring(4, 2)
			If msFieldSQL IsNot Nothing AndAlso msFieldSQL.Length > 5 Then cboMExpYear.Text = msFieldSQL.Substring(0, 4)

			' From and To go through ConvertStringMonthYearToDate rather than ConvertStringToDate.
			msMExpirationDateFrom = mobjUtility.ConvertStringMonthYearToDate(.Item("expiration_date").FieldValueFrom)
			msMExpirationDateTo = mobjUtility.ConvertStringMonthYearToDate(.Item("expiration_date").FieldValueTo)
			miMExpirationDateDay = .Item("expiration_date").DayAgo
			miMExpirationDateMonth = .Item("expiration_date").MonthAgo
			miMExpirationDateYear = .Item("expiration_date").YearAgo

			' The label keeps characters 0–2 and 6–9 of the converted date, so a value shaped like
			' 12/01/2024 shows as "12/2024". Nothing, or a string of six characters or fewer,
			' leaves the label unchanged.
			If msMExpirationDateFrom IsNot Nothing AndAlso msMExpirationDateFrom.Length > 6 Then lblMExpirationDateFrom.Text = msMExpirationDateFrom.Substring(0, 3) & msMExpirationDateFrom.Substring(6, 4)
			If msMExpirationDateTo IsNot Nothing AndAlso msMExpirationDateTo.Length > 6 Then lblMExpirationDateTo.Text = msMExpirationDateTo.Substring(0, 3) & msMExpirationDateTo.Substring(6, 4)

			'create_timestamp
			txtMCreateTimestamp.CtlText = .Item("create_timestamp").FieldValue
			' As on the Procedure tab, create_timestamp values skip date conversion.
			msMCreateTimestampFrom = .Item("create_timestamp").FieldValueFrom
			msMCreateTimestampTo = .Item("create_timestamp").FieldValueTo
			miMCreateTimestampDayAgo = .Item("create_timestamp").DayAgo
			miMCreateTimestampMonthAgo = .Item("create_timestamp").MonthAgo
			miMCreateTimestampYearAgo = .Item("create_timestamp").YearAgo

			' The relative-offset rule applies to the create_timestamp range too.
			If miMCreateTimestampDayAgo > 0 Or miMCreateTimestampMonthAgo Or miMCreateTimestampYearAgo > 0 Then
				msMCreateTimestampTo = Date.Today.ToString("MM/dd/yyyy")
				msMCreateTimestampFrom = mobjUtility.ConvertDate(miMCreateTimestampYearAgo, miMCreateTimestampMonthAgo, miMCreateTimestampDayAgo)
			End If

			lblMCreateTimestampFrom.Text = msMCreateTimestampFrom
			lblMCreateTimestampTo.Text = msMCreateTimestampTo
			cboMCreateTimestamp.SelectedIndex = .Item("create_timestamp").FieldFilterDate_Renamed

			'units
			cboMFilterUnits.SelectedIndex = .Item("rx_units").FieldFilter_Renamed
			txtMUnits.Text = .Item("rx_units").FieldValue

			'refills
			cboMFilterRxRefills.SelectedIndex = .Item("rx_refills").FieldFilter_Renamed
			txtMRxRefills.Text = .Item("rx_refills").FieldValue

			'quanity
			cboMFilterRxQuanity.SelectedIndex = .Item("rx_quanity").FieldFilter_Renamed
			txtMRxQuanity.Text = .Item("rx_quanity").FieldValue

			'audit type
			msFieldXML = .Item("last_audit_type").FieldValue
			' The combo text is set from the stored value first, and PopulateEPMCombo runs only
			' when that value is non-empty.
			cboMAuditType.Text = msFieldXML
			If Len(msFieldXML) > 0 Then
				PopulateEPMCombo(cboMAuditType, msFieldXML)
			End If

			'duration
			cboMFilterDuration.SelectedIndex = .Item("duration").FieldFilter_Renamed
			txtMDuration.Text = .Item("duration").FieldValue
		End With

		' Exit Sub keeps the normal path from falling into the error handler below.
		Exit Sub
L0: 
		' This handler matches the Procedure one: it tags the error with this method's name, logs
		' it and resumes at the next statement.
		Err.Source = "frmReportFilter.GetDataFromGlobalReportMedication"
		WriteErrorLog(Err, "")
		Resume Next

	End Sub
End Class
