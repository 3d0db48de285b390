' Restores the Laboratory filter tab from the global report object gcReport into the form's fields
' and controls, and resets the Diagnosis, Procedure, Provider and Allergy tabs to their defaults.
' The restore reads one ZALRONIXTab and its Columns collection, copies SQL, XML and restore-SQL
' strings into form fields, then fills search combos from those strings through LoadSearchCombo.
' Several control arrays (chkMostRecentRecord, cboNumberFilter, cboNumber, cboActive,
' cmdRemoveSearch) are shared between tabs, and each tab uses its own index into them. Only the
' Diagnosis and Procedure clears write the cleared state back to gcReport, through their
' SetDataToGlobalReport methods. Most procedures log errors through WriteErrorLog and resume at
' the next statement, so one failed step does not stop the steps after it.
Imports System.Math
Imports GalraNo.Epm.Base
Imports GalraNo.[Shared].UserSecurity
Imports NGActiveReports = GalraNo.Epm.Components.Reports.Functions

Partial Friend Class frmReportFilter
  Inherits NGEPMBaseForm

    ''' <summary>
    ''' Rebuilds the Laboratory tab's controls from gcReport.Tabs("Laboratory"). It first sets the
    ''' result checkboxes from TabReportID and loads the test combo. It then takes one of two
    ''' branches on OrderTypeSelect: immunization orders read order, completion, vaccine, VFC and
    ''' lot columns, while every other order type reads collection, result-date, four result-value
    ''' and status columns and also restores the entry filter.
    ''' </summary>
    Private Sub GetDataFromGlobalReportLaboratory()
        ' With Resume Next in the handler, a failing statement (for example a column key absent
        ' from cols) is logged and that one control keeps its old value, while the rest still
        ' load.
        On Error GoTo PROC_ERR

        Dim bFilter As Boolean
        Dim Index As Short
        Dim i As Short
        Dim sResult As String
        Dim sFrom As String = ""
        Dim sTo As String = ""

        sResult = ""
        Dim tab As ZALRONIXTab = gcReport.Tabs("Laboratory")

        ' Values 1, 2 and 3 each check one box and leave the other two as they were. Only 0
        ' unchecks all three, and any other value changes none of them.
        If tab.TabReportID = 2 Then
            chkLTestNoResult.CheckState = CheckState.Checked
        ElseIf tab.TabReportID = 1 Then
            chkLShowResult.CheckState = CheckState.Checked
        ElseIf tab.TabReportID = 3 Then
            chkLIncludeOrderNoResults.CheckState = CheckState.Checked
        ElseIf tab.TabReportID = 0 Then
            chkLShowResult.CheckState = CheckState.Unchecked
            chkLTestNoResult.CheckState = CheckState.Unchecked
            chkLIncludeOrderNoResults.CheckState = CheckState.Unchecked
        End If

        ' The tab's query strings are kept in form fields because the LoadSearchCombo calls below
        ' read them from there.
        msLabTestSql = tab.TabSQL
        msLabTestXML = tab.TabXML
        msLabTestRestoreSQL = tab.TabRestoreSQL
        msLabTestSql_XREF = tab.TabSQL_XREF
        msLabTestXML_XREF = tab.TabXML_XREF
        msLabTestRestoreSQL_XREF = tab.TabRestoreSQL_XREF
        cboLOrderType.SelectedIndex = tab.OrderTypeSelect

        tab = Nothing


        ' The same combo is loaded twice, from the main SQL first and then from the XREF SQL, with
        ' the last argument True for the first call and False for the second.
        LoadSearchCombo(True, cboLLabTest, msLabTestSql, DATA, True)
        LoadSearchCombo(True, cboLLabTest, msLabTestSql_XREF, DATA, False)

        Dim cols As ZALRONIXColumns = Nothing

        ' Set/display Lab Test parameters

        If gcReport.Tabs("Laboratory").OrderTypeSelect = ZALRONIXTab.OrderType.Immunization Then

            ' In the immunization branch the collection-date controls are driven by the
            ' "order_date" column rather than "coll_date_time".
            cols = gcReport.Tabs("Laboratory").Columns

            ' Collect Date
            cboLFilter(0).SelectedIndex = cols.Item("order_date").FieldFilterDate_Renamed
            txtLCollDate.CtlText = cols.Item("order_date").FieldValue
            msLCollectDateFrom = cols.Item("order_date").FieldValueFrom
            msLCollectDateTo = cols.Item("order_date").FieldValueTo
            miLCollectDateDayAgo = cols("order_date").DayAgo
            miLCollectDateMonthAgo = cols("order_date").MonthAgo
            miLCollectDateYearAgo = cols("order_date").YearAgo
            'ptt-28033
            If miLCollectDateDayAgo > 0 Or miLCollectDateMonthAgo > 0 Or miLCollectDateYearAgo > 0 Then
                msLCollectDateTo = Date.Today.ToString("MM/dd/yyyy")
                msLCollectDateFrom = mobjUtility.ConvertDate(miLCollectDateYearAgo, miLCollectDateMonthAgo, miLCollectDateDayAgo)
            End If

            lblLCollectDateFrom.Text = msLCollectDateFrom
            lblLCollectDateTo.Text = msLCollectDateTo
            ' Completion date has no relative recompute, so its labels show the stored
            ' FieldValueFrom/FieldValueTo even when its offsets are set.
            cboLImmCompletionDate.SelectedIndex = cols.Item("completion_date").FieldFilterDate_Renamed
            txtLImmCompletionDate.CtlText = cols.Item("completion_date").FieldValue
            msLImmCompletionDateFrom = cols.Item("completion_date").FieldValueFrom
            msLImmCompletionDateTo = cols.Item("completion_date").FieldValueTo
            miLImmCompletionDateDayAgo = cols.Item("completion_date").DayAgo
            miLImmCompletionDateMonthAgo = cols.Item("completion_date").MonthAgo
            miLImmCompletionDateYearAgo = cols.Item("completion_date").YearAgo
            lblLImmComletionDateFrom.Text = msLImmCompletionDateFrom
            lblLImmCompletionDayTo.Text = msLImmCompletionDateTo

            ' Lab Id
            msLabIDXML = cols.Item("external_system_name").XML
            msLabIDRestoreSQL = cols.Item("external_system_name").RestoreSQL
            msLabIDSql = cols.Item("external_system_name").SQL
            LoadSearchCombo(True, cboLLab, msLabIDSql, DATA, True)

            ' Vaccine Name
            msLVaccineXML = cols.Item("vaccine_desc").XML
            msLVaccineRestoreSQL = cols.Item("vaccine_desc").RestoreSQL
            msLVaccineSql = cols.Item("vaccine_desc").SQL
            ' Vaccine names go into cboLLabTest, the same combo already loaded from the tab's test
            ' SQL above.
            LoadSearchCombo(True, cboLLabTest, msLVaccineSql, DATA, True)

            ' Provider
            msLabProviderSql = cols.Item("provider_description").SQL
            msLabProviderXML = cols.Item("provider_description").XML
            msLabProviderRestoreSQL = cols.Item("provider_description").RestoreSQL
            LoadSearchCombo(True, cboLProvider, msLabProviderSql, DESCRIPTION, True)
            'VFC Reason
            msLabVFCReasonSql = cols.Item("vfc_desc").SQL
            msLabVFCReasonXML = cols.Item("vfc_desc").XML
            msLabVFCReasonRestoreSQL = cols.Item("vfc_desc").RestoreSQL
            LoadSearchCombo(True, cboLImmVFCReasons, msLabVFCReasonSql, DATA, True)
            'Include/Exclude Filter
            cboLIncludeExclude.SelectedIndex = cols.Item("ngn_status").FieldFilter_Renamed
            'Test Status
            For i = 0 To cboLTestStatus.Items.Count - 1
                ' Matching ignores case, and & "" turns Nothing into "". Each non-matching item
                ' resets the index to 0, and a match selects it and exits, so no match leaves
                ' index 0. With items "", "Active" and value "active", index 0 is set, then index
                ' 1 matches. An empty combo leaves SelectedIndex unchanged.
                If UCase(cboLTestStatus.Items(i).ToString & "") = UCase(cols.Item("ngn_status").FieldValue & "") Then
                    cboLTestStatus.SelectedIndex = i
                    Exit For
                Else
                    cboLTestStatus.SelectedIndex = 0
                End If
            Next i

            cboLVaccineVerbalOrder.SelectedIndex = cols.Item("verbal_order_ind").FieldFilter_Renamed
            cboLImmMarkedAsError.SelectedIndex = cols.Item("error_ind").FieldFilter_Renamed
            cboLVaccineIncludeExclude.SelectedIndex = cols.Item("vaccine_status").FieldFilter_Renamed
            'Vaccine Status
            For i = 0 To cboLVaccineStatus.Items.Count - 1
                ' Same case-insensitive first-match rule as the test status loop, applied to the
                ' "vaccine_status" column value.
                If UCase(cboLVaccineStatus.Items(i).ToString & "") = UCase(cols.Item("vaccine_status").FieldValue & "") Then
                    cboLVaccineStatus.SelectedIndex = i
                    Exit For
                Else
                    cboLVaccineStatus.SelectedIndex = 0
                End If
            Next i

            'PTT - 20988 Lot Num Criteria
            msLImmAdminBySql = cols.Item("administer_by").SQL
            msLImmAdminByXML = cols.Item("administer_by").XML
            msLImmAdminByRestoreSQL = cols.Item("administer_by").RestoreSQL
            ' The administered-by combo is loaded with the literal "user_data" where the other
            ' calls pass DATA or DESCRIPTION.
            LoadSearchCombo(True, cboLImmAdminByUser, msLImmAdminBySql, "user_data", True)

            cboLImmVFCIndicator.SelectedIndex = cols.Item("vfc_ind").FieldFilter_Renamed
            cboLImmLotNum.SelectedIndex = cols.Item("lot_num").FieldFilter_Renamed
            ' The lot number goes into the plain Text property, while the date text boxes are set
            ' through CtlText.
            txtLImmLotNum.Text = cols.Item("lot_num").FieldValue

            cols = Nothing

        Else

            ' Non-immunization orders: lab results, with up to four result-value rows indexed 0 to
            ' 3 in the control arrays.
            cols = gcReport.Tabs("Laboratory").Columns

            ' Ordered Elsewhere
            cboLOrderedElsewhere.SelectedIndex = cols.Item("ordered_elsewhere_ind").FieldFilter_Renamed

            ' Collect Date
            cboLFilter(0).SelectedIndex = cols.Item("coll_date_time").FieldFilterDate_Renamed
            txtLCollDate.CtlText = cols.Item("coll_date_time").FieldValue
            msLCollectDateFrom = cols.Item("coll_date_time").FieldValueFrom
            msLCollectDateTo = cols.Item("coll_date_time").FieldValueTo
            miLCollectDateDayAgo = cols("coll_date_time").DayAgo
            miLCollectDateMonthAgo = cols("coll_date_time").MonthAgo
            miLCollectDateYearAgo = cols("coll_date_time").YearAgo
            'ptt-28033
            If miLCollectDateDayAgo > 0 Or miLCollectDateMonthAgo > 0 Or miLCollectDateYearAgo > 0 Then
                msLCollectDateTo = Date.Today.ToString("MM/dd/yyyy")
                msLCollectDateFrom = mobjUtility.ConvertDate(miLCollectDateYearAgo, miLCollectDateMonthAgo, miLCollectDateDayAgo)
            End If

            lblLCollectDateFrom.Text = msLCollectDateFrom
            lblLCollectDateTo.Text = msLCollectDateTo

            ' Result Date
            cboLFilter(1).SelectedIndex = cols.Item("obs_date_time").FieldFilterDate_Renamed
            txtLResultDate.CtlText = cols.Item("obs_date_time").FieldValue
            msLTestResultDateFrom = cols.Item("obs_date_time").FieldValueFrom
            msLTestResultDateTo = cols.Item("obs_date_time").FieldValueTo
            miLTestResultDateYearAgo = cols("obs_date_time").YearAgo
            miLTestResultDateMonthAgo = cols("obs_date_time").MonthAgo
            miLTestResultDateDayAgo = cols("obs_date_time").DayAgo
            lblLResultDateFrom.Text = msLTestResultDateFrom
            lblLResultDateTo.Text = msLTestResultDateTo

            ' Result Value
            chkLResultValue.CheckState = IIf(cols.Item("observ_value").ConvertToNumeric, CheckState.Checked, CheckState.Unchecked)
            cboLFilter(2).SelectedIndex = cols.Item("observ_value").FieldFilter_Renamed
            txtObservValue(0).Text = cols.Item("observ_value").FieldValue
            ' A stored range is shown only when there is no single value and both bounds are
            ' present. FieldValueFrom "5" and FieldValueTo "10" display as "5 - 10".
            If txtObservValue(0).Text.Length = 0 AndAlso cols.Item("observ_value").FieldValueFrom IsNot Nothing AndAlso cols.Item("observ_value").FieldValueTo IsNot Nothing Then
                txtObservValue(0).Text = cols.Item("observ_value").FieldValueFrom & " - " & cols.Item("observ_value").FieldValueTo
            End If

            ' The abnormal-flag combo is positioned by FindIndexByValue from the stored flag
            ' value, not by text comparison.
            cmbLAbnormal(0).SelectedIndex = FindIndexByValue(cols.Item("abnorm_flags").FieldValue, cmbLAbnormal(0))
            chkLResultValue.CheckState = IIf(cols.Item("observ_value1").ConvertToNumeric, CheckState.Checked, CheckState.Unchecked)
            cboLFilter(3).SelectedIndex = cols.Item("observ_value1").FieldFilter_Renamed
            txtObservValue(1).Text = cols.Item("observ_value1").FieldValue
            If txtObservValue(1).Text.Length = 0 AndAlso cols.Item("observ_value1").FieldValueFrom IsNot Nothing AndAlso cols.Item("observ_value1").FieldValueTo IsNot Nothing Then
                txtObservValue(1).Text = cols.Item("observ_value1").FieldValueFrom & " - " & cols.Item("observ_value1").FieldValueTo
            End If

            cmbLAbnormal(1).SelectedIndex = FindIndexByValue(cols.Item("abnorm_flags1").FieldValue, cmbLAbnormal(1))
            chkLResultValue.CheckState = IIf(cols.Item("observ_value2").ConvertToNumeric, CheckState.Checked, CheckState.Unchecked)
            cboLFilter(4).SelectedIndex = cols.Item("observ_value2").FieldFilter_Renamed
            txtObservValue(2).Text = cols.Item("observ_value2").FieldValue
            If txtObservValue(2).Text.Length = 0 AndAlso cols.Item("observ_value2").FieldValueFrom IsNot Nothing AndAlso cols.Item("observ_value2").FieldValueTo IsNot Nothing Then
                txtObservValue(2).Text = cols.Item("observ_value2").FieldValueFrom & " - " & cols.Item("observ_value2").FieldValueTo
            End If

            cmbLAbnormal(2).SelectedIndex = FindIndexByValue(cols.Item("abnorm_flags2").FieldValue, cmbLAbnormal(2))
            chkLResultValue.CheckState = IIf(cols.Item("observ_value3").ConvertToNumeric, CheckState.Checked, CheckState.Unchecked)
            cboLFilter(5).SelectedIndex = cols.Item("observ_value3").FieldFilter_Renamed
            txtObservValue(3).Text = cols.Item("observ_value3").FieldValue
            If txtObservValue(3).Text.Length = 0 AndAlso cols.Item("observ_value3").FieldValueFrom IsNot Nothing AndAlso cols.Item("observ_value3").FieldValueTo IsNot Nothing Then
                txtObservValue(3).Text = cols.Item("observ_value3").FieldValueFrom & " - " & cols.Item("observ_value3").FieldValueTo
            End If

            cmbLAbnormal(3).SelectedIndex = FindIndexByValue(cols.Item("abnorm_flags3").FieldValue, cmbLAbnormal(3))
            ' i selects both the result combo and the column name: 0 maps to "result_desc", and 1
            ' to 3 map to "result_desc1" to "result_desc3". Each combo then uses the same
            ' case-insensitive first-match rule, falling back to index 0.
            For i = 0 To 3
                Select Case i
                    Case 0
                        sResult = "result_desc"
                    Case 1
                        sResult = "result_desc1"
                    Case 2
                        sResult = "result_desc2"
                    Case 3
                        sResult = "result_desc3"
                End Select

                For Index = 0 To cboLabTestResult(i).Items.Count - 1
                    If UCase(cboLabTestResult(i).Items(Index).ToString & "") = UCase(cols.Item(sResult).FieldValue & "") Then
                        cboLabTestResult(i).SelectedIndex = Index
                        Exit For
                    Else
                        cboLabTestResult(i).SelectedIndex = 0
                    End If
                Next Index
            Next i
            ' Lab Id
            msLabIDXML = cols.Item(LAB_ID).XML
            msLabIDRestoreSQL = cols.Item(LAB_ID).RestoreSQL
            msLabIDSql = cols.Item(LAB_ID).SQL
            LoadSearchCombo(True, cboLLab, msLabIDSql, DATA, True)

            ' Ordering Provider

            msLabProviderSql = cols.Item("ordering_provider").SQL
            msLabProviderXML = cols.Item("ordering_provider").XML
            msLabProviderRestoreSQL = cols.Item("ordering_provider").RestoreSQL
            LoadSearchCombo(True, cboLProvider, msLabProviderSql, DESCRIPTION, True)

            ' An empty status is written back into the column as "0", so this changes gcReport's
            ' data and not only the form. The checkbox is unchecked only when the value equals 0.
            If cols.Item("ngn_status").FieldValue = "" Then cols.Item("ngn_status").FieldValue = CStr(0)

            chkLCanceledOrder.CheckState = IIf(cols.Item("ngn_status").FieldValue = 0, CheckState.Unchecked, CheckState.Checked)
            cboLIncludeExclude.SelectedIndex = cols.Item("test_status").FieldFilter_Renamed


            'Test Status
            For i = 0 To cboLTestStatus.Items.Count - 1
                If UCase(cboLTestStatus.Items(i).ToString & "") = UCase(cols.Item("test_status").FieldValue & "") Then
                    cboLTestStatus.SelectedIndex = i
                    Exit For
                Else
                    cboLTestStatus.SelectedIndex = 0
                End If
            Next i
            cols = Nothing


            ' Set/display Entry parameter
            With gcReport.Tabs("Laboratory")
                ' The loop does not exit on a match, so if several non-empty entries equal
                ' EntryFilterName the last one is selected. bFilter records whether any matched.
                For i = 0 To cboSelectedFilter(1).Items.Count - 1
                    If Len(Compatibility.VB6.Support.GetItemString(cboSelectedFilter(1), i)) > 0 And Compatibility.VB6.Support.GetItemString(cboSelectedFilter(1), i) = .EntryFilterName Then
                        cboSelectedFilter(1).SelectedIndex = i
                        bFilter = True
                    End If
                Next i
                If bFilter Then
                    miLabDay = .EntryDayAgo
                    miLabMonth = .EntryMonthAgo
                    miLabYear = .EntryYearAgo
                    miLabEntryDateType = .EntryDateType
                    msLabEntryFilterData = .EntryFilterData
                    cboNmbrEntries(1).SelectedIndex = .EntryNumber
                    cboEntryFilter(1).SelectedIndex = .EntryFilter

                    ' Date types 0 and 1 hold an absolute range in EntryFilterData, which
                    ' ParseDate splits into sFrom/sTo by reference. Type 2 is relative to today,
                    ' like the collect date. Other types leave the labels untouched.
                    If miLabEntryDateType <= 1 Then
                        'Parse date to determine to and from date
                        mobjUtility.ParseDate(msLabEntryFilterData, sFrom, sTo)
                        'Display from and to date
                        lblEntryFromTo(2).Text = sFrom
                        lblEntryFromTo(3).Text = sTo

                    ElseIf miLabEntryDateType = 2 Then

                        lblEntryFromTo(3).Text = Date.Today.ToString("MM/dd/yyyy")
                        lblEntryFromTo(2).Text = mobjUtility.ConvertDate(miLabYear, miLabMonth, miLabDay)
                    End If
                Else
                    ' With no saved filter selected, the entry fields are zeroed and both combos
                    ' are deselected with -1 rather than set to item 0.
                    miLabDay = 0
                    miLabMonth = 0
                    miLabYear = 0
                    miLabEntryDateType = 0
                    msLabEntryFilterData = String.Empty
                    cboNmbrEntries(1).SelectedIndex = -1
                    cboEntryFilter(1).SelectedIndex = -1
                End If
            End With
        End If


        ' Exit Sub keeps normal flow from falling into the error handler.
        Exit Sub


PROC_ERR:
        Err.Source = "frmReportFilter.GetDataFromGlobalReportLaboratory"
        WriteErrorLog(Err, "")

        ' Resume Next returns to the statement after the one that failed, so the restore carries
        ' on.
        Resume Next

    End Sub

    ''' <summary>
    ''' Blanks the Diagnosis tab's SQL, XML and restore SQL on both gcReport and the form fields,
    ''' then handles the search row. Index above 0 deletes that SelectedSQLs entry. Index 0 only
    ''' empties entry 0's strings, so the first row stays in the collection. The handler has no
    ''' Resume, so after an error the row's combo is not cleared.
    ''' </summary>
    Private Sub ClearDiagnosis(ByRef Index As Short)
        On Error GoTo PROC_ERR
        With gcReport.Tabs("Diagnosis")
            .TabRestoreSQL = String.Empty
            .TabSQL = String.Empty
            .TabXML = String.Empty

            msDiagnosisSQL = String.Empty
            msDiagnosisXML = String.Empty
            msDiagnosisRestoreSQL = String.Empty


            If Index > 0 Then
                .SelectedSQLs.Delete(Index)
            End If

            If Index = 0 Then
                If .SelectedSQLs.Count > 0 Then
                    .SelectedSQLs(0).SQL = String.Empty
                    .SelectedSQLs(0).XML = String.Empty
                    .SelectedSQLs(0).RestoreSQL = String.Empty

                End If
            End If
        End With
        cboDiagnosis(Index).Items.Clear()
        Exit Sub


PROC_ERR:
        Err.Source = "frmReportFilter.ClearDiagnosis"
        WriteErrorLog(Err, "")

    End Sub

    ''' <summary>
    ''' There is no error handler here, so a bad index raises the error in the caller's handler.
    ''' </summary>
    Private Sub ClearIncludePatient(ByRef Index As Short)

        chkNotHad(Index).CheckState = CheckState.Unchecked
        chkHad(Index).CheckState = CheckState.Unchecked

    End Sub


    ''' <summary>
    ''' Puts every Diagnosis control back to its default, then pushes that state into gcReport.
    ''' </summary>
    Private Sub ClearDiagnosisTab()
        On Error GoTo PROC_ERR

        Dim I As Short

        '* Clear Diagnosis
        For I = (fraDiagnosisSearchCode.Count - 1) To 0 Step -1
            cmdRemoveSearch_Click(cmdRemoveSearch.Item(0), New System.EventArgs())
        Next I


        ' Include
        chkDHad(0).CheckState = CheckState.Unchecked
        ' Not Include
        chkDNotHad(0).CheckState = CheckState.Unchecked
        cboDiagnosis(0).Items.Clear()
        cboDYear(0).SelectedIndex = 0
        cboDMonth(0).SelectedIndex = 0
        cboDDay(0).SelectedIndex = 0
        optDiagnosisInclude(0).Checked = True
        cboDNoKnownDiagnosis.SelectedIndex = 0
        ' ClearDiagnosis(0) blanks the first search row in place instead of deleting it.
        ClearDiagnosis(0)
        cboActive(0).SelectedIndex = 0
        chkMostRecentRecord(0).CheckState = CheckState.Unchecked

        ' The Diagnosis tab has five filter rows, 0 to 4, each reset to item 0 and then cleared.
        For I = 0 To 4
            cboDFilter(I).SelectedIndex = 0
            ClearDiagnosisFilter(I)
        Next I

        cboDChronic.SelectedIndex = 0

        ClearDiagnosisStatus()
        ClearDiagnosisSeverity()

        cboNumberFilter(0).SelectedIndex = 0
        cboNumber(0).SelectedIndex = 0
        cboDCreateTimestamp.SelectedIndex = 0
        txtDCreateTimestamp.CtlText = String.Empty
        msDCreateTimestampFrom = ""
        msDCreateTimestampTo = ""
        lblDCreateTimestampTo.Text = ""
        lblDCreateTimestampFrom.Text = ""
        ' Index 7 of the timestamp combo switches from the text box to the From/To labels. It was
        ' just set to 0, so the text box shows and the labels hide.
        txtDCreateTimestamp.Visible = (cboDCreateTimestamp.SelectedIndex <> 7)
        lblDCreateTimestampFrom.Visible = (cboDCreateTimestamp.SelectedIndex = 7)
        lblDCreateTimestampTo.Visible = (cboDCreateTimestamp.SelectedIndex = 7)

        ' Called last so the global report receives the fully cleared control state.
        Call SetDataToGlobalReportDiagnosis()

        Exit Sub


PROC_ERR:
        Err.Source = "frmReportFilter.ClearDiagnosisTab"
        WriteErrorLog(Err, "")
        Resume Next


    End Sub
    ''' <summary>
    ''' Same reset pattern as the Diagnosis tab, using cmdRemoveSearch(1), six filter rows and
    ''' chkMostRecentRecord(1). It also zeroes the create-timestamp day, month and year offsets.
    ''' </summary>
    Private Sub ClearProcedureTab()
        On Error GoTo PROC_ERR

        Dim I As Short

        '* Clear Procedure tab
        For I = (fraProcedureSearchCode.Count - 1) To 0 Step -1
            ' Runs once for each Procedure search frame counted at the start of the loop.
            cmdRemoveSearch_Click(cmdRemoveSearch.Item(1), New System.EventArgs())
        Next I
        ' Include
        chkPHad(0).CheckState = CheckState.Unchecked
        ' Not Include
        chkPNotHad(0).CheckState = CheckState.Unchecked
        cboProcedure(0).Items.Clear()
        cboPYear(0).SelectedIndex = 0
        cboPMonth(0).SelectedIndex = 0
        cboPDay(0).SelectedIndex = 0
        ClearProcedure(0)
        For I = 0 To 5
            cboPFilter(I).SelectedIndex = 0
            ClearProcedureFilter(I)
        Next I

        chkMostRecentRecord(1).CheckState = CheckState.Unchecked
        ClearProcedureModifier()
        ClearProcedureDiagnosis()
        ClearProcedureProvider()
        ClearProcedureProviderReferring()
        ClearProcedurePayer()
        ' Option index 2 is chosen for suppress-billing and accept-assignment, and option 0 for
        ' include.
        optPSuppressBilling(2).Checked = True
        optPAcceptAssign(2).Checked = True
        optPInclude(0).Checked = True
        cboNumberFilter(1).SelectedIndex = 0
        cboNumber(1).SelectedIndex = 0
        cboPCreateTimestamp.SelectedIndex = 0
        txtPCreateTimestamp.Text = ""
        lblPCreateTimestampFrom.Text = ""
        lblPCreateTimestampTo.Text = ""
        msPCreateTimestampFrom = ""
        msPCreateTimestampTo = ""
        miPCreateTimestampDayAgo = 0
        miPCreateTimestampMonthAgo = 0
        miPCreateTimestampYearAgo = 0
        ' Index 7 again selects the From/To label display, and the combo is now 0, so the text box
        ' shows and the labels hide.
        txtPCreateTimestamp.Visible = (cboPCreateTimestamp.SelectedIndex <> 7)
        lblPCreateTimestampFrom.Visible = (cboPCreateTimestamp.SelectedIndex = 7)
        lblPCreateTimestampTo.Visible = (cboPCreateTimestamp.SelectedIndex = 7)


        ' The cleared Procedure state is written back to gcReport.
        SetDataToGlobalReportProcedure()

        Exit Sub


PROC_ERR:
        Err.Source = "frmReportFilter.ClearProcedureTab"
        WriteErrorLog(Err, "")
        Resume Next


    End Sub

    ''' <summary>
    ''' Clears provider slots 0 to 2, the single provider filter, the location and the two
    ''' checkboxes, using index 6 of chkMostRecentRecord. No SetDataToGlobalReport call is made
    ''' here.
    ''' </summary>
    Private Sub ClearProviderTab()
        On Error GoTo PROC_ERR

        Dim I As Short

        ' Clear Provider
        For I = 0 To 2
            ClearProvider(I)
        Next I

        cboPrFilter(0).SelectedIndex = 0

        ClearLocation()
        chkMostRecentRecord(6).CheckState = CheckState.Unchecked
        chkPrHaveNotHadSince.CheckState = CheckState.Unchecked
        Exit Sub


