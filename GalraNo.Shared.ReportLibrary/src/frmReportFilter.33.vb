' Holds handlers and helpers for the report filter form. The Clear routines each empty one search
' combo, blank the SQL, XML and restore-SQL strings kept for it, and clear the matching column
' criteria in gcReport. The click handlers call those routines, and ClearPatientChartTab calls a
' whole set of them. The Medication search handlers run SearchColumnXML and then LoadSearchCombo
' on the same SQL string. A one-tick timer delays switching tabs after a click or key-up in
' lstTabs, and the order-type combo rebuilds the Laboratory tab's layout through OrderChanged.
#Region " imports "

Imports GalraNo.Shared

#End Region

#Region "  Option Statements "

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#End Region

#Region "  Code Segment "

    ''' <summary>
    ''' The combo, the three strings and the "ud_demo1_id" column criteria of the PatientChart tab
    ''' are cleared together, so the combo, the saved queries and the report stay in step. The next
    ''' eight routines repeat this pattern for indexes 2 to 9.
    ''' </summary>
    Private Sub UDClientDef1Clear()
        cboPCUDClientDef1.Items.Clear()

        ms_ud_demo1Sql = String.Empty
        ms_ud_demo1XML = String.Empty
        ms_ud_demo1RestoreSQL = String.Empty
        gcReport.Tabs("PatientChart").Columns("ud_demo1_id").Clear()

    End Sub

    Private Sub UDClientDef2Clear()
        cboPCUDClientDef2.Items.Clear()

        ms_ud_demo2Sql = String.Empty
        ms_ud_demo2XML = String.Empty
        ms_ud_demo2RestoreSQL = String.Empty
        gcReport.Tabs("PatientChart").Columns("ud_demo2_id").Clear()

    End Sub

    Private Sub UDClientDef3Clear()
        cboPCUDClientDef3.Items.Clear()

        ms_ud_demo3Sql = String.Empty
        ms_ud_demo3XML = String.Empty
        ms_ud_demo3RestoreSQL = String.Empty
        gcReport.Tabs("PatientChart").Columns("ud_demo3_id").Clear()

    End Sub

    Private Sub UDClientDef4Clear()
        cboPCUDClientDef4.Items.Clear()

        ms_ud_demo4Sql = String.Empty
        ms_ud_demo4XML = String.Empty
        ms_ud_demo4RestoreSQL = String.Empty
        gcReport.Tabs("PatientChart").Columns("ud_demo4_id").Clear()

    End Sub

    Private Sub UDClientDef5Clear()
        cboPCUDClientDef5.Items.Clear()
        ms_ud_demo5Sql = String.Empty
        ms_ud_demo5XML = String.Empty
        ms_ud_demo5RestoreSQL = String.Empty
        gcReport.Tabs("PatientChart").Columns("ud_demo5_id").Clear()

    End Sub

    Private Sub UDClientDef6Clear()
        cboPCUDClientDef6.Items.Clear()
        ms_ud_demo6Sql = String.Empty
        ms_ud_demo6XML = String.Empty
        ms_ud_demo6RestoreSQL = String.Empty
        gcReport.Tabs("PatientChart").Columns("ud_demo6_id").Clear()

    End Sub

    Private Sub UDClientDef7Clear()
        cboPCUDClientDef7.Items.Clear()
        ms_ud_demo7Sql = String.Empty
        ms_ud_demo7XML = String.Empty
        ms_ud_demo7RestoreSQL = String.Empty
        gcReport.Tabs("PatientChart").Columns("ud_demo7_id").Clear()

    End Sub

    Private Sub UDClientDef8Clear()
        cboPCUDClientDef8.Items.Clear()
        ms_ud_demo8Sql = String.Empty
        ms_ud_demo8XML = String.Empty
        ms_ud_demo8RestoreSQL = String.Empty
        gcReport.Tabs("PatientChart").Columns("ud_demo8_id").Clear()

    End Sub

    Private Sub UDClientDef9Clear()
        cboPCUDClientDef9.Items.Clear()
        ms_ud_demo9Sql = String.Empty
        ms_ud_demo9XML = String.Empty
        ms_ud_demo9RestoreSQL = String.Empty
        gcReport.Tabs("PatientChart").Columns("ud_demo9_id").Clear()

    End Sub

    ''' <summary>
    ''' Each Clear button handler only forwards to its matching Clear routine, so
    ''' ClearPatientChartTab and the buttons clear a field the same way.
    ''' </summary>
    Private Sub cmdPCHomelessStatusClear_Click(sender As Object, e As EventArgs) Handles cmdPCHomelessStatusClear.Click
        HomelessStatusClear()
    End Sub
    Private Sub cmdPCBloodQuantumClear_Click(sender As Object, e As EventArgs) Handles cmdPCBloodQuantumClear.Click
        BloodQuantumClear()
    End Sub
    Private Sub cmdPCClassBeneficiaryClear_Click(sender As Object, e As EventArgs) Handles cmdPCClassBeneficiaryClear.Click
        ClassBeneficiaryClear()

    End Sub
    Private Sub cmdPCCommunityCodeClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCCommunityCodeClear.Click
        CommunityCodeClear()

    End Sub
    Private Sub cmdPCDescendancyClear_Click(sender As Object, e As EventArgs) Handles cmdPCDescendancyClear.Click
        DescendancyClear()

    End Sub
    Private Sub cmdPCEtnicityClear_Click(sender As Object, e As EventArgs) Handles cmdPCEtnicityClear.Click
        EtnicityClear()

    End Sub
    Private Sub cmdPCIHSEligStatusClear_Click(sender As Object, e As EventArgs) Handles cmdPCIHSEligStatusClear.Click
        IHSEligStatusClear()

    End Sub

    Private Sub cmdPCLanguageBarrierClear_Click(sender As Object, e As EventArgs) Handles cmdPCLanguageBarrierClear.Click
        LanguageBarrierClear()

    End Sub

    Private Sub cmdPCMigrantWorkerStatusClear_Click(sender As Object, e As EventArgs) Handles cmdPCMigrantWorkerStatusClear.Click
        MigrantWorkerStatusClear()

    End Sub
    Private Sub cmdPCPovertyCatClear_Click(sender As Object, e As EventArgs) Handles cmdPCPovertyCatClear.Click
        PovertyCatClear()

    End Sub

    Private Sub cmdPCPrimaryMedicalCovClear_Click(sender As Object, e As EventArgs) Handles cmdPCPrimaryMedicalCovClear.Click
        PrimaryMedicalCovClear()

    End Sub
    Private Sub cmdPCPubHousingPrimCareClear_Click(sender As Object, e As EventArgs) Handles cmdPCPubHousingPrimCareClear.Click
        PubHousingPrimCareClear()

    End Sub
    Private Sub cmdPCRaceClear_Click(sender As Object, e As EventArgs) Handles cmdPCRaceClear.Click
        RaceClear()

    End Sub
    Private Sub cmdPCSchoolBasedHlthCtrClear_Click(sender As Object, e As EventArgs) Handles cmdPCSchoolBasedHlthCtrClear.Click
        SchoolBasedHlthCtrClear()

    End Sub
    Private Sub cmdPCSlidingFeeClear_Click(sender As Object, e As EventArgs) Handles cmdPCSlidingFeeClear.Click
        SlidingFeeClear()

    End Sub
    Private Sub cmdPCTribalAffiliationClear_Click(sender As Object, e As EventArgs) Handles cmdPCTribalAffiliationClear.Click
        TribalAffiliationClear()

    End Sub

    ''' <summary>
    ''' The user-defined client field buttons follow the same pattern, each tied to its own
    ''' UDClientDefNClear routine.
    ''' </summary>
    Private Sub cmdPCUDClientDef10Clear_Click(sender As Object, e As EventArgs) Handles cmdPCUDClientDef10Clear.Click
        UDClientDef10Clear()

    End Sub
    Private Sub cmdPCUDClientDef1Clear_Click(sender As Object, e As EventArgs) Handles cmdPCUDClientDef1Clear.Click
        UDClientDef1Clear()

    End Sub
    Private Sub cmdPCUDClientDef2Clear_Click(sender As Object, e As EventArgs) Handles cmdPCUDClientDef2Clear.Click
        UDClientDef2Clear()

    End Sub
    Private Sub cmdPCUDClientDef3Clear_Click(sender As Object, e As EventArgs) Handles cmdPCUDClientDef3Clear.Click
        UDClientDef3Clear()

    End Sub
    Private Sub cmdPCUDClientDef4Clear_Click(sender As Object, e As EventArgs) Handles cmdPCUDClientDef4Clear.Click
        UDClientDef4Clear()

    End Sub
    Private Sub cmdPCUDClientDef5Clear_Click(sender As Object, e As EventArgs) Handles cmdPCUDClientDef5Clear.Click
        UDClientDef5Clear()

    End Sub
    Private Sub cmdPCUDClientDef6Clear_Click(sender As Object, e As EventArgs) Handles cmdPCUDClientDef6Clear.Click
        UDClientDef6Clear()

    End Sub
    Private Sub cmdPCUDClientDef7Clear_Click(sender As Object, e As EventArgs) Handles cmdPCUDClientDef7Clear.Click
        UDClientDef7Clear()

    End Sub
    Private Sub cmdPCUDClientDef8Clear_Click(sender As Object, e As EventArgs) Handles cmdPCUDClientDef8Clear.Click
        UDClientDef8Clear()

    End Sub

    Private Sub cmdPCUDClientDef9Clear_Click(sender As Object, e As EventArgs) Handles cmdPCUDClientDef9Clear.Click
        UDClientDef9Clear()

    End Sub
    ''' <summary>
    ''' On Error Resume Next makes any failing statement be skipped, so one failed reset does not
    ''' stop the rest of the tab from being cleared. For example, setting SelectedIndex = 0 on a
    ''' combo with no items fails, and the routine simply goes on to the next line.
    ''' </summary>
    Private Sub ClearPatientChartTab()
        Dim Index As Int16

        On Error Resume Next
        ' Veteran status items carry their own Selected flag, so each one is cleared before the
        ' text is blanked.
        For Index = 0 To cboPCVeteranStatus.Items.Count - 1
            cboPCVeteranStatus.Items.Item(Index).Selected = False
        Next Index
        cboPCVeteranStatus.Text = ""
        ' Index 0 of the family size, income and poverty percent combos is taken as the "no
        ' filter" entry.
        cboPCFamilySize.SelectedIndex = 0
        cboPCFamilyIncome.SelectedIndex = 0
        cboPCPovertyPrcnt.SelectedIndex = 0
        UDClientDef1Clear()
        UDClientDef2Clear()
        UDClientDef3Clear()
        UDClientDef4Clear()
        UDClientDef5Clear()
        UDClientDef6Clear()
        UDClientDef7Clear()
        UDClientDef8Clear()
        UDClientDef9Clear()
        UDClientDef10Clear()
        UDClientDef11Clear()
        UDClientDef12Clear()
        UDClientDef13Clear()
        UDClientDef14Clear()
        HomelessStatusClear()
        BloodQuantumClear()
        ClassBeneficiaryClear()
        CommunityCodeClear()
        DescendancyClear()
        IHSEligStatusClear()
        LanguageBarrierClear()
        MigrantWorkerStatusClear()
        PovertyCatClear()
        PrimaryMedicalCovClear()
        PubHousingPrimCareClear()
        SchoolBasedHlthCtrClear()
        SlidingFeeClear()
        TribalAffiliationClear()
    End Sub

    Private Sub PopulateComboBoxCheckNoCheck(ByRef objComboBox As ComboBox)
        With objComboBox
            .Items.Add("<none>")
            .Items.Add("Not Checked")
            .Items.Add("Checked")
            .SelectedIndex = 0
        End With
    End Sub
    Private Sub PopulateComboBoxYesNo(ByRef objComboBox As ComboBox)
        With objComboBox
            .Items.Insert(0, "<none>")
            .Items.Insert(1, "Y")
            .Items.Insert(2, "N")
            .SelectedIndex = 0
        End With
    End Sub

    Private Sub cmdMLocationSearch_Click(sender As Object, e As EventArgs) Handles cmdMLocationSearch.Click
        ' The search has to run before LoadSearchCombo, because LoadSearchCombo refills
        ' cboMFilterLocation from msMLocationSql.
        SearchColumnXML(gcReport.Tabs("Medication").Columns("location_id"), msMLocationXML, msMLocationSql, msMLocationRestoreSQL, ColumnSearch.Location)
        LoadSearchCombo(True, cboMFilterLocation, msMLocationSql, DATA, True)

    End Sub

    Private Sub cmdMLocationClear_Click(sender As Object, e As EventArgs) Handles cmdMLocationClear.Click
        ClearMedicationLocation()

    End Sub
    Private Sub cmdMProviderClear_Click(sender As Object, e As EventArgs) Handles cmdMProviderClear.Click
        ClearMedProvider()

    End Sub

    Private Sub cmdMProviderSearch_Click(sender As Object, e As EventArgs) Handles cmdMProviderSearch.Click
        ' The provider combo is filled through DESCRIPTION, while the location and DEA combos use
        ' DATA.
        SearchColumnXML(gcReport.Tabs("Medication").Columns("provider_id"), msMedProviderXML, msMedProviderSql, msMedProviderRestoreSQL, ColumnSearch.ProviderSearch)
        LoadSearchCombo(True, cboMFilterProvider, msMedProviderSql, DESCRIPTION, True)

    End Sub
    ''' <summary>
    ''' This follows the same clearing pattern as the user-defined fields, but for the Medication
    ''' "provider_id" column. Any error is given this routine's name as its source and written to
    ''' the error log rather than raised.
    ''' </summary>
    Private Sub ClearMedProvider()

        On Error GoTo HandleError
        cboMFilterProvider.Items.Clear()
        msMedProviderSql = String.Empty
        msMedProviderXML = String.Empty
        msMedProviderRestoreSQL = String.Empty
        gcReport.Tabs("Medication").Columns("provider_id").Clear()

        Exit Sub

HandleError:
        Err.Source = "frmReportFilter.ClearMedProvider"
        WriteErrorLog(Err, "")
    End Sub

    Private Sub cmdPCClear_Click(sender As Object, e As EventArgs) Handles cmdPCClear.Click
        ClearPatientChartTab()
    End Sub
    ''' <summary>
    ''' During loading the handler exits at once, so values restored into the combo do not fire the
    ''' range prompt or reset other filters.
    ''' </summary>
    Private Sub cboMFilterExpirationDate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMFilterExpirationDate.SelectedIndexChanged
        If mbLoading Then
            Exit Sub
        End If

        ' Entry 7 switches to an explicit from/to range set through SetMinMaxValue. Any other
        ' entry drops the stored range.
        If cboMFilterExpirationDate.SelectedIndex = 7 And mbLoading = False Then
            SetMinMaxValue(cboMFilterExpirationDate, ValueDataType.MinMaxDate, msMExpirationDateFrom, msMExpirationDateTo, False, miMExpirationDateYear, miMExpirationDateMonth, miMExpirationDateDay, Nothing, 0, 0, False, False)
            ' The labels are updated only when both range ends are non-empty.
            If (msMExpirationDateFrom Is Nothing Or msMExpirationDateFrom = "" Or msMExpirationDateTo Is Nothing Or msMExpirationDateTo = "") = False Then
                ' Each label joins characters 0–2 and 6–9 of the stored string. For example,
                ' "AB/CD/EFGH" is shown as "AB/EFGH".
                lblMExpirationDateFrom.Text = msMExpirationDateFrom.Substring(0, 3) + msMExpirationDateFrom.Substring(6, 4)
                lblMExpirationDateTo.Text = msMExpirationDateTo.Substring(0, 3) + msMExpirationDateTo.Substring(6, 4)
            End If
        Else
            msMExpirationDateFrom = String.Empty
            msMExpirationDateTo = String.Empty
        End If

        ' When neither range end is set, the first entry of cboPtFilter(3) is selected as well.
        If msMExpirationDateFrom = "" And msMExpirationDateTo = "" And mbLoading = False Then
            cboPtFilter(3).SelectedIndex = 0
        End If


        ' Month and year combos apply to every entry except 7, and the from/to labels only to
        ' entry 7, so exactly one set is shown.
        cboMExpMonth.Visible = Not cboMFilterExpirationDate.SelectedIndex = 7
        cboMExpYear.Visible = Not cboMFilterExpirationDate.SelectedIndex = 7
        lblMMonth.Visible = cboMExpMonth.Visible
        lblMYear.Visible = cboMExpYear.Visible

        lblMExpirationDateFrom.Visible = cboMFilterExpirationDate.SelectedIndex = 7
        lblMExpirationDateTo.Visible = cboMFilterExpirationDate.SelectedIndex = 7


        ' Entry 0 resets and disables the month and year combos and blanks the range labels. Every
        ' other entry re-enables the combos.
        If cboMFilterExpirationDate.SelectedIndex = 0 Then
            cboMExpMonth.SelectedIndex = 0
            cboMExpYear.SelectedIndex = 0
            cboMExpMonth.Text = String.Empty
            cboMExpYear.Text = String.Empty
            cboMExpMonth.Enabled = False
            cboMExpYear.Enabled = False
            lblMExpirationDateFrom.Text = String.Empty
            lblMExpirationDateTo.Text = String.Empty

        Else
            cboMExpMonth.Enabled = True
            cboMExpYear.Enabled = True

        End If

    End Sub

    Private Sub cmdMDEALevelSearch_Click(sender As Object, e As EventArgs) Handles cmdMDEALevelSearch.Click
        ' As with location, the DEA search fills msMdea_idSql before LoadSearchCombo reads it.
        SearchColumnXML(gcReport.Tabs("Medication").Columns("dea_id"), msMdea_idXML, msMdea_idSql, msMdea_idRestoreSQL, ColumnSearch.DEALevel)
        LoadSearchCombo(True, cboMFilterDEALevel, msMdea_idSql, DATA, True)

    End Sub

    Private Sub cmdMDEALevelClear_Click(sender As Object, e As EventArgs) Handles cmdMDEALevelClear.Click
        ClearMedicationDEAID()

    End Sub
    Private Sub cboMFilterReason_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMFilterReason.SelectedIndexChanged
        ' IsInitializing suppresses the text reset while the form is being built. Selecting entry
        ' 0 empties the value box.
        If IsInitializing Then Exit Sub
        If cboMFilterReason.SelectedIndex = 0 Then
            txtMReason.Text = String.Empty
        End If
    End Sub
    ''' <summary>
    ''' The text is cleared explicitly as well. If the combo is already at 0, no change event fires,
    ''' and while initializing the handler returns early, so neither case would clear the box
    ''' through the handler.
    ''' </summary>
    Private Sub ClearMFilterReason()
        cboMFilterReason.SelectedIndex = 0
        txtMReason.Text = ""
    End Sub

    ''' <summary>
    ''' Same as ClearMFilterReason, for quantity.
    ''' </summary>
    Private Sub ClearMFilterRxQuanity()
        cboMFilterRxQuanity.SelectedIndex = 0
        txtMRxQuanity.Text = ""
    End Sub

    Private Sub cboMFilterRxQuanity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMFilterRxQuanity.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        If cboMFilterRxQuanity.SelectedIndex = 0 Then
            txtMRxQuanity.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Same as ClearMFilterReason, for refills.
    ''' </summary>
    Private Sub ClearMfilterRxReffils()
        cboMFilterRxRefills.SelectedIndex = 0
        txtMRxRefills.Text = ""
    End Sub


    Private Sub cboMFilterRxRefills_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMFilterRxRefills.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        If cboMFilterRxRefills.SelectedIndex = 0 Then
            txtMRxRefills.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Same as ClearMFilterReason, for duration.
    ''' </summary>
    Private Sub ClearMFilterDuration()
        cboMFilterDuration.SelectedIndex = 0
        txtMDuration.Text = ""
    End Sub
    Private Sub cboMFilterDuration_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMFilterDuration.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        If cboMFilterDuration.SelectedIndex = 0 Then
            txtMDuration.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Same as ClearMFilterReason, for units.
    ''' </summary>
    Private Sub ClearMFilterUnits()
        cboMFilterUnits.SelectedIndex = 0
        txtMUnits.Text = ""
    End Sub

    Private Sub cboMFilterUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMFilterUnits.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        If cboMFilterUnits.SelectedIndex = 0 Then
            txtMUnits.Text = String.Empty
        End If
    End Sub
    ''' <summary>
    ''' Every item is deselected first. The index is moved only when it is above 0, so a combo with
    ''' nothing selected (-1) is not made to select its first item. ResetText then blanks the
    ''' displayed text.
    ''' </summary>
    Private Sub ClearMAuditType()
        Dim Index As Int16
        For Index = 0 To cboMAuditType.Items.Count - 1
            cboMAuditType.Items.Item(Index).Selected = False
        Next Index
        If cboMAuditType.SelectedIndex > 0 Then
            cboMAuditType.SelectedIndex = 0
        End If
        cboMAuditType.ResetText()
    End Sub

    Private Sub txtPAmount_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPAmount.KeyPress
        ' Codes 48–57 are the digits '0'–'9', 46 is '.', and 8 is backspace. Every other key is
        ' marked handled and dropped.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtPAmount_LostFocus(sender As Object, e As EventArgs) Handles txtPAmount.LostFocus
        ' KeyPress filtering still lets through text such as "1.2.3" or pasted text. This check
        ' catches that on leaving the box, selects the whole entry and keeps focus there until it
        ' is numeric or empty.
        If txtPAmount.Text <> "" And Not IsNumeric(txtPAmount.Text) Then
            txtPAmount.[Select](0, txtPAmount.Text.Length)
            MessageBox.Show("Please Provide Numeric Value to Procedure Amount!", "Procedure Amount", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtPAmount.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Every tab page is hidden and listed by its caption. The "Enterprise" and "SP" pages are
    ''' listed only when gcReport.EnterpriseLevel is set.
    ''' </summary>
    Private Sub LoadTabList()
        Dim i As Integer
        lstTabs.Clear()
        For i = 0 To tabFilter.NumTabs - 1
            If tabFilter.TabPages(i).Text = "Enterprise" Then
                If gcReport.EnterpriseLevel Then
                    lstTabs.AddItem(tabFilter.TabPages(i).Text, -333)
                End If
            ElseIf tabFilter.TabPages(i).Text = "SP" Then
                If gcReport.EnterpriseLevel Then
                    lstTabs.AddItem(tabFilter.TabPages(i).Text, -333)
                End If
            Else
                lstTabs.AddItem(tabFilter.TabPages(i).Text, -333)
            End If
            tabFilter.TabPages(i).Visible = False
        Next i
        ' After sorting, the list starts on the "Columns" entry.
        lstTabs.SortDependents(0, 0, Nothing, False, "")
        lstTabs.ListIndex = lstTabs.SearchList(0, 0, "Columns", Nothing)
    End Sub

    ''' <summary>
    ''' The vseTab entry and the page are shown together. DoNotFocusFirstControl and the final
    ''' lstTabs.Focus keep keyboard focus in the tab list.
    ''' </summary>
    Private Sub ActivateTab(ByVal iTabIndex As Integer)
        vseTab(iTabIndex).Visible = True

        With tabFilter
            .DoNotFocusFirstControl = True
            .TabPages(iTabIndex).Visible = True
            .CurrTab = iTabIndex
        End With
        ' DoEvents lets pending window messages run before focus goes back to lstTabs.
        System.Windows.Forms.Application.DoEvents()
        lstTabs.Focus()
    End Sub


    ''' <summary>
    ''' The timer is disabled first, so each click or key-up gives exactly one tick. If
    ''' CheckLogicalGroupWhereClause returns True, the switch is abandoned and the current tab
    ''' stays.
    ''' </summary>
    Private Sub mtmrLstClick_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtmrLstClick.Tick

        mtmrLstClick.Enabled = False

        If CheckLogicalGroupWhereClause() Then
            Exit Sub
        End If

        mtmrLstClick.Enabled = False

        If lstTabs.ListIndex >= 0 Then
            Dim i As Integer
            ' Pages are matched by caption against the selected list row. If two pages shared a
            ' caption, each would be activated in turn and the last would become current.
            For i = 0 To tabFilter.NumTabs - 1
                If (lstTabs.TextMatrix(lstTabs.ListIndex, 0, Nothing) = tabFilter.TabPages(i).Text) Then
                    ActivateTab(i)
                End If
            Next i
        End If

    End Sub

    ''' <summary>
    ''' The tab switch is not done here. A one-millisecond timer runs it after this event returns,
    ''' and nothing happens while mbLoading is set.
    ''' </summary>
    Private Sub lstTabs_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstTabs.ItemClick

        If mbLoading Then Exit Sub


        mtmrLstClick.Interval = 1
        mtmrLstClick.Enabled = True

    End Sub

    ''' <summary>
    ''' Keyboard moves through the list use the same delayed switch as clicks.
    ''' </summary>
    Private Sub lstTabs_KeyUpEvent(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstTabs.KeyUpEvent
        If mbLoading Then Exit Sub

        mtmrLstClick.Interval = 1

        mtmrLstClick.Enabled = True
    End Sub
    ''' <summary>
    ''' The Laboratory tab is cleared only outside loading, so restored filters survive. The combo
    ''' index is cast straight to ZALRONIXTab.OrderType, so the combo items must stay in enum order.
    ''' </summary>
    Private Sub cboLOrderType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLOrderType.SelectedIndexChanged
        If Not mbLoading Then
            ClearLaboratoryTab()
        End If
        gcReport.Tabs("Laboratory").OrderTypeSelect = CType(cboLOrderType.SelectedIndex, ZALRONIXTab.OrderType)
        OrderChanged(CType(cboLOrderType.SelectedIndex, ZALRONIXTab.OrderType))
    End Sub

    ''' <summary>
    ''' Every control is first put back to the laboratory layout: frame height 284, result options
    ''' on, vaccine controls hidden. The Select Case then adjusts it for the chosen type, and any
    ''' other type keeps that layout and both sets of strings.
    ''' </summary>
    Private Sub OrderChanged(OrderType As ZALRONIXTab.OrderType)

        fraSearchCode(4).Text = "Select Test"
        lblLIncludeExclude.Text = "Result Status"
        chkLIncludeOrderNoResults.Enabled = True
        chkLCanceledOrder.Enabled = True
        chkLShowResult.Enabled = True
        chkLTestNoResult.Enabled = True
        cboLOrderedElsewhere.Enabled = True
        fraLTestResult.Visible = True
        chkLShowResult.Visible = True
        PopulateLabTestStatus()
        lblLVaccineStatus.Visible = False
        cboLVaccineIncludeExclude.Visible = False
        cboLVaccineStatus.Visible = False
        lbllVaccineVerbalOrder.Visible = False
        cboLVaccineVerbalOrder.Visible = False
        lblLImmMarkedAsError.Visible = False
        cboLImmMarkedAsError.Visible = False
        groupLImmUsers.Visible = False
        txtLImmCompletionDate.Visible = False
        lblLImmCompletionDate.Visible = False
        groupLImm.Visible = False
        groupLImmVFC.Visible = False
        fraLabFilter.Height = 284
        _lblEntryFromTo_3.Visible = True
        _lblEntryFromTo_2.Visible = True
        _lblT_7.Visible = True
        lblLabTo.Visible = True
        _cboEntryFilter_1.Visible = True
        _cboNmbrEntries_1.Visible = True
        _cboSelectedFilter_1.Visible = True

        Select Case OrderType
            ' Laboratory and Radiology drop any vaccine selection strings. Radiology also unchecks
            ' and disables the show-result option.
            Case ZALRONIXTab.OrderType.Laboratory
                chkLShowResult.Enabled = True
                cboLOrderedElsewhere.Enabled = True

                msLVaccineSql = ""
                msLVaccineRestoreSQL = ""
                msLVaccineXML = ""
            Case ZALRONIXTab.OrderType.Radiology
                chkLShowResult.Checked = False
                chkLShowResult.Enabled = False
                msLVaccineSql = ""
                msLVaccineRestoreSQL = ""
                msLVaccineXML = ""
            ' Immunization hides the entry-count row and the result options and shrinks the frame
            ' to 132. It lines the vaccine status controls up with the lab include/exclude and
            ' test-status controls, 50 pixels below the label. It also discards the lab test
            ' selection, including the _XREF strings and the combo.
            Case ZALRONIXTab.OrderType.Immunization
                chkLShowResult.Checked = False
                chkLShowResult.Enabled = False
                chkLCanceledOrder.Checked = False
                chkLCanceledOrder.Enabled = False
                chkLIncludeOrderNoResults.Checked = False
                chkLIncludeOrderNoResults.Enabled = False
                chkLTestNoResult.Checked = False
                chkLTestNoResult.Enabled = False
                _lblEntryFromTo_3.Visible = False
                _lblEntryFromTo_2.Visible = False
                _lblT_7.Visible = False
                lblLabTo.Visible = False
                _cboEntryFilter_1.Visible = False
                _cboNmbrEntries_1.Visible = False
                _cboSelectedFilter_1.Visible = False
                fraSearchCode(4).Text = "Select Vaccine"
                lblLIncludeExclude.Text = "GalraNo Status"
                fraLabFilter.Height = 132
                fraLTestResult.Visible = False
                chkLShowResult.Visible = False
                PopulateVaccineStatus()
                lblLVaccineStatus.Visible = True
                cboLVaccineIncludeExclude.Visible = True
                cboLVaccineStatus.Visible = True
                lbllVaccineVerbalOrder.Visible = True
                cboLVaccineVerbalOrder.Visible = True
                lblLImmMarkedAsError.Visible = True
                cboLImmMarkedAsError.Visible = True
                groupLImmUsers.Visible = True
                txtLImmCompletionDate.Visible = True
                lblLImmCompletionDate.Visible = True
                groupLImm.Visible = True
                groupLImmVFC.Location = New System.Drawing.Point(196, 293)
                groupLImmVFC.Visible = True
                lblLIncludeExclude.Left = lblLImmCompletionDate.Left - 2
                lblLVaccineStatus.Left = lblLIncludeExclude.Left
                lblLVaccineStatus.Top = lblLIncludeExclude.Top + 50
                cboLVaccineIncludeExclude.Left = cboLIncludeExclude.Left
                cboLVaccineIncludeExclude.Top = lblLVaccineStatus.Top
                cboLVaccineStatus.Left = cboLTestStatus.Left
                cboLVaccineStatus.Top = lblLVaccineStatus.Top
                cboLVaccineStatus.Size = cboLTestStatus.Size
                cboLOrderedElsewhere.Enabled = False
                msLabTestSql = ""
                msLabTestXML = ""
                msLabTestRestoreSQL = ""
                msLabTestSql_XREF = ""
                msLabTestXML_XREF = ""
                msLabTestRestoreSQL_XREF = ""
                cboLLabTest.Items.Clear()
        End Select

    End Sub
    ''' <summary>
    ''' The digit, '.' and backspace filter applies only while chkLResultValue is checked, so
    ''' otherwise any text can be typed as a result value.
    ''' </summary>
    Private Sub txtObservValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtObservValue.KeyPress
        If chkLResultValue.Checked Then
            If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub txtObservValue_Leave(sender As Object, e As EventArgs) Handles txtObservValue.Leave
        Dim index As Int16
        ' txtObservValue is a control array. GetIndex finds which box raised the event, so one
        ' handler serves all of them.
        index = txtObservValue.GetIndex(CType(sender, TextBox))
        If chkLResultValue.Checked Then
            If txtObservValue.Item(index).Text <> "" And Not IsNumeric(txtObservValue.Item(index).Text) Then
                txtObservValue.Item(index).[Select](0, txtObservValue.Item(index).Text.Length)
                MessageBox.Show("Please Provide Numeric Value to the Test Value!", "Test Value", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtObservValue.Item(index).Focus()
                Exit Sub
            End If
        End If
    End Sub
    Private Sub cboNumberFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboNumberFilter.SelectedIndexChanged
        Dim Index As Int16

        ' When a number filter is set back to entry 0, the paired cboNumber at the same index is
        ' reset too.
        Index = cboNumberFilter.GetIndex(CType(sender, ComboBox))
        If cboNumberFilter.Item(Index).SelectedIndex = 0 Then
            cboNumber.Item(Index).SelectedIndex = 0
        End If
    End Sub
    Private Sub txtMDuration_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMDuration.KeyPress
        ' Unlike the amount box, '.' is not accepted here, so only digits and backspace reach the
        ' text.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtMDuration_LostFocus(sender As Object, e As EventArgs) Handles txtMDuration.LostFocus
        ' This covers pasted text the same way as the amount check, keeping focus in the box until
        ' it holds a number or is empty.
        If txtMDuration.Text <> "" And Not IsNumeric(txtMDuration.Text) Then
            txtMDuration.[Select](0, txtMDuration.Text.Length)
            MessageBox.Show("Please Provide Numeric Value to Duration!", "Duration", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtMDuration.Focus()
            Exit Sub
        End If
    End Sub


#End Region

End Class
