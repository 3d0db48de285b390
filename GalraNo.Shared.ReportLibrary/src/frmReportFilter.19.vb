Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Variable Declarations"

#Region "DA Package procedure"

#End Region


#End Region

#Region "Controls"
#End Region

#Region "Global Report Object - Providers"

#End Region

#Region "Global Report Object - Laboratory"

    ''' <summary>
    ''' Pushes the Laboratory filter controls into gcReport.Tabs("Laboratory"). Tab-level flags are
    ''' set first, then column filters. Immunization orders use one set of columns and all other
    ''' order types use another.
    ''' </summary>
    Private Sub SetDataToGlobalReportLaboratory()
        ' Any error jumps to Block_Err, which logs it and resumes at the next statement. A missing
        ' column name or an empty combo therefore skips only that one assignment, not the rest of
        ' the method.
        On Error GoTo Block_Err


        Dim loTab As ZALRONIXTab
        Dim loColumns As ZALRONIXColumns
        Dim liIndex As Short
        Dim lsObservValue0 As String
        Dim lsObservValue1 As String
        Dim lsObservValue2 As String
        Dim lsObservValue3 As String
        Dim lsObservValueFrom0 As String
        Dim lsObservValueTo0 As String
        Dim lsObservValueFrom1 As String
        Dim lsObservValueTo1 As String
        Dim lsObservValueFrom2 As String
        Dim lsObservValueTo2 As String
        Dim lsObservValueFrom3 As String
        Dim lsObservValueTo3 As String

        loTab = gcReport.Tabs.Item("Laboratory")

        ' The order of the checks sets precedence. If chkLTestNoResult and chkLShowResult are both
        ' checked, TabReportID becomes 2. Only when none of the three boxes is checked does the
        ' tab get 0 and a clean flag.
        If chkLTestNoResult.CheckState = CheckState.Checked Then
            loTab.TabReportID = 2
            loTab.TabDirty = True
        ElseIf chkLShowResult.CheckState = CheckState.Checked Then
            loTab.TabReportID = 1
            loTab.TabDirty = True
        ElseIf chkLIncludeOrderNoResults.CheckState = CheckState.Checked Then
            loTab.TabReportID = 3
            loTab.TabDirty = True
        Else
            loTab.TabReportID = 0
            loTab.TabDirty = False
        End If
        ' The stored lab test query strings are copied whatever report id was chosen.
        loTab.TabSQL = msLabTestSql
        loTab.TabXML = msLabTestXML
        loTab.TabRestoreSQL = msLabTestRestoreSQL
        loTab.TabSQL_XREF = msLabTestSql_XREF
        loTab.TabXML_XREF = msLabTestXML_XREF
        loTab.TabRestoreSQL_XREF = msLabTestRestoreSQL_XREF
        ' A tab that is still clean is marked dirty when a lab provider list or lab id list
        ' exists, or when "most recent record" is checked. VB's Or is not short-circuit, so all
        ' three terms are evaluated.
        If loTab.TabDirty = False Then
            loTab.TabDirty = (Len(msLabProviderSql) > 0) Or _
                                (Len(msLabIDSql) > 0) Or _
                                chkMostRecentRecord.Item((mePatientSpec.Laboratory)).CheckState = CheckState.Checked
        End If

        ' The three have/have-not/never flags are copied independently; nothing here forces only
        ' one of them to be true.
        loTab.PatientHaveHad = chkHad.Item((mePatientSpec.Laboratory)).CheckState = CheckState.Checked
        loTab.PatientHaveNotHad = chkHaveNotHad.Item((mePatientSpec.Laboratory)).CheckState = CheckState.Checked
        loTab.PatientHaveNeverHad = chkNotHad.Item((mePatientSpec.Laboratory)).CheckState = CheckState.Checked
        ' SelectedIndex is -1 when the combo has no selection, and that value is stored as is.
        loTab.BeforeAfterIndex = cboBeforeAfter.Item((mePatientSpec.Laboratory)).SelectedIndex
        loTab.OrderTypeSelect = cboLOrderType.SelectedIndex

        ' The local reference is dropped; the branch below looks the tab up again by name.
        loTab = Nothing

        ' Branches on the order type that was just stored. Immunization filters apply to
        ' order_date and the vaccine columns, and the other order types use the lab result
        ' columns.
        If gcReport.Tabs.Item("Laboratory").OrderTypeSelect = ZALRONIXTab.OrderType.Immunization Then
            loColumns = gcReport.Tabs.Item("Laboratory").Columns
            ' A typed date that parses sets both the filter type and the value. Otherwise the text
            ' box is cleared, and the column's FieldValue keeps whatever it held before.
            If IsDate(txtLCollDate.CtlText) Then
                loColumns.Item("order_date").FieldFilterDate_Renamed = cboLFilter.Item(mePatientFilter.Laboratory_Collect_Date).SelectedIndex
                loColumns.Item("order_date").FieldValue = txtLCollDate.CtlText
            Else
                txtLCollDate.Text = ""
            End If
            ' The date filter type is set again unconditionally. The from/to range and the
            ' years/months/days-ago values from form fields therefore apply even when no single
            ' date was typed.
            loColumns.Item("order_date").FieldFilterDate_Renamed = cboLFilter.Item(mePatientFilter.Laboratory_Collect_Date).SelectedIndex
            loColumns.Item("order_date").FieldValueFrom = msLCollectDateFrom
            loColumns.Item("order_date").FieldValueTo = msLCollectDateTo
            loColumns.Item("order_date").YearAgo = miLCollectDateYearAgo
            loColumns.Item("order_date").MonthAgo = miLCollectDateMonthAgo
            loColumns.Item("order_date").DayAgo = miLCollectDateDayAgo

            ' The completion date text is copied without an IsDate check, unlike the order date
            ' above.
            loColumns.Item("completion_date").FieldFilterDate_Renamed = cboLImmCompletionDate.SelectedIndex
            loColumns.Item("completion_date").FieldValue = txtLImmCompletionDate.CtlText
            loColumns.Item("completion_date").FieldValueFrom = msLImmCompletionDateFrom
            loColumns.Item("completion_date").FieldValueTo = msLImmCompletionDateTo
            loColumns.Item("completion_date").DayAgo = miLImmCompletionDateDayAgo
            loColumns.Item("completion_date").MonthAgo = miLImmCompletionDateMonthAgo
            loColumns.Item("completion_date").YearAgo = miLImmCompletionDateYearAgo

            ' List filters are passed as SQL/XML/RestoreSQL triples kept in form fields; the lab
            ' id and provider triples are shared with the non-immunization branch.
            loColumns.Item("vaccine_desc").XML = msLVaccineXML
            loColumns.Item("vaccine_desc").RestoreSQL = msLVaccineRestoreSQL
            loColumns.Item("vaccine_desc").SQL = msLVaccineSql

            loColumns.Item("external_system_name").XML = msLabIDXML
            loColumns.Item("external_system_name").RestoreSQL = msLabIDRestoreSQL
            loColumns.Item("external_system_name").SQL = msLabIDSql

            loColumns.Item("provider_description").SQL = msLabProviderSql
            loColumns.Item("provider_description").XML = msLabProviderXML
            loColumns.Item("provider_description").RestoreSQL = msLabProviderRestoreSQL


            ' In this branch ngn_status carries the test status text; in the lab branch the same
            ' column holds the canceled-order flag instead.
            loColumns.Item("ngn_status").FieldValue = cboLTestStatus.Text
            loColumns.Item("ngn_status").FieldFilter_Renamed = cboLIncludeExclude.SelectedIndex

            ' For these combos the text becomes the value and SelectedIndex is used directly as
            ' the filter code, so the order of the combo items decides which filter is applied.
            loColumns.Item("verbal_order_ind").FieldValue = Me.cboLVaccineVerbalOrder.Text
            loColumns.Item("verbal_order_ind").FieldFilter_Renamed = Me.cboLVaccineVerbalOrder.SelectedIndex

            loColumns.Item("error_ind").FieldValue = Me.cboLImmMarkedAsError.Text
            loColumns.Item("error_ind").FieldFilter_Renamed = Me.cboLImmMarkedAsError.SelectedIndex

            loColumns.Item("vaccine_status").FieldValue = cboLVaccineStatus.Text
            loColumns.Item("vaccine_status").FieldFilter_Renamed = cboLVaccineIncludeExclude.SelectedIndex

            loColumns.Item("administer_by").SQL = msLImmAdminBySql
            loColumns.Item("administer_by").XML = msLImmAdminByXML
            loColumns.Item("administer_by").RestoreSQL = msLImmAdminByRestoreSQL

            loColumns.Item("vfc_desc").SQL = msLabVFCReasonSql
            loColumns.Item("vfc_desc").XML = msLabVFCReasonXML
            loColumns.Item("vfc_desc").RestoreSQL = msLabVFCReasonRestoreSQL

            loColumns.Item("vfc_ind").FieldValue = cboLImmVFCIndicator.Text
            loColumns.Item("vfc_ind").FieldFilter_Renamed = cboLImmVFCIndicator.SelectedIndex
            ' Lot number takes its filter code from the combo index and its value from the
            ' free-text box.
            loColumns.Item("lot_num").FieldFilter_Renamed = cboLImmLotNum.SelectedIndex
            loColumns.Item("lot_num").FieldValue = txtLImmLotNum.Text
            loColumns = Nothing
        Else
            ' Non-immunization orders: lab collection, result and status filters.
            loColumns = gcReport.Tabs.Item("Laboratory").Columns

            loColumns.Item("ordered_elsewhere_ind").FieldValue = Me.cboLOrderedElsewhere.Text
            loColumns.Item("ordered_elsewhere_ind").FieldFilter_Renamed = Me.cboLOrderedElsewhere.SelectedIndex

            ' Same handling as order_date above: only a valid date sets FieldValue, and an invalid
            ' one clears the text box.
            If IsDate(txtLCollDate.CtlText) Then
                loColumns.Item("coll_date_time").FieldFilterDate_Renamed = cboLFilter.Item(mePatientFilter.Laboratory_Collect_Date).SelectedIndex
                loColumns.Item("coll_date_time").FieldValue = txtLCollDate.CtlText
            Else
                txtLCollDate.Text = ""
            End If
            ' Range and relative-age values are always copied, so they can define the collection
            ' date filter on their own.
            loColumns.Item("coll_date_time").FieldFilterDate_Renamed = cboLFilter.Item(mePatientFilter.Laboratory_Collect_Date).SelectedIndex
            loColumns.Item("coll_date_time").FieldValueFrom = msLCollectDateFrom
            loColumns.Item("coll_date_time").FieldValueTo = msLCollectDateTo
            loColumns.Item("coll_date_time").YearAgo = miLCollectDateYearAgo
            loColumns.Item("coll_date_time").MonthAgo = miLCollectDateMonthAgo
            loColumns.Item("coll_date_time").DayAgo = miLCollectDateDayAgo

            ' The result date text is copied without an IsDate check.
            loColumns.Item("obs_date_time").FieldFilterDate_Renamed = cboLFilter.Item(mePatientFilter.Lab_Result_Collect_Date).SelectedIndex
            loColumns.Item("obs_date_time").FieldValue = txtLResultDate.CtlText
            loColumns.Item("obs_date_time").FieldValueFrom = msLTestResultDateFrom
            loColumns.Item("obs_date_time").FieldValueTo = msLTestResultDateTo
            loColumns.Item("obs_date_time").YearAgo = miLTestResultDateYearAgo
            loColumns.Item("obs_date_time").MonthAgo = miLTestResultDateMonthAgo
            loColumns.Item("obs_date_time").DayAgo = miLTestResultDateDayAgo


            ' The result value is compared as a number only when chkLResultValue is checked, and
            ' DataType follows that flag.
            loColumns.Item("observ_value").ConvertToNumeric = (chkLResultValue.CheckState = CheckState.Checked)
            If loColumns.Item("observ_value").ConvertToNumeric Then
                loColumns.Item("observ_value").DataType = ZALRONIXColumn.FieldType.Numeric_Field
            Else
                loColumns.Item("observ_value").DataType = ZALRONIXColumn.FieldType.Text_Field
            End If
            loColumns.Item("observ_value").FieldFilter_Renamed = cboLFilter.Item(mePatientFilter.Laboratory_Result_Value).SelectedIndex
            lsObservValue0 = txtObservValue.Item(0).Text.ToString
            ' A numeric range is parsed only when four conditions all hold: numeric comparison is
            ' on, a filter other than index 0 is chosen, the text contains "-" and it is longer
            ' than 3 characters. For example "10-20" (length 5) goes to ParseBetweenValue, while
            ' "1-2" (length 3) is stored as a single FieldValue.
            If (loColumns.Item("observ_value").ConvertToNumeric) AndAlso (Not cboLFilter.Item(mePatientFilter.Laboratory_Result_Value).SelectedIndex = 0) AndAlso lsObservValue0.Contains("-") AndAlso lsObservValue0.Length > 3 Then
                lsObservValueFrom0 = String.Empty
                lsObservValueTo0 = String.Empty
                ' When ParseBetweenValue returns False, neither the range nor FieldValue is set
                ' for this row.
                If mobjUtility.ParseBetweenValue(txtObservValue.Item(0).Text, lsObservValueFrom0, lsObservValueTo0) = True Then
                    loColumns.Item("observ_value").FieldValueFrom = lsObservValueFrom0
                    loColumns.Item("observ_value").FieldValueTo = lsObservValueTo0
                End If
            Else
                loColumns.Item("observ_value").FieldValue = txtObservValue.Item(0).Text
            End If


            loColumns.Item("result_desc").FieldValue = cboLabTestResult.Item(0).Text
            loColumns.Item("result_desc").FieldFilter_Renamed = IIf(loColumns.Item("result_desc").FieldValue.ToString = "<none>", 0, 1)

            ' SelectedItem.ToString raises an error when nothing is selected; the handler then
            ' logs it and skips to the next line. The Equals filter applies only from index 1
            ' upward, so item 0 means no filter.
            loColumns.Item("abnorm_flags").FieldValue = cmbLAbnormal.Item(0).SelectedItem.ToString()
            loColumns.Item("abnorm_flags").FieldFilter_Renamed = (IIf(cmbLAbnormal.Item(0).SelectedIndex > 0, ZALRONIXColumn.FieldFilter.Equals_Filter, 0))

            ' Second result row, handled the same way as the first with index 1 of each control
            ' array.
            loColumns.Item("observ_value1").ConvertToNumeric = (chkLResultValue.CheckState = CheckState.Checked)
            If loColumns.Item("observ_value1").ConvertToNumeric Then
                loColumns.Item("observ_value1").DataType = ZALRONIXColumn.FieldType.Numeric_Field
            Else
                loColumns.Item("observ_value1").DataType = ZALRONIXColumn.FieldType.Text_Field
            End If
            loColumns.Item("observ_value1").FieldFilter_Renamed = cboLFilter.Item(mePatientFilter.Laboratory_Result_Value1).SelectedIndex
            lsObservValue1 = txtObservValue.Item(1).Text.ToString
            If (loColumns.Item("observ_value1").ConvertToNumeric) AndAlso (Not cboLFilter.Item(mePatientFilter.Laboratory_Result_Value1).SelectedIndex = 0) AndAlso lsObservValue1.Contains("-") AndAlso lsObservValue1.Length > 3 Then
                lsObservValueFrom1 = String.Empty
                lsObservValueTo1 = String.Empty
                If mobjUtility.ParseBetweenValue(txtObservValue.Item(1).Text, lsObservValueFrom1, lsObservValueTo1) = True Then
                    loColumns.Item("observ_value1").FieldValueFrom = lsObservValueFrom1
                    loColumns.Item("observ_value1").FieldValueTo = lsObservValueTo1
                End If
            Else
                loColumns.Item("observ_value1").FieldValue = txtObservValue.Item(1).Text
            End If
            loColumns.Item("result_desc1").FieldValue = cboLabTestResult.Item(1).Text
            loColumns.Item("result_desc1").FieldFilter_Renamed = IIf(loColumns.Item("result_desc1").FieldValue.ToString = "<none>", 0, 1)
            loColumns.Item("abnorm_flags1").FieldValue = cmbLAbnormal.Item(1).SelectedItem.ToString()
            loColumns.Item("abnorm_flags1").FieldFilter_Renamed = (IIf(cmbLAbnormal.Item(1).SelectedIndex > 0, ZALRONIXColumn.FieldFilter.Equals_Filter, 0))

            ' Third result row, using index 2 of each control array.
            loColumns.Item("observ_value2").ConvertToNumeric = (chkLResultValue.CheckState = CheckState.Checked)
            If loColumns.Item("observ_value2").ConvertToNumeric Then
                loColumns.Item("observ_value2").DataType = ZALRONIXColumn.FieldType.Numeric_Field
            Else
                loColumns.Item("observ_value2").DataType = ZALRONIXColumn.FieldType.Text_Field
            End If
            loColumns.Item("observ_value2").FieldFilter_Renamed = cboLFilter.Item(mePatientFilter.Laboratory_Result_Value2).SelectedIndex
            lsObservValue2 = txtObservValue.Item(2).Text.ToString
            If (loColumns.Item("observ_value2").ConvertToNumeric) AndAlso (Not cboLFilter.Item(mePatientFilter.Laboratory_Result_Value2).SelectedIndex = 0) AndAlso lsObservValue2.Contains("-") AndAlso lsObservValue2.Length > 3 Then
                lsObservValueFrom2 = String.Empty
                lsObservValueTo2 = String.Empty
                If mobjUtility.ParseBetweenValue(txtObservValue.Item(2).Text, lsObservValueFrom2, lsObservValueTo2) = True Then
                    loColumns.Item("observ_value2").FieldValueFrom = lsObservValueFrom2
                    loColumns.Item("observ_value2").FieldValueTo = lsObservValueTo2
                End If
            Else
                loColumns.Item("observ_value2").FieldValue = txtObservValue.Item(2).Text
            End If
            loColumns.Item("result_desc2").FieldValue = cboLabTestResult.Item(2).Text
            loColumns.Item("result_desc2").FieldFilter_Renamed = IIf(loColumns.Item("result_desc2").FieldValue.ToString = "<none>", 0, 1)
            loColumns.Item("abnorm_flags2").FieldValue = cmbLAbnormal.Item(2).SelectedItem.ToString()
            loColumns.Item("abnorm_flags2").FieldFilter_Renamed = (IIf(cmbLAbnormal.Item(2).SelectedIndex > 0, ZALRONIXColumn.FieldFilter.Equals_Filter, 0))

            ' Fourth result row, using index 3 of each control array.
            loColumns.Item("observ_value3").ConvertToNumeric = (chkLResultValue.CheckState = CheckState.Checked)
            If loColumns.Item("observ_value3").ConvertToNumeric Then
                loColumns.Item("observ_value3").DataType = ZALRONIXColumn.FieldType.Numeric_Field
            Else
                loColumns.Item("observ_value3").DataType = ZALRONIXColumn.FieldType.Text_Field
            End If
            loColumns.Item("observ_value3").FieldFilter_Renamed = cboLFilter.Item(mePatientFilter.Laboratory_Result_Value3).SelectedIndex
            lsObservValue3 = txtObservValue.Item(3).Text.ToString
            If (loColumns.Item("observ_value3").ConvertToNumeric) AndAlso (Not cboLFilter.Item(mePatientFilter.Laboratory_Result_Value3).SelectedIndex = 0) AndAlso lsObservValue3.Contains("-") AndAlso lsObservValue3.Length > 3 Then
                lsObservValueFrom3 = String.Empty
                lsObservValueTo3 = String.Empty
                If mobjUtility.ParseBetweenValue(txtObservValue.Item(3).Text, lsObservValueFrom3, lsObservValueTo3) = True Then
                    loColumns.Item("observ_value3").FieldValueFrom = lsObservValueFrom3
                    loColumns.Item("observ_value3").FieldValueTo = lsObservValueTo3
                End If
            Else
                loColumns.Item("observ_value3").FieldValue = txtObservValue.Item(3).Text
            End If

            loColumns.Item("result_desc3").FieldValue = cboLabTestResult.Item(3).Text
            loColumns.Item("result_desc3").FieldFilter_Renamed = IIf(loColumns.Item("result_desc3").FieldValue.ToString = "<none>", 0, 1)
            loColumns.Item("abnorm_flags3").FieldValue = cmbLAbnormal.Item(3).SelectedItem.ToString()
            ' Unlike rows 0 to 2, this row tests SelectedIndex <> 0, so an index of -1 would also
            ' pick Equals_Filter.
            loColumns.Item("abnorm_flags3").FieldFilter_Renamed = (IIf(cmbLAbnormal.Item(3).SelectedIndex <> 0, ZALRONIXColumn.FieldFilter.Equals_Filter, 0))

            ' LAB_ID is a column-name constant; it gets the same lab id triple that the
            ' immunization branch puts on external_system_name.
            loColumns.Item(LAB_ID).XML = msLabIDXML
            loColumns.Item(LAB_ID).RestoreSQL = msLabIDRestoreSQL
            loColumns.Item(LAB_ID).SQL = msLabIDSql

            loColumns.Item("ordering_provider").SQL = msLabProviderSql
            loColumns.Item("ordering_provider").XML = msLabProviderXML
            loColumns.Item("ordering_provider").RestoreSQL = msLabProviderRestoreSQL

            ' A checked canceled-order box filters ngn_status equal to 1; unchecked stores 0 with
            ' None_Filter, which leaves the column unfiltered.
            loColumns.Item("ngn_status").FieldValue = IIf(Me.chkLCanceledOrder.CheckState = CheckState.Checked, 1, 0)
            loColumns.Item("ngn_status").FieldFilter_Renamed = IIf(Me.chkLCanceledOrder.CheckState = CheckState.Checked, ZALRONIXColumn.FieldFilter.Equals_Filter, ZALRONIXColumn.FieldFilter.None_Filter)

            loColumns.Item("test_status").FieldValue = Me.cboLTestStatus.Text
            loColumns.Item("test_status").FieldFilter_Renamed = Me.cboLIncludeExclude.SelectedIndex
            loColumns = Nothing

            ' Entry settings come from the Modified_Date slot of the entry-filter control arrays.
            loTab = gcReport.Tabs.Item("Laboratory")
            loTab.EntryDateType = miLabEntryDateType
            loTab.EntryNumber = cboNmbrEntries.Item(mePatientFilter.Modified_Date).SelectedIndex
            loTab.EntryFilterData = msLabEntryFilterData
            loTab.EntryFilter = cboEntryFilter.Item(mePatientFilter.Modified_Date).SelectedIndex
            loTab.EntryFilterName = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(cboSelectedFilter.Item(mePatientFilter.Modified_Date), cboSelectedFilter.Item(mePatientFilter.Modified_Date).SelectedIndex)
            loTab.EntryDayAgo = miLabDay
            loTab.EntryMonthAgo = miLabMonth
            loTab.EntryYearAgo = miLabYear
            ' An entry filter counts as selected only when the count, the filter type and the
            ' chosen filter name all have index > 0. And is not short-circuit, so every term is
            ' evaluated.
            loTab.EntrySelected = (loTab.EntryNumber > 0) And (loTab.EntryFilter > 0) And _
                                    (cboSelectedFilter.Item(mePatientFilter.Modified_Date).SelectedIndex > 0)
            If loTab.EntrySelected Then
                ' Matches the chosen filter name against each result combo's selected text. The
                ' loop does not stop on a hit, so the last matching index wins. With no match,
                ' LabEntryIndex keeps its previous value.
                For liIndex = 0 To cboLabTestResult.Count - 1
                    If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(cboLabTestResult.Item(liIndex), cboLabTestResult.Item(liIndex).SelectedIndex) = _
                            Microsoft.VisualBasic.Compatibility.VB6.GetItemString(cboSelectedFilter.Item(mePatientFilter.Modified_Date), cboSelectedFilter.Item(mePatientFilter.Modified_Date).SelectedIndex) Then
                        loTab.LabEntryIndex = liIndex
                    End If
                Next
            End If


            loTab = Nothing
        End If
        ' Stops normal flow from falling into the error handler.
        Exit Sub
Block_Err:
        Err.Source = "frmReportFilter.SetDataToGlobalReportLaboratory"
        WriteErrorLog(Err, "")
        ' Execution continues after the failing statement, so the method can finish with some
        ' columns left unset.
        Resume Next
    End Sub

#End Region

#Region " Get Data from Global Report Object - Prov..."

    ''' <summary>
    ''' Reads the saved Providers tab back into form fields and controls, which is the reverse of
    ''' the SetData methods. It can cancel the form when the user rejects a location mismatch.
    ''' </summary>
    Private Sub GetDataFromGlobalReportProvider()
        On Error GoTo Block_Err
        With gcReport.Tabs.Item("Providers")
            ' Each provider triple is stored in form fields before LoadSearchCombo runs, because
            ' the combo is filled from the SQL just read.
            msPrRenderingSql = .Columns.Item("rendering_provider_id").SQL
            msPrRenderingXML = .Columns.Item("rendering_provider_id").XML
            msPrRenderingRestoreSQL = .Columns.Item("rendering_provider_id").RestoreSQL
            Call LoadSearchCombo(True, cboPrProvider.Item(0), msPrRenderingSql, DESCRIPTION, True)
            msPrReferralSql = .Columns.Item("refer_provider_id").SQL
            msPrReferralXML = .Columns.Item("refer_provider_id").XML
            msPrReferralRestoreSQL = .Columns.Item("refer_provider_id").RestoreSQL
            Call LoadSearchCombo(True, cboPrProvider.Item(1), msPrReferralSql, DESCRIPTION, True)
            msPrPCPSql = .Columns.Item("primarycare_prov_id").SQL
            msPrPCPXML = .Columns.Item("primarycare_prov_id").XML
            msPrPCPRestoreSQL = .Columns.Item("primarycare_prov_id").RestoreSQL
            Call LoadSearchCombo(True, cboPrProvider.Item(2), msPrPCPSql, DESCRIPTION, True)

            ' Relative age takes precedence over absolute dates. When any of years, months or days
            ' ago is positive, To is today as MM/dd/yyyy and From is computed by ConvertDate. For
            ' example DayAgo 30 gives To today and From ConvertDate(0, 0, 30). Otherwise the
            ' stored value and range are used as saved.
            If .Columns.Item("enc_timestamp").YearAgo > 0 Or .Columns.Item("enc_timestamp").MonthAgo > 0 Or .Columns.Item("enc_timestamp").DayAgo > 0 Then

                miPrEncTimestampDay = .Columns.Item("enc_timestamp").DayAgo
                miPrEncTimestampMonth = .Columns.Item("enc_timestamp").MonthAgo
                miPrEncTimestampYear = .Columns.Item("enc_timestamp").YearAgo
                msPrEncTimestampTo = Date.Today.ToString("MM/dd/yyyy")
                msPrEncTimestampFrom = mobjUtility.ConvertDate(miPrEncTimestampYear, miPrEncTimestampMonth, miPrEncTimestampDay)
            Else
                txtPrEnc_timestamp.CtlText = .Columns.Item("enc_timestamp").FieldValue
                msPrEncTimestampFrom = .Columns.Item("enc_timestamp").FieldValueFrom
                msPrEncTimestampTo = .Columns.Item("enc_timestamp").FieldValueTo
            End If

            ' The labels show whichever range the branch above produced.
            lblPrEncDateFrom.Text = msPrEncTimestampFrom
            lblPrEncDateTo.Text = msPrEncTimestampTo
            cboPrFilter.Item(0).SelectedIndex = .Columns.Item("enc_timestamp").FieldFilterDate_Renamed
            ' TabMostRecentRecords is assigned straight to CheckState, so its stored value must be
            ' a valid CheckState number.
            chkMostRecentRecord.Item(mePatientSpec.Providers).CheckState = .TabMostRecentRecords
            chkPrHaveNotHadSince.CheckState = IIf(.PatientHaveNotHad, CheckState.Checked, CheckState.Unchecked)
            ' Location strings are loaded first and may be rewritten below before the combo is
            ' filled.
            msLocationSql = .Columns.Item("location_id").SQL
            msLocationXML = .Columns.Item("location_id").XML
            msLocationRestoreSQL = .Columns.Item("location_id").RestoreSQL

            ' The location is checked against the user's preferred locations only when a location
            ' list is stored and the report is not a BBP report.
            If Not String.IsNullOrEmpty(msLocationSql) Then
                If Not gcReport.BBPReport Then
                    Dim lbWasFound As Boolean = False
                    ' Returns a comma-separated id list and sets lbWasFound through its ByRef
                    ' argument.
                    Dim msLocIDCSV As String = FindPreferredLocationListByUserID(msLocationSql, lbWasFound)
                    If lbWasFound Then
                        ' The prompt appears only outside silent mode. No cancels the form and
                        ' exits before the location combo is loaded, while Yes clears Cancelled
                        ' and continues.
                        If Not gobjMisc.SilentMode Then
                            Dim llRes As MsgBoxResult = MsgBox("The user’s preferred location settings are different from the memorized report’s location settings. The report will  not contain all data. Do you want to proceed?", vbYesNo, "EHR Report")
                            If llRes = MsgBoxResult.Yes Then
                                Cancelled = False
                            ElseIf llRes = MsgBoxResult.No Then
                                Cancel()
                                Exit Sub
                            End If
                        End If
                    End If
                    ' Any non-empty id list replaces all three location strings, even when
                    ' lbWasFound is False or the prompt was skipped. The list is inserted into the
                    ' IN clause as text, and {fn Concat}/{fn IfNULL} are ODBC escape functions
                    ' that join the two address lines.
                    If Not String.IsNullOrEmpty(msLocIDCSV) Then
                        msLocationSql = "SELECT   location_id, location_name data,   {fn Concat( {fn Concat({fn IfNULL(address_line_1, ' ')} , ' ')} , {fn IfNULL(address_line_2, ' ')} )} address,   city, state, zip  "
                        msLocationSql = msLocationSql + " FROM location_mstr   WHERE  location_id  IN (" + msLocIDCSV + ")"

                        msLocationXML = "<Root><SQL>SELECT   location_id, location_name data,   {fn Concat( {fn Concat({fn IfNULL(address_line_1, ' ')} , ' ')} , {fn IfNULL(address_line_2, ' ')} )} address,   city, state, zip   "
                        msLocationXML = msLocationXML + " FROM location_mstr   WHERE  location_id  IN (" + msLocIDCSV + ")</SQL></Root>"

                        msLocationRestoreSQL = "<Root><RestoreSQL>SELECT   location_id, location_name data,   {fn Concat( {fn Concat({fn IfNULL(address_line_1, ' ')} , ' ')} , {fn IfNULL(address_line_2, ' ')} )} address,   city, state, zip  "
                        msLocationRestoreSQL = msLocationRestoreSQL + " FROM location_mstr   WHERE location_id IN (" + msLocIDCSV + ")</RestoreSQL></Root>"
                    End If
                End If
            End If
            ' Fills the location combo from the final location SQL, using the DATA column for
            ' display.
            Call LoadSearchCombo(True, cboPlocation, msLocationSql, DATA, True)
        End With

        ' Stops normal flow from entering the error handler.
        Exit Sub
Block_Err:
        Err.Source = "frmReportFilter.GetDataFromGlobalReportProvider"
        WriteErrorLog(Err, "")
        ' After logging, execution resumes at the next statement, so later fields are still
        ' restored.
        Resume Next
    End Sub

#End Region

End Class
