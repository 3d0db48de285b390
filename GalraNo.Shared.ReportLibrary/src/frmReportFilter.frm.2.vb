' Handles the Problems tab of the report filter form, plus the create-timestamp date filters of
' several other tabs and the Laboratory administered-by user filter. Each search row in the
' Problems tab matches one entry in gcReport.Tabs("Problems").SelectedSQLs, and the control arrays
' (chkProbHad, cboProblems, cboProbBeforeAfter and others) share that same index. Date combos
' follow one pattern: choosing index 7 opens SetMinMaxValue to pick a from/to range, which is
' shown in labels instead of the text box, and index 0 clears the filter. Search buttons keep
' three module strings per filter (XML, SQL, restore SQL), which SearchColumnXML and
' LoadSearchCombo use in turn. While mbLoading is set, the range dialogs are not opened.
#Region " Imports "
Imports System.Math
Imports GalraNo.Shared.CmnDlgs.frmSearch
Imports GalraNo.Shared.CmnDlgs
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Shared.UserSecurity
Imports GalraNo.Epm.Components.Reports.Columns
#End Region

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Declarations "
#End Region

#Region " Form Subs And Procedures "
    ''' <summary>
    ''' Resets every Problems control to its empty state. The steps run in order: remove extra
    ''' search rows, reset the remaining row controls, reset the stratification, information and
    ''' filter fields, then write the result to the report.
    ''' </summary>
    Private Sub ClearProblemsTab()
        On Error GoTo ClearProblemsTabErr
        ' Clear everything
        Dim iBoxIndex As Short

        ' The loop counter is only a repeat count. Each pass calls the remove handler, which
        ' always targets the last frame, so a form with three frames gets three removals.
        For iBoxIndex = fraProbSearchCode.Count() - 1 To 0 Step -1
            cmdProbRemoveSearch_Click(Me, New System.EventArgs())
        Next iBoxIndex

        'set Had checkboxes
        For iBoxIndex = gcReport.Tabs("Problems").SelectedSQLs.Count() - 1 To 0 Step -1
            chkProbHad(iBoxIndex).CheckState = CheckState.Unchecked
            chkProbNotHad(iBoxIndex).CheckState = CheckState.Unchecked
            cboProblems(iBoxIndex).Items.Clear()
            cboProbBeforeAfter(iBoxIndex).SelectedIndex = 0
            ClearProblems(iBoxIndex)
        Next

        ' Row 0 is reset again explicitly, along with controls the loop leaves alone
        ' (have/not-had, year, month, day, include option). This covers row 0 even if SelectedSQLs
        ' is empty.
        chkProbHad(0).CheckState = CheckState.Unchecked
        chkProbNotHad(0).CheckState = CheckState.Unchecked
        chkProbHaveNotHad(0).CheckState = CheckState.Unchecked
        cboProblems(0).Items.Clear()
        cboProbYear(0).SelectedIndex = 0
        cboProbMonth(0).SelectedIndex = 0
        cboProbDay(0).SelectedIndex = 0
        optProblemsInclude(0).Checked = True
        ClearProblems(0)

        ' Stratification
        cboProbActive.SelectedIndex = 0
        cboProbChronic.SelectedIndex = 0
        ' These helpers also clear the XML/SQL/restore strings, so a later search dialog does not
        ' reopen with the old selection.
        ClearProblemsClinicalStatus()
        ClearProblemsResolvedBy()

        ' Information
        cboProbDescription.SelectedIndex = 0
        txtProbDescription.Text = ""

        cboProbOnsetDate.SelectedIndex = 0
        txtProbOnsetDate.Text = ""
        lblProbOnsetDateFrom.Text = ""
        lblProbOnsetDateTo.Text = ""
        ' The range strings and year/month/day counters are reset together with their labels, so
        ' reopening the range picker starts blank.
        msProbDateOnsetFrom = ""
        msProbDateOnsetTo = ""
        miProbDateOnsetYear = 0
        miProbDateOnsetMonth = 0
        miProbDateOnsetDay = 0

        cboProbResolvedDate.SelectedIndex = 0
        txtProbResolvedDate.Text = ""
        lblProbResolvedDateFrom.Text = ""
        lblProbResolvedDateTo.Text = ""
        msProbDateResolvedFrom = ""
        msProbDateResolvedTo = ""
        miProbDateResolvedDay = 0
        miProbDateResolvedMonth = 0
        miProbDateResolvedYear = 0

        cboProbCreateTimestamp.SelectedIndex = 0
        txtProbCreateTimestamp.Text = ""
        lblProbCreateTimestampFrom.Text = ""
        lblProbCreateTimestampTo.Text = ""
        msProbCreateTimestampFrom = ""
        msProbCreateTimestampTo = ""
        miProbCreateTimestampDayAgo = 0
        miProbCreateTimestampMonthAgo = 0
        miProbCreateTimestampYearAgo = 0
        ' SelectedIndex was just set to 0, so this shows the text box and hides the from/to
        ' labels. The visibility is set directly here, because the change event only fires when
        ' the index actually changes.
        txtProbCreateTimestamp.Visible = Not (cboProbCreateTimestamp.SelectedIndex = 7)
        lblProbCreateTimestampFrom.Visible = (cboProbCreateTimestamp.SelectedIndex = 7)
        lblProbCreateTimestampTo.Visible = (cboProbCreateTimestamp.SelectedIndex = 7)

        cboProbResolvedReason.SelectedIndex = 0
        txtProbResolvedReason.Text = ""

        ' Filters
        cboProbSecondCondition.SelectedIndex = 0
        cboProbSide.SelectedIndex = 0
        cboProbSite.SelectedIndex = 0
        txtProbSite.Text = ""
        cboProbNumberFilter.SelectedIndex = 0
        cboProbNumber.SelectedIndex = 0

        ' Called last so that the global report is built from the fully cleared controls.
        SetDataToGlobalReportProblems()
        Exit Sub

' Logs the error and resumes at the next statement, so one failing reset does not stop the rest of
' the tab from clearing.
ClearProblemsTabErr:

        Err.Source = "frmReportFilter.ClearProblemsTab"
        WriteErrorLog(Err, "")
        Resume Next

    End Sub 'End ClearProblemsTab
#End Region

#Region " Control Events "

    ''' <summary>
    ''' The current control values are saved to the global report before a frame is unloaded, and
    ''' reloaded at the end so the remaining rows show their stored values.
    ''' </summary>
    Private Sub cmdProbRemoveSearch_Click(sender As Object, e As EventArgs) Handles cmdProbRemoveSearch.Click
        SetDataToGlobalReport()
        UnloadSelectedSearch(fraProbSearchCode.Count - 1, 3)

        ' Always keeps at least one SelectedSQLs entry. With Count = 3, entry 2 is deleted; with
        ' Count = 1, nothing is deleted.
        If gcReport.Tabs("Problems").SelectedSQLs.Count > 1 Then
            gcReport.Tabs("Problems").SelectedSQLs.Delete(gcReport.Tabs("Problems").SelectedSQLs.Count - 1)
        End If
        SetScrollBarSearchProblems()

        ' After the row count changes, the view scrolls back to the top so the picture box offset
        ' matches the new scroll range.
        vscrProbSearch.Value = 0
        GetDataFromGlobalReport()
    End Sub

    Private Sub cmdProbClinicStatus_Click(sender As Object, e As EventArgs) Handles cmdProbClinicStatus.Click
        ' The combo is refilled from msProbClinicalStatusSql right after the search. The SQL
        ' string therefore needs to hold the search result by the time LoadSearchCombo runs.
        SearchColumnXML(gcReport.Tabs("Problems").Columns("clinical_status_id"), msProbClinicalStatusXML, msProbClinicalStatusSql, msProbClinicalStatusRestoreSQL, ColumnSearch.ProblemClinicalStatus)
        LoadSearchCombo(True, cboProbClinicStatus, msProbClinicalStatusSql, DATA, True)
    End Sub

    Private Sub cmdProblemsSearch_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdProblemsSearch.Click
        ' The control-array index of the clicked button picks both the search row and its
        ' SelectedSQLs entry. That entry has to exist for the indexing on the next lines to work.
        Dim Index As Short = cmdProblemsSearch.GetIndex(eventSender)

        If gcReport.Tabs("Problems").SelectedSQLs.Count > 0 Then
            SearchItemsSelected(Index, "Problems")
            LoadSearchList(True, cboProblems(Index), gcReport.Tabs("Problems").SelectedSQLs(Index).SQL, DATA, "")
        End If
    End Sub

    Private Sub vscrProbSearch_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscrProbSearch.Scroll
        ' Only the end of a drag is forwarded; ValueChanged also handles value changes through its
        ' own event.
        Select Case e.Type
            Case ScrollEventType.EndScroll
                vscrProbSearch_ValueChanged(sender, e)
        End Select
    End Sub
    Private Sub vscrProbSearch_ValueChanged(sender As Object, e As EventArgs) Handles vscrProbSearch.ValueChanged
        ' The scroll value is treated as twips, negated and converted to pixels to slide the
        ' picture box up. For example, a value of 1500 at 96 DPI (15 twips per pixel) gives Top =
        ' -100.
        picProbSearch.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(0 - vscrProbSearch.Value))
    End Sub

    Private Sub cboProbBeforeAfter_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProbBeforeAfter.SelectedIndexChanged
        ' Ignored during initialization so that setting defaults does not reset or open the range
        ' dialog.
        If IsInitializing Then Exit Sub
        'when user change choice on select to selective  it should clear all the values on the selected item
        Dim Index As Short = cboProbBeforeAfter.GetIndex(sender)
        ' Index 0 resets and disables the year/month/day combos, index 1 or 2 enables them, and
        ' index 3 hides them in favour of from/to range labels filled by SetMinMaxValue.
        Select Case cboProbBeforeAfter(Index).SelectedIndex
            Case 0
                cboProbDay(Index).SelectedIndex = 0
                cboProbMonth(Index).SelectedIndex = 0
                cboProbYear(Index).SelectedIndex = 0
                cboProbYear(Index).Enabled = False
                cboProbMonth(Index).Enabled = False
                cboProbDay(Index).Enabled = False
                lblProbYearMonthDay(Index).Enabled = False
                cboProbYear(Index).Visible = True
                cboProbMonth(Index).Visible = True
                cboProbDay(Index).Visible = True
                lblProbYearMonthDay(Index).Visible = True
                lblProbDateFrom(Index).Visible = False
                lblProbDateTo(Index).Visible = False
                lblProbDateFrom(Index).Text = ""
                lblProbDateTo(Index).Text = ""
            Case 1, 2
                cboProbYear(Index).Enabled = True
                cboProbMonth(Index).Enabled = True
                cboProbDay(Index).Enabled = True
                lblProbYearMonthDay(Index).Enabled = True
                cboProbYear(Index).Visible = True
                cboProbMonth(Index).Visible = True
                cboProbDay(Index).Visible = True
                lblProbYearMonthDay(Index).Visible = True
                lblProbDateFrom(Index).Visible = False
                lblProbDateTo(Index).Visible = False
                lblProbDateFrom(Index).Text = ""
                lblProbDateTo(Index).Text = ""
            Case 3
                cboProbDay(Index).SelectedIndex = 0
                cboProbMonth(Index).SelectedIndex = 0
                cboProbYear(Index).SelectedIndex = 0
                cboProbYear(Index).Enabled = False
                cboProbMonth(Index).Enabled = False
                cboProbDay(Index).Enabled = False
                lblProbYearMonthDay(Index).Enabled = False
                cboProbYear(Index).Visible = False
                cboProbMonth(Index).Visible = False
                cboProbDay(Index).Visible = False
                lblProbYearMonthDay(Index).Visible = False
                lblProbDateFrom(Index).Visible = True
                lblProbDateTo(Index).Visible = True
                If Not mbLoading Then
                    ' The labels' current text is passed in as the starting range, and the
                    ' returned values are written back to the labels.
                    Dim date_from As String = lblProbDateFrom(Index).Text.ToString()
                    Dim date_to As String = lblProbDateTo(Index).Text.ToString()
                    SetMinMaxValue(cboProbBeforeAfter(Index), ValueDataType.MinMaxDate, date_from, date_to, , , , , MITAREXReportColumns.DateType.cDFWD, , , , True)
                    lblProbDateFrom(Index).Text = date_from
                    lblProbDateTo(Index).Text = date_to
                    ' An empty range from the dialog falls back to index 0. That raises this
                    ' handler again and runs the Case 0 reset.
                    If date_from = "" And date_to = "" And Not mbLoading Then
                        cboProbBeforeAfter(Index).SelectedIndex = 0
                    End If
                End If
        End Select
        ' Only row 0 has the have/not-had checkbox logic. It is enabled only for index 2; indexes
        ' 0 and 1 also uncheck it, while index 3 disables it but keeps its check state.
        If Index > 0 Then Exit Sub
        chkProbHaveNotHad(Index).Enabled = (cboProbBeforeAfter(Index).SelectedIndex = 2)
        If cboProbBeforeAfter(Index).SelectedIndex < 2 Then
            chkProbHaveNotHad(Index).CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub cmdProbClearTab_Click(sender As Object, e As EventArgs) Handles cmdProbClearTab.Click
        ClearProblemsTab()
    End Sub

    Private Sub cmdProbClear_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdProbClear.Click
        Dim Index As Short = cmdProbClear.GetIndex(eventSender)
        ClearProblems(Index)
    End Sub

    Private Sub cmdProbClinicStatusClear_Click(sender As Object, e As EventArgs) Handles cmdProbClinicStatusClear.Click
        ClearProblemsClinicalStatus()
    End Sub
    ''' <summary>
    ''' Used both by its clear button and by ClearProblemsTab. It empties the combo and the three
    ''' search strings that feed SearchColumnXML.
    ''' </summary>
    Private Sub ClearProblemsClinicalStatus()
        cboProbClinicStatus.Items.Clear()
        msProbClinicalStatusSql = ""
        msProbClinicalStatusXML = ""
        msProbClinicalStatusRestoreSQL = ""
    End Sub
    Private Sub cmdProbUserSearch_Click(sender As Object, e As EventArgs) Handles cmdProbUserSearch.Click
        ' Same flow as the clinical-status search, but on the resolved_by column with the user
        ' search type and the "user_data" display field.
        SearchColumnXML(gcReport.Tabs("Problems").Columns("resolved_by"), msProbResolvedByXML, msProbResolvedBySql, msProbResolvedByRestoreSQL, ColumnSearch.User)
        LoadSearchCombo(True, cboProbUserSearch, msProbResolvedBySql, "user_data", True)
    End Sub
    ''' <summary>
    ''' Both string arguments are ByRef, so the caller's XML is changed. When RestoreSQL is
    ''' non-empty, the dialog opens with it and XML is overwritten with RestoreSQL; otherwise the
    ''' dialog opens with the existing XML.
    ''' </summary>
    Private Sub SearchProblemResolvedBy(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)
        On Error GoTo SearchErr

        Dim oSearch As New SearchUsers

        oSearch.Init(cDBClient)
        ' Recordset return mode is set before Show so the dialog returns its selection in that
        ' form.
        oSearch.SearchReturnMode = GalraNo.Shared.CmnDlgs.NGSearchDialogs.RETURN_MODE.ctlReturnRecordset

        If Len(RestoreSQL) > 0 Then
            oSearch.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            oSearch.Show(XML)
        End If

