Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Data
Imports GalraNo.Epm.Components.SpeechMsg
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Get filter data from global report entity "
    Private Sub GetDataFromGlobalReportPerson()
        ' Any failing statement jumps to the handler, is logged, and then execution resumes at the
        ' statement after it. One bad saved field therefore cannot stop the rest of the tab from
        ' loading, but the form may end up only partly filled.
        On Error GoTo baccess_error
        optNextMDAndAll.Checked = True
        ' Each option is set from its own test of NGApplicationTab: 0 is all, 1 is only, 4 is
        ' exclude. A stored value other than these three leaves all three options unchecked.
        optNextMDAndAll.Checked = (gcReport.Tabs.Item("Patients").NGApplicationTab = 0)
        optNextMDOnly.Checked = (gcReport.Tabs.Item("Patients").NGApplicationTab = 1)
        optNextMDExclude.Checked = (gcReport.Tabs.Item("Patients").NGApplicationTab = 4)
        With gcReport.Tabs.Item("Patients").Columns
            ' The saved filter value is used as the combo index directly, so the combo items must
            ' stay in the same order as the filter values. An index outside the list throws, and
            ' the handler logs and skips only this line.
            Me.cboPtFilter.Item(0).SelectedIndex = .Item("last_name").FieldFilter_Renamed
            Me.txtPtLastName.Text = .Item("last_name").FieldValue
            Me.cboPtFilter.Item(1).SelectedIndex = .Item("middle_name").FieldFilter_Renamed
            Me.txtPMidName.Text = .Item("middle_name").FieldValue

            Me.cboPtFilter.Item(2).SelectedIndex = .Item("first_name").FieldFilter_Renamed
            Me.txtPtFirstName.Text = .Item("first_name").FieldValue

            Me.txtPtDOB.CtlText = mobjUtility.ConvertStringToDate(.Item("date_of_birth").FieldValue)
            miPtDOBDayAgo = .Item("date_of_birth").DayAgo
            miPtDOBMonthAgo = .Item("date_of_birth").MonthAgo
            miPtDOBYearAgo = .Item("date_of_birth").YearAgo
            msPtDOBFrom = mobjUtility.ConvertStringToDate(.Item("date_of_birth").FieldValueFrom)
            msPtDOBTo = mobjUtility.ConvertStringToDate(.Item("date_of_birth").FieldValueTo)
            ' The month offset is tested as non-zero rather than greater than zero. For example,
            ' YearAgo 0, MonthAgo 3, DayAgo 0 still takes this branch. Any set offset replaces the
            ' saved From/To with a range relative to today.
            If miPtDOBDayAgo > 0 Or miPtDOBMonthAgo Or miPtDOBYearAgo > 0 Then
                ' The "/" in a custom format string is the current culture's date separator, so
                ' the text follows the machine's culture.
                msPtDOBTo = Date.Today.ToString("MM/dd/yyyy")
                msPtDOBFrom = mobjUtility.ConvertDate(miPtDOBYearAgo, miPtDOBMonthAgo, miPtDOBDayAgo)
            End If
            ' The labels show the relative range when offsets were set, and the saved From/To
            ' otherwise.
            lblPtDOBFrom.Text = msPtDOBFrom
            lblPtDOBTo.Text = msPtDOBTo
            Me.cboPtFilter.Item(3).SelectedIndex = .Item("date_of_birth").FieldFilterDate_Renamed
            ' Age maps each filter value explicitly instead of using it as an index. A value not
            ' listed here leaves the combo's previous selection as it was.
            Select Case .Item("age").FieldFilter_Renamed
                Case ZALRONIXColumn.FieldFilter.None_Filter : Me.cboPtFilter.Item(4).SelectedIndex = 0             'FILTER_NONE
                Case ZALRONIXColumn.FieldFilter.Equals_Filter : Me.cboPtFilter.Item(4).SelectedIndex = 1         'FILTER_EQUALS
                Case ZALRONIXColumn.FieldFilter.NotEquals_Filter : Me.cboPtFilter.Item(4).SelectedIndex = 2         'FILTER_NOT_EQUALS
                Case ZALRONIXColumn.FieldFilter.GreaterThan_Filter : Me.cboPtFilter.Item(4).SelectedIndex = 3           'FILTER_GREATER_THAN
                Case ZALRONIXColumn.FieldFilter.LessThan_Filter : Me.cboPtFilter.Item(4).SelectedIndex = 4           'FILTER_LESS_THAN
                Case ZALRONIXColumn.FieldFilter.GreaterThanEqual_Filter : Me.cboPtFilter.Item(4).SelectedIndex = 5          'FILTER_GREATER_THAN_EQUALS
                Case ZALRONIXColumn.FieldFilter.LessThanEqual_Filter : Me.cboPtFilter.Item(4).SelectedIndex = 6         'FILTER_LESS_THAN_EQUALS
                Case ZALRONIXColumn.FieldFilter.Between_Filter : Me.cboPtFilter.Item(4).SelectedIndex = 7         'FILTER_BETWEEN
            End Select
            Me.txtPtAge.Text = .Item("age").FieldValue
            msPtAgeFrom = .Item("age").FieldValueFrom
            msPtAgeTo = .Item("age").FieldValueTo
            lblPtAgeFrom.Text = msPtAgeFrom
            lblPtAgeTo.Text = msPtAgeTo

            Me.cboPtFilter.Item(5).SelectedIndex = .Item("address_line_1").FieldFilter_Renamed
            Me.txtPtAddress1.Text = .Item("address_line_1").FieldValue
            Me.cboPtFilter.Item(6).SelectedIndex = .Item("city").FieldFilter_Renamed
            Me.txtPtCity.Text = .Item("city").FieldValue
            Me.cboPtFilter.Item(7).SelectedIndex = .Item("state").FieldFilter_Renamed
            Me.txtPtState.Text = .Item("state").FieldValue
            Me.cboPtFilter.Item(8).SelectedIndex = .Item("home_phone").FieldFilter_Renamed
            Me.txtPtHomePhone.Text = .Item("home_phone").FieldValue
            'Use a restore only SQL statement to restore the selected items from the Favorites Report screen
            'Standard applications/uds/race/race_cd is restricted to a maximum of 120 characters so no conflict with
            'using it for the rarely used Favorites Report restore SQL.
            'Get the Race SQL that will always show all race codes in field specific table, race
            ms_uds_raceSql = .Item("race").SQL
            'Get the Race XML that will have the nbr's tagged in the user def spec field specific table, race
            ms_uds_raceXML = .Item("race").XML
            'GetReportData found a restore only SQL statement, use it in combination with the other two SQL's
            ms_uds_raceRestoreSQL = .Item("race").RestoreSQL
            ' Only the SQL text is passed to the combo; the XML and restore SQL stay in the form
            ' fields assigned above.
            LoadSearchCombo(True, cboPCRace, ms_uds_raceSql, DATA, True)

            'Get the Gender SQL that will always show all sex codes in field specific table, sex
            ms_sexSql = .Item("sex").SQL
            'Get the Gender XML that will have the nbr's tagged in the user def spec field specific table, sex
            ms_sexXML = .Item("sex").XML
            'GetReportData found a restore only SQL statement, use it in combination with the other two SQL's
            ms_sexRestoreSQL = .Item("sex").RestoreSQL
            LoadSearchCombo(True, cboPtSex, ms_sexSql, DATA, True)

            'Get the Zip SQL that will always show all zip codes in field specific table, zip_code
            ms_zipSql = .Item("zip").SQL
            'Get the Zip XML that will have the nbr's tagged in the user def spec field specific table, zip
            ms_zipXML = .Item("zip").XML
            'GetReportData found a restore only SQL statement, use it in combination with the other two SQL's
            ms_zipRestoreSQL = .Item("zip").RestoreSQL
            LoadSearchCombo(True, cboPtZip, ms_zipSql, DATA, True)

            'Get the Risk level SQL that will always show all risk level codes in field specific table, risk_level
            ms_risklevelSql = .Item("risk_level").SQL
            'Get the Risk level XML that will have the nbr's tagged in the user def spec field specific table, risk_level_id
            ms_risklevelXML = .Item("risk_level").XML
            'GetReportData found a restore only SQL statement, use it in combination with the other two SQL's
            ms_risklevelRestoreSQL = .Item("risk_level").RestoreSQL
            LoadSearchCombo(True, cboPRiskLevel, ms_risklevelSql, DATA, True)

            'Get the Ethnicity level SQL that will always show all ethnicity codes in field specific table, ethnicity
            ms_uds_ethnicitySql = .Item("ethnicity").SQL
            'Get the Ethnicity level XML that will have the nbr's tagged in the user def spec field specific table, ethnicity
            ms_uds_ethnicityXML = .Item("ethnicity").XML
            'GetReportData found a restore only SQL statement, use it in combination with the other two SQL's
            ms_uds_ethnicityRestoreSQL = .Item("ethnicity").RestoreSQL
            LoadSearchCombo(True, cboPCEtnicity, ms_uds_ethnicitySql, DATA, True)

            Me.cboPtFilter.Item(9).SelectedIndex = .Item("expired_ind").FieldFilter_Renamed
            Me.txtPtDeceased.Text = .Item("expired_ind").FieldValue
            Me.cboPtFilter.Item(10).SelectedIndex = .Item("person_nbr").FieldFilter_Renamed
            Me.txtPtPersonNumber.Text = .Item("person_nbr").FieldValue

            'Get the Patient Status SQL that will always show all Patient Status in field specific table, person_pat_status
            ms_patient_statusSql = .Item("patient_status_id").SQL
            'Get the Patient Status Id XML that will have the nbr's tagged in the user def spec field specific table, person
            'pat statusid only
            ms_patient_statusXML = .Item("patient_status_id").XML
            'GetReportData found a restore only SQL statement, use it in combination with the other two SQL's
            'This is the person pat status id desc the user was selected, not valid anymore but being used in reports
            ms_patient_statusRestoreSQL = .Item("patient_status_id").RestoreSQL
            LoadSearchCombo(True, cboPPatientStatus, ms_patient_statusSql, DATA, True)

            'Get the Patient Contact SQL that will always show all Patient Contact in field specific table, person_pat_contact_pref
            msPersonContactPrefSql = .Item("contact_pref_id").SQL
            'Get the Patient Contact pref id XML that will have the nbr's tagged in the user def spec field specific table, person
            msPersonContactPrefXML = .Item("contact_pref_id").XML
            'GetReportData found a restore only SQL statement, use it in combination with the other two SQL's
            msPersonContactPrefRestoreSQL = .Item("contact_pref_id").RestoreSQL
            LoadSearchCombo(True, cboPPatientContact, msPersonContactPrefSql, DATA, True)

            ' Enrollment status reuses the stored filter value as the combo index.
            Me.cboPNextMdStatus.SelectedIndex = .Item("enrollment_status").FieldFilter_Renamed
        End With

        ' Needed so that normal completion does not fall into the handler and log an error that
        ' never happened.
        Exit Sub