PROC_ERR:
        Err.Source = "frmReportFilter.ClearProviderTab"
        WriteErrorLog(Err, "")
        Resume Next


    End Sub

    ''' <summary>
    ''' Allergy controls use index 2 of the shared arrays (cboActive, chkMostRecentRecord,
    ''' cboNumberFilter, cboNumber), and ClearIncludePatient(2) clears that slot's had/not-had
    ''' boxes. There are four filter rows, and gcReport is not updated here.
    ''' </summary>
    Private Sub ClearAllergyTab()
        On Error GoTo PROC_ERR

        Dim Index As Short
        '* Clear Patient Allergies
        ClearAllergy()
        ClearIncludePatient(2)
        For Index = 0 To 3
            cboAFilter(Index).SelectedIndex = 0
            ClearAllergyFilter(Index)
        Next Index
        cboActive(2).SelectedIndex = 0
        chkMostRecentRecord(2).CheckState = CheckState.Unchecked
        cboNumberFilter(2).SelectedIndex = 0
        cboNumber(2).SelectedIndex = 0
        cboAUnresolvedAllergies.SelectedIndex = 0

        cboACreateTimestamp.SelectedIndex = 0
        txtACreateTimestamp.CtlText = String.Empty
        msACreateTimestampFrom = ""
        msACreateTimestampTo = ""
        lblACreateTimestampTo.Text = ""
        lblACreateTimestampFrom.Text = ""
        ' With the timestamp combo back at 0, this shows the text box and hides the From/To
        ' labels, which appear only for index 7.
        txtACreateTimestamp.Visible = (cboACreateTimestamp.SelectedIndex <> 7)
        lblACreateTimestampFrom.Visible = (cboACreateTimestamp.SelectedIndex = 7)
        lblACreateTimestampTo.Visible = (cboACreateTimestamp.SelectedIndex = 7)

        Exit Sub


PROC_ERR:
        Err.Source = "frmReportFilter.ClearAllergyTab"
        WriteErrorLog(Err, "")
        Resume Next


    End Sub

End Class
