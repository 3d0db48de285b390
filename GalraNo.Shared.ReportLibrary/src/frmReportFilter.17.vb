' Copies the report filter form's control state into the shared gcReport object, one method per
' tab: Allergy, Diagnosis, Procedure, Patients and Providers. Each method reads combo box indexes,
' text boxes, range labels and module-level fields, then writes them onto the matching tab's
' columns and, for Diagnosis and Procedure, onto each SelectedSQLs entry. The module-level fields
' hold relative-date offsets and prebuilt SQL, XML and RestoreSQL strings. Many combo box indexes
' are cast straight to the ZALRONIXColumn and ZALRONIXTab filter enums, so each list's item order
' must match its enum's order. Every method uses On Error with Resume Next, so a failing
' assignment is skipped and the rest still run.
#Region " Option Statements "

Option Explicit On

#End Region

#Region " Imports "

Imports GalraNo.Shared.UserSecurity.modUserSecurity
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Base
Imports GalraNo.Shared.UserSecurity
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.AppHelper.NGVB6Modules
Imports GalraNo.Epm.Components.Security.NGSecurityProviderFactory
Imports GalraNo.Epm.Components.Security.NGSecurityNameSpaces.Path
Imports GalraNo.Shared.SysInfo
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Audit.Client
Imports GalraNo.Contract.Audit.Common.BusinessObjectBase
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Core
Imports SelectedDpt = GalraNo.Epm.Components.Reports.TempTables.ZALRONIXDepartmentTable.SelectedDpt

