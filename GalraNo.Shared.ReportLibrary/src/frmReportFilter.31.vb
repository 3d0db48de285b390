' Fills the PatientChart filter tab from the saved report definition held in gcReport, and lets
' the user refine each lookup column through a search dialog. GetDataFromGlobalPatientChart walks
' the tab's columns. For each lookup column it copies the SQL, XML and RestoreSQL text into
' per-column form fields and loads the matching combo from that SQL. Range columns instead fill a
' value box, from/to labels and a filter combo. Each search button handler passes the column
' object and the same three fields to SearchColumnXML, then reloads its combo from the Sql field,
' so the handlers work on the values the load routine stored. Race and ethnicity buttons read
' their columns from the Patients tab, not PatientChart.
Imports System.Xml
Imports NGLicensing = GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.UserSecurity
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Shared.CmnDlgs
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Audit.Client
Imports GalraNo.Contract.Audit.Common

Partial Friend Class frmReportFilter
  Inherits GalraNo.Epm.Base.NGEPMBaseForm

  ''' <summary>
  ''' Pushes each saved PatientChart column into the tab's controls in a fixed, column-by-column
  ''' order. Lookup columns leave three strings per column in form fields for the search buttons to
  ''' use later. Range columns leave the entered value, a from/to pair and a filter choice. Veteran
  ''' status is applied as plain text.
  ''' </summary>
  Private Sub GetDataFromGlobalPatientChart()
    ' Any runtime error jumps to ErrorLabel, which logs it and resumes at the statement after the
    ' one that failed, so a missing or bad column skips only that statement and the remaining
    ' columns still load.
    On Error GoTo ErrorLabel
    '------------------------------------------
    'Get data from the PatientChart Tab 
    '------------------------------------------

    '******************************
    ' Report Specific Tab:  PatientChart 
    '******************************

    Dim oTabColumns As ZALRONIXColumns = gcReport.Tabs("PatientChart").Columns
    ' Holds the saved veteran status text, which reaches its combo by text rather than through
    ' LoadSearchCombo.
    Dim lsStatus As String

    ' Column:  uds_homeless_status_id
    ms_uds_homeless_statusSql = oTabColumns("uds_homeless_status_id").SQL
    ' The XML and RestoreSQL strings are not used during load; they are kept so
    ' cmdPCHomelessStatus_Click can hand them to SearchColumnXML together with the SQL.
    ms_uds_homeless_statusXML = oTabColumns("uds_homeless_status_id").XML
    ms_uds_homeless_statusRestoreSQL = oTabColumns("uds_homeless_status_id").RestoreSQL
    ' Fills the combo from the SQL just read; every lookup column in this method passes the same
    ' True flags and DATA, so a new lookup column should copy this call shape.
    LoadSearchCombo(True, Me.cboPCHomelessStatus, ms_uds_homeless_statusSql, DATA, True)

    ' Column:  uds_migrant_worker_status_id
    ms_uds_migrant_worker_statusSql = oTabColumns("uds_migrant_worker_status_id").SQL
    ' Each field group is named after its column key and must stay paired with the same key and
    ' ColumnSearch value in its click handler, or the search would edit one column and redisplay
    ' another.
    ms_uds_migrant_worker_statusXML = oTabColumns("uds_migrant_worker_status_id").XML
    ms_uds_migrant_worker_statusRestoreSQL = oTabColumns("uds_migrant_worker_status_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCMigrantWorkerStatus, ms_uds_migrant_worker_statusSql, DATA, True)

    ' Column:  uds_language_barrier_id
    ms_uds_language_barrierSql = oTabColumns("uds_language_barrier_id").SQL
    ms_uds_language_barrierXML = oTabColumns("uds_language_barrier_id").XML
    ms_uds_language_barrierRestoreSQL = oTabColumns("uds_language_barrier_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCLanguageBarrier, ms_uds_language_barrierSql, DATA, True)

    ' Column:  uds_pub_hsng_pri_care_id
    ms_uds_pub_hsng_pri_careSql = oTabColumns("uds_pub_hsng_pri_care_id").SQL
    ms_uds_pub_hsng_pri_careXML = oTabColumns("uds_pub_hsng_pri_care_id").XML
    ms_uds_pub_hsng_pri_careRestoreSQL = oTabColumns("uds_pub_hsng_pri_care_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCPubHousingPrimCare, ms_uds_pub_hsng_pri_careSql, DATA, True)

    ' Column:  uds_school_hlth_ctr_id
    ms_uds_school_hlth_ctrSql = oTabColumns("uds_school_hlth_ctr_id").SQL
    ms_uds_school_hlth_ctrXML = oTabColumns("uds_school_hlth_ctr_id").XML
    ms_uds_school_hlth_ctrRestoreSQL = oTabColumns("uds_school_hlth_ctr_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCSchoolBasedHlthCtr, ms_uds_school_hlth_ctrSql, DATA, True)

    ' Column:  uds_tribal_affiliation_id
    ms_uds_tribal_affiliationSql = oTabColumns("uds_tribal_affiliation_id").SQL
    ms_uds_tribal_affiliationXML = oTabColumns("uds_tribal_affiliation_id").XML
    ms_uds_tribal_affiliationRestoreSQL = oTabColumns("uds_tribal_affiliation_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCTribalAffiliation, ms_uds_tribal_affiliationSql, DATA, True)

    ' Column:  uds_blood_quantum_id
    ms_uds_blood_quantumSql = oTabColumns("uds_blood_quantum_id").SQL
    ms_uds_blood_quantumXML = oTabColumns("uds_blood_quantum_id").XML
    ms_uds_blood_quantumRestoreSQL = oTabColumns("uds_blood_quantum_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCBloodQuantum, ms_uds_blood_quantumSql, DATA, True)

    ' Column:  uds_ihs_elig_status_id
    ms_uds_ihs_elig_statusSql = oTabColumns("uds_ihs_elig_status_id").SQL
    ms_uds_ihs_elig_statusXML = oTabColumns("uds_ihs_elig_status_id").XML
    ms_uds_ihs_elig_statusRestoreSQL = oTabColumns("uds_ihs_elig_status_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCIHSEligStatus, ms_uds_ihs_elig_statusSql, DATA, True)

    ' Column:  uds_tribal_class_id
    ms_uds_tribal_classSql = oTabColumns("uds_tribal_class_id").SQL
    ms_uds_tribal_classXML = oTabColumns("uds_tribal_class_id").XML
    ms_uds_tribal_classRestoreSQL = oTabColumns("uds_tribal_class_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCClassBeneficiary, ms_uds_tribal_classSql, DATA, True)

    ' Column:  uds_decendancy_id
    ms_uds_decendancySql = oTabColumns("uds_decendancy_id").SQL
    ms_uds_decendancyXML = oTabColumns("uds_decendancy_id").XML
    ms_uds_decendancyRestoreSQL = oTabColumns("uds_decendancy_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCDescendancy, ms_uds_decendancySql, DATA, True)

    ' Column:  community_code_id
    ms_uds_community_codeSql = oTabColumns("community_code_id").SQL
    ' The column key here is community_code_id while the fields carry the ms_uds_community_code
    ' names; cmdPCCommunityCode_Click uses the same pairing, so rename both places together.
    ms_uds_community_codeXML = oTabColumns("community_code_id").XML
    ms_uds_community_codeRestoreSQL = oTabColumns("community_code_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCCommunityCode, ms_uds_community_codeSql, DATA, True)

    ' Column:  uds_primary_med_coverage_id
    ms_uds_primary_med_coverageSql = oTabColumns("uds_primary_med_coverage_id").SQL
    ms_uds_primary_med_coverageXML = oTabColumns("uds_primary_med_coverage_id").XML
    ms_uds_primary_med_coverageRestoreSQL = oTabColumns("uds_primary_med_coverage_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCPrimaryMedicalCov, ms_uds_primary_med_coverageSql, DATA, True)

    ' Column:  ud_demo1_id
    ms_ud_demo1Sql = oTabColumns("ud_demo1_id").SQL
    ' The number in each ud_demo key matches the number in its field and combo names, for example
    ' ud_demo7_id feeds ms_ud_demo7Sql and cboPCUDClientDef7, running from 1 through 14.
    ms_ud_demo1XML = oTabColumns("ud_demo1_id").XML
    ms_ud_demo1RestoreSQL = oTabColumns("ud_demo1_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef1, ms_ud_demo1Sql, DATA, True)

    ' Column:  ud_demo2_id
    ms_ud_demo2Sql = oTabColumns("ud_demo2_id").SQL
    ms_ud_demo2XML = oTabColumns("ud_demo2_id").XML
    ms_ud_demo2RestoreSQL = oTabColumns("ud_demo2_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef2, ms_ud_demo2Sql, DATA, True)

    ' Column:  ud_demo3_id
    ms_ud_demo3Sql = oTabColumns("ud_demo3_id").SQL
    ms_ud_demo3XML = oTabColumns("ud_demo3_id").XML
    ms_ud_demo3RestoreSQL = oTabColumns("ud_demo3_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef3, ms_ud_demo3Sql, DATA, True)

    ' Column:  ud_demo4_id
    ms_ud_demo4Sql = oTabColumns("ud_demo4_id").SQL
    ms_ud_demo4XML = oTabColumns("ud_demo4_id").XML
    ms_ud_demo4RestoreSQL = oTabColumns("ud_demo4_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef4, ms_ud_demo4Sql, DATA, True)

    ' Column:  ud_demo5_id
    ms_ud_demo5Sql = oTabColumns("ud_demo5_id").SQL
    ms_ud_demo5XML = oTabColumns("ud_demo5_id").XML
    ms_ud_demo5RestoreSQL = oTabColumns("ud_demo5_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef5, ms_ud_demo5Sql, DATA, True)

    ' Column:  ud_demo6_id
    ms_ud_demo6Sql = oTabColumns("ud_demo6_id").SQL
    ms_ud_demo6XML = oTabColumns("ud_demo6_id").XML
    ms_ud_demo6RestoreSQL = oTabColumns("ud_demo6_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef6, ms_ud_demo6Sql, DATA, True)

    ' Column:  ud_demo7_id
    ms_ud_demo7Sql = oTabColumns("ud_demo7_id").SQL
    ms_ud_demo7XML = oTabColumns("ud_demo7_id").XML
    ms_ud_demo7RestoreSQL = oTabColumns("ud_demo7_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef7, ms_ud_demo7Sql, DATA, True)

    ' Column:  ud_demo8_id
    ms_ud_demo8Sql = oTabColumns("ud_demo8_id").SQL
    ms_ud_demo8XML = oTabColumns("ud_demo8_id").XML
    ms_ud_demo8RestoreSQL = oTabColumns("ud_demo8_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef8, ms_ud_demo8Sql, DATA, True)

    ' Column:  ud_demo9_id
    ms_ud_demo9Sql = oTabColumns("ud_demo9_id").SQL
    ms_ud_demo9XML = oTabColumns("ud_demo9_id").XML
    ms_ud_demo9RestoreSQL = oTabColumns("ud_demo9_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef9, ms_ud_demo9Sql, DATA, True)

    ' Column:  ud_demo10_id
    ms_ud_demo10Sql = oTabColumns("ud_demo10_id").SQL
    ms_ud_demo10XML = oTabColumns("ud_demo10_id").XML
    ms_ud_demo10RestoreSQL = oTabColumns("ud_demo10_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef10, ms_ud_demo10Sql, DATA, True)

    ' Column:  ud_demo11_id
    ms_ud_demo11Sql = oTabColumns("ud_demo11_id").SQL
    ms_ud_demo11XML = oTabColumns("ud_demo11_id").XML
    ms_ud_demo11RestoreSQL = oTabColumns("ud_demo11_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef11, ms_ud_demo11Sql, DATA, True)

    ' Column:  ud_demo12_id
    ms_ud_demo12Sql = oTabColumns("ud_demo12_id").SQL
    ms_ud_demo12XML = oTabColumns("ud_demo12_id").XML
    ms_ud_demo12RestoreSQL = oTabColumns("ud_demo12_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef12, ms_ud_demo12Sql, DATA, True)

    ' Column:  ud_demo13_id
    ms_ud_demo13Sql = oTabColumns("ud_demo13_id").SQL
    ms_ud_demo13XML = oTabColumns("ud_demo13_id").XML
    ms_ud_demo13RestoreSQL = oTabColumns("ud_demo13_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef13, ms_ud_demo13Sql, DATA, True)

    ' Column:  ud_demo14_id
    ms_ud_demo14Sql = oTabColumns("ud_demo14_id").SQL
    ms_ud_demo14XML = oTabColumns("ud_demo14_id").XML
    ms_ud_demo14RestoreSQL = oTabColumns("ud_demo14_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCUDClientDef14, ms_ud_demo14Sql, DATA, True)

    ' Column:  sliding_fee_id
    ms_sliding_fee_idSQL = oTabColumns("sliding_fee_id").SQL
    ' This group's field names end in uppercase SQL (ms_sliding_fee_idSQL); VB names ignore case,
    ' but text searches for these fields should allow for the spelling.
    ms_sliding_fee_idXML = oTabColumns("sliding_fee_id").XML
    ms_sliding_fee_idRestoreSQL = oTabColumns("sliding_fee_id").RestoreSQL
    LoadSearchCombo(True, Me.cboPCSlidingFee, ms_sliding_fee_idSQL, DATA, True)

    ' Column:  family_size_nbr
    Me.txtPCFamilySize.Text = oTabColumns("family_size_nbr").FieldValue
    ' Range columns keep no SQL: FieldValue fills the text box, and FieldValueFrom/FieldValueTo
    ' are stored both in fields and on the labels, so a saved From of 2 and To of 5 leaves
    ' msPCFamilySizeFrom at 2 and the labels showing 2 and 5.
    msPCFamilySizeFrom = oTabColumns("family_size_nbr").FieldValueFrom
    msPCFamilySizeTo = oTabColumns("family_size_nbr").FieldValueTo
    Me.lblPCFamilySizeFrom.Text = msPCFamilySizeFrom
    Me.lblPCFamilySizeTo.Text = msPCFamilySizeTo

    ' Restores the filter combo's choice from the saved FieldFilter_Renamed index; if the combo
    ' rejects that index, the error is logged by ErrorLabel and loading carries on with the income
    ' column.
    Me.cboPCFamilySize.SelectedIndex = oTabColumns("family_size_nbr").FieldFilter_Renamed

    ' Column: family_annual_income
    Me.txtPCFamilyIncome.Text = oTabColumns("family_annual_income").FieldValue
    ' Same range layout as family size: value box, from/to fields mirrored onto labels, then the
    ' filter index.
    msPCFamilyIncomeFrom = oTabColumns("family_annual_income").FieldValueFrom
    msPCFamilyIncomeTo = oTabColumns("family_annual_income").FieldValueTo
    Me.lblPCFamilyIncomeFrom.Text = msPCFamilyIncomeFrom
    Me.lblPCFamilyIncomeTo.Text = msPCFamilyIncomeTo

    Me.cboPCFamilyIncome.SelectedIndex = oTabColumns("family_annual_income").FieldFilter_Renamed

    ' Column: PovertyPrcnt
    Me.txtPCPovertyPrcnt.Text = oTabColumns("PovertyPrcnt").FieldValue
    ' Same range layout again for the poverty percentage column.
    msPCPovertyPrcntFrom = oTabColumns("PovertyPrcnt").FieldValueFrom
    msPCPovertyPrcntTo = oTabColumns("PovertyPrcnt").FieldValueTo
    Me.lblPCPovertyPrcntFrom.Text = msPCPovertyPrcntFrom
    Me.lblPCPovertyPrcntTo.Text = msPCPovertyPrcntTo

    Me.cboPCPovertyPrcnt.SelectedIndex = oTabColumns("PovertyPrcnt").FieldFilter_Renamed

    ' Veteran status is stored as plain text in FieldValue rather than as SQL, so it is written
    ' straight into the combo's Text with no search fields kept.
    lsStatus = oTabColumns("uds_veteran_status").FieldValue
    Me.cboPCVeteranStatus.Text = lsStatus
    ' Len returns 0 for both an empty string and Nothing, so in either case the combo is left with
    ' only the text just set; otherwise PopulateEPMCombo receives the same text.
    If Len(lsStatus) > 0 Then
      PopulateEPMCombo(Me.cboPCVeteranStatus, lsStatus)
    End If

    ' Column:  patient_pov_cat
    ms_patient_pov_idSQL = oTabColumns("patient_pov_cat").SQL
    ' The key is patient_pov_cat while the fields use the ms_patient_pov_id names with an
    ' uppercase SQL suffix; otherwise it follows the lookup pattern.
    ms_patient_pov_idXML = oTabColumns("patient_pov_cat").XML
    ms_patient_pov_idRestoreSQL = oTabColumns("patient_pov_cat").RestoreSQL
    LoadSearchCombo(True, Me.cboPCPovertyCat, ms_patient_pov_idSQL, DATA, True)

    ' Only the local reference is cleared here; the columns remain reachable through gcReport for
    ' the click handlers.
    oTabColumns = Nothing

    ' Keeps the normal path from falling through into ErrorLabel.
    Exit Sub

ErrorLabel:
    ' Tagging Err.Source with the method name lets the entry written by WriteErrorLog be traced to
    ' this routine; an empty second argument is passed for every error.
    Err.Source = "frmReportFilter.GetDataFromGlobalPatientChart"
    WriteErrorLog(Err, "")
    ' Resume Next returns to the statement after the failing one, so there is no retry and one bad
    ' column never stops the rest of the tab from loading.
    Resume Next
  End Sub

  ''' <summary>
  ''' Passes the column object read from gcReport, its three stored strings and the matching
  ''' ColumnSearch value to SearchColumnXML, then rebuilds the combo.
  ''' </summary>
  Private Sub cmdPCHomelessStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCHomelessStatus.Click
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("uds_homeless_status_id"), _
                    ms_uds_homeless_statusXML, ms_uds_homeless_statusSql, ms_uds_homeless_statusRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_HomelessStatus)
    ' Reloads from ms_uds_homeless_statusSql only after SearchColumnXML returns, so the combo
    ' shows whatever that field holds once the search is done.
    LoadSearchCombo(True, Me.cboPCHomelessStatus, ms_uds_homeless_statusSql, DATA, True)
  End Sub

  ''' <summary>
  ''' Same search-then-reload sequence, keyed on uds_migrant_worker_status_id and the
  ''' UDS_MigrantWorker search value.
  ''' </summary>
  Private Sub cmdPCMigrantWorkerStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCMigrantWorkerStatus.Click
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("uds_migrant_worker_status_id"), _
                    ms_uds_migrant_worker_statusXML, ms_uds_migrant_worker_statusSql, ms_uds_migrant_worker_statusRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_MigrantWorker)
    LoadSearchCombo(True, Me.cboPCMigrantWorkerStatus, ms_uds_migrant_worker_statusSql, DATA, True)
  End Sub

  ''' <summary>
  ''' Same sequence for the language barrier column, using its own three fields.
  ''' </summary>
  Private Sub cmdPCLanguageBarrier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCLanguageBarrier.Click
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("uds_language_barrier_id"), _
                    ms_uds_language_barrierXML, ms_uds_language_barrierSql, ms_uds_language_barrierRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_LanguageBarrier)
    LoadSearchCombo(True, Me.cboPCLanguageBarrier, ms_uds_language_barrierSql, DATA, True)
  End Sub

  ''' <summary>
  ''' Race and ethnicity columns come from the Patients tab even though their buttons and combos sit
  ''' on this tab; GetDataFromGlobalPatientChart does not fill their ms_uds_race or ms_uds_ethnicity
  ''' fields.
  ''' </summary>
  Private Sub cmdPCRace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCRace.Click
    SearchColumnXML(gcReport.Tabs("Patients").Columns("race"), _
                    ms_uds_raceXML, ms_uds_raceSql, ms_uds_raceRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_Race)
    LoadSearchCombo(True, Me.cboPCRace, ms_uds_raceSql, DATA, True)
  End Sub

  ''' <summary>
  ''' Reads the ethnicity column from the Patients tab and reloads cboPCEtnicity from
  ''' ms_uds_ethnicitySql after the search.
  ''' </summary>
  Private Sub cmdPCEtnicity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCEtnicity.Click
    SearchColumnXML(gcReport.Tabs("Patients").Columns("ethnicity"), _
                    ms_uds_ethnicityXML, ms_uds_ethnicitySql, ms_uds_ethnicityRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_Ethnicity)
    LoadSearchCombo(True, Me.cboPCEtnicity, ms_uds_ethnicitySql, DATA, True)
  End Sub

  Private Sub cmdPCVeteranStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
  End Sub

  ''' <summary>
  ''' Search and reload for the public housing primary care column, paired with
  ''' UDS_Pub_hsng_pri_care.
  ''' </summary>
  Private Sub cmdPCPubHousingPrimCare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCPubHousingPrimCare.Click
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("uds_pub_hsng_pri_care_id"), _
                    ms_uds_pub_hsng_pri_careXML, ms_uds_pub_hsng_pri_careSql, ms_uds_pub_hsng_pri_careRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_Pub_hsng_pri_care)
    LoadSearchCombo(True, Me.cboPCPubHousingPrimCare, ms_uds_pub_hsng_pri_careSql, DATA, True)
  End Sub

  ''' <summary>
  ''' Search and reload for the school-based health center column, paired with UDS_School_hlth_ctr.
  ''' </summary>
  Private Sub cmdPCSchoolBasedHlthCtr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCSchoolBasedHlthCtr.Click
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("uds_school_hlth_ctr_id"), _
                    ms_uds_school_hlth_ctrXML, ms_uds_school_hlth_ctrSql, ms_uds_school_hlth_ctrRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_School_hlth_ctr)
    LoadSearchCombo(True, Me.cboPCSchoolBasedHlthCtr, ms_uds_school_hlth_ctrSql, DATA, True)
  End Sub

  ''' <summary>
  ''' Search and reload for the tribal affiliation column.
  ''' </summary>
  Private Sub cmdPCTribalAffiliation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCTribalAffiliation.Click
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("uds_tribal_affiliation_id"), _
                    ms_uds_tribal_affiliationXML, ms_uds_tribal_affiliationSql, ms_uds_tribal_affiliationRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_Tribal_affiliation)
    LoadSearchCombo(True, Me.cboPCTribalAffiliation, ms_uds_tribal_affiliationSql, DATA, True)
  End Sub

  ''' <summary>
  ''' Search and reload for the blood quantum column.
  ''' </summary>
  Private Sub cmdPCBloodQuantum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCBloodQuantum.Click
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("uds_blood_quantum_id"), _
                    ms_uds_blood_quantumXML, ms_uds_blood_quantumSql, ms_uds_blood_quantumRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_Blood_quantum)
    LoadSearchCombo(True, Me.cboPCBloodQuantum, ms_uds_blood_quantumSql, DATA, True)
  End Sub

  ''' <summary>
  ''' Search and reload for the IHS eligibility status column.
  ''' </summary>
  Private Sub cmdPCIHSEligStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCIHSEligStatus.Click
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("uds_ihs_elig_status_id"), _
                    ms_uds_ihs_elig_statusXML, ms_uds_ihs_elig_statusSql, ms_uds_ihs_elig_statusRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_Ihs_elig_status)
    LoadSearchCombo(True, Me.cboPCIHSEligStatus, ms_uds_ihs_elig_statusSql, DATA, True)
  End Sub

  ''' <summary>
  ''' The class beneficiary button works on the uds_tribal_class_id column and its
  ''' ms_uds_tribal_class fields.
  ''' </summary>
  Private Sub cmdPCClassBeneficiary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCClassBeneficiary.Click
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("uds_tribal_class_id"), _
                    ms_uds_tribal_classXML, ms_uds_tribal_classSql, ms_uds_tribal_classRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_Tribal_class)
    LoadSearchCombo(True, Me.cboPCClassBeneficiary, ms_uds_tribal_classSql, DATA, True)
  End Sub

  ''' <summary>
  ''' The descendancy button uses the uds_decendancy_id key and fields spelled as they stand, which
  ''' must match the load routine exactly.
  ''' </summary>
  Private Sub cmdPCDescendancy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCDescendancy.Click
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("uds_decendancy_id"), _
                    ms_uds_decendancyXML, ms_uds_decendancySql, ms_uds_decendancyRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_Decendancy)
    LoadSearchCombo(True, Me.cboPCDescendancy, ms_uds_decendancySql, DATA, True)
  End Sub

  Private Sub cmdPCCommunityCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCCommunityCode.Click
    ' Looks up community_code_id while passing the ms_uds_community_code fields, the same pairing
    ' set up during load.
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("community_code_id"), _
                    ms_uds_community_codeXML, ms_uds_community_codeSql, ms_uds_community_codeRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_Community_code)
    LoadSearchCombo(True, Me.cboPCCommunityCode, ms_uds_community_codeSql, DATA, True)
  End Sub

  Private Sub cmdPCPrimaryMedicalCov_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCPrimaryMedicalCov.Click
    ' Search and reload for the primary medical coverage column.
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("uds_primary_med_coverage_id"), _
                    ms_uds_primary_med_coverageXML, ms_uds_primary_med_coverageSql, ms_uds_primary_med_coverageRestoreSQL, _
                    frmReportFilter.ColumnSearch.UDS_Primary_med_coverage)
    LoadSearchCombo(True, Me.cboPCPrimaryMedicalCov, ms_uds_primary_med_coverageSql, DATA, True)
  End Sub

  ''' <summary>
  ''' Search for the first user-defined column: ud_demo1_id, the ms_ud_demo1 fields and
  ''' ColumnSearch.UD_demo1 must all share the number 1.
  ''' </summary>
  Private Sub cmdPCUDClientDef1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCUDClientDef1.Click
    SearchColumnXML(gcReport.Tabs("PatientChart").Columns("ud_demo1_id"), _
                    ms_ud_demo1XML, ms_ud_demo1Sql, ms_ud_demo1RestoreSQL, _
                    frmReportFilter.ColumnSearch.UD_demo1)
    ' Rebuilds cboPCUDClientDef1 from ms_ud_demo1Sql after the search, the same way the load
    ' routine first filled it.
    LoadSearchCombo(True, Me.cboPCUDClientDef1, ms_ud_demo1Sql, DATA, True)
  End Sub

End Class
