' Moves the report filter form's Problems-tab settings to and from the shared report object, and
' checks the Logical Group grid and the Summary report pair. SetDataToGlobalReportProblems writes
' control values into gcReport.Tabs("Problems"), and GetDataFromGlobalReportProblems reads them
' back. Both pair the Nth SelectedSQLs entry with the Nth element of each control array, so the
' entries and the control rows must stay in the same order. Adding a search row saves the form
' first, then appends a blank entry, then reloads. Most other handlers run a column search and
' refill a combo, or call a matching Clear routine.
Option Strict Off
Option Explicit On

Imports System.Linq
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions
Imports System.Runtime.InteropServices

Partial Friend Class frmReportFilter
	Inherits NGEPMBaseForm

    ''' <summary>
    ''' Returns True when the Logical Group grid has an incomplete row, after warning once and
    ''' switching to the Logical Group tab.
    ''' </summary>
    Private Function CheckLogicalGroupWhereClause() As Boolean

        Dim ReturnValue As Boolean = False
        Dim intRows As Integer

        If dgrdSingleGroup.Rows.Count > 0 Then
            For intRows = 0 To dgrdSingleGroup.Rows.Count - 1
                ' VB's And binds tighter than Or, so a row fails when its first cell is Nothing,
                ' when the second cell has neither a value nor an edited value, or when both of
                ' the second cell's values equal "". The final grid row is never tested because of
                ' the intRows < Count - 1 check.
                If ((dgrdSingleGroup.Rows(intRows).Cells(0).Value Is Nothing Or dgrdSingleGroup.Rows(intRows).Cells(1).Value Is Nothing And dgrdSingleGroup.Rows(intRows).Cells(1).EditedFormattedValue Is Nothing) Or (dgrdSingleGroup.Rows(intRows).Cells(1).Value = "" And dgrdSingleGroup.Rows(intRows).Cells(1).EditedFormattedValue = "")) And intRows < (dgrdSingleGroup.Rows.Count - 1) Then
                    ReturnValue = True
                    MessageBox.Show("Please, populate all elements of the logical group.", "Logical Group Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                ' Stops at the first bad row so only one warning box is shown.
                If ReturnValue Then Exit For
            Next
        End If
        ' Only on failure is the tab list moved to the entry that SearchList finds for "Logical
        ' Group".
        If ReturnValue Then lstTabs.ListIndex = lstTabs.SearchList(0, 0, "Logical Group", Nothing)
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Check if we have out of sync in summary report
    ''' </summary>
    ''' <param name="ReloadReport">if it is true reload numerator report</param>
    ''' <returns>return "false" if we don't have any changes, return true if summary report out of sync</returns>
    Private Function CheckSummaryReportSync(ByRef ReloadReport As Boolean) As Boolean
        Dim ReturnValue As Boolean = False
        Dim Result As DialogResult
        Dim Report As String

        ' Report 0 is the denominator and report 1 the numerator. A non-empty string from
        ' CompareObjects means they differ.
        If gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Summary Then 'Summary Report
            Report = mobjUtility.CompareObjects(gcTopReport.Reports(0), gcTopReport.Reports(1))
            If Not String.IsNullOrEmpty(Report) Then

                Result = MsgBox("The Denominator and Numerator reports are out of sync." & vbNewLine & _
                                "Whould you like to reload the Numerator report?", MsgBoxStyle.YesNo, "Summary Report")
                ' When the reports match, or the report is not a Summary, ReloadReport is left
                ' exactly as the caller passed it.
                If Result = System.Windows.Forms.DialogResult.No Then
                    ReturnValue = False
                    ReloadReport = False
                ElseIf Result = System.Windows.Forms.DialogResult.Yes Then
                    ReturnValue = True
                    ReloadReport = True

                    ' Runs in this order: the numerator at index 1 is removed, the denominator is
                    ' reloaded, and AddSubReport then runs.
                    DeleteNumeratorReport()
                    ReloadDenominatorReport()
                    AddSubReport()

                End If
            End If
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Delete Numerator Report
    ''' </summary>
    Private Sub DeleteNumeratorReport()
        ' The Count > 1 guard makes sure index 1 exists. Resetting CurrentReportIndex to 0 stops
        ' it pointing past the end of the list.
        If gcTopReport.Reports.Count > 1 Then
            gcTopReport.Reports.Delete(1)
            gcTopReport.Reports.CurrentReportIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' These Clear buttons each just delegate to the matching UDClientDef Clear routine.
    ''' </summary>
    Private Sub cmdPCUDClientDef12Clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPCUDClientDef12Clear.Click
        UDClientDef12Clear()
    End Sub

    Private Sub cmdPCUDClientDef13Clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPCUDClientDef13Clear.Click
        UDClientDef13Clear()
    End Sub

    Private Sub cmdPCUDClientDef14Clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPCUDClientDef14Clear.Click
        UDClientDef14Clear()
    End Sub

    Private Sub cmdPCUDClientDef11Clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPCUDClientDef11Clear.Click
        UDClientDef11Clear()
    End Sub

    ''' <summary>
    ''' Because a handler exists, the grid does not show its default data-error dialog, and the
    ''' event is otherwise ignored.
    ''' </summary>
    Private Sub dgrdSPParameters_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgrdSPParameters.DataError
    End Sub

    Private Sub cmdPPatientSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPPatientSearch.Click
        ' The search is run against the column first, so that the combo below is rebuilt from the
        ' SQL string the search leaves in ms_patient_statusSql.
        SearchColumnXML(gcReport.Tabs("Patients").Columns("patient_status_id"), ms_patient_statusXML, ms_patient_statusSql, ms_patient_statusRestoreSQL, ColumnSearch.PatientStatus)
        LoadSearchCombo(True, cboPPatientStatus, ms_patient_statusSql, DATA, True)
    End Sub


    Private Sub cmdPPatientSearchClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPPatientSearchClear.Click
        PatientStatusClear()
    End Sub

    Private Sub cboFilterNegativeTimePeriod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilterNegativeTimePeriod.SelectedIndexChanged
        ' Ignores changes made while the form is initializing or loading, so restored values are
        ' not recomputed.
        If IsInitializing Then Exit Sub
        If mbLoading Then Exit Sub

        Dim eValueType As modSupport.ValueDataType = modSupport.ValueDataType.MinMaxDate
        ' For any real choice (index 1 and up), SetMinMaxValue fills the From/To strings and
        ' year/month/day fields, and the labels show the resulting range.
        If cboFilterNegativeTimePeriod.SelectedIndex > 0 Then
            SetMinMaxValue(cboFilterNegativeTimePeriod, eValueType, msFilterNegativeFrom, msFilterNegativeTo, True, miFilterNegativeYear, miFilterNegativeMonth, miFilterNegativeDay, Nothing, 0, 0, False, False)
            lblFilterNoValueFrom.Text = msFilterNegativeFrom
            lblFilterNoValueTo.Text = msFilterNegativeTo
        Else
            ' A SelectedIndex of -1 (nothing chosen) is forced to 0. That raises this event again,
            ' and both passes then clear the range below.
            cboFilterNegativeTimePeriod.SelectedIndex = 0
        End If
        ' Index 0 means no period, so the labels, the year/month/day counters and the From/To
        ' strings are all reset.
        If cboFilterNegativeTimePeriod.SelectedIndex = 0 Then
            lblFilterNoValueFrom.Text = ""
            lblFilterNoValueTo.Text = ""
            miFilterNegativeYear = 0
            miFilterNegativeMonth = 0
            miFilterNegativeDay = 0
            msFilterNegativeFrom = ""
            msFilterNegativeTo = ""
        End If
    End Sub

    Private Sub cmdPtSex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPtSex.Click
        SearchColumnXML(gcReport.Tabs("Patients").Columns("sex"), ms_sexXML, ms_sexSql, ms_sexRestoreSQL, ColumnSearch.PersonSex)
        LoadSearchCombo(True, cboPtSex, ms_sexSql, DATA, True)
    End Sub

    Private Sub cmdPtSexClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPtSexClear.Click
        SexClear()
    End Sub

    Private Sub cmdPtZip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPtZip.Click
        SearchColumnXML(gcReport.Tabs("Patients").Columns("zip"), ms_zipXML, ms_zipSql, ms_zipRestoreSQL, ColumnSearch.PersonZip)
        LoadSearchCombo(True, cboPtZip, ms_zipSql, DATA, True)
    End Sub

    Private Sub cmdPtZipClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPtZipClear.Click
        ZipClear()
    End Sub

    Private Sub cboLVaccineIncludeExclude_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLVaccineIncludeExclude.TextChanged
        ' Choosing the first include/exclude entry also resets the vaccine status combo to its
        ' first entry.
        If cboLVaccineIncludeExclude.SelectedIndex = 0 Then
            cboLVaccineStatus.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmdPPatientContactSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPPatientContactSearch.Click
        SearchColumnXML(gcReport.Tabs("Patients").Columns("contact_pref_id"), msPersonContactPrefXML, msPersonContactPrefSql, msPersonContactPrefRestoreSQL, ColumnSearch.PatientContactPref)
        LoadSearchCombo(True, cboPPatientContact, msPersonContactPrefSql, DATA, True)

    End Sub

    Private Sub cbdPPatientContactClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbdPPatientContactClear.Click
        PatientContactPrefClear()
    End Sub

    Private Sub cmdProbAddSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdProbAddSearch.Click
        ' The new row's index equals the control array count taken before the row is built. For
        ' example, with two rows already present, the new row gets index 2.
        Dim CurrentIndex As Short
        ' Current form values are saved first, so that building and reloading controls does not
        ' lose unsaved edits.
        SetDataToGlobalReport()

        CurrentIndex = fraDiagnosisSearchCode.Count()

        SetDataToGlobalReportProblems()
        LoadSelectedSearch(CurrentIndex, 3)
        SetScrollBarSearchProblems()

        ' A blank selected-SQL entry is appended for the new row. The reload that follows walks
        ' every entry by position, this new one included.
        gcReport.Tabs("Problems").SelectedSQLs.Add("", "", "", True, True)

        GetDataFromGlobalReportProblems()

    End Sub

    Private Sub SetScrollBarSearchProblems()

        ' Any failing assignment below is skipped and the remaining settings still run.
        On Error Resume Next

        Dim lLarge As Short

        ' Starts the maximum at content height in twips plus LargeChange - 1, so the reachable
        ' range equals the content height.
        vscrProbSearch.Maximum = Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(picProbSearch.Height) + vscrProbSearch.LargeChange - 1
        ' The bar is shown only when the content is taller than its visible frame.
        vscrProbSearch.Visible = Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(picProbSearch.Height) > Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(picProbFrameSearch.Height)
        ' SmallChange is a thirtieth and the large step a tenth of the range. The Double results
        ' are rounded into the Short and Integer properties because Option Strict is Off.
        vscrProbSearch.SmallChange = ((vscrProbSearch.Maximum - vscrProbSearch.LargeChange) + 1) / 30
        lLarge = ((vscrProbSearch.Maximum - vscrProbSearch.LargeChange) + 1) / 10
        ' The maximum is re-based onto the new LargeChange. For example, content of 4500 twips
        ' with LargeChange 10 gives Max 4509 and a large step of 450, then Max 4949, so 4949 - 450
        ' + 1 = 4500 is still the highest reachable value.
        vscrProbSearch.Maximum = vscrProbSearch.Maximum + lLarge - vscrProbSearch.LargeChange
        vscrProbSearch.LargeChange = lLarge

    End Sub

    Private Sub SetDataToGlobalReportProblems()
        Dim oProbSQLs As ZALRONIXSelectedSQL
        Dim I As Short

        On Error GoTo Err_

        ' Tab-level have-had flags are taken from the first row's check boxes.
        With gcReport.Tabs("Problems")
            .PatientHaveHad = chkProbHad(0).CheckState
            .PatientHaveNotHad = chkProbHaveNotHad(0).CheckState
            .PatientHaveNeverHad = chkProbNotHad(0).CheckState
        End With

        gcReport.Tabs("Problems").NumberOfTimes = cboProbNumber.SelectedIndex
        gcReport.Tabs("Problems").NumberOfTimesFilterIndex = cboProbNumberFilter.SelectedIndex


        For Each oProbSQLs In gcReport.Tabs("Problems").SelectedSQLs
            oProbSQLs.Include = optProblemsInclude(I).Checked
            ' The AND/OR choice applies only from the second row on, because the first row has
            ' nothing before it to join.
            If I > 0 Then oProbSQLs.ANDSQL = optProbAnd(I).Checked
            oProbSQLs.PatientHaveHad = chkProbHad(I).CheckState
            ' The have-not-had and never-had boxes exist per entry only for the first row.
            If I = 0 Then
                oProbSQLs.PatientHaveNotHad = chkProbHaveNotHad(I).CheckState
                oProbSQLs.PatientHaveNeverHad = chkProbNotHad(I).CheckState
            End If
            oProbSQLs.BeforeAfterIndex = cboProbBeforeAfter(I).SelectedIndex
            oProbSQLs.YearAgo = cboProbYear(I).SelectedIndex
            oProbSQLs.MonthAgo = cboProbMonth(I).SelectedIndex
            oProbSQLs.DayAgo = cboProbDay(I).SelectedIndex
            oProbSQLs.DateFrom = lblProbDateFrom(I).Text
            oProbSQLs.DateTo = lblProbDateTo(I).Text
            I = I + 1
        Next

        With gcReport.Tabs("Problems").Columns
            .Item("chronic_ind").FieldFilter_Renamed = cboProbChronic.SelectedIndex
            .Item("chronic_ind").FieldValue = cboProbChronic.SelectedItem

            .Item("clinical_status_id").SQL = msProbClinicalStatusSql
            .Item("clinical_status_id").XML = msProbClinicalStatusXML
            .Item("clinical_status_id").RestoreSQL = msProbClinicalStatusRestoreSQL

            .Item(DESCRIPTION).FieldFilter_Renamed = cboProbDescription.SelectedIndex
            .Item(DESCRIPTION).FieldValue = txtProbDescription.Text

            ' Onset and resolved dates pass through ConvertDateToString, while create_timestamp
            ' below is stored as the raw text and strings.
            .Item("onset_date").FieldFilterDate_Renamed = cboProbOnsetDate.SelectedIndex
            .Item("onset_date").FieldValue = mobjUtility.ConvertDateToString(txtProbOnsetDate.CtlText)
            .Item("onset_date").FieldValueFrom = mobjUtility.ConvertDateToString(msProbDateOnsetFrom)
            .Item("onset_date").FieldValueTo = mobjUtility.ConvertDateToString(msProbDateOnsetTo)
            .Item("onset_date").YearAgo = miProbDateOnsetYear
            .Item("onset_date").MonthAgo = miProbDateOnsetMonth
            .Item("onset_date").DayAgo = miProbDateOnsetDay

            .Item("resolved_by").SQL = msProbResolvedBySql
            .Item("resolved_by").XML = msProbResolvedByXML
            .Item("resolved_by").RestoreSQL = msProbResolvedByRestoreSQL

            .Item("resolved_date").FieldFilterDate_Renamed = cboProbResolvedDate.SelectedIndex
            .Item("resolved_date").FieldValue = mobjUtility.ConvertDateToString(txtProbResolvedDate.CtlText)
            .Item("resolved_date").FieldValueFrom = mobjUtility.ConvertDateToString(msProbDateResolvedFrom)
            .Item("resolved_date").FieldValueTo = mobjUtility.ConvertDateToString(msProbDateResolvedTo)
            .Item("resolved_date").YearAgo = miProbDateResolvedYear
            .Item("resolved_date").MonthAgo = miProbDateResolvedMonth
            .Item("resolved_date").DayAgo = miProbDateResolvedDay

            .Item("create_timestamp").FieldFilterDate_Renamed = cboProbCreateTimestamp.SelectedIndex
            .Item("create_timestamp").FieldValue = txtProbCreateTimestamp.CtlText
            .Item("create_timestamp").FieldValueFrom = msProbCreateTimestampFrom
            .Item("create_timestamp").FieldValueTo = msProbCreateTimestampTo
            .Item("create_timestamp").YearAgo = miProbCreateTimestampYearAgo
            .Item("create_timestamp").MonthAgo = miProbCreateTimestampMonthAgo
            .Item("create_timestamp").DayAgo = miProbCreateTimestampDayAgo

            .Item("resolved_reason").FieldFilter_Renamed = cboProbResolvedReason.SelectedIndex
            .Item("resolved_reason").FieldValue = txtProbResolvedReason.Text

            .Item("secondary_condition_ind").FieldFilter_Renamed = cboProbSecondCondition.SelectedIndex
            .Item("secondary_condition_ind").FieldValue = cboProbSecondCondition.SelectedItem

            .Item("side_id").FieldFilter_Renamed = cboProbSide.SelectedIndex
            ' Indexes 0 to 3 map to fixed code strings, with 0 meaning none. Any other index
            ' leaves the previous FieldValue in place.
            Select Case cboProbSide.SelectedIndex
                Case 0 : .Item("side_id").FieldValue = ""
                Case 1 : .Item("side_id").FieldValue = "7771000"
                Case 2 : .Item("side_id").FieldValue = "24028007"
                Case 3 : .Item("side_id").FieldValue = "51440002"
            End Select

            .Item("site").FieldFilter_Renamed = cboProbSite.SelectedIndex
            .Item("site").FieldValue = txtProbSite.Text

            .Item("problem_status_id").FieldFilter_Renamed = cboProbActive.SelectedIndex
            ' Indexes 0 to 3 map to fixed code strings in the same way as side_id.
            ' GetDataFromGlobalReportProblems restores only the index and does not read these
            ' values back.
            Select Case cboProbActive.SelectedIndex
                Case 0 : .Item("problem_status_id").FieldValue = ""
                Case 1 : .Item("problem_status_id").FieldValue = "55561003"
                Case 2 : .Item("problem_status_id").FieldValue = "73425007"
                Case 3 : .Item("problem_status_id").FieldValue = "413322009"
            End Select
        End With


        Exit Sub

Err_:
        ' After logging, Resume Next continues with the following statement, so one failing
        ' control assignment does not stop the rest of the save.
        Err.Source = "frmReportFilter.SetDataToGlobalReportProblems"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub

    Private Sub GetDataFromGlobalReportProblems()
        Dim oProbSQLs As ZALRONIXSelectedSQL
        Dim I As Short

        Dim sStr As String

        On Error GoTo Err_

        ' Mirrors SetDataToGlobalReportProblems, filling the controls from the Problems tab with
        ' the same index pairing.
        cboProbNumber.SelectedIndex = gcReport.Tabs("Problems").NumberOfTimes
        cboProbNumberFilter.SelectedIndex = gcReport.Tabs("Problems").NumberOfTimesFilterIndex

        For Each oProbSQLs In gcReport.Tabs("Problems").SelectedSQLs
            ' Each row's combo is refilled from that entry's own SQL.
            LoadSearchList(True, cboProblems(I), oProbSQLs.SQL, DATA, "")
            chkProbHad(I).CheckState = IIf(oProbSQLs.PatientHaveHad, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
            If I = 0 Then
                chkProbNotHad(I).CheckState = IIf(oProbSQLs.PatientHaveNeverHad, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
                chkProbHaveNotHad(I).CheckState = IIf(oProbSQLs.PatientHaveNotHad, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
            End If
            ' The before/after and year/month/day combos are restored only for entries marked
            ' have-had. Other rows keep whatever those combos already show.
            If oProbSQLs.PatientHaveHad Then
                cboProbBeforeAfter(I).SelectedIndex = oProbSQLs.BeforeAfterIndex
                If Len(oProbSQLs.BeforeAfterDate) > 0 And oProbSQLs.YearAgo = 0 And oProbSQLs.MonthAgo = 0 And oProbSQLs.DayAgo = 0 Then
                    ConvertBeforeAfterDateToYearMonthDay(oProbSQLs.BeforeAfterDate, sStr, sStr, sStr)
                End If
                cboProbYear(I).SelectedIndex = oProbSQLs.YearAgo
                cboProbMonth(I).SelectedIndex = oProbSQLs.MonthAgo
                cboProbDay(I).SelectedIndex = oProbSQLs.DayAgo
            End If
            lblProbDateFrom(I).Text = oProbSQLs.DateFrom.ToString
            lblProbDateTo(I).Text = oProbSQLs.DateTo.ToString
            If oProbSQLs.Include Then
                optProblemsInclude(I).Checked = True
            Else
                optProblemsExclude(I).Checked = True
            End If
            ' The AND/OR option is restored only from the second row on, matching how it is saved.
            If oProbSQLs.ANDSQL Then
                If I > 0 Then optProbAnd(I).Checked = True
            Else
                If I > 0 Then optProbOr(I).Checked = True
            End If
            I = I + 1
        Next

        With gcReport.Tabs("Problems").Columns
            cboProbChronic.SelectedIndex = .Item("chronic_ind").FieldFilter_Renamed

            msProbClinicalStatusSql = .Item("clinical_status_id").SQL
            msProbClinicalStatusXML = .Item("clinical_status_id").XML
            msProbClinicalStatusRestoreSQL = .Item("clinical_status_id").RestoreSQL
            LoadSearchCombo(True, cboProbClinicStatus, msProbClinicalStatusSql, DATA, True)

            cboProbDescription.SelectedIndex = .Item(DESCRIPTION).FieldFilter_Renamed
            txtProbDescription.Text = .Item(DESCRIPTION).FieldValue

            txtProbResolvedDate.CtlText = mobjUtility.ConvertStringToDate(.Item("resolved_date").FieldValue)
            msProbDateResolvedFrom = mobjUtility.ConvertStringToDate(.Item("resolved_date").FieldValueFrom)
            msProbDateResolvedTo = mobjUtility.ConvertStringToDate(.Item("resolved_date").FieldValueTo)
            miProbDateResolvedDay = .Item("resolved_date").DayAgo
            miProbDateResolvedMonth = .Item("resolved_date").MonthAgo
            miProbDateResolvedYear = .Item("resolved_date").YearAgo
            ' Any non-zero counter means a relative range: To becomes today as MM/dd/yyyy and From
            ' comes from ConvertDate. For example, 0 years, 3 months and 0 days replaces the
            ' stored bounds with a three-month window ending today.
            If (miProbDateResolvedDay > 0) Or (miProbDateResolvedMonth > 0) Or (miProbDateResolvedYear > 0) Then
                msProbDateResolvedTo = DateTime.Today.ToString("MM/dd/yyyy")
                msProbDateResolvedFrom = mobjUtility.ConvertDate(miProbDateResolvedYear, miProbDateResolvedMonth, miProbDateResolvedDay)
            End If
            lblProbResolvedDateFrom.Text = msProbDateResolvedFrom
            lblProbResolvedDateTo.Text = msProbDateResolvedTo
            cboProbResolvedDate.SelectedIndex = .Item("resolved_date").FieldFilterDate_Renamed

            txtProbOnsetDate.CtlText = mobjUtility.ConvertStringToDate(.Item("onset_date").FieldValue)
            msProbDateOnsetFrom = mobjUtility.ConvertStringToDate(.Item("onset_date").FieldValueFrom)
            msProbDateOnsetTo = mobjUtility.ConvertStringToDate(.Item("onset_date").FieldValueTo)
            miProbDateOnsetYear = .Item("onset_date").YearAgo
            miProbDateOnsetMonth = .Item("onset_date").MonthAgo
            miProbDateOnsetDay = .Item("onset_date").DayAgo
            ' Same relative-range rule as resolved_date, applied to onset_date.
            If (miProbDateOnsetDay > 0) Or (miProbDateOnsetMonth > 0) Or (miProbDateOnsetYear > 0) Then
                msProbDateOnsetTo = DateTime.Today.ToString("MM/dd/yyyy")
                msProbDateOnsetFrom = mobjUtility.ConvertDate(miProbDateOnsetYear, miProbDateOnsetMonth, miProbDateOnsetDay)
            End If
            lblProbOnsetDateFrom.Text = msProbDateOnsetFrom
            lblProbOnsetDateTo.Text = msProbDateOnsetTo
            cboProbOnsetDate.SelectedIndex = .Item("onset_date").FieldFilterDate_Renamed

            ' The create timestamp is restored without the date-string conversion used for onset
            ' and resolved dates, matching how it is saved.
            txtProbCreateTimestamp.CtlText = .Item("create_timestamp").FieldValue
            msProbCreateTimestampFrom = .Item("create_timestamp").FieldValueFrom
            msProbCreateTimestampTo = .Item("create_timestamp").FieldValueTo
            miProbCreateTimestampDayAgo = .Item("create_timestamp").DayAgo
            miProbCreateTimestampMonthAgo = .Item("create_timestamp").MonthAgo
            miProbCreateTimestampYearAgo = .Item("create_timestamp").YearAgo
            ' Same relative-range rule as resolved_date, applied to the create timestamp.
            If (miProbCreateTimestampDayAgo > 0) Or (miProbCreateTimestampMonthAgo > 0) Or (miProbCreateTimestampYearAgo > 0) Then
                msProbCreateTimestampTo = DateTime.Today.ToString("MM/dd/yyyy")
                msProbCreateTimestampFrom = mobjUtility.ConvertDate(miProbCreateTimestampYearAgo, miProbCreateTimestampMonthAgo, miProbCreateTimestampDayAgo)
            End If
            lblProbCreateTimestampFrom.Text = msProbCreateTimestampFrom
            lblProbCreateTimestampTo.Text = msProbCreateTimestampTo
            cboProbCreateTimestamp.SelectedIndex = .Item("create_timestamp").FieldFilterDate_Renamed

            msProbResolvedBySql = .Item("resolved_by").SQL
            msProbResolvedByXML = .Item("resolved_by").XML
            msProbResolvedByRestoreSQL = .Item("resolved_by").RestoreSQL
            ' The resolved-by combo loads with "user_data" in place of the DATA used by the other
            ' search combos.
            LoadSearchCombo(True, cboProbUserSearch, msProbResolvedBySql, "user_data", True)

            cboProbResolvedReason.SelectedIndex = .Item("resolved_reason").FieldFilter_Renamed
            txtProbResolvedReason.Text = .Item("resolved_reason").FieldValue

            cboProbSecondCondition.SelectedIndex = .Item("secondary_condition_ind").FieldFilter_Renamed
            cboProbSecondCondition.SelectedItem = .Item("secondary_condition_ind").FieldValue

            ' Only the filter index is restored for side and active status, because their values
            ' are rebuilt from the index on save.
            cboProbSide.SelectedIndex = .Item("side_id").FieldFilter_Renamed

            cboProbSite.SelectedIndex = .Item("site").FieldFilter_Renamed
            txtProbSite.Text = .Item("site").FieldValue

            cboProbActive.SelectedIndex = .Item("problem_status_id").FieldFilter_Renamed
        End With

        Exit Sub

Err_:
        ' Resume Next lets the remaining controls load even when one assignment fails.
        Err.Source = "frmReportFilter.GetDataFromGlobalReportProblems"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub

    Private Sub ClearProblems(ByRef Index As Short)
        On Error GoTo Err_

        ' Tab-level and form-level Problems SQL, XML and restore strings are blanked whichever row
        ' is cleared.
        With gcReport.Tabs("Problems")
            .TabRestoreSQL = ""
            .TabSQL = ""
            .TabXML = ""
        End With
        msProblemsSQL = ""
        msProblemsXML = ""
        msProblemsRestoreSQL = ""


        ' Rows after the first are removed from SelectedSQLs, which shifts any later entries down
        ' one position.
        If Index > 0 Then
            gcReport.Tabs("Problems").SelectedSQLs.Delete(Index)
        End If
        ' The first entry is never deleted. Only its SQL, XML and RestoreSQL are blanked, so at
        ' least one row always remains.
        If Index = 0 Then
            If gcReport.Tabs("Problems").SelectedSQLs.Count > 0 Then
                gcReport.Tabs("Problems").SelectedSQLs(0).SQL = ""
                gcReport.Tabs("Problems").SelectedSQLs(0).XML = ""
                gcReport.Tabs("Problems").SelectedSQLs(0).RestoreSQL = ""
            End If

        End If

        ' The row's combo is emptied so it no longer shows the cleared search.
        cboProblems(Index).Items.Clear()


        Exit Sub

Err_:
        ' This handler logs and then falls out of the Sub without Resume, so the first error ends
        ' the clear.
        Err.Source = "frmReportFilter.ClearProblems"
        WriteErrorLog(Err, "")

    End Sub

End Class