SearchExit:
        oSearch = Nothing
        Exit Sub

' Shows and logs the error, then resumes at SearchExit so the dialog object is still released.
SearchErr:
        Err.Source = "frmReportFilter.SearchProblemResolvedBy"
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Resume SearchExit

    End Sub
    Private Sub cmdProbUserSearchClear_Click(sender As Object, e As EventArgs) Handles cmdProbUserSearchClear.Click
        ClearProblemsResolvedBy()
    End Sub
    ''' <summary>
    ''' Empties the resolved-by combo and its three strings so the next user search starts with no
    ''' restore data.
    ''' </summary>
    Private Sub ClearProblemsResolvedBy()
        cboProbUserSearch.Items.Clear()
        msProbResolvedByXML = ""
        msProbResolvedBySql = ""
        msProbResolvedByRestoreSQL = ""
    End Sub

    Private Sub cboProbOnsetDate_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProbOnsetDate.SelectedIndexChanged
        ' Index 7 opens the range picker, which also receives the year/month/day counters. If both
        ' returned dates are empty, the combo falls back to index 0, which re-raises this handler
        ' and clears the filter.
        If cboProbOnsetDate.SelectedIndex = 7 And Not mbLoading Then
            SetMinMaxValue(cboProbOnsetDate, ValueDataType.MinMaxDate, msProbDateOnsetFrom, msProbDateOnsetTo, False, miProbDateOnsetYear, miProbDateOnsetMonth, miProbDateOnsetDay)
            lblProbOnsetDateFrom.Text = msProbDateOnsetFrom
            lblProbOnsetDateTo.Text = msProbDateOnsetTo
            If msProbDateOnsetFrom = "" And msProbDateOnsetTo = "" And Not mbLoading Then
                cboProbOnsetDate.SelectedIndex = 0
            End If
        End If
        ' Index 7 shows the from/to labels and hides the free text box; every other index does the
        ' reverse.
        txtProbOnsetDate.Visible = Not (cboProbOnsetDate.SelectedIndex = 7)
        lblProbOnsetDateFrom.Visible = (cboProbOnsetDate.SelectedIndex = 7)
        lblProbOnsetDateTo.Visible = (cboProbOnsetDate.SelectedIndex = 7)
        ' Index 0 means no filter, so the text and both range strings are emptied.
        If cboProbOnsetDate.SelectedIndex = 0 Then
            txtProbOnsetDate.CtlText = String.Empty
            msProbDateOnsetFrom = String.Empty
            msProbDateOnsetTo = String.Empty
        End If
    End Sub

    Private Sub cboProbResolvedDate_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProbResolvedDate.SelectedIndexChanged
        ' Same pattern as the onset date, using the resolved-date range strings and counters.
        If cboProbResolvedDate.SelectedIndex = 7 And Not mbLoading Then
            SetMinMaxValue(cboProbResolvedDate, ValueDataType.MinMaxDate, msProbDateResolvedFrom, msProbDateResolvedTo, False, miProbDateResolvedYear, miProbDateResolvedMonth, miProbDateResolvedDay)
            lblProbResolvedDateFrom.Text = msProbDateResolvedFrom
            lblProbResolvedDateTo.Text = msProbDateResolvedTo
            If msProbDateResolvedFrom = "" And msProbDateResolvedTo = "" And Not mbLoading Then
                cboProbResolvedDate.SelectedIndex = 0
            End If
        End If
        txtProbResolvedDate.Visible = Not (cboProbResolvedDate.SelectedIndex = 7)
        lblProbResolvedDateFrom.Visible = (cboProbResolvedDate.SelectedIndex = 7)
        lblProbResolvedDateTo.Visible = (cboProbResolvedDate.SelectedIndex = 7)
        If cboProbResolvedDate.SelectedIndex = 0 Then
            txtProbResolvedDate.CtlText = String.Empty
            msProbDateResolvedFrom = String.Empty
            msProbDateResolvedTo = String.Empty
        End If
    End Sub

    Private Sub cboProbDescription_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProbDescription.SelectedIndexChanged
        ' Index 0 is the no-filter choice, so any typed text is dropped to keep it out of the
        ' report.
        If cboProbDescription.SelectedIndex = 0 Then
            txtProbDescription.Text = ""
        End If
    End Sub

    Private Sub cboProbSite_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProbSite.SelectedIndexChanged
        If cboProbSite.SelectedIndex = 0 Then
            txtProbSite.Text = ""
        End If
    End Sub

    Private Sub cboProbResolvedReason_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProbResolvedReason.SelectedIndexChanged
        If cboProbResolvedReason.SelectedIndex = 0 Then
            txtProbResolvedReason.Text = ""
        End If
    End Sub

    Private Sub cboProbNumberFilter_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProbNumberFilter.SelectedIndexChanged
        ' With no number filter chosen, the number combo is reset to its first entry.
        If cboProbNumberFilter.SelectedIndex = 0 Then
            cboProbNumber.SelectedIndex = 0
        End If
    End Sub

    Private Sub cboACreateTimestamp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboACreateTimestamp.SelectedIndexChanged
        ' Same range-picker pattern for the create timestamp on this tab. Here index 0 only
        ' empties the text box; the from/to strings are left as they are.
        If cboACreateTimestamp.SelectedIndex = 7 And Not mbLoading Then
            SetMinMaxValue(cboAFilter(0), ValueDataType.MinMaxDate, msACreateTimestampFrom, msACreateTimestampTo, , miACreateTimestampYearAgo, miACreateTimestampMonthAgo, miACreateTimestampDayAgo)
            lblACreateTimestampFrom.Text = msACreateTimestampFrom
            lblACreateTimestampTo.Text = msACreateTimestampTo
            If msACreateTimestampFrom = "" And msACreateTimestampTo = "" And Not mbLoading Then
                cboACreateTimestamp.SelectedIndex = 0
            End If
        End If
        txtACreateTimestamp.Visible = Not (cboACreateTimestamp.SelectedIndex = 7)
        lblACreateTimestampFrom.Visible = (cboACreateTimestamp.SelectedIndex = 7)
        lblACreateTimestampTo.Visible = (cboACreateTimestamp.SelectedIndex = 7)

        If cboACreateTimestamp.SelectedIndex = 0 Then
            txtACreateTimestamp.CtlText = String.Empty
        End If
    End Sub

    Private Sub cboProbCreateTimestamp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProbCreateTimestamp.SelectedIndexChanged
        'TFS 20616
        If cboProbCreateTimestamp.SelectedIndex = 7 And Not mbLoading Then
            ' Same pattern for the Problems create timestamp, using the Prob range strings and the
            ' days/months/years-ago counters.
            SetMinMaxValue(cboAFilter(0), ValueDataType.MinMaxDate, msProbCreateTimestampFrom, msProbCreateTimestampTo, , miProbCreateTimestampYearAgo, miProbCreateTimestampMonthAgo, miProbCreateTimestampDayAgo)
            lblProbCreateTimestampFrom.Text = msProbCreateTimestampFrom
            lblProbCreateTimestampTo.Text = msProbCreateTimestampTo
            If msProbCreateTimestampFrom = "" And msProbCreateTimestampTo = "" And Not mbLoading Then
                cboProbCreateTimestamp.SelectedIndex = 0
            End If
        End If
        txtProbCreateTimestamp.Visible = Not (cboProbCreateTimestamp.SelectedIndex = 7)
        lblProbCreateTimestampFrom.Visible = (cboProbCreateTimestamp.SelectedIndex = 7)
        lblProbCreateTimestampTo.Visible = (cboProbCreateTimestamp.SelectedIndex = 7)

        If cboProbCreateTimestamp.SelectedIndex = 0 Then
            txtProbCreateTimestamp.CtlText = String.Empty
        End If
    End Sub

    Private Sub cboDCreateTimestamp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDCreateTimestamp.SelectedIndexChanged
        If cboDCreateTimestamp.SelectedIndex = 7 And Not mbLoading Then
            ' Same pattern for the create timestamp of the D-prefixed controls.
            SetMinMaxValue(cboAFilter(0), ValueDataType.MinMaxDate, msDCreateTimestampFrom, msDCreateTimestampTo, , miDCreateTimestampYearAgo, miDCreateTimestampMonthAgo, miDCreateTimestampDayAgo)
            lblDCreateTimestampFrom.Text = msDCreateTimestampFrom
            lblDCreateTimestampTo.Text = msDCreateTimestampTo
            If msDCreateTimestampFrom = "" And msDCreateTimestampTo = "" And Not mbLoading Then
                cboDCreateTimestamp.SelectedIndex = 0
            End If
        End If
        txtDCreateTimestamp.Visible = Not (cboDCreateTimestamp.SelectedIndex = 7)
        lblDCreateTimestampFrom.Visible = (cboDCreateTimestamp.SelectedIndex = 7)
        lblDCreateTimestampTo.Visible = (cboDCreateTimestamp.SelectedIndex = 7)

        If cboDCreateTimestamp.SelectedIndex = 0 Then
            txtDCreateTimestamp.CtlText = String.Empty
        End If
    End Sub

    Private Sub cboPCreateTimestamp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPCreateTimestamp.SelectedIndexChanged
        If cboPCreateTimestamp.SelectedIndex = 7 And Not mbLoading Then
            ' Same pattern for the create timestamp of the P-prefixed controls.
            SetMinMaxValue(cboAFilter(0), ValueDataType.MinMaxDate, msPCreateTimestampFrom, msPCreateTimestampTo, , miPCreateTimestampYearAgo, miPCreateTimestampMonthAgo, miPCreateTimestampDayAgo)
            lblPCreateTimestampFrom.Text = msPCreateTimestampFrom
            lblPCreateTimestampTo.Text = msPCreateTimestampTo
            If msPCreateTimestampFrom = "" And msPCreateTimestampTo = "" And Not mbLoading Then
                cboPCreateTimestamp.SelectedIndex = 0
            End If
        End If
        txtPCreateTimestamp.Visible = Not (cboPCreateTimestamp.SelectedIndex = 7)
        lblPCreateTimestampFrom.Visible = (cboPCreateTimestamp.SelectedIndex = 7)
        lblPCreateTimestampTo.Visible = (cboPCreateTimestamp.SelectedIndex = 7)

        If cboPCreateTimestamp.SelectedIndex = 0 Then
            txtPCreateTimestamp.CtlText = String.Empty
        End If
    End Sub

    Private Sub cboMCreateTimestamp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMCreateTimestamp.SelectedIndexChanged
        If cboMCreateTimestamp.SelectedIndex = 7 And Not mbLoading Then
            ' Same pattern for the create timestamp of the M-prefixed controls.
            SetMinMaxValue(cboAFilter(0), ValueDataType.MinMaxDate, msMCreateTimestampFrom, msMCreateTimestampTo, , miMCreateTimestampYearAgo, miMCreateTimestampMonthAgo, miMCreateTimestampDayAgo)
            lblMCreateTimestampFrom.Text = msMCreateTimestampFrom
            lblMCreateTimestampTo.Text = msMCreateTimestampTo
            If msMCreateTimestampFrom = "" And msMCreateTimestampTo = "" And Not mbLoading Then
                cboMCreateTimestamp.SelectedIndex = 0
            End If
        End If
        txtMCreateTimestamp.Visible = Not (cboMCreateTimestamp.SelectedIndex = 7)
        lblMCreateTimestampFrom.Visible = (cboMCreateTimestamp.SelectedIndex = 7)
        lblMCreateTimestampTo.Visible = (cboMCreateTimestamp.SelectedIndex = 7)

        If cboMCreateTimestamp.SelectedIndex = 0 Then
            txtMCreateTimestamp.CtlText = String.Empty
        End If
    End Sub

    Private Sub cmdLImmAdminByUser_Click(sender As System.Object, e As System.EventArgs) Handles cmdLImmAdminByUser.Click
        ' Searches users for the Laboratory administer_by column and refills its combo from the
        ' resulting SQL string.
        SearchColumnXML(gcReport.Tabs("Laboratory").Columns("administer_by"), msLImmAdminByXML, msLImmAdminBySql, msLImmAdminByRestoreSQL, ColumnSearch.User)
        LoadSearchCombo(True, cboLImmAdminByUser, msLImmAdminBySql, "user_data", True)
    End Sub
    Private Sub cmdLImmAdminByUserClear_Click(sender As System.Object, e As System.EventArgs) Handles cmdLImmAdminByUserClear.Click
        ClearLImmAdminByUser()
    End Sub
    ''' <summary>
    ''' Unlike the Problems clear helpers, this one also clears the administer_by column on the
    ''' Laboratory tab of gcReport. On error it logs and ends without resuming the remaining steps.
    ''' </summary>
    Private Sub ClearLImmAdminByUser()
        On Error GoTo ClearLImmAdminByUser_Error
        msLImmAdminByXML = ""
        msLImmAdminBySql = ""
        msLImmAdminByRestoreSQL = ""
        cboLImmAdminByUser.Items.Clear()
        gcReport.Tabs("Laboratory").Columns("administer_by").Clear()
        Exit Sub
ClearLImmAdminByUser_Error:
        Err.Source = "frmReportFilter.ClearLImmAdminByUser"
        WriteErrorLog(Err, "")
    End Sub
#End Region

End Class
