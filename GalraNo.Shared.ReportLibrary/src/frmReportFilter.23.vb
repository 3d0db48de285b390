' Resets the report filter form's tabs and rebuilds one set of lab result lists. The tab-level
' clears put each combo back on its first item, untick check boxes and call per-filter helpers.
' Each helper empties a filter combo, blanks the form's SQL, XML and restore-SQL strings for that
' filter, and clears the matching column or tab strings in gcReport, so the visible selection and
' the stored query pieces are reset together. The tab clears use Resume Next so a failing control
' is logged and skipped; the helpers log the error and end. PopulateLabResultDescr loads the four
' observation result combos from the database.
Imports GalraNo.Data
Imports GalraNo.Core


Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Clear Global Variables and Data Of Tabs "


    ''' <summary>
    ''' Resets every medication filter on the form and then pushes the cleared state on through
    ''' SetDataToGlobalReportMedication. Because the handler ends in Resume Next, an error on any
    ''' statement is logged and the next statement still runs, so one bad control does not stop the
    ''' reset.
    ''' </summary>
    Private Sub ClearMedicationTab()
        On Error GoTo ErrHandler
        Dim liIndex As Short

        'Clear medication diagnosis tab.
        For liIndex = (fraMSearchCode.Count() - 1) To 0 Step -1      'Get the last count and delete from last to first
            ' The loop only fixes how many removals happen: each pass raises the remove handler
            ' with the same button, cmdRemoveSearch.Item(2), so the handler decides which search
            ' row goes. With three search frames, the handler runs three times (liIndex 2, 1, 0).
            cmdRemoveSearch_Click(cmdRemoveSearch.Item(2), New System.EventArgs())
        Next
        chkMHad(0).CheckState = System.Windows.Forms.CheckState.Unchecked
        chkMNotHad(0).CheckState = System.Windows.Forms.CheckState.Unchecked

        cboMedication(0).Items.Clear()

        ' SelectedIndex = 0 needs each combo to hold at least one item; on an empty combo the
        ' assignment raises, is logged and skipped.
        cboMYear(0).SelectedIndex = 0
        cboMMonth(0).SelectedIndex = 0
        cboMDay(0).SelectedIndex = 0

        ' Index 0 keeps gcReport's first SelectedSQLs entry but blanks its SQL, XML and restore
        ' SQL; see ClearMedications.
        ClearMedications(0)
        ClearMedicationDiagnosis()
        ClearMedicationLocation()
        Call ClearIncludePatient(3)

        'Clear Medication Filter.
        For liIndex = 0 To 10
            ' Eleven filter rows, 0 to 10, are each set to their first choice and cleared.
            cboMFilter(liIndex).SelectedIndex = 0
            Call ClearMedFilter(liIndex)
        Next

        'NEXT1543
        cboActive(3).SelectedIndex = 0
        ' Slot 3 of the shared chkMostRecentRecord, cboActive, cboNumberFilter and cboNumber
        ' arrays is the one this tab uses; the laboratory tab uses slot 4 and the procedure
        ' provider clears use slot 6.
        chkMostRecentRecord(3).CheckState = System.Windows.Forms.CheckState.Unchecked
        Call ClearIncludePatient(3)

        cboNumberFilter(3).SelectedIndex = 0
        cboNumber(3).SelectedIndex = 0

        optMInclude(0).Checked = True
        cboMNoActiveMedications.SelectedIndex = 0
        cboMPRN.SelectedIndex = 0
        cboMSample.SelectedIndex = 0
        cboMLimitRenewals.SelectedIndex = 0
        cboMPrescrElsewhere.SelectedIndex = 0
        cboMPriorAuthoriztn.SelectedIndex = 0
        cboMDispenseAsWritten.SelectedIndex = 0
        Call ClearMFilterReason()
        Call ClearMFilterRxQuanity()
        Call ClearMfilterRxReffils()
        cboMFilterExpirationDate.SelectedIndex = 0
        cboMExpMonth.SelectedIndex = 0
        cboMExpYear.SelectedIndex = 0
        Call ClearMFilterDuration()
        Call ClearMFilterUnits()

        Call ClearMedicationDEAID()
        Call ClearMAuditType()

        ' The create-timestamp filter keeps its choice in the combo, the text box, the from/to
        ' labels and six form fields; all are reset together so none keeps an old range.
        cboMCreateTimestamp.SelectedIndex = 0
        txtMCreateTimestamp.Text = ""
        lblMCreateTimestampFrom.Text = ""
        lblMCreateTimestampTo.Text = ""
        msMCreateTimestampFrom = ""
        msMCreateTimestampTo = ""
        miMCreateTimestampDayAgo = 0
        miMCreateTimestampMonthAgo = 0
        miMCreateTimestampYearAgo = 0

        ' Selection 7 swaps the text box for the from/to labels. Because the combo was just set to
        ' 0, the text box shows and both labels hide.
        txtMCreateTimestamp.Visible = (cboMCreateTimestamp.SelectedIndex <> 7)
        lblMCreateTimestampFrom.Visible = (cboMCreateTimestamp.SelectedIndex = 7)
        lblMCreateTimestampTo.Visible = (cboMCreateTimestamp.SelectedIndex = 7)

        ' Runs last so it reads the medication state only after every field above has been
        ' cleared.
        SetDataToGlobalReportMedication()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearMedicationTab"
        WriteErrorLog(Err, "")
        ' Returns to the statement after the one that failed, so the rest of the reset continues.
        Resume Next
    End Sub

    ''' <summary>
    ''' Resets the patient tab's check box, option button, list filters and eleven filter rows, then
    ''' marks the Patients tab as not dirty.
    ''' </summary>
    Private Sub ClearPatientTab()
        On Error GoTo ErrHandler
        Dim liIndex As Short

        'Clear Provider Patient Tab
        chkPatient(0).CheckState = System.Windows.Forms.CheckState.Unchecked
        optNextMDAndAll.Checked = True
        Call ClearPersonPayer()
        Call EtnicityClear()
        Call RaceClear()
        Call SexClear()
        Call ZipClear()
        Call PatientStatusClear()
        Call PatientContactPrefClear()
        cboPNextMdStatus.SelectedIndex = 0

        For liIndex = 0 To 10
            cboPtFilter(liIndex).SelectedIndex = 0
            Call ClearPatientFilter(liIndex)
        Next
        ' Set after all the clears above, so the tab ends flagged as unchanged.
        gcReport.Tabs("Patients").TabDirty = False

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearPatientTab"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Resets the laboratory tab: the patient include slot 4, lab name, test and provider lists,
    ''' six filter rows, vaccine and immunization settings, the four observation rows and the
    ''' collection date.
    ''' </summary>
    Private Sub ClearLaboratoryTab()
        On Error GoTo ErrHandler
        Dim liIndex As Short

        Call ClearIncludePatient(4)

        'Remove all Labortatory Name.
        Call ClearLaboratoryName()

        'Remove all Labortatory Test.
        Call ClearLaboratoryTest()

        'Clear Laboratory Provider
        Call ClearLaboratoryProvider()

        ' Only the tab flag is reset here; the steps below change form controls.
        gcReport.Tabs("Laboratory").TabDirty = False


        ' Six laboratory filter rows, 0 to 5.
        For liIndex = 0 To 5
            cboLFilter(liIndex).SelectedIndex = 0
            Call ClearLabFilter(liIndex)

        Next
        chkLTestNoResult.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkLShowResult.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkLResultValue.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkMostRecentRecord(4).CheckState = System.Windows.Forms.CheckState.Unchecked
        chkLCanceledOrder.CheckState = System.Windows.Forms.CheckState.Unchecked

        chkLIncludeOrderNoResults.CheckState = System.Windows.Forms.CheckState.Unchecked
        cboLIncludeExclude.SelectedIndex = 0

        'Add vaccine and test in the filters
        cboLVaccineIncludeExclude.SelectedIndex = 0
        ' The status is only moved when an item past the first is selected, so a combo already on
        ' item 0, or with no selection (-1), is left as it is.
        If cboLVaccineStatus.SelectedIndex > 0 Then
            cboLVaccineStatus.SelectedIndex = 0
        End If

        cboLTestStatus.SelectedIndex = 0
        cboLVaccineVerbalOrder.SelectedIndex = 0
        cboLImmMarkedAsError.SelectedIndex = 0
        cboLImmVFCIndicator.SelectedIndex = 0
        ClearLImmAdminByUser()
        ClearLImmVFCReason()
        txtLImmCompletionDate.Text = ""


        For liIndex = 0 To 3
            cboLabTestResult(liIndex).SelectedIndex = 0
            txtObservValue(liIndex).Text = String.Empty
            txtObservValue(liIndex).ReadOnly = False
            cmbLAbnormal(liIndex).SelectedIndex = 0
        Next
        cboLOrderedElsewhere.SelectedIndex = 0

        ' The collection date text and both range labels are cleared together.
        txtLCollDate.Text = ""
        lblLCollectDateFrom.Text = ""
        lblLCollectDateTo.Text = ""
        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearLaboratoryTab"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub


#End Region

#Region " Clear DataBinding of Need to Hard-coded Combobox "

    ''' <summary>
    ''' Empties the diagnosis status list and its three stored query strings and clears the
    ''' status_description column on the Diagnosis tab. Unlike the tab clears, an error here is
    ''' logged and the method ends.
    ''' </summary>
    Private Sub ClearDiagnosisStatus()
        On Error GoTo ErrHandler

        'Remove all Diagnosis Status Names.

        cboDStatus.Items.Clear()

        msDStatusSql = String.Empty
        msDStatusXML = String.Empty
        msDStatusRestoreSQL = String.Empty
        gcReport.Tabs("Diagnosis").Columns("status_description").Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearDiagnosisStatus"
        WriteErrorLog(Err, "")
    End Sub
    ''' <summary>
    ''' Same pattern for diagnosis severity and the severity_description column.
    ''' </summary>
    Private Sub ClearDiagnosisSeverity()
        On Error GoTo ErrHandler

        'Remove all Diagnosis Severity Names.

        cboDSeverity.Items.Clear()

        msDSeveritySql = String.Empty
        msDSeverityXML = String.Empty
        msDSeverityRestoreSQL = String.Empty


        gcReport.Tabs("Diagnosis").Columns("severity_description").Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearDiagnosisSeverity"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Same pattern for the provider location list and the location_id column on the Providers tab.
    ''' </summary>
    Private Sub ClearLocation()
        On Error GoTo ErrHandler

        cboPlocation.Items.Clear()

        msLocationSql = String.Empty
        msLocationXML = String.Empty
        msLocationRestoreSQL = String.Empty

        gcReport.Tabs("Providers").Columns("location_id").Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearLocation"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Index picks the procedure row. Row 0 keeps its SelectedSQLs entry but blanks it; any higher
    ''' row has its entry deleted. For example Index 2 removes entry 2, while Index 0 with one entry
    ''' leaves Count at 1 with empty strings. The tab's own SQL, XML and restore SQL are blanked in
    ''' every case.
    ''' </summary>
    Private Sub ClearProcedure(ByRef Index As Short)
        On Error GoTo ErrHandler

        msProcedureXML = String.Empty
        msProcedureSQL = String.Empty
        msProcedureRestoreSQL = String.Empty

        With gcReport.Tabs("Procedure")
            .TabRestoreSQL = String.Empty
            .TabSQL = String.Empty
            .TabXML = String.Empty
            .TabDirty = False
            If Index > 0 Then
                .SelectedSQLs.Delete(Index)
            End If

            If Index = 0 Then
                If .SelectedSQLs.Count() > 0 Then
                    .SelectedSQLs(0).SQL = String.Empty
                    .SelectedSQLs(0).XML = String.Empty
                    .SelectedSQLs(0).RestoreSQL = String.Empty
                End If
            End If
        End With

        ' The combo for the same row is emptied after the gcReport entry is handled.
        cboProcedure(Index).Items.Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearProcedure"
        WriteErrorLog(Err, "")
    End Sub


    ''' <summary>
    ''' Works like ClearProcedure but on the Medication tab and the cboMedication row given by
    ''' Index.
    ''' </summary>
    Private Sub ClearMedications(ByRef Index As Short)
        On Error GoTo ErrHandler

        msNdcIDXML = String.Empty
        msMedTabSQL = String.Empty

        msMedTabRestoreSQL = String.Empty

        With gcReport.Tabs("Medication")
            .TabRestoreSQL = String.Empty
            .TabSQL = String.Empty
            .TabXML = String.Empty
            .TabDirty = False
            If (Index > 0) Then
                .SelectedSQLs.Delete(Index)
            End If
            If (Index = 0) Then
                If .SelectedSQLs.Count() > 0 Then
                    .SelectedSQLs(0).SQL = String.Empty
                    .SelectedSQLs(0).XML = String.Empty
                    .SelectedSQLs(0).RestoreSQL = String.Empty
                End If
            End If
        End With

        cboMedication(Index).Items.Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearMedications"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Index picks which provider filter is cleared: 0 rendering, 1 referral, 2 primary care. Each
    ''' clears its three strings and its Providers column; any other Index only resets the dirty
    ''' flag and empties that combo.
    ''' </summary>
    Private Sub ClearProvider(ByRef Index As Short)
        On Error GoTo ErrHandler

        If Index = 0 Then
            msPrRenderingXML = String.Empty
            msPrRenderingSql = String.Empty
            msPrRenderingRestoreSQL = String.Empty

            gcReport.Tabs("Providers").Columns("rendering_provider_id").Clear()
        ElseIf Index = 1 Then
            msPrReferralXML = String.Empty
            msPrReferralSql = String.Empty
            msPrReferralRestoreSQL = String.Empty

            gcReport.Tabs("Providers").Columns("refer_provider_id").Clear()

        ElseIf Index = 2 Then
            msPrPCPXML = String.Empty
            msPrPCPSql = String.Empty
            msPrPCPRestoreSQL = String.Empty

            gcReport.Tabs("Providers").Columns("primarycare_prov_id").Clear()
        End If

        gcReport.Tabs("Providers").TabDirty = False

        cboPrProvider(Index).Items.Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearProvider"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Empties the procedure modifier list, its three strings and the modifier_description column.
    ''' </summary>
    Private Sub ClearProcedureModifier()
        On Error GoTo ErrHandler

        cboPModifier.Items.Clear()

        msPModifierSql = String.Empty
        msPModifierXML = String.Empty
        msPModifierRestoreSQL = String.Empty

        gcReport.Tabs("Procedure").Columns("modifier_description").Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearProcedureModifier"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Empties the procedure diagnosis list, its three strings and the diagnosis_code column on the
    ''' Procedure tab.
    ''' </summary>
    Private Sub ClearProcedureDiagnosis()
        On Error GoTo ErrHandler

        cboPDiagnosisCode.Items.Clear()

        msPDiagnosisSQL = String.Empty
        msPDiagnosisXML = String.Empty
        msPDiagnosisRestoreSQL = String.Empty

        gcReport.Tabs("Procedure").Columns("diagnosis_code").Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearProcedureDiagnosis"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Same reset for the medication diagnosis list and the Medication tab's diagnosis_code column.
    ''' </summary>
    Private Sub ClearMedicationDiagnosis()
        On Error GoTo ErrHandler

        cboMDiagnosis.Items.Clear()

        msMedDiagnosisSQL = String.Empty
        msMedDiagnosisXML = String.Empty
        msMedDiagnosisRestoreSQL = String.Empty

        gcReport.Tabs("Medication").Columns("diagnosis_code").Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearMedicationDiagnosis"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Same reset for the medication location list and the Medication tab's location_id column.
    ''' </summary>
    Private Sub ClearMedicationLocation()
        On Error GoTo ErrHandler

        cboMFilterLocation.Items.Clear()

        msMLocationSql = String.Empty
        msMLocationXML = String.Empty
        msMLocationRestoreSQL = String.Empty

        gcReport.Tabs("Medication").Columns("location_id").Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearMedicationLocation"
        WriteErrorLog(Err, "")
    End Sub


    ''' <summary>
    ''' Same reset for the DEA level list and the Medication tab's dea_id column.
    ''' </summary>
    Private Sub ClearMedicationDEAID()
        On Error GoTo ErrHandler

        cboMFilterDEALevel.Items.Clear()

        msMdea_idSql = String.Empty
        msMdea_idXML = String.Empty
        msMdea_idRestoreSQL = String.Empty

        gcReport.Tabs("Medication").Columns("dea_id").Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearMedicationDEAID"
        WriteErrorLog(Err, "")
    End Sub

    Private Sub ClearProcedureProvider()
        On Error GoTo ErrHandler

        cboPProvider.Items.Clear()
        msPProviderSql = String.Empty
        msPProviderXML = String.Empty
        msPProviderRestoreSQL = String.Empty

        gcReport.Tabs("Procedure").Columns("provider_description").Clear()

        ' Clearing the procedure provider also unticks the most-recent check box in slot 6.
        chkMostRecentRecord(6).CheckState = System.Windows.Forms.CheckState.Unchecked
        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearProcedureProvider"
        WriteErrorLog(Err, "")
    End Sub
    ''' <summary>
    ''' Same reset for the referring provider list; it unticks slot 6 as well.
    ''' </summary>
    Private Sub ClearProcedureProviderReferring()
        On Error GoTo ErrHandler

        cboPProviderReferral.Items.Clear()
        msPProviderReferralSql = String.Empty
        msPProviderReferralXML = String.Empty
        msPProviderReferralRestoreSQL = String.Empty

        gcReport.Tabs("Procedure").Columns("referring_provider_name").Clear()

        chkMostRecentRecord(6).CheckState = System.Windows.Forms.CheckState.Unchecked
        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearProcedureProviderReferring"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Same reset for the procedure payer list and the payer_name column.
    ''' </summary>
    Private Sub ClearProcedurePayer()
        On Error GoTo ErrHandler

        cboPPayer.Items.Clear()

        msPPayerSql = String.Empty
        msPPayerXML = String.Empty
        msPPayerRestoreSQL = String.Empty

        gcReport.Tabs("Procedure").Columns("payer_name").Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearProcedurePayer"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Clears the allergy strings at tab level (SQL, XML, restore SQL) rather than a column, marks
    ''' the Allergy tab not dirty and empties the list.
    ''' </summary>
    Private Sub ClearAllergy()
        On Error GoTo ErrHandler

        msAllergyIDXML = String.Empty
        msAllergyTabSQL = String.Empty
        msAllergyTabRestoreSQL = String.Empty

        With gcReport.Tabs("Allergy")
            .TabSQL = String.Empty
            .TabXML = String.Empty
            .TabRestoreSQL = String.Empty
            .TabDirty = False
            cboAllergy.Items.Clear()
        End With

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearAllergy"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Include clears the main medication strings and cboMedication(0); Exclude clears the _Exclude
    ''' strings and cboMedication(1). Any other value clears neither set, but the tab is still
    ''' marked not dirty.
    ''' </summary>
    Private Sub ClearMedication(ByRef eIncludeExclude As IncludeExclude)
        On Error GoTo ErrHandler

        If (eIncludeExclude = IncludeExclude.Include) Then
            msNdcIDXML = String.Empty
            msMedTabSQL = String.Empty
            msMedTabRestoreSQL = String.Empty
            With gcReport.Tabs("Medication")
                .TabSQL = String.Empty
                .TabXML = String.Empty
                .TabRestoreSQL = String.Empty
                cboMedication(0).Items.Clear()
            End With
        ElseIf (eIncludeExclude = IncludeExclude.Exclude) Then
            msNdcIDXML_Exclude = String.Empty
            msMedTabSQL_Exclude = String.Empty
            msMedTabRestoreSQL_Exclude = String.Empty
            With gcReport.Tabs("Medication")
                .TabSQL_Exclude = String.Empty
                .TabXML_Exclude = String.Empty
                .TabRestoreSQL_Exclude = String.Empty
                cboMedication(1).Items.Clear()
            End With
        End If
        gcReport.Tabs("Medication").TabDirty = False
        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearMedication"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Clears the lab name strings and the Laboratory column named by the LAB_ID constant, then
    ''' empties cboLLab.
    ''' </summary>
    Private Sub ClearLaboratoryName()
        On Error GoTo ErrHandler

        msLabIDSql = String.Empty
        msLabIDXML = String.Empty
        msLabIDRestoreSQL = String.Empty

        gcReport.Tabs("Laboratory").Columns(LAB_ID).Clear()

        'NEXT1536
        cboLLab.Items.Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearLaboratoryName"
        WriteErrorLog(Err, "")
    End Sub

    ''' <summary>
    ''' Clears the order location strings and the location_name column, then empties the same
    ''' cboLLab list as ClearLaboratoryName.
    ''' </summary>
    Private Sub ClearOrderLocationName()
        On Error GoTo ErrHandler

        msLabLocationSql = String.Empty
        msLabLocationXML = String.Empty
        msLabLocationRestoreSQL = String.Empty

        gcReport.Tabs("Laboratory").Columns("location_name").Clear()

        'NEXT1536
        cboLLab.Items.Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearOrderLocationName"
        WriteErrorLog(Err, "")
    End Sub


    'NEXT1536 is Related to Only Laboratory Tabs 
    Private Sub ClearLaboratoryTest()
        ' Blanks the Laboratory tab strings, both the main set and the _XREF set, the matching lab
        ' test and vaccine form strings, and the lab test list.
        On Error GoTo ErrHandler

        'Table for Observation Value
        With gcReport.Tabs("Laboratory")
            .TabSQL = String.Empty
            .TabXML = String.Empty
            .TabRestoreSQL = String.Empty

            'Related Labtest
            'NEXT1536
            msLabTestRestoreSQL = String.Empty

            'NEXT1536
            msLabTestSql = String.Empty

            'NEXT1536
            msLabTestXML = String.Empty

            'For Test Which have result with pulll Acces
            .TabSQL_XREF = String.Empty
            ' The _XREF strings are a second set next to the main tab strings and must be blanked
            ' as well, or old test criteria would remain.
            .TabXML_XREF = String.Empty
            .TabRestoreSQL_XREF = String.Empty

            msLabTestRestoreSQL_XREF = String.Empty
            msLabTestSql_XREF = String.Empty
            msLabTestXML_XREF = String.Empty

            'NEXT1536
            msLVaccineSql = String.Empty
            'NEXT1536
            msLVaccineRestoreSQL = String.Empty
            msLVaccineXML = String.Empty

            'NEXT1536
            cboLLabTest.Items.Clear()
        End With

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearLaboratoryTest"
        WriteErrorLog(Err, "")
    End Sub

    Private Sub ClearLaboratoryProvider()
        On Error GoTo ErrHandler

        cboLProvider.Items.Clear()

        msLabProviderSql = String.Empty
        msLabProviderXML = String.Empty
        msLabProviderRestoreSQL = String.Empty

        gcReport.Tabs("Laboratory").Columns("ordering_provider").Clear()

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.ClearLaboratoryProvider"
        WriteErrorLog(Err, "")
    End Sub