#End Region

Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Writes the Allergy tab from index 2 of the shared cboNumber and cboNumberFilter arrays, the
    ''' cboAFilter combos and the allergy text, date and label controls. Each date column gets a
    ''' filter type, a single value, a from/to range and year/month/day offsets taken from module
    ''' fields.
    ''' </summary>
    Private Sub SetDataToGlobalReportAllergy()
        On Error GoTo ErrHand

        ' NumberOfTimes receives the selected index itself, not the item text. Across these
        ' methods, index 0 of the cboNumber arrays serves Diagnosis, 1 serves Procedure and 2
        ' serves Allergy.
        gcReport.Tabs("Allergy").NumberOfTimes = cboNumber(2).SelectedIndex
        ' This cast only gives the intended filter if the combo's item order matches the
        ' FilterNumberIndex enum order.
        gcReport.Tabs("Allergy").NumberOfTimesFilterIndex = CType(cboNumberFilter(2).SelectedIndex, ZALRONIXTab.FilterNumberIndex)

        With gcReport.Tabs("Allergy").Columns
            'Here we can set relative information for tables

            .Item("date_onset").FieldFilterDate_Renamed = CType(cboAFilter(0).SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            ' The onset value and range go through mobjUtility.ConvertDateToString before being
            ' stored on the column.
            .Item("date_onset").FieldValue = mobjUtility.ConvertDateToString(txtADateOnset.CtlText)
            ' The range label text is first kept in module fields, so after this call
            ' msADateOnsetFrom and msADateOnsetTo match the labels.
            msADateOnsetFrom = lblADateOnset1.Text
            msADateOnsetTo = lblADateOnset2.Text
            .Item("date_onset").FieldValueFrom = mobjUtility.ConvertDateToString(msADateOnsetFrom)
            .Item("date_onset").FieldValueTo = mobjUtility.ConvertDateToString(msADateOnsetTo)
            ' The year, month and day offsets come from module fields set elsewhere, not from
            ' controls read in this method.
            .Item("date_onset").YearAgo = miADateOnsetYearAgo
            .Item("date_onset").MonthAgo = miADateOnsetMonthAgo
            .Item("date_onset").DayAgo = miADateOnsetDayAgo

            .Item("date_resolved").FieldFilterDate_Renamed = CType(cboAFilter(1).SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            .Item("date_resolved").FieldValue = mobjUtility.ConvertDateToString(txtADateResolved.CtlText)
            msADateResolvedFrom = lblADateResolvedFrom.Text
            msADateResolvedTo = lblADateResolvedTo.Text
            .Item("date_resolved").FieldValueFrom = mobjUtility.ConvertDateToString(msADateResolvedFrom)
            .Item("date_resolved").FieldValueTo = mobjUtility.ConvertDateToString(msADateResolvedTo)
            .Item("date_resolved").YearAgo = miADateResolvedYearAgo
            .Item("date_resolved").MonthAgo = miADateResolvedMonthAgo
            .Item("date_resolved").DayAgo = miADateResolvedDayAgo

            .Item("allergy_comment").FieldFilter_Renamed = CType(cboAFilter(2).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("allergy_comment").FieldValue = txtAllergyComment.Text

            ' Unlike the onset and resolved dates, the timestamp value and range are stored as the
            ' controls show them, without ConvertDateToString.
            .Item("create_timestamp").FieldFilterDate_Renamed = CType(cboACreateTimestamp.SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            .Item("create_timestamp").FieldValue = txtACreateTimestamp.CtlText
            msACreateTimestampFrom = lblACreateTimestampFrom.Text
            msACreateTimestampTo = lblACreateTimestampTo.Text
            .Item("create_timestamp").FieldValueFrom = msACreateTimestampFrom
            .Item("create_timestamp").FieldValueTo = msACreateTimestampTo
            .Item("create_timestamp").YearAgo = miACreateTimestampYearAgo
            .Item("create_timestamp").MonthAgo = miACreateTimestampMonthAgo
            .Item("create_timestamp").DayAgo = miACreateTimestampDayAgo

            .Item("rxn_desc").FieldFilter_Renamed = CType(cboAFilter(3).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("rxn_desc").FieldValue = txtRxn_desc.Text

            ' One selected index feeds both the value, as its string (selecting the second entry
            ' stores "1"), and the filter enum, which gets the enum member with that same number.
            .Item("no_unresolved_allergies_ind").FieldValue = CType(cboAUnresolvedAllergies.SelectedIndex, String)
            .Item("no_unresolved_allergies_ind").FieldFilter_Renamed = CType(cboAUnresolvedAllergies.SelectedIndex, ZALRONIXColumn.FieldFilter)
        End With

        Exit Sub
ErrHand:
        ' Err.Source names this method so the error log shows where the failure happened. Resume
        ' Next then continues after the failing statement, so one missing column or control does
        ' not stop the remaining assignments.
        Err.Source = "frmReportFilter.SetDataToGlobalReportAllergy"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the Diagnosis tab: the TabDirty flag, the tab-level had/not-had flags, one
    ''' SelectedSQLs entry per diagnosis row, and the column filters. Date ranges here come from
    ''' module fields rather than from labels.
    ''' </summary>
    Private Sub SetDataToGlobalReportDiagnosis()
        On Error GoTo ErrHand

        Dim iIndex As Int16
        Dim oTempSQL As ZALRONIXSelectedSQL

        With gcReport.Tabs("Diagnosis")
            ' TabDirty depends only on the severity and status SQL strings and the first
            ' most-recent-record checkbox. For example, an empty msDSeveritySql with a non-empty
            ' msDStatusSql gives True.
            .TabDirty = (Len(msDSeveritySql) > 0) Or _
                        (Len(msDStatusSql) > 0) Or _
                        (chkMostRecentRecord(0).CheckState = System.Windows.Forms.CheckState.Checked)
            ' CBool of a CheckState gives False for Unchecked (0) and True for Checked (1) or
            ' Indeterminate (2).
            .PatientHaveHad = CBool(chkDHad(0).CheckState)
            .PatientHaveNotHad = CBool(chkDHaveNotHad(0).CheckState)
            .PatientHaveNeverHad = CBool(chkDNotHad(0).CheckState)
        End With

        gcReport.Tabs("Diagnosis").NumberOfTimes = cboNumber(0).SelectedIndex
        gcReport.Tabs("Diagnosis").NumberOfTimesFilterIndex = CType(cboNumberFilter(0).SelectedIndex, ZALRONIXTab.FilterNumberIndex)

        ' iIndex starts at 0 and grows by one per entry, so the nth SelectedSQLs entry reads
        ' element n of each control array. If an array has fewer elements, the failing assignment
        ' is logged and skipped.
        For Each oTempSQL In gcReport.Tabs("Diagnosis").SelectedSQLs

            oTempSQL.Include = optDiagnosisInclude.Item(iIndex).Checked
            ' The first entry has no earlier entry to join with, so its ANDSQL is left as it was.
            If iIndex > 0 Then
                oTempSQL.ANDSQL = optDAnd.Item(iIndex).Checked
            End If

            oTempSQL.PatientHaveHad = CBool(chkDHad.Item(iIndex).CheckState)
            ' The have-not-had and never-had flags are read only for the first row; later entries
            ' keep whatever values they already hold.
            If iIndex = 0 Then
                oTempSQL.PatientHaveNotHad = CBool(chkDHaveNotHad.Item(iIndex).CheckState)
                oTempSQL.PatientHaveNeverHad = CBool(chkDNotHad.Item(iIndex).CheckState)
            End If
            ' Before/after and the year, month and day offsets store the combo indexes themselves.
            ' For example, choosing the fourth year entry stores 3.
            oTempSQL.BeforeAfterIndex = cboDBeforeAfter.Item(iIndex).SelectedIndex
            oTempSQL.YearAgo = CType(cboDYear.Item(iIndex).SelectedIndex, Int16)
            oTempSQL.MonthAgo = CType(cboDMonth.Item(iIndex).SelectedIndex, Int16)
            oTempSQL.DayAgo = CType(cboDDay.Item(iIndex).SelectedIndex, Int16)
            ' The row's date range is copied as label text, with no date conversion.
            oTempSQL.DateFrom = lblDDateFrom.Item(iIndex).Text
            oTempSQL.DateTo = lblDDateTo.Item(iIndex).Text

            iIndex += 1

        Next oTempSQL

        With gcReport.Tabs("Diagnosis").Columns
            'Here we can set relative information for tables

            .Item(DESCRIPTION).FieldFilter_Renamed = CType(cboDFilter(0).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item(DESCRIPTION).FieldValue = txtDDescription.Text

            .Item("date_onset_sympt").FieldFilterDate_Renamed = CType(cboDFilter(1).SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            .Item("date_onset_sympt").FieldValue = mobjUtility.ConvertDateToString(txtDDateOnset.CtlText)
            ' These ranges come from msDDateOnsetFrom and msDDateOnsetTo, which this method never
            ' refreshes from labels, so they must be set before it runs.
            .Item("date_onset_sympt").FieldValueFrom = mobjUtility.ConvertDateToString(msDDateOnsetFrom)
            .Item("date_onset_sympt").FieldValueTo = mobjUtility.ConvertDateToString(msDDateOnsetTo)
            .Item("date_onset_sympt").YearAgo = miDDateOnsetYear
            .Item("date_onset_sympt").MonthAgo = miDDateOnsetMonth
            .Item("date_onset_sympt").DayAgo = miDDateOnsetDay

            .Item("date_diagnosed").FieldFilterDate_Renamed = CType(cboDFilter(2).SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            .Item("date_diagnosed").FieldValue = mobjUtility.ConvertDateToString(txtDDateDiagnosed.CtlText)
            .Item("date_diagnosed").FieldValueFrom = mobjUtility.ConvertDateToString(msDDateDiagnosedFrom)
            .Item("date_diagnosed").FieldValueTo = mobjUtility.ConvertDateToString(msDDateDiagnosedTo)
            .Item("date_diagnosed").YearAgo = miDDateDiagnosedYear
            .Item("date_diagnosed").MonthAgo = miDDateDiagnosedMonth
            .Item("date_diagnosed").DayAgo = miDDateDiagnosedDay

            .Item("date_resolved").FieldFilterDate_Renamed = CType(cboDFilter(3).SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            .Item("date_resolved").FieldValue = mobjUtility.ConvertDateToString(txtDDateResolved.CtlText)
            .Item("date_resolved").FieldValueFrom = mobjUtility.ConvertDateToString(msDDateResolvedFrom)
            .Item("date_resolved").FieldValueTo = mobjUtility.ConvertDateToString(msDDateResolvedTo)
            .Item("date_resolved").YearAgo = miDDateResolvedYear
            .Item("date_resolved").MonthAgo = miDDateResolvedMonth
            .Item("date_resolved").DayAgo = miDDateResolvedDay

            .Item("create_timestamp").FieldFilterDate_Renamed = CType(cboDCreateTimestamp.SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            ' As on the Allergy tab, the create timestamp value and range are stored without
            ' ConvertDateToString.
            .Item("create_timestamp").FieldValue = txtDCreateTimestamp.CtlText
            .Item("create_timestamp").FieldValueFrom = msDCreateTimestampFrom
            .Item("create_timestamp").FieldValueTo = msDCreateTimestampTo
            .Item("create_timestamp").YearAgo = miDCreateTimestampYearAgo
            .Item("create_timestamp").MonthAgo = miDCreateTimestampMonthAgo
            .Item("create_timestamp").DayAgo = miDCreateTimestampDayAgo

            .Item("note").FieldFilter_Renamed = CType(cboDFilter(4).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("note").FieldValue = txtDNote.Text

            .Item("chronic_ind").FieldFilter_Renamed = CType(cboDChronic.SelectedIndex, ZALRONIXColumn.FieldFilter)
            ' The chronic filter uses the selected index, but its value is the selected item's
            ' text. The no_active_problems column below stores the index as a string instead.
            .Item("chronic_ind").FieldValue = CType(cboDChronic.SelectedItem, String)

            ' Picker-style columns carry a SQL fragment, its XML and a RestoreSQL string together.
            ' An empty severity or status SQL also keeps TabDirty from being set above.
            .Item("severity_description").SQL = msDSeveritySql
            .Item("severity_description").XML = msDSeverityXML
            .Item("severity_description").RestoreSQL = msDSeverityRestoreSQL

            .Item("status_description").SQL = msDStatusSql
            .Item("status_description").XML = msDStatusXML
            .Item("status_description").RestoreSQL = msDStatusRestoreSQL

            .Item("no_active_problems").FieldValue = CType(cboDNoKnownDiagnosis.SelectedIndex, String)
            .Item("no_active_problems").FieldFilter_Renamed = CType(cboDNoKnownDiagnosis.SelectedIndex, ZALRONIXColumn.FieldFilter)

        End With

        Exit Sub
ErrHand:
        Err.Source = "frmReportFilter.SetDataToGlobalReportDiagnosis"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the Procedure tab in the same pattern as Diagnosis. It adds amount handling, two
    ''' three-way option groups turned into indicator filters, and five SQL-backed columns.
    ''' </summary>
    Private Sub SetDataToGlobalReportProcedure()
        On Error GoTo ErrHand

        Dim iIndex As Int16
        Dim oTempSQL As ZALRONIXSelectedSQL

        Dim iValue As Int16
        With gcReport.Tabs("Procedure")
            ' TabDirty is True when any of the five provider, referral, diagnosis, payer or
            ' modifier SQL strings is non-empty, or when the second most-recent-record checkbox is
            ' checked.
            .TabDirty = (Len(msPProviderSql) > 0) Or _
                        (Len(msPProviderReferralSql) > 0) Or _
                        (Len(msPDiagnosisSQL) > 0) Or _
                        (Len(msPPayerSql) > 0) Or _
                        (Len(msPModifierSql) > 0) Or _
                        chkMostRecentRecord(1).CheckState = System.Windows.Forms.CheckState.Checked
            .PatientHaveHad = CBool(chkPHad(0).CheckState)
            .PatientHaveNotHad = CBool(chkPHaveNotHad(0).CheckState)
            .PatientHaveNeverHad = CBool(chkPNotHad(0).CheckState)
        End With

        gcReport.Tabs("Procedure").NumberOfTimes = cboNumber(1).SelectedIndex
        gcReport.Tabs("Procedure").NumberOfTimesFilterIndex = CType(cboNumberFilter(1).SelectedIndex, ZALRONIXTab.FilterNumberIndex)

        ' This loop follows the same index-per-entry rule as the Diagnosis loop: element n of each
        ' row control array feeds the nth SelectedSQLs entry.
        For Each oTempSQL In gcReport.Tabs("Procedure").SelectedSQLs

            oTempSQL.Include = optPInclude.Item(iIndex).Checked
            If iIndex > 0 Then
                oTempSQL.ANDSQL = optPAnd.Item(iIndex).Checked
            End If

            oTempSQL.PatientHaveHad = CBool(chkPHad.Item(iIndex).CheckState)
            If iIndex = 0 Then
                oTempSQL.PatientHaveNotHad = CBool(chkPHaveNotHad.Item(iIndex).CheckState)
                oTempSQL.PatientHaveNeverHad = CBool(chkPNotHad.Item(iIndex).CheckState)
            End If
            oTempSQL.BeforeAfterIndex = CType(cboPBeforeAfter.Item(iIndex).SelectedIndex, Int16)
            oTempSQL.YearAgo = cboPYear.Item(iIndex).SelectedIndex
            oTempSQL.MonthAgo = cboPMonth.Item(iIndex).SelectedIndex
            oTempSQL.DayAgo = cboPDay.Item(iIndex).SelectedIndex
            ' The service date range is copied from the row's labels as text, with no conversion.
            oTempSQL.DateFrom = lblPSrvceDateFrom.Item(iIndex).Text
            oTempSQL.DateTo = lblPSrvceDateTo.Item(iIndex).Text

            iIndex += 1

        Next oTempSQL

        With gcReport.Tabs("Procedure").Columns
            .Item("service_item_desc").FieldFilter_Renamed = CType(cboPFilter(0).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("service_item_desc").FieldValue = txtPServiceDescription.Text

            .Item("service_date").FieldFilterDate_Renamed = CType(cboPFilter(1).SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            .Item("service_date").FieldValue = mobjUtility.ConvertDateToString(txtPServiceDate.CtlText)
            ' The label text is kept in module fields before conversion, so msPServiceDateFrom and
            ' msPServiceDateTo match the labels after this call.
            msPServiceDateFrom = lblPServiceDateFrom.Text.ToString()
            msPServiceDateTo = lblPServiceDateTo.Text.ToString()
            .Item("service_date").FieldValueFrom = mobjUtility.ConvertDateToString(msPServiceDateFrom)
            .Item("service_date").FieldValueTo = mobjUtility.ConvertDateToString(msPServiceDateTo)
            .Item("service_date").YearAgo = miPServiceDateYear
            .Item("service_date").MonthAgo = miPServiceDateMonth
            .Item("service_date").DayAgo = miPServiceDateDay

            .Item("date_resolved").FieldFilterDate_Renamed = CType(cboPFilter(2).SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            .Item("date_resolved").FieldValue = mobjUtility.ConvertDateToString(txtPDateResolved.CtlText)
            msPDateResolvedFrom = lblPDateResolvedFrom.Text.ToString()
            msPDateResolvedTo = lblPDateResolvedTo.Text.ToString()
            .Item("date_resolved").FieldValueFrom = mobjUtility.ConvertDateToString(msPDateResolvedFrom)
            .Item("date_resolved").FieldValueTo = mobjUtility.ConvertDateToString(msPDateResolvedTo)
            .Item("date_resolved").YearAgo = miPDateResolvedYear
            .Item("date_resolved").MonthAgo = miPDateResolvedMonth
            .Item("date_resolved").DayAgo = miPDateResolvedDay

            .Item("create_timestamp").FieldFilterDate_Renamed = CType(cboPCreateTimestamp.SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            ' The create timestamp value and range are passed through unconverted.
            .Item("create_timestamp").FieldValue = txtPCreateTimestamp.CtlText
            msPCreateTimestampFrom = lblPCreateTimestampFrom.Text.ToString()
            msPCreateTimestampTo = lblPCreateTimestampTo.Text.ToString()
            .Item("create_timestamp").FieldValueFrom = msPCreateTimestampFrom
            .Item("create_timestamp").FieldValueTo = msPCreateTimestampTo
            .Item("create_timestamp").YearAgo = miPCreateTimestampYearAgo
            .Item("create_timestamp").MonthAgo = miPCreateTimestampMonthAgo
            .Item("create_timestamp").DayAgo = miPCreateTimestampDayAgo

            .Item("place_of_service").FieldFilter_Renamed = CType(cboPFilter(3).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("place_of_service").FieldValue = txtPServicePlace.Text

            .Item("note").FieldFilter_Renamed = CType(cboPFilter(4).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("note").FieldValue = txtPServiceNote.Text

            .Item("amount").FieldFilter_Renamed = CType(cboPFilter(5).SelectedIndex, ZALRONIXColumn.FieldFilter)
            ' An empty amount box stores 0. Any other text is stored as typed, with no numeric
            ' check here.
            If txtPAmount.Text = "" Then
                .Item("amount").FieldValue = 0
            Else
                .Item("amount").FieldValue = txtPAmount.Text
            End If

            .Item("referring_provider_name").SQL = msPProviderReferralSql
            .Item("referring_provider_name").XML = msPProviderReferralXML
            .Item("referring_provider_name").RestoreSQL = msPProviderReferralRestoreSQL

            ' The loop keeps the index of the last checked option. If none is checked, iValue
            ' stays at its entry value of 0.
            For iIndex = 0 To optPSuppressBilling.UBound
                If optPSuppressBilling.Item(iIndex).Checked = True Then
                    iValue = iIndex
                End If
            Next iIndex
            .Item("suppress_billing_ind").FieldValue = mobjUtility.StringValue(iValue)
            ' Options 0 and 1 give an Equals filter on "0" or "1". Option 2, the third choice,
            ' gives None_Filter, so the column is not filtered; for example, picking the third
            ' option turns the filter off.
            .Item("suppress_billing_ind").FieldFilter_Renamed = CType(IIf(iValue < 2, ZALRONIXColumn.FieldFilter.Equals_Filter, ZALRONIXColumn.FieldFilter.None_Filter), ZALRONIXColumn.FieldFilter)

            ' When no accept-assign option is checked, iValue still holds the suppress-billing
            ' result from the loop above.
            For iIndex = 0 To optPAcceptAssign.UBound
                If optPAcceptAssign.Item(iIndex).Checked = True Then
                    iValue = iIndex
                End If
            Next iIndex
            .Item("accept_assign_ind").FieldValue = mobjUtility.StringValue(iValue)
            .Item("accept_assign_ind").FieldFilter_Renamed = CType(IIf(iValue < 2, ZALRONIXColumn.FieldFilter.Equals_Filter, ZALRONIXColumn.FieldFilter.None_Filter), ZALRONIXColumn.FieldFilter)

            .Item("provider_description").SQL = msPProviderSql
            .Item("provider_description").XML = msPProviderXML
            .Item("provider_description").RestoreSQL = msPProviderRestoreSQL

            .Item("modifier_description").SQL = msPModifierSql
            .Item("modifier_description").XML = msPModifierXML
            .Item("modifier_description").RestoreSQL = msPModifierRestoreSQL

            .Item("diagnosis_code").SQL = msPDiagnosisSQL
            .Item("diagnosis_code").XML = msPDiagnosisXML
            .Item("diagnosis_code").RestoreSQL = msPDiagnosisRestoreSQL

            .Item("payer_name").SQL = msPPayerSql
            .Item("payer_name").XML = msPPayerXML
            .Item("payer_name").RestoreSQL = msPPayerRestoreSQL
        End With

        Exit Sub
' This handler sets the source and resumes without calling WriteErrorLog, so failures here are not
' logged.
ErrHand:
        Err.Source = "frmReportFilter.SetDataToGlobalReportProcedure"
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the Patients tab: the application-tab mode from three option buttons, text and date
    ''' filters from the cboPtFilter array, an explicitly mapped age filter, and SQL-backed picker
    ''' columns.
    ''' </summary>
    Private Sub SetDataToGlobalReportPerson()
        On Error GoTo ErrHand

        'Set ApplicationTab
        '   values all    = 0
        '           next  = 1
        '          other  = 2
        '          neato  = 3
        '        exclude  = 4

        If optNextMDAndAll.Checked = True Then
            gcReport.Tabs("Patients").NGApplicationTab = 0
        ElseIf optNextMDOnly.Checked = True Then
            gcReport.Tabs("Patients").NGApplicationTab = 1
        ElseIf optNextMDExclude.Checked = True Then
            gcReport.Tabs("Patients").NGApplicationTab = ZALRONIXTab.ApplicationTab.exclude_type
        Else
            ' If none of the three options is checked, the tab falls back to
            ' ZALRONIXTab.ApplicationTab.all_type.
            gcReport.Tabs("Patients").NGApplicationTab = ZALRONIXTab.ApplicationTab.all_type
        End If

        With gcReport.Tabs("Patients").Columns

            ' cboPtFilter indexes map as follows: 0 to 2 for the names, 3 for date of birth, 4 for
            ' age, 5 to 8 for address, city, state and phone, 9 for expired and 10 for person
            ' number.
            .Item("last_name").FieldFilter_Renamed = CType(cboPtFilter(0).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("last_name").FieldValue = txtPtLastName.Text

            .Item("middle_name").FieldFilter_Renamed = CType(cboPtFilter(1).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("middle_name").FieldValue = txtPMidName.Text

            .Item("first_name").FieldFilter_Renamed = CType(cboPtFilter(2).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("first_name").FieldValue = txtPtFirstName.Text

            .Item("date_of_birth").FieldFilterDate_Renamed = CType(cboPtFilter(3).SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            .Item("date_of_birth").FieldValue = mobjUtility.ConvertDateToString(txtPtDOB.CtlText)
            ' The date-of-birth range is converted straight from the labels, without being kept in
            ' module fields first.
            .Item("date_of_birth").FieldValueFrom = mobjUtility.ConvertDateToString(lblPtDOBFrom.Text)
            .Item("date_of_birth").FieldValueTo = mobjUtility.ConvertDateToString(lblPtDOBTo.Text)
            .Item("date_of_birth").DayAgo = miPtDOBDayAgo
            .Item("date_of_birth").MonthAgo = miPtDOBMonthAgo
            .Item("date_of_birth").YearAgo = miPtDOBYearAgo

            ' Age maps each index to a filter member by name rather than by cast, so this list's
            ' order is fixed here. An index outside 0 to 7, such as -1 when nothing is selected,
            ' leaves the age filter unchanged.
            Select Case cboPtFilter(4).SelectedIndex
                Case 0 : .Item("age").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.None_Filter
                Case 1 : .Item("age").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.Equals_Filter
                Case 2 : .Item("age").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.NotEquals_Filter
                Case 3 : .Item("age").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.GreaterThan_Filter
                Case 4 : .Item("age").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.LessThan_Filter
                Case 5 : .Item("age").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.GreaterThanEqual_Filter
                Case 6 : .Item("age").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.LessThanEqual_Filter
                Case 7 : .Item("age").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.Between_Filter
            End Select
            .Item("age").FieldValue = txtPtAge.Text
            ' The age range label text is kept in module fields and stored as plain text, not as a
            ' date.
            msPtAgeFrom = lblPtAgeFrom.Text
            msPtAgeTo = lblPtAgeTo.Text
            .Item("age").FieldValueFrom = msPtAgeFrom
            .Item("age").FieldValueTo = msPtAgeTo

            .Item("address_line_1").FieldFilter_Renamed = CType(cboPtFilter(5).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("address_line_1").FieldValue = txtPtAddress1.Text

            .Item("city").FieldFilter_Renamed = CType(cboPtFilter(6).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("city").FieldValue = txtPtCity.Text

            .Item("state").FieldFilter_Renamed = CType(cboPtFilter(7).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("state").FieldValue = txtPtState.Text

            .Item("home_phone").FieldFilter_Renamed = CType(cboPtFilter(8).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("home_phone").FieldValue = txtPtHomePhone.Text

            .Item("race").SQL = ms_uds_raceSql
            .Item("race").XML = ms_uds_raceXML
            .Item("race").RestoreSQL = ms_uds_raceRestoreSQL

            .Item("sex").SQL = ms_sexSql
            .Item("sex").XML = ms_sexXML
            .Item("sex").RestoreSQL = ms_sexRestoreSQL

            .Item("zip").SQL = ms_zipSql
            .Item("zip").XML = ms_zipXML
            .Item("zip").RestoreSQL = ms_zipRestoreSQL

            .Item("risk_level").SQL = ms_risklevelSql
            .Item("risk_level").XML = ms_risklevelXML
            .Item("risk_level").RestoreSQL = ms_risklevelRestoreSQL

            .Item("ethnicity").SQL = ms_uds_ethnicitySql
            .Item("ethnicity").XML = ms_uds_ethnicityXML
            .Item("ethnicity").RestoreSQL = ms_uds_ethnicityRestoreSQL

            .Item("expired_ind").FieldFilter_Renamed = CType(cboPtFilter(9).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("expired_ind").FieldValue = txtPtDeceased.Text

            .Item("person_nbr").FieldFilter_Renamed = CType(cboPtFilter(10).SelectedIndex, ZALRONIXColumn.FieldFilter)
            .Item("person_nbr").FieldValue = txtPtPersonNumber.Text

            .Item("patient_status_id").SQL = ms_patient_statusSql
            .Item("patient_status_id").XML = ms_patient_statusXML
            .Item("patient_status_id").RestoreSQL = ms_patient_statusRestoreSQL

            .Item("contact_pref_id").SQL = msPersonContactPrefSql
            .Item("contact_pref_id").XML = msPersonContactPrefXML
            .Item("contact_pref_id").RestoreSQL = msPersonContactPrefRestoreSQL

            ' Only the enrollment_status filter is set; its FieldValue is not written by this
            ' method.
            .Item("enrollment_status").FieldFilter_Renamed = CType(cboPNextMdStatus.SelectedIndex,
                                                                 ZALRONIXColumn.FieldFilter)
        End With

        Exit Sub
ErrHand:
        Err.Source = "frmReportFilter.SetDataToGlobalReportPerson"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the Providers tab: the rendering, referral, primary care and location picker columns,
    ''' the encounter timestamp filter, and two tab-level flags. This method does not compute
    ''' TabDirty.
    ''' </summary>
    Private Sub SetDataToGlobalReportProvider()
        On Error GoTo ErrHand


        With gcReport.Tabs("Providers")
            'Here we can set relative information for tables

            .Columns("rendering_provider_id").SQL = msPrRenderingSql
            .Columns("rendering_provider_id").XML = msPrRenderingXML
            .Columns("rendering_provider_id").RestoreSQL = msPrRenderingRestoreSQL

            .Columns("refer_provider_id").SQL = msPrReferralSql
            .Columns("refer_provider_id").XML = msPrReferralXML
            .Columns("refer_provider_id").RestoreSQL = msPrReferralRestoreSQL

            .Columns("primarycare_prov_id").SQL = msPrPCPSql
            .Columns("primarycare_prov_id").XML = msPrPCPXML
            .Columns("primarycare_prov_id").RestoreSQL = msPrPCPRestoreSQL

            ' The encounter timestamp value and its label range are stored as shown, without
            ' ConvertDateToString.
            .Columns("enc_timestamp").FieldFilterDate_Renamed = CType(cboPrFilter(0).SelectedIndex, ZALRONIXColumn.FieldFilterDate)
            .Columns("enc_timestamp").FieldValue = txtPrEnc_timestamp.CtlText
            .Columns("enc_timestamp").FieldValueFrom = lblPrEncDateFrom.Text
            .Columns("enc_timestamp").FieldValueTo = lblPrEncDateTo.Text
            .Columns("enc_timestamp").YearAgo = miPrEncTimestampYear
            .Columns("enc_timestamp").MonthAgo = miPrEncTimestampMonth
            .Columns("enc_timestamp").DayAgo = miPrEncTimestampDay

            ' CShort of the CheckState stores 0 for unchecked, 1 for checked and 2 for
            ' indeterminate. Index 6 of chkMostRecentRecord belongs to this tab.
            .TabMostRecentRecords = CShort(chkMostRecentRecord(6).CheckState)
            ' Only PatientHaveNotHad is set here; the tab's PatientHaveHad and PatientHaveNeverHad
            ' are not touched.
            .PatientHaveNotHad = CBool(chkPrHaveNotHadSince.CheckState)

            .Columns("location_id").SQL = msLocationSql
            .Columns("location_id").XML = msLocationXML
            .Columns("location_id").RestoreSQL = msLocationRestoreSQL
        End With

        Exit Sub
ErrHand:
        Err.Source = "frmReportFilter.SetDataToGlobalReportProvider"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub

End Class
