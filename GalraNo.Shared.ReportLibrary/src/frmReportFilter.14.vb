' Fills the report filter form's lists, checkboxes and visibility flags from fixed choices and
' from the current report's saved settings in gcReport, then walks a lab/radiology test search
' through a dialog. LoadControls works through each filter tab in turn: scroll bars, shared combo
' lists, per-tab operator combos, saved searches for four tabs, and finally the enterprise-level
' visibility rules. Several small helpers supply fixed item lists; SearchLabTest relies on
' PopulateOrderType placing Laboratory at index 0. SearchLabTest keeps its SQL and restore-SQL
' fields on the form, so each search starts from what the previous one left behind.
#Region " Imports "

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Data
Imports GalraNo.Core
Imports System.Windows.Forms

#End Region

Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

#Region " Declarations "

#End Region

#Region " Event Handlers "


#End Region

#Region " Subs & Functions "
    ''' <summary>
    ''' Errors in any step are logged under this method's name and setup then carries on with the
    ''' next statement, so one failing control does not leave later tabs unfilled.
    ''' </summary>
    Private Sub LoadControls()

        On Error GoTo ErrHandler
        ' Short is enough here, since the loop below only counts 0 to 4.
        Dim lCount As Short

        LoadScrollBar()

        LoadScrollBarSearch()
        '---------------------------------------------------------------
        ' Setup micromed printing
        '---------------------------------------------------------------


        With gobjMisc
            ' The ini file name has to be set before the cache is loaded, because the load reads
            ' from that file.
            .IniFileName = "ngconfig.ini"
            .LoadMicroMedINICache()
        End With


        '---------------------------------------------------------------
        ' Create combo lists
        '---------------------------------------------------------------

        With cboTemplateLatestValue
            ' Index 0, "None", is selected below, so no latest-value rule is active until the user
            ' picks one.
            .Items.Add("None")
            .Items.Add("Modify Date")
            .Items.Add("Encounter Date")
            .SelectedIndex = 0
        End With
        chkLatestValue.Visible = False
        ' Five tabs, indexes 0 to 4, share the have-had controls; each one's checkbox state is
        ' copied from the matching gcReport tab.
        For lCount = 0 To 4
            LoadBeforeAfter(cboBeforeAfter(lCount), False)
            LoadYearMonthDay(cboYear(lCount), cboMonth(lCount), cboDay(lCount))
            chkHad(lCount).Checked = gcReport.Tabs(lCount).PatientHaveHad
            ' The handler is called directly so that the dependent controls follow the loaded
            ' state even when the assigned value equals the current one, in which case no change
            ' event fires.
            chkHad_CheckStateChanged(chkHad(lCount), New EventArgs)
            chkHaveNotHad(lCount).Checked = gcReport.Tabs(lCount).PatientHaveNotHad

            ' Only the first four tabs get an Active filter; index 4 has no cboActive setup here.
            If (lCount < 4) Then
                With cboActive(lCount)
                    .Items.Add("All")
                    .Items.Add("Active")
                    .Items.Add("Inactive")
                    ' Tab index 3 gets a fourth choice, so its combo holds 4 items while indexes 0
                    ' to 2 hold 3.
                    If lCount = 3 Then  '  problem tab
                        .Items.Add("Pending")
                    End If
                    .SelectedIndex = 0
                End With
            End If
        Next lCount
        '---------------------------------------------------------------------------------------------
        ' Setup patient tab
        '---------------------------------------------------------------------------------------------
        PopulateFilterCombo(cboPtFilter(0), ZALRONIXColumn.FieldType.Text_Field, False)
        ' Across patient slots 0 to 10, slot 3 is set up as a date field, slot 4 as an age field,
        ' and every other slot as text.
        PopulateFilterCombo(cboPtFilter(1), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboPtFilter(2), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboPtFilter(3), ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboPtFilter(4), ZALRONIXColumn.FieldType.Age_Field, False)
        PopulateFilterCombo(cboPtFilter(5), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboPtFilter(6), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboPtFilter(7), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboPtFilter(8), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboPtFilter(9), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboPtFilter(10), ZALRONIXColumn.FieldType.Text_Field, False)
        ' Unlike cboActive, no SelectedIndex is set here, so this combo starts with nothing
        ' selected.
        With cboPNextMdStatus
            .Items.Add("<none>")
            .Items.Add("Not Enrolled")
            .Items.Add("Pending")
            .Items.Add("In Progress")
            .Items.Add("Completed")
            .Items.Add("Expired")
        End With

        '---------------------------------------------------------------------------------------------
        ' Setup demographics tab
        '---------------------------------------------------------------------------------------------
        PopulateFilterCombo(cboDFilter(0), ZALRONIXColumn.FieldType.Text_Field, False)
        ' Demographics slots 1 to 3 are date fields, while slots 0 and 4 are text.
        PopulateFilterCombo(cboDFilter(1), ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboDFilter(2), ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboDFilter(3), ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboDFilter(4), ZALRONIXColumn.FieldType.Text_Field, False)
        ' The cboNumberFilter array is shared across tabs: index 0 serves demographics, 1
        ' procedure, 2 allergy and 3 medications.
        PopulateFilterCombo(cboNumberFilter(0), ZALRONIXColumn.FieldType.Numeric_Field, False)  ' GALRANO-36941
        PopulateFilterCombo(cboDCreateTimestamp, ZALRONIXColumn.FieldType.Date_Field, False)
        ' Single-slot tabs pass True to LoadBeforeAfter, whereas the five-tab loop above passes
        ' False.
        LoadBeforeAfter(cboDBeforeAfter(0), True)
        LoadYearMonthDay(cboDYear(0), cboDMonth(0), cboDDay(0))
        ' For the first search row the AND/OR chooser and the time frame panel are hidden.
        fraDANDOR(0).Visible = False
        chkDHad(0).CheckState = Windows.Forms.CheckState.Checked
        fraTimeFrame(0).Visible = False

        '------------------------------------------------------------------
        '   No known diagnosis
        '------------------------------------------------------------------
        PopulateComboBoxCheckNoCheck(cboDNoKnownDiagnosis)


        PopulateComboBoxYesNo(cboDChronic)
        ' This box starts disabled, so the have-not-had option is not available on the first
        ' problem row.
        chkProbHaveNotHad(0).Enabled = False

        '---------------------------------------------------------------------------------------------
        ' Setup diagnosis/problems tab
        '---------------------------------------------------------------------------------------------
        PopulateComboBoxYesNo(cboProbChronic)
        PopulateFilterCombo(cboProbDescription, ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboProbOnsetDate, ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboProbResolvedDate, ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboProbResolvedReason, ZALRONIXColumn.FieldType.Text_Field, False)  ' galrano-30066

        PopulateFilterCombo(cboProbNumberFilter, ZALRONIXColumn.FieldType.Numeric_Field, False)  ' GALRANO-36941
        PopulateFilterCombo(cboProbCreateTimestamp, ZALRONIXColumn.FieldType.Date_Field, False)

        PopulateComboBoxYesNo(cboProbSecondCondition)
        PopulateFilterCombo(cboProbSite, ZALRONIXColumn.FieldType.Text_Field, False)  ' galrano-30066

        ' As on the other tabs, the first problem row has no AND/OR chooser.
        fraProbANDOR(0).Visible = False
        LoadBeforeAfter(cboProbBeforeAfter(0), True)
        LoadYearMonthDay(cboProbYear(0), cboProbMonth(0), cboProbDay(0))

        chkProbHad(0).CheckState = Windows.Forms.CheckState.Checked
        With cboProbActive
            .Items.Add("<none>")
            .Items.Add("Active")
            .Items.Add("Inactive")
            .Items.Add("Resolved")
        End With
        With cboProbSide
            .Items.Add("<none>")
            .Items.Add("Left")
            .Items.Add("Right")
            .Items.Add("Bilateral")
        End With

        '---------------------------------------------------------------------------------------------
        ' Setup procedure tab
        '---------------------------------------------------------------------------------------------
        PopulateFilterCombo(cboPFilter(0), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboPFilter(1), ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboPFilter(2), ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboPFilter(3), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboPFilter(4), ZALRONIXColumn.FieldType.Text_Field, False)


        ' Procedure slot 5 is numeric, and the procedure tab also gets its own cboNumberFilter(1)
        ' below.
        PopulateFilterCombo(cboPFilter(5), ZALRONIXColumn.FieldType.Numeric_Field, False)   ' -   GALRANO-36941
        PopulateFilterCombo(cboPCreateTimestamp, ZALRONIXColumn.FieldType.Date_Field, False)

        PopulateFilterCombo(cboNumberFilter(1), ZALRONIXColumn.FieldType.Numeric_Field, False)  ' GALRANO-36941

        ' The procedure tab repeats the demographics pattern: before/after, date parts, hidden
        ' AND/OR, have-had checked, and time frame index 1 hidden.
        LoadBeforeAfter(cboPBeforeAfter(0), True)
        LoadYearMonthDay(cboPYear(0), cboPMonth(0), cboPDay(0))
        fraPANDOR(0).Visible = False

        chkPHad(0).CheckState = Windows.Forms.CheckState.Checked
        fraTimeFrame(1).Visible = False

        '---------------------------------------------------------------------------------------------
        ' Setup allergy tab
        '---------------------------------------------------------------------------------------------
        PopulateFilterCombo(cboAFilter(0), ZALRONIXColumn.FieldType.Date_Field, False)
        ' Allergy slots 0 and 1 are dates and 2 and 3 are text.
        PopulateFilterCombo(cboAFilter(1), ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboAFilter(2), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboAFilter(3), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboNumberFilter(2), ZALRONIXColumn.FieldType.Numeric_Field, False)  ' GALRANO-36941

        PopulateComboBoxCheckNoCheck(cboAUnresolvedAllergies)
        PopulateFilterCombo(cboACreateTimestamp, ZALRONIXColumn.FieldType.Date_Field, False)

        '---------------------------------------------------------------------------------------------
        ' Setup medications tab
        '---------------------------------------------------------------------------------------------
        PopulateFilterCombo(cboMFilter(0), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboMFilter(1), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboMFilter(2), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboMFilter(3), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboMFilter(4), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboMFilter(5), ZALRONIXColumn.FieldType.Text_Field, False)

        ' Medication slots 6 to 8 are dates; the other slots, 0 to 5 and 9, are text.
        PopulateFilterCombo(cboMFilter(6), ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboMFilter(7), ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboMFilter(8), ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboMFilter(9), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboNumberFilter(3), ZALRONIXColumn.FieldType.Numeric_Field, False)  ' GALRANO-36941



        LoadBeforeAfter(cboMBeforeAfter(0), True)
        LoadYearMonthDay(cboMYear(0), cboMMonth(0), cboMDay(0))
        fraMANDOR(0).Visible = False
        chkMHad(0).CheckState = Windows.Forms.CheckState.Checked
        ' Time frame index 3 belongs to medications; index 2 is not changed in this method.
        fraTimeFrame(3).Visible = False

        PopulateComboBoxCheckNoCheck(cboMNoActiveMedications)
        PopulateComboBoxCheckNoCheck(cboMPRN)
        PopulateComboBoxCheckNoCheck(cboMSample)
        PopulateComboBoxCheckNoCheck(cboMLimitRenewals)
        PopulateComboBoxCheckNoCheck(cboMPrescrElsewhere)
        PopulateComboBoxCheckNoCheck(cboMPriorAuthoriztn)
        PopulateComboBoxCheckNoCheck(cboMDispenseAsWritten)
        PopulateFilterCombo(cboMFilterReason, ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboMFilterExpirationDate, ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboMFilterRxRefills, ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboMFilterRxQuanity, ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboMFilterUnits, ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboMFilterDuration, ZALRONIXColumn.FieldType.Numeric_Field, False)
        PopulateFilterCombo(cboMCreateTimestamp, ZALRONIXColumn.FieldType.Date_Field, False)

        PopulateAuditType()

        ' The expiration month and year combos start disabled, and each gets a blank first entry
        ' so that "no value" can be chosen.
        cboMExpMonth.Enabled = False
        cboMExpYear.Enabled = False
        cboMExpYear.Items.Add("")
        ' Years run from 1980 through 2050 inclusive, giving 71 entries after the blank one.
        For y As Short = 1980 To 2050
            cboMExpYear.Items.Add(y.ToString)
        Next
        cboMExpMonth.Items.Add("")
        For pMonth As Short = 1 To 12
            ' Months are zero-padded to two characters, so 7 becomes "07" while 11 stays "11".
            If pMonth < 10 Then
                cboMExpMonth.Items.Add("0" & pMonth.ToString)
            Else
                cboMExpMonth.Items.Add(pMonth.ToString)
            End If
        Next

        '---------------------------------------------------------------------------------------------
        ' Setup labs/radiology tab
        '---------------------------------------------------------------------------------------------

        ' start building populate filter combo routine
        ' GALRANO-36941
        PopulateFilterCombo(cboLFilter(0), ZALRONIXColumn.FieldType.Date_Field, False)
        ' Lab slots 0 and 1 are dates and slots 2 to 5 are text.
        PopulateFilterCombo(cboLFilter(1), ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboLFilter(2), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboLFilter(3), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboLFilter(4), ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateFilterCombo(cboLFilter(5), ZALRONIXColumn.FieldType.Text_Field, False)

        '******             START IMMUNIZATION FIELD GROUP
        PopulateFilterCombo(cboLImmCompletionDate, ZALRONIXColumn.FieldType.Date_Field, False)
        PopulateFilterCombo(cboLImmLotNum, ZALRONIXColumn.FieldType.Text_Field, False)
        PopulateComboBoxYesNo(cboLVaccineVerbalOrder)
        PopulateComboBoxYesNo(cboLImmMarkedAsError)
        '******             END IMMUNIZATION FIELD GROUP


        '*******            START PATIENT CHARACTERISTICS GROUP
        PopulateFilterCombo(cboPCFamilyIncome, ZALRONIXColumn.FieldType.Age_Field, False)
        PopulateFilterCombo(cboPCFamilySize, ZALRONIXColumn.FieldType.Age_Field, False)
        PopulateFilterCombo(cboPCPovertyPrcnt, ZALRONIXColumn.FieldType.Age_Field, False)

        PopulateVeteranStatus()
        ' Every control in the cmbLAbnormal array gets the abnormal flag list, however many the
        ' form holds.
        For idx As Short = 0 To cmbLAbnormal.Count - 1
            LoadAbnormalFlags(cmbLAbnormal(idx))
        Next
        '*******             END PATIENT CHARACTERISTICS GROUP

        ' end building populate filter combo routine


        PopulateLabResultDescr()
        PopulateLabTestStatus()
        ' The same include/exclude list is used for both the lab result combo and the vaccine
        ' combo.
        PopulateIncludeExclude(cboLIncludeExclude)
        PopulateIncludeExclude(cboLVaccineIncludeExclude)

        PopulateOrderType()

        PopulateComboBoxYesNo(cboLImmVFCIndicator)

        With cboLOrderedElsewhere
            .Items.Add("<none>")
            .Items.Add("Y")
            .Items.Add("N")
        End With
        '---------------------------------------------------------------------------------------------
        ' Setup practice tab
        '---------------------------------------------------------------------------------------------
        PopulateFilterCombo(cboPrFilter(0), ZALRONIXColumn.FieldType.Date_Field, False)
        SetupAvailPracticeList()

        '---------------------------------------------------------------------------------------------
        ' Load all saved search
        '---------------------------------------------------------------------------------------------
        For idx As Short = 1 To gcReport.Tabs("Diagnosis").SelectedSQLs.Count() - 1
            ' The second argument picks the tab row set: 0 diagnosis, 1 procedure, 2 medication, 3
            ' problems.
            LoadSelectedSearch(idx, 0)
            SetScrollBarSearch(0)
        Next
        For idx As Short = 1 To gcReport.Tabs("Procedure").SelectedSQLs.Count() - 1
            LoadSelectedSearch(idx, 1)
            SetScrollBarSearch(1)
        Next
        For idx As Short = 1 To gcReport.Tabs("Medication").SelectedSQLs.Count() - 1
            LoadSelectedSearch(idx, 2)
            SetScrollBarSearch(2)
        Next
        For idx As Short = 1 To gcReport.Tabs("Problems").SelectedSQLs.Count() - 1
            LoadSelectedSearch(idx, 3)
            ' Problems refreshes its scroll bar through its own routine instead of
            ' SetScrollBarSearch with index 3.
            SetScrollBarSearchProblems()
        Next

        '---------------------------------------------------------------------------------------------
        ' Setup stored procedures tab
        '---------------------------------------------------------------------------------------------
        With cboSPList
            ' The list starts empty; autocomplete suggests from the combo's own items, so
            ' suggestions appear only once items have been added.
            .Items.Clear()
            .DropDownStyle = ComboBoxStyle.DropDown
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .AutoCompleteSource = AutoCompleteSource.ListItems
        End With
        lblSPDisclamer.Text = "Only custom made Stored Procedures with prefix 'ngsprep' and Views with prefix 'ngvwrep' can be used."

        tabFilter.ShowTabButton = True

        PopulateUDLables()

        ' GALRANO-37353
        gcReport.EnterpriseLevel = gbEnterpriseLevel        'GALRANO-37275
        ' At enterprise level the patient status filter and the patient search buttons are hidden;
        ' otherwise they are shown.
        cboPPatientStatus.Visible = Not gbEnterpriseLevel
        lblPPatientStatus.Visible = Not gbEnterpriseLevel
        cmdPPatientSearchClear.Visible = Not gbEnterpriseLevel
        cmdPPatientSearch.Visible = Not gbEnterpriseLevel
        'GALRANO-37275  If not EnterpriseLevel hide related Filter Tabs
        tabFilter.set_TabVisible(11, gcReport.EnterpriseLevel)
        If Not gcReport.EnterpriseLevel Then
            tabFilter.set_TabVisible(14, False)
        End If
        ' Exit Sub keeps a normal run from falling into the error handler.
        Exit Sub

ErrHandler:
        Err.Source = "frmReportFilter.LoadControls"
        WriteErrorLog(Err, "")
        ' Resume Next goes back to the statement after the one that failed, which is what lets
        ' setup carry on past errors.
        Resume Next
    End Sub

    ''' <summary>
    ''' Index 0 must stay Laboratory, because SearchLabTest sends "L" only when index 0 is selected.
    ''' </summary>
    Private Sub PopulateOrderType()
        cboLOrderType.Items.Insert(0, "Laboratory")
        cboLOrderType.Items.Insert(1, "Radiology")
        cboLOrderType.Items.Insert(2, "Immunization")
    End Sub

    ''' <summary>
    ''' Items are inserted at fixed positions, so index 0 always means no choice, 1 include and 2
    ''' exclude.
    ''' </summary>
    Private Sub PopulateIncludeExclude(ByVal objComboBox As System.Windows.Forms.ComboBox)
        objComboBox.Items.Insert(0, "<none>")
        objComboBox.Items.Insert(1, "Include")
        objComboBox.Items.Insert(2, "Exclude")

    End Sub

    'GALRANO-35930
    Private Sub PopulateVeteranStatus()
        ' Each item is added with its text and a numeric value: Unknown 0, No 1, Yes 2.
        cboPCVeteranStatus.AddItem("Unknown", 0)
        cboPCVeteranStatus.AddItem("No", 1)
        cboPCVeteranStatus.AddItem("Yes", 2)
    End Sub

    'GALRANO-27524
    Private Sub PopulateAuditType()
        ' The values run 0 to 2 in the order Printed, Faxed, E-Prescribed.
        cboMAuditType.AddItem("Printed", 0)
        cboMAuditType.AddItem("Faxed", 1)
        cboMAuditType.AddItem("E-Prescribed", 2)
    End Sub

    ''' <summary>
    ''' Searching tests in Lab/Radiology Tab
    ''' </summary>
    Private Sub SearchLabTest()
        ' Any error is shown to the user and logged, and control then goes to ExitSub so the
        ' dialog reference is still released.
        On Error GoTo ErrHandler
        Dim XMLBE As String
        Dim XMLBE_XREF As String

        Dim frmLabTest As CmnDlgs.SearchLabTest

        ' The extra msLabIDSql argument is passed only when that field holds text. Order type
        ' index 0 sends "L"; any other index, including Immunization (2) or no selection (-1),
        ' sends "R".
        If String.IsNullOrEmpty(msLabIDSql) Then
            frmLabTest = New CmnDlgs.SearchLabTest(gcTopReport.ReportDB.DBClient, CmnDlgs.NGSearchDialogs.RETURN_MODE.MULTI_SELECT, CType(IIf(cboLOrderType.SelectedIndex = 0, "L", "R"), String))  ' GALRANO-36309
        Else
            frmLabTest = New CmnDlgs.SearchLabTest(gcTopReport.ReportDB.DBClient, CmnDlgs.NGSearchDialogs.RETURN_MODE.MULTI_SELECT, CType(IIf(cboLOrderType.SelectedIndex = 0, "L", "R"), String), msLabIDSql)   ' GALRANO-36309
        End If

        ' Both XML results are cleared before the dialog opens, so a search with nothing to
        ' restore starts empty.
        msLabTestXML = String.Empty
        msLabTestXML_XREF = String.Empty


        ' Restore text is reused when either the main or the cross-reference part has content;
        ' each part is handled on its own.
        If Len(msLabTestRestoreSQL) > 0 Or Len(msLabTestRestoreSQL_XREF) > 0 Then
            If Len(msLabTestRestoreSQL) > 0 Then
                ' When no RestoreSQL token is found in the text, the whole text is wrapped in
                ' RestoreSQL tags and saved back. For example, plain "abc" becomes
                ' "<RestoreSQL>abc</RestoreSQL>".
                XMLBE = mobjUtility.ExtractXMLToken(msLabTestRestoreSQL, "RestoreSQL", False)
                If Len(XMLBE) = 0 Then
                    XMLBE = "<RestoreSQL>" & msLabTestRestoreSQL & "</RestoreSQL>"
                    msLabTestRestoreSQL = XMLBE
                End If
            End If
            If Len(msLabTestRestoreSQL_XREF) > 0 Then
                XMLBE_XREF = mobjUtility.ExtractXMLToken(msLabTestRestoreSQL_XREF, "RestoreSQL", False)
                If Len(XMLBE_XREF) = 0 Then
                    XMLBE_XREF = "<RestoreSQL>" & msLabTestRestoreSQL_XREF & "</RestoreSQL>"
                    msLabTestRestoreSQL_XREF = XMLBE_XREF
                End If

            End If
            ' The wrapped restore strings go to the dialog and are then copied into the XML
            ' fields, so the extraction below works on the restored content.
            frmLabTest.Show(msLabTestRestoreSQL, msLabTestRestoreSQL_XREF)
            msLabTestXML = msLabTestRestoreSQL
            msLabTestXML_XREF = msLabTestRestoreSQL_XREF
        Else
            frmLabTest.Show(msLabTestXML, msLabTestXML_XREF)

        End If
        ' SQL tags are renamed to RestoreSQL tags so the next search can restore this result. For
        ' example, "<SQL>x</SQL>" becomes "<RestoreSQL>x</RestoreSQL>".
        msLabTestRestoreSQL = Replace(msLabTestXML, "<SQL>", "<RestoreSQL>")
        msLabTestRestoreSQL = Replace(msLabTestRestoreSQL, "</SQL>", "</RestoreSQL>")

        msLabTestRestoreSQL_XREF = Replace(msLabTestXML_XREF, "<SQL>", "<RestoreSQL>")
        msLabTestRestoreSQL_XREF = Replace(msLabTestRestoreSQL_XREF, "</SQL>", "</RestoreSQL>")

        ' The SQL token is tried first, with RestoreSQL as the fallback, so both fresh and
        ' restored XML produce query text for the Laboratory tab.
        If Len(msLabTestXML) > 0 Then
            msLabTestSql = mobjUtility.ExtractXMLToken(msLabTestXML, "SQL", False)
            If Len(msLabTestSql) = 0 Then
                msLabTestSql = mobjUtility.ExtractXMLToken(msLabTestXML, "RestoreSQL", False)
            End If
            gcReport.Tabs("Laboratory").TabSQL = msLabTestSql
        Else
            msLabTestSql = String.Empty
            gcReport.Tabs("Laboratory").TabSQL = String.Empty
        End If


        ' The cross-reference part follows the same SQL-then-RestoreSQL order and fills
        ' TabSQL_XREF on its own.
        If Len(msLabTestXML_XREF) > 0 Then
            msLabTestSql_XREF = mobjUtility.ExtractXMLToken(msLabTestXML_XREF, "SQL", False)
            If Len(msLabTestSql_XREF) = 0 Then
                msLabTestSql_XREF = mobjUtility.ExtractXMLToken(msLabTestXML_XREF, "RestoreSQL", False)
            End If
            gcReport.Tabs("Laboratory").TabSQL_XREF = msLabTestSql_XREF
        Else
            msLabTestSql_XREF = String.Empty
            gcReport.Tabs("Laboratory").TabSQL_XREF = String.Empty
        End If

ExitSub:
        ' The dialog reference is released on both the normal path and the error path.
        frmLabTest = Nothing

        Exit Sub
ErrHandler:
        Err.Source = "frmReportFilter.SearchLabTest"
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Resume ExitSub
    End Sub
#End Region

End Class