baccess_error:
        ' Setting Source names this method in the log entry.
        Err.Source = "frmReportFilter.GetDataFromGlobalReportPerson"
        WriteErrorLog(Err, "")
        ' Continues with the statement after the one that failed, not at the top of the method.
        Resume Next
    End Sub
    ''' <summary>
    ''' Restores the Allergy tab. Same error rule as the patient tab: each failure is logged and the
    ''' next statement runs.
    ''' </summary>
    Private Sub GetDataFromGlobalReportAllergy()
        On Error GoTo bAccessError
        ' The allergy combo is loaded before any of its selections are set below.
        LoadAllergyCombo(True)

        ' Item 2 of the shared number combos belongs to Allergy; Item 0 belongs to Diagnosis.
        Me.cboNumber.Item(2).SelectedIndex = gcReport.Tabs.Item("Allergy").NumberOfTimes
        Me.cboNumberFilter.Item(2).SelectedIndex = gcReport.Tabs.Item("Allergy").NumberOfTimesFilterIndex
        With gcReport.Tabs.Item("Allergy").Columns
            Me.txtADateOnset.CtlText = mobjUtility.ConvertStringToDate(.Item("date_onset").FieldValue)
            msADateOnsetFrom = mobjUtility.ConvertStringToDate(.Item("date_onset").FieldValueFrom)
            msADateOnsetTo = mobjUtility.ConvertStringToDate(.Item("date_onset").FieldValueTo)
            miADateOnsetDayAgo = .Item("date_onset").DayAgo
            miADateOnsetMonthAgo = .Item("date_onset").MonthAgo
            miADateOnsetYearAgo = .Item("date_onset").YearAgo
            ' As for date of birth: a non-zero month, or a positive day or year, replaces the
            ' saved range with one ending today.
            If miADateOnsetDayAgo > 0 Or miADateOnsetMonthAgo Or miADateOnsetYearAgo > 0 Then
                msADateOnsetTo = Date.Today.ToString("MM/dd/yyyy")
                msADateOnsetFrom = mobjUtility.ConvertDate(miADateOnsetYearAgo, miADateOnsetMonthAgo, miADateOnsetDayAgo)
            End If
            Me.lblADateOnset1.Text = msADateOnsetFrom
            Me.lblADateOnset2.Text = msADateOnsetTo
            Me.cboAFilter.Item(0).SelectedIndex = .Item("date_onset").FieldFilterDate_Renamed
            Me.txtADateResolved.CtlText = mobjUtility.ConvertStringToDate(.Item("date_resolved").FieldValue)
            msADateResolvedFrom = mobjUtility.ConvertStringToDate(.Item("date_resolved").FieldValueFrom)
            msADateResolvedTo = mobjUtility.ConvertStringToDate(.Item("date_resolved").FieldValueTo)
            miADateResolvedDayAgo = .Item("date_resolved").DayAgo
            miADateResolvedMonthAgo = .Item("date_resolved").MonthAgo
            miADateResolvedYearAgo = .Item("date_resolved").YearAgo
            If miADateResolvedDayAgo > 0 Or miADateResolvedMonthAgo Or miADateResolvedYearAgo > 0 Then
                msADateResolvedTo = Date.Today.ToString("MM/dd/yyyy")
                msADateResolvedFrom = mobjUtility.ConvertDate(miADateResolvedYearAgo, miADateResolvedMonthAgo, miADateResolvedDayAgo)
            End If
            Me.lblADateResolvedFrom.Text = msADateResolvedFrom
            Me.lblADateResolvedTo.Text = msADateResolvedTo
            Me.cboAFilter.Item(1).SelectedIndex = .Item("date_resolved").FieldFilterDate_Renamed
            ' The create timestamp is shown as stored, without ConvertStringToDate, unlike the
            ' other dates on this tab. The same applies to its From and To.
            Me.txtACreateTimestamp.CtlText = .Item("create_timestamp").FieldValue
            msACreateTimestampFrom = .Item("create_timestamp").FieldValueFrom
            msACreateTimestampTo = .Item("create_timestamp").FieldValueTo
            miACreateTimestampDayAgo = .Item("create_timestamp").DayAgo
            miACreateTimestampMonthAgo = .Item("create_timestamp").MonthAgo
            miACreateTimestampYearAgo = .Item("create_timestamp").YearAgo
            If miACreateTimestampDayAgo > 0 Or miACreateTimestampMonthAgo Or miACreateTimestampYearAgo > 0 Then
                msACreateTimestampTo = Date.Today.ToString("MM/dd/yyyy")
                msACreateTimestampFrom = mobjUtility.ConvertDate(miACreateTimestampYearAgo, miACreateTimestampMonthAgo, miACreateTimestampDayAgo)
            End If
            Me.lblACreateTimestampFrom.Text = msACreateTimestampFrom
            Me.lblACreateTimestampTo.Text = msACreateTimestampTo
            Me.cboACreateTimestamp.SelectedIndex = .Item("create_timestamp").FieldFilterDate_Renamed
            Me.cboAFilter.Item(2).SelectedIndex = .Item("allergy_comment").FieldFilter_Renamed
            Me.txtAllergyComment.Text = .Item("allergy_comment").FieldValue
            Me.cboAFilter.Item(3).SelectedIndex = .Item("rxn_desc").FieldFilter_Renamed
            Me.txtRxn_desc.Text = .Item("rxn_desc").FieldValue
            ' IIf evaluates both branches and returns Object. An empty value selects item 0.
            ' Otherwise the text is converted to an index, so non-numeric text throws, and the
            ' handler logs and skips this line.
            Me.cboAUnresolvedAllergies.SelectedIndex = IIf(.Item("no_unresolved_allergies_ind").FieldValue = "", 0, .Item("no_unresolved_allergies_ind").FieldValue)
        End With

        Exit Sub
