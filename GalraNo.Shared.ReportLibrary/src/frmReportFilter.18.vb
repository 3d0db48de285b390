' Copies the Medication tab's filter settings from the form's controls into the "Medication" tab
' of the shared gcReport object model, so the report can later be built or restored from that
' model. It first sets the tab-level SQL and patient flags. It then walks the tab's SelectedSQLs,
' pairing the nth entry with the nth element of each M control array, and finally writes
' per-column filter operators, values, date ranges, relative offsets and prebuilt SQL/XML
' fragments. Any runtime error is logged and execution resumes at the next statement, so one
' failing assignment does not stop the rest of the copy.
Option Strict Off
Option Explicit On

Imports GalraNo.Data.DBUtil

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm


    Private Sub SetDataToGlobalReportMedication()
        '*******************************************************************************
        'Description: This Function is used to Set Data from Form UI to Object Model only for
        '             the Medication tab.
        '
        'Parameters: Added on 08/18/2005
        '
        'Returns
        '
        'Modification History:
        '
        ' CHG0028789            08/18/2005 Initial Creation
        ' CHG0036145            05/05/2006 LotNumber Filter is added -
        '                                  required this adjustment
        '                       12/07/2011 Modified for Ticket # 0067276 .
        '                       04/19/2012 Modified for Ticket # 73272 .
        '                       20/06/2012 Incident id 73599-Use_Reporting Tables is not working as expected--Due to Id changes
        '                                  names were blank
        '*******************************************************************************
        On Error GoTo ErrHandler

        Dim lintTabCount As Short
        Dim lobjReportTab As ZALRONIXTab

        ' The same tab is looked up by the key "Medication" again further down, so that key must
        ' exist in gcReport.Tabs or each of those statements fails into the error handler.
        lobjReportTab = gcReport.Tabs("Medication")
        With lobjReportTab
            ' When no criteria are selected, TabSQL, TabRestoreSQL and TabXML are not touched and
            ' keep whatever values they held before.
            If .SelectedSQLs.Count > 0 Then
                .TabSQL = .SelectedSQLs.Item(0).SQL
                .TabRestoreSQL = .SelectedSQLs.Item(0).RestoreSQL
                .TabXML = .SelectedSQLs.Item(0).XML
            End If
            ' The tab-level patient flags always come from element 0 of the check box arrays,
            ' which the loop below also uses for the first selected criterion.
            .PatientHaveHad = chkMHad.Item(0).CheckState
            .PatientHaveNotHad = chkMHaveNotHad.Item(0).CheckState
            .PatientHaveNeverHad = chkMNotHad.Item(0).CheckState
        End With
        lobjReportTab = Nothing
        ' The Medication tab reads element 3 of the cboNumber and cboNumberFilter arrays, so those
        ' arrays must have at least four elements.
        gcReport.Tabs("Medication").NumberOfTimes = cboNumber.Item(3).SelectedIndex
        gcReport.Tabs("Medication").NumberOfTimesFilterIndex = cboNumberFilter.Item(3).SelectedIndex


        Dim lobjSelectedSQL As ZALRONIXSelectedSQL
        ' lintTabCount starts at 0, so selected criterion n is matched with element n of each
        ' optM/chkM/cboM/lblM control array. Each array needs at least as many elements as there
        ' are selected SQLs; otherwise the failing statement is logged and skipped.
        For Each lobjSelectedSQL In gcReport.Tabs("Medication").SelectedSQLs
            lobjSelectedSQL.Include = optMInclude.Item(lintTabCount).Checked
            ' The first criterion's ANDSQL is never assigned here; only the second and later
            ' entries take it from optMAnd.
            If lintTabCount > 0 Then
                lobjSelectedSQL.ANDSQL = optMAnd.Item(lintTabCount).Checked
            End If

            lobjSelectedSQL.PatientHaveHad = chkMHad.Item(lintTabCount).CheckState
            ' Only the first criterion gets the have-not-had and never-had flags; later entries
            ' keep whatever values they already held.
            If lintTabCount = 0 Then
                lobjSelectedSQL.PatientHaveNotHad = chkMHaveNotHad.Item(lintTabCount).CheckState
                lobjSelectedSQL.PatientHaveNeverHad = chkMNotHad.Item(lintTabCount).CheckState

            End If
            lobjSelectedSQL.BeforeAfterIndex = cboMBeforeAfter.Item(lintTabCount).SelectedIndex
            lobjSelectedSQL.YearAgo = cboMYear.Item(lintTabCount).SelectedIndex
            lobjSelectedSQL.MonthAgo = cboMMonth.Item(lintTabCount).SelectedIndex
            lobjSelectedSQL.DayAgo = cboMDay.Item(lintTabCount).SelectedIndex
            lobjSelectedSQL.DateFrom = lblMDateFrom.Item(lintTabCount).Text
            lobjSelectedSQL.DateTo = lblMDateTo.Item(lintTabCount).Text
            lintTabCount = lintTabCount + 1
        Next
        lobjSelectedSQL = Nothing

        ' FieldFilter_Renamed and FieldFilterDate_Renamed take the combo's SelectedIndex directly,
        ' so the order of each combo's items must match the numeric order of the filter values
        ' they stand for.
        With gcReport.Tabs("Medication").Columns

            .Item(BRAND_NAME).FieldFilter_Renamed = cboMFilter.Item(0).SelectedIndex
            .Item(BRAND_NAME).FieldValue = txtMFilter.Item(0).Text
            .Item("generic_name").FieldFilter_Renamed = cboMFilter.Item(1).SelectedIndex
            .Item("generic_name").FieldValue = txtMFilter.Item(1).Text

            .Item("dose").FieldFilter_Renamed = cboMFilter.Item(2).SelectedIndex
            .Item("dose").FieldValue = txtMFilter.Item(2).Text

            .Item("dose_form_desc").FieldFilter_Renamed = cboMFilter.Item(3).SelectedIndex

            .Item("dose_form_desc").FieldValue = txtMFilter.Item(3).Text
            .Item("route_desc").FieldFilter_Renamed = cboMFilter.Item(4).SelectedIndex
            .Item("route_desc").FieldValue = txtMFilter.Item(4).Text
            .Item("med_cat_class_desc").FieldFilter_Renamed = cboMFilter.Item(5).SelectedIndex
            .Item("med_cat_class_desc").FieldValue = txtMFilter.Item(5).Text

            .Item("start_date").FieldFilterDate_Renamed = cboMFilter.Item(6).SelectedIndex
            ' Date columns store converted text for the single value and the From/To labels. Their
            ' year, month and day offsets come from form-level fields set elsewhere, not from
            ' controls read here.
            .Item("start_date").FieldValue = mobjUtility.ConvertDateToString(txtMStartDate.CtlText)
            .Item("start_date").FieldValueFrom = mobjUtility.ConvertDateToString(lblMStartDateFrom.Text)
            .Item("start_date").FieldValueTo = mobjUtility.ConvertDateToString(lblMStartDateTo.Text)
            .Item("start_date").YearAgo = miMStartDateYear
            .Item("start_date").MonthAgo = miMStartDateMonth
            .Item("start_date").DayAgo = miMStartDateDay

            .Item("date_stopped").FieldFilterDate_Renamed = cboMFilter.Item(7).SelectedIndex

            .Item("date_stopped").FieldValue = mobjUtility.ConvertDateToString(txtMStopDate.CtlText)
            .Item("date_stopped").FieldValueFrom = mobjUtility.ConvertDateToString(lblMStopDateFrom.Text)
            .Item("date_stopped").FieldValueTo = mobjUtility.ConvertDateToString(lblMStopDateTo.Text)
            .Item("date_stopped").YearAgo = miMStopDateYear
            .Item("date_stopped").MonthAgo = miMStopDateMonth
            .Item("date_stopped").DayAgo = miMStopDateDay

            .Item("date_last_refilled").FieldFilterDate_Renamed = cboMFilter.Item(8).SelectedIndex


            .Item("date_last_refilled").FieldValue = mobjUtility.ConvertDateToString(txtMLastRefilDate.CtlText)
            .Item("date_last_refilled").FieldValueFrom = mobjUtility.ConvertDateToString(lblMRefilDateFrom.Text)
            .Item("date_last_refilled").FieldValueTo = mobjUtility.ConvertDateToString(lblMRefilDateTo.Text)
            .Item("date_last_refilled").YearAgo = miMRefilDateYear
            .Item("date_last_refilled").MonthAgo = miMRefilDateMonth
            .Item("date_last_refilled").DayAgo = miMRefilDateDay

            'CHG0036145
            .Item("lot_number").FieldFilter_Renamed = cboMFilter.Item(9).SelectedIndex
            .Item("lot_number").FieldValue = txtMLotNumber.Text

            ' For diagnosis, location, DEA id and provider, the SQL, XML and RestoreSQL fragments
            ' are built elsewhere in the form and only copied here.
            .Item("diagnosis_code").SQL = msMedDiagnosisSQL
            .Item("diagnosis_code").XML = msMedDiagnosisXML
            .Item("diagnosis_code").RestoreSQL = msMedDiagnosisRestoreSQL

            .Item("location_name").SQL = msMLocationSql
            .Item("location_name").XML = msMLocationXML
            .Item("location_name").RestoreSQL = msMLocationRestoreSQL

            .Item("dea_id").SQL = msMdea_idSql
            .Item("dea_id").XML = msMdea_idXML
            .Item("dea_id").RestoreSQL = msMdea_idRestoreSQL

            .Item("provider_description").SQL = msMedProviderSql
            .Item("provider_description").XML = msMedProviderXML
            .Item("provider_description").RestoreSQL = msMedProviderRestoreSQL

            ' For these indicator columns, FieldValue and the filter both receive the same
            ' SelectedIndex of one combo.
            .Item("no_active_medications_ind").FieldValue = cboMNoActiveMedications.SelectedIndex
            .Item("no_active_medications_ind").FieldFilter_Renamed = cboMNoActiveMedications.SelectedIndex

            .Item("prn_ind").FieldValue = cboMPRN.SelectedIndex
            .Item("prn_ind").FieldFilter_Renamed = cboMPRN.SelectedIndex

            .Item("samples_ind").FieldValue = cboMSample.SelectedIndex
            .Item("samples_ind").FieldFilter_Renamed = cboMSample.SelectedIndex

            .Item("refill_limit").FieldValue = cboMLimitRenewals.SelectedIndex
            .Item("refill_limit").FieldFilter_Renamed = cboMLimitRenewals.SelectedIndex

            .Item("prescribed_else_ind").FieldValue = cboMPrescrElsewhere.SelectedIndex
            .Item("prescribed_else_ind").FieldFilter_Renamed = cboMPrescrElsewhere.SelectedIndex

            .Item("prior_auth_ind").FieldValue = cboMPriorAuthoriztn.SelectedIndex
            .Item("prior_auth_ind").FieldFilter_Renamed = cboMPriorAuthoriztn.SelectedIndex

            .Item("dispense_as_writtn_ind").FieldValue = cboMDispenseAsWritten.SelectedIndex
            .Item("dispense_as_writtn_ind").FieldFilter_Renamed = cboMDispenseAsWritten.SelectedIndex

            .Item("prn_reason").FieldFilter_Renamed = cboMFilterReason.SelectedIndex
            .Item("prn_reason").FieldValue = txtMReason.Text

            .Item("expiration_date").FieldFilterDate_Renamed = cboMFilterExpirationDate.SelectedIndex

            ' The value is written only when both the month and the year have text. It is the year
            ' text followed directly by the month text, with no separator; otherwise the previous
            ' FieldValue stays in place.
            If cboMExpMonth.Text <> "" And cboMExpYear.Text <> "" Then
                .Item("expiration_date").FieldValue _
                    = cboMExpYear.Text & cboMExpMonth.Text
            End If

            ' The expiration range uses the month-year conversion rather than ConvertDateToString,
            ' and its inputs are form-level strings, not label text.
            .Item("expiration_date").FieldValueFrom = mobjUtility.ConvertDateMonthYearToString(msMExpirationDateFrom)
            .Item("expiration_date").FieldValueTo = mobjUtility.ConvertDateMonthYearToString(msMExpirationDateTo)
            .Item("expiration_date").YearAgo = miMExpirationDateYear
            .Item("expiration_date").MonthAgo = miMExpirationDateMonth
            .Item("expiration_date").DayAgo = miMExpirationDateDay

            .Item("create_timestamp").FieldFilterDate_Renamed = cboMCreateTimestamp.SelectedIndex
            ' Unlike the other date columns, the create timestamp value is stored as the raw
            ' control text, with no conversion.
            .Item("create_timestamp").FieldValue = txtMCreateTimestamp.CtlText 'CM-196\ Need for actual value
            ' The From/To label text is also cached in form-level fields before being copied, so
            ' other code in the form sees the same range values.
            msMCreateTimestampFrom = lblMCreateTimestampFrom.Text.ToString
            msMCreateTimestampTo = lblMCreateTimestampTo.Text.ToString
            .Item("create_timestamp").FieldValueFrom = msMCreateTimestampFrom
            .Item("create_timestamp").FieldValueTo = msMCreateTimestampTo
            .Item("create_timestamp").YearAgo = miMCreateTimestampYearAgo
            .Item("create_timestamp").MonthAgo = miMCreateTimestampMonthAgo
            .Item("create_timestamp").DayAgo = miMCreateTimestampDayAgo

            .Item("rx_units").FieldFilter_Renamed = cboMFilterUnits.SelectedIndex
            .Item("rx_units").FieldValue = txtMUnits.Text

            .Item("rx_refills").FieldFilter_Renamed = cboMFilterRxRefills.SelectedIndex
            .Item("rx_refills").FieldValue = txtMRxRefills.Text
            .Item("rx_quanity").FieldFilter_Renamed = cboMFilterRxQuanity.SelectedIndex
            .Item("rx_quanity").FieldValue = txtMRxQuanity.Text

            .Item("last_audit_type").FieldValue = cboMAuditType.Text

            ' The audit type filter is derived from the text rather than chosen by the user: empty
            ' text gives None_Filter, any other text gives Equals_Filter.
            If cboMAuditType.Text = "" Then
                .Item("last_audit_type").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.None_Filter
            Else
                .Item("last_audit_type").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.Equals_Filter
            End If


            .Item("duration").FieldFilter_Renamed = cboMFilterDuration.SelectedIndex
            .Item("duration").FieldValue = txtMDuration.Text

        End With

        ' Exit Sub keeps the normal path from running into the error handler.
        Exit Sub

ErrHandler:
        Err.Source = "frmReportFilter.SetDataToGlobalReportMedication"
        WriteErrorLog(Err, "")
        ' Resume Next continues with the statement after the one that failed, so errors never
        ' reach the caller and the model can be left partly updated.
        Resume Next
    End Sub
End Class
