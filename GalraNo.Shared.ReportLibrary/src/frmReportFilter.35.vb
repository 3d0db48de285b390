' Event handlers on the report filter form for the laboratory immunization criteria (completion
' date, VFC reasons and lot number) and the patient risk-level criterion. Each list-style
' criterion has five parts: an XML string, a SQL string, a restore-SQL string, a combo box and a
' report column. Its search button passes these to SearchColumnXML and then refills the combo from
' the SQL string with LoadSearchCombo. Its clear routine empties all five. The completion-date
' combo uses index 7 for a custom from/to range and index 0 for no filter.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports System.Xml
Imports GalraNo.Shared.CmnDlgs
Imports GalraNo.Data

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
    ''' <summary>
    ''' Index 7 asks SetMinMaxValue for a date range, which fills the from/to strings and the
    ''' years/months/days-ago fields, and the range is shown in the two labels. If both strings come
    ''' back empty, the combo is set back to index 0. That raises this event again, which hides the
    ''' labels and clears the criterion.
    ''' </summary>
    Private Sub cboLImmCompletionDate_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboLImmCompletionDate.SelectedIndexChanged
        ' mbLoading keeps the range prompt from opening while the form is restoring saved
        ' settings.
        If cboLImmCompletionDate.SelectedIndex = 7 And mbLoading = False Then
            Call SetMinMaxValue(cboLImmCompletionDate, ValueDataType.MinMaxDate, msLImmCompletionDateFrom, msLImmCompletionDateTo, False, miLImmCompletionDateYearAgo, miLImmCompletionDateMonthAgo, miLImmCompletionDateDayAgo, 0, 0, 0, False, False)
            lblLImmComletionDateFrom.Text = msLImmCompletionDateFrom
            lblLImmCompletionDayTo.Text = msLImmCompletionDateTo

            If msLImmCompletionDateFrom = "" And msLImmCompletionDateTo = "" And mbLoading = False Then cboLImmCompletionDate.SelectedIndex = 0
        End If
        ' Only index 7 shows the two range labels; every other index shows the text box instead.
        txtLImmCompletionDate.Visible = cboLImmCompletionDate.SelectedIndex <> 7
        lblLImmComletionDateFrom.Visible = cboLImmCompletionDate.SelectedIndex = 7
        lblLImmCompletionDayTo.Visible = cboLImmCompletionDate.SelectedIndex = 7

        ' Index 0 means no completion-date filter, so the displayed text and both stored range
        ' ends are emptied.
        If cboLImmCompletionDate.SelectedIndex = 0 Then
            txtLImmCompletionDate.CtlText = String.Empty
            msLImmCompletionDateFrom = String.Empty
            msLImmCompletionDateTo = String.Empty
        End If
    End Sub

    Private Sub cmdLImmVFCReasons_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLImmVFCReasons.Click
        SearchColumnXML(
            gcReport.Tabs("Laboratory").Columns("vfc_desc"), msLabVFCReasonXML, msLabVFCReasonSql,
            msLabVFCReasonRestoreSQL, ColumnSearch.VFCReason)

        ' The combo is rebuilt from msLabVFCReasonSql after the search, so it lists the reasons
        ' now selected.
        LoadSearchCombo(True, cboLImmVFCReasons, msLabVFCReasonSql, DATA, True)
    End Sub

    ''' <summary>
    ''' Resets the VFC reason criterion: all three strings, the combo and the Laboratory tab's
    ''' vfc_desc column. An error here is only written to the log and is not shown to the user.
    ''' </summary>
    Private Sub ClearLImmVFCReason()
        On Error GoTo EndSub
        msLabVFCReasonXML = ""
        msLabVFCReasonSql = ""
        msLabVFCReasonRestoreSQL = ""
        cboLImmVFCReasons.Items.Clear()
        gcReport.Tabs("Laboratory").Columns("vfc_desc").Clear()
        Exit Sub