#End Region

#Region " Populate Follow Combobox "

    ''' <summary>
    ''' Rebuilds the four observation result combos from the database so each offers the same list.
    ''' </summary>
    Private Sub PopulateLabResultDescr()
        On Error GoTo ErrHandler
        Dim lsSQL As String
        Dim liIndex As Short
        Dim lsBlankItem As String

        lsBlankItem = "<none>"
        'NEXT1532 1536
        'Observation Value
        For liIndex = 0 To 3
            cboLabTestResult(liIndex).Items.Clear()
            'NEXT1532 1536
            cboLabTestResult(liIndex).Items.Insert(0, lsBlankItem)
        Next liIndex

        ' Only distinct, non-null, non-empty descriptions are read, sorted by text.
        lsSQL = "SELECT DISTINCT result_desc From lab_results_obx "
        lsSQL = lsSQL & " WHERE result_desc is not NULL AND result_desc <> '' "
        lsSQL = lsSQL & "ORDER BY result_desc"
        Using loData As New SmartDataReader(lsSQL, gcTopReport.ReportDB.DBClient)
            While loData.Read()
                For liIndex = 0 To 3
                    cboLabTestResult(liIndex).Items.Add(CType(loData("result_desc"), NGValue).ToString())
                Next liIndex
            End While
        End Using

        'NEXT1532 1536
        For liIndex = 0 To 3
            cboLabTestResult(liIndex).SelectedIndex = 0
        Next liIndex
ExitHere:
        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.PopulateLabResultDescr"
        WriteErrorLog(Err, "")
        ' After logging, control jumps to ExitHere and the method ends, so combos filled before
        ' the error keep their items.
        Resume ExitHere
    End Sub

#End Region

End Class