bAccessError:
        Err.Source = "frmReportFilter.GetDataFromGlobalReportAllergy"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub
    ''' <summary>
    ''' Restores the Diagnosis tab. Each saved selected SQL fills the row with the same position,
    ''' and the column filters follow.
    ''' </summary>
    Private Sub GetDataFromGlobalReportDiagnosis()
        On Error GoTo bAccessError

        'Number Columns
        Me.cboNumber.Item(0).SelectedIndex = gcReport.Tabs.Item("Diagnosis").NumberOfTimes
        Me.cboNumberFilter.Item(0).SelectedIndex = gcReport.Tabs.Item("Diagnosis").NumberOfTimesFilterIndex

        'Selected SQL's
        Dim i As Short = 0
        Dim SelectedSQL As ZALRONIXSelectedSQL
        For Each SelectedSQL In gcReport.Tabs.Item("Diagnosis").SelectedSQLs
            LoadSearchList(True, Me.cboDiagnosis.Item(i), SelectedSQL.SQL, DATA, "")
            Me.chkDHad.Item(i).CheckState = IIf(SelectedSQL.PatientHaveHad, CheckState.Checked, CheckState.Unchecked)
            If i = 0 Then
                ' The Not Had and Have Not Had boxes are set only for the first row.
                Me.chkDNotHad.Item(i).CheckState = IIf(SelectedSQL.PatientHaveNeverHad, CheckState.Checked, CheckState.Unchecked)
                Me.chkDHaveNotHad.Item(i).CheckState = IIf(SelectedSQL.PatientHaveNotHad, CheckState.Checked, CheckState.Unchecked)
            End If
            If SelectedSQL.PatientHaveHad Then
                ' The before/after choice and the offsets are restored only when the patient-had
                ' flag is set. Otherwise the row keeps its current values.
                Me.cboDBeforeAfter.Item(i).SelectedIndex = SelectedSQL.BeforeAfterIndex
                'Convert Before/After date to Year/Month/Day
                'If YearAgo, MonthAgo and DayAgo equal 0 then they are equal to 0 so call the routine
                If Len(SelectedSQL.BeforeAfterDate) > 0 And SelectedSQL.YearAgo = 0 And SelectedSQL.MonthAgo = 0 And SelectedSQL.DayAgo = 0 Then
                    ConvertBeforeAfterDateToYearMonthDay(SelectedSQL.BeforeAfterDate, SelectedSQL.YearAgo, SelectedSQL.MonthAgo, SelectedSQL.DayAgo)
                End If
                ' The offsets are used directly as indexes, so YearAgo 2 selects the third item.
                ' The offset combos must therefore list 0 upward in steps of one.
                Me.cboDYear.Item(i).SelectedIndex = SelectedSQL.YearAgo
                Me.cboDMonth.Item(i).SelectedIndex = SelectedSQL.MonthAgo
                Me.cboDDay.Item(i).SelectedIndex = SelectedSQL.DayAgo
            End If
            ' The From/To labels are filled for every row, whether or not the had flag is set.
            Me.lblDDateFrom.Item(i).Text = SelectedSQL.DateFrom.ToString
            Me.lblDDateTo.Item(i).Text = SelectedSQL.DateTo.ToString
            ' Exactly one of Include or Exclude is checked for each row.
            If SelectedSQL.Include Then
                Me.optDiagnosisInclude.Item(i).Checked = True
            Else
                Me.optDiagnosisExclude.Item(i).Checked = True
            End If
            If SelectedSQL.ANDSQL Then
                ' Row 0 never gets an And/Or choice; the flag is read only from the second row on.
                If i > 0 Then Me.optDAnd.Item(i).Checked = True
            Else
                If i > 0 Then Me.optDOr.Item(i).Checked = True
            End If
            i = CShort(i + 1)
        Next
        SelectedSQL = Nothing
        'Filters
        With gcReport.Tabs.Item("Diagnosis").Columns
            ' DESCRIPTION is a key constant here, not a literal column name.
            Me.cboDFilter.Item(0).SelectedIndex = .Item(DESCRIPTION).FieldFilter_Renamed
            Me.txtDDescription.Text = .Item(DESCRIPTION).FieldValue
            Me.txtDDateOnset.CtlText = mobjUtility.ConvertStringToDate(.Item("date_onset_sympt").FieldValue)
            msDDateOnsetFrom = mobjUtility.ConvertStringToDate(.Item("date_onset_sympt").FieldValueFrom)
            msDDateOnsetTo = mobjUtility.ConvertStringToDate(.Item("date_onset_sympt").FieldValueTo)
            miDDateOnsetDay = .Item("date_onset_sympt").DayAgo
            miDDateOnsetMonth = .Item("date_onset_sympt").MonthAgo
            miDDateOnsetYear = .Item("date_onset_sympt").YearAgo
            ' Same relative-range rule as the other dates: a non-zero month, or a positive day or
            ' year, overrides the saved From/To.
            If miDDateOnsetDay > 0 Or miDDateOnsetMonth Or miDDateOnsetYear > 0 Then
                msDDateOnsetTo = Date.Today.ToString("MM/dd/yyyy")
                msDDateOnsetFrom = mobjUtility.ConvertDate(miDDateOnsetYear, miDDateOnsetMonth, miDDateOnsetDay)
            End If
            Me.lblDDateOnsetFrom.Text = msDDateOnsetFrom
            Me.lblDDateOnsetTo.Text = msDDateOnsetTo
            Me.cboDFilter.Item(1).SelectedIndex = .Item("date_onset_sympt").FieldFilterDate_Renamed
            Me.txtDDateDiagnosed.CtlText = mobjUtility.ConvertStringToDate(.Item("date_diagnosed").FieldValue)
            msDDateDiagnosedFrom = mobjUtility.ConvertStringToDate(.Item("date_diagnosed").FieldValueFrom)
            msDDateDiagnosedTo = mobjUtility.ConvertStringToDate(.Item("date_diagnosed").FieldValueTo)
            miDDateDiagnosedDay = .Item("date_diagnosed").DayAgo
            miDDateDiagnosedMonth = .Item("date_diagnosed").MonthAgo
            miDDateDiagnosedYear = .Item("date_diagnosed").YearAgo
            If miDDateDiagnosedDay > 0 Or miDDateDiagnosedMonth Or miDDateDiagnosedYear > 0 Then
                msDDateDiagnosedTo = Date.Today.ToString("MM/dd/yyyy")
                msDDateDiagnosedFrom = mobjUtility.ConvertDate(miDDateDiagnosedYear, miDDateDiagnosedMonth, miDDateDiagnosedDay)
            End If
            Me.lblDDateDiagnosedFrom.Text = msDDateDiagnosedFrom
            Me.lblDDateDiagnosedTo.Text = msDDateDiagnosedTo
            Me.cboDFilter.Item(2).SelectedIndex = .Item("date_diagnosed").FieldFilterDate_Renamed
            Me.txtDDateResolved.CtlText = mobjUtility.ConvertStringToDate(.Item("date_resolved").FieldValue)
            msDDateResolvedFrom = mobjUtility.ConvertStringToDate(.Item("date_resolved").FieldValueFrom)
            msDDateResolvedTo = mobjUtility.ConvertStringToDate(.Item("date_resolved").FieldValueTo)
            miDDateResolvedDay = .Item("date_resolved").DayAgo
            miDDateResolvedMonth = .Item("date_resolved").MonthAgo
            miDDateResolvedYear = .Item("date_resolved").YearAgo
            If miDDateResolvedDay > 0 Or miDDateResolvedMonth Or miDDateResolvedYear > 0 Then
                msDDateResolvedTo = Date.Today.ToString("MM/dd/yyyy")
                msDDateResolvedFrom = mobjUtility.ConvertDate(miDDateResolvedYear, miDDateResolvedMonth, miDDateResolvedDay)
            End If
            Me.lblDDateResolvedFrom.Text = msDDateResolvedFrom
            Me.lblDDateResolvedTo.Text = msDDateResolvedTo
            Me.cboDFilter.Item(3).SelectedIndex = .Item("date_resolved").FieldFilterDate_Renamed
            ' As on the Allergy tab, the create timestamp is shown as stored, without date
            ' conversion.
            Me.txtDCreateTimestamp.CtlText = .Item("create_timestamp").FieldValue
            msDCreateTimestampFrom = .Item("create_timestamp").FieldValueFrom
            msDCreateTimestampTo = .Item("create_timestamp").FieldValueTo
            miDCreateTimestampDayAgo = .Item("create_timestamp").DayAgo
            miDCreateTimestampMonthAgo = .Item("create_timestamp").MonthAgo
            miDCreateTimestampYearAgo = .Item("create_timestamp").YearAgo
            If miDCreateTimestampDayAgo > 0 Or miDCreateTimestampMonthAgo Or miDCreateTimestampYearAgo > 0 Then
                msDCreateTimestampTo = Date.Today.ToString("MM/dd/yyyy")
                msDCreateTimestampFrom = mobjUtility.ConvertDate(miDCreateTimestampYearAgo, miDCreateTimestampMonthAgo, miDCreateTimestampDayAgo)
            End If
            Me.lblDCreateTimestampFrom.Text = msDCreateTimestampFrom
            Me.lblDCreateTimestampTo.Text = msDCreateTimestampTo
            Me.cboDCreateTimestamp.SelectedIndex = .Item("create_timestamp").FieldFilterDate_Renamed
            Me.cboDFilter.Item(4).SelectedIndex = .Item("note").FieldFilter_Renamed
            Me.txtDNote.Text = .Item("note").FieldValue
            ' Chronic uses the stored filter value as the combo index.
            Me.cboDChronic.SelectedIndex = .Item("chronic_ind").FieldFilter_Renamed
            'get Severity from the uds_lib table
            msDSeveritySql = .Item("severity_description").SQL
            'Get the Severity XML that will have the desc's tagged in the user def spec field specific table
            msDSeverityXML = .Item("severity_description").XML
            'GetReportData found a restore only SQL statement, use it in combination with the other two SQL's
            msDSeverityRestoreSQL = .Item("severity_description").RestoreSQL
            LoadSearchCombo(True, Me.cboDSeverity, msDSeveritySql, DATA, True)


            'get status of the diagnosis from the uds_lib table
            msDStatusSql = .Item("status_description").SQL
            msDStatusXML = .Item("status_description").XML
            msDStatusRestoreSQL = .Item("status_description").RestoreSQL
            ' Status is loaded the same way as severity: the SQL, XML and restore SQL are stored,
            ' and only the SQL is passed to the combo.
            LoadSearchCombo(True, Me.cboDStatus, msDStatusSql, DATA, True)

            ' As with unresolved allergies, an empty value selects item 0. Non-numeric text
            ' throws, and the handler logs and skips this line.
            Me.cboDNoKnownDiagnosis.SelectedIndex = IIf(.Item("no_active_problems").FieldValue = "", 0, .Item("no_active_problems").FieldValue)
        End With

        Exit Sub
bAccessError:
        Err.Source = "frmReportFilter.GetDataFromGlobalReportDiagnosis"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub
#End Region

End Class