EndSub:
        Err.Source = "frmReportFilter.ClearLImmVFCReason"
        WriteErrorLog(Err, "")
    End Sub

    Private Sub cmdLImmVFCReasonsClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLImmVFCReasonsClear.Click
        Call ClearLImmVFCReason()
    End Sub

    Private Sub cboLImmLotNum_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboLImmLotNum.SelectedIndexChanged
        ' Index 0 means no lot-number filter, so the typed lot number is discarded.
        If cboLImmLotNum.SelectedIndex = 0 Then
            txtLImmLotNum.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Does the same reset as ClearLImmVFCReason, but for the Patients tab's risk_level column. It
    ''' has no error handler, so a failure reaches the click handler.
    ''' </summary>
    Private Sub RiskLevelClear()
        cboPRiskLevel.Items.Clear()
        ms_risklevelSql = String.Empty
        ms_risklevelXML = String.Empty
        ms_risklevelRestoreSQL = String.Empty
        gcReport.Tabs("Patients").Columns("risk_level").Clear()
    End Sub

    Private Sub cmdPRiskLevelClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPRiskLevelClear.Click
        RiskLevelClear()
    End Sub

    Private Sub cmdPRiskLevel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPRiskLevel.Click
        SearchColumnXML(gcReport.Tabs("Patients").Columns("risk_level"), ms_risklevelXML, ms_risklevelSql, ms_risklevelRestoreSQL, ColumnSearch.RiskLevel)

        LoadSearchCombo(True, cboPRiskLevel, ms_risklevelSql, DATA, True)
    End Sub

    ''' <summary>
    ''' Opens a string-search dialog in XML return mode. A non-empty RestoreSQL pre-fills the dialog
    ''' and is also copied into XML; otherwise the current XML pre-fills it. Errors are shown and
    ''' logged, and Resume exit_handler then releases the dialog object on both paths.
    ''' </summary>
    Private Sub SearchRiskLevel(ByRef cDBClient As DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        On Error GoTo err_HANDLER
        Dim objSearchMods As SearchModifier

        objSearchMods = New SearchModifier 'init cSearchMod
        objSearchMods.Init(cDBClient)
        objSearchMods.SearchReturnMode = NGSearchDialogs.RETURN_MODE._xml
        objSearchMods.SearchType = GalraNo.Shared.CmnDlgs.SearchModifier.SearchTypeDialog.sdStringSearch

        If Not String.IsNullOrEmpty(RestoreSQL) Then
            'use current sql to pre pop search
            objSearchMods.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            objSearchMods.Show(XML)
        End If
exit_handler:
        On Error GoTo 0

        'UPGRADE_NOTE: Object objSearchMods may not be destroyed until it is garbage collected.
        objSearchMods = Nothing
        Exit Sub
err_HANDLER:
        Err.Source = "frmReportFilter.SearchRiskLevel"
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Resume exit_handler
    End Sub

    Private Enum IncludeExclude
        Include = 1
        Exclude = 2
    End Enum

    Private Enum SPColumnParameter
        SPColumn = 1
        SPParameter = 2
    End Enum

    ''' <summary>
    ''' Picks which criterion SearchColumnXML handles. Only LabID and LabTest have explicit values;
    ''' every later member counts up from 2, so ProviderSearch is 3, PAYER is 4 and Modifier is 5.
    ''' Inserting a member mid-list renumbers every member after it.
    ''' </summary>
    Private Enum ColumnSearch
        LabID = 1
        LabTest = 2
        ProviderSearch
        PAYER
        Modifier
        DiagStatus
        DiagSeverity
        ProcedureDiagnosis 'PLEASE NOTE THIS IS NOT 'DiagnosisCode' IT HAS NO 'C'
        Location
        MedicationDiagnosis
        'New Patient Demo Criteria
        UDS_HomelessStatus
        UDS_MigrantWorker
        UDS_LanguageBarrier
        UDS_Race
        UDS_Ethnicity
        UDS_Pub_hsng_pri_care
        UDS_School_hlth_ctr
        UDS_Tribal_affiliation
        UDS_Blood_quantum
        UDS_Ihs_elig_status
        UDS_Tribal_class
        UDS_Decendancy
        UDS_Community_code
        UDS_Primary_med_coverage
        UD_demo1
        UD_demo2
        UD_demo3
        UD_demo4
        UD_demo5
        UD_demo6
        UD_demo7
        UD_demo8
        UD_demo9
        UD_demo10
        Family_size_nbr
        SlidingFee
        PatientPovertyCat
        DEALevel
        UD_demo11
        UD_demo12
        UD_demo13
        UD_demo14
        PatientStatus
        PersonSex
        PersonZip
        Vaccine
        PatientContactPref
        ProblemClinicalStatus
        User
        VFCReason
        RiskLevel
    End Enum

End Class
