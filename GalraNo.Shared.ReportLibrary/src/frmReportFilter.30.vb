' Handles part of the report filter form: reacting to a custom filter operator pick, driving the
' stored procedure and view tab, opening the UDS search dialog and copying Patient Chart filter
' values into the global report object. A custom filter pick reads the field type and filter slot
' from masCustomFilter, toggles the matching value boxes and add-item buttons, and sets mbDirty
' and mbFilter. For a date range pick it writes the relative date settings into four column
' collections at one index. The two stored procedure and view checkboxes exclude each other, and
' SwitchSPToView clears the tab, selects the grid page and reloads the object list over ODBC in
' that order. Errors are logged through WriteErrorLog, and some paths also show a message.
#Region " Imports "

Imports GalraNo.Shared.CmnDlgs
Imports GalraNo.Epm.Components.Reports.Columns


#End Region

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Code "

    ''' <summary>
    ''' Runs when an item of one cboCustomFilterExp combo is picked. It does nothing while mbLoading
    ''' is set or when the custom filters tab is not current, so filling the combos in code does not
    ''' mark the form dirty.
    ''' </summary>
    Private Sub CustomFilterExpItemClick(ByVal eventSender As System.Object)
        Dim Index As Short = cboCustomFilterExp.GetIndex(eventSender)

        On Error GoTo ProcError

        If mbLoading Then Exit Sub
        If tabFilter.CurrTab <> eReportTab.CustomFilters Then Exit Sub

        Dim sFieldType As String
        Dim objTextBox As Object
        Dim iFilterCtr As Short
        Dim iYrAgo As Short
        Dim iMoAgo As Short
        Dim iDaAgo As Short
        Dim DateType As MITAREXReportColumns.DateType

        ' Row 2 of masCustomFilter holds the field type and row 1 holds the filter slot that
        ' indexes the txtCustom* and cmdAddSqlInItem* arrays. For example, a column with "NUMERIC"
        ' and "3" drives txtCustomInt(3) and cmdAddSqlInItemN(3).
        sFieldType = masCustomFilter(2, Index)
        objTextBox = MMGetTextBoxControl(sFieldType, CShort(masCustomFilter(1, Index)))
        If objTextBox Is Nothing Then Exit Sub
        iFilterCtr = CShort(masCustomFilter(1, Index))

        ' A negative ListIndex means nothing is selected. It is forced to item 0 so that case
        ' takes the same clearing path as an explicit first item.
        If cboCustomFilterExp(Index).ListIndex < 0 Then cboCustomFilterExp(Index).ListIndex = 0
        ' Item 0 clears the value box, formats it with False and disables only the add-item button
        ' that belongs to the field type.
        If cboCustomFilterExp(Index).ListIndex = 0 Then
            Call MMClearTextBox(objTextBox, sFieldType)

            Call MMFormatTextBox(objTextBox, False)
            If sFieldType = "CHAR" Then
                cmdAddSqlInItem(iFilterCtr).Enabled = False
            ElseIf sFieldType = "NUMERIC" Then
                cmdAddSqlInItemN(iFilterCtr).Enabled = False
            ElseIf sFieldType = "DECIMAL" Then
                cmdAddSqlInItemD(iFilterCtr).Enabled = False
            End If
        Else

            Call MMFormatTextBox(objTextBox, True)

            ' Only items past these positions enable the add-item button and empty the box: above
            ' 4 for CHAR and above 6 for NUMERIC and DECIMAL. For example, CHAR at ListIndex 5
            ' enables cmdAddSqlInItem and empties txtCustomChar, while NUMERIC at ListIndex 5
            ' falls to the Else branch.
            If sFieldType = "CHAR" And cboCustomFilterExp(Index).ListIndex > 4 Then
                cmdAddSqlInItem(iFilterCtr).Enabled = True
                Call MMFormatTextBox(objTextBox, False)
                txtCustomChar(iFilterCtr).Text = String.Empty
            ElseIf sFieldType = "NUMERIC" And cboCustomFilterExp(Index).ListIndex > 6 Then
                cmdAddSqlInItemN(iFilterCtr).Enabled = True
                txtCustomInt(iFilterCtr).Text = String.Empty
            ElseIf sFieldType = "DECIMAL" And cboCustomFilterExp(Index).ListIndex > 6 Then
                cmdAddSqlInItemD(iFilterCtr).Enabled = True
                txtCustomDecimal(iFilterCtr).Text = String.Empty
            Else
                ' Other items and types re-enable the text boxes and disable every add-item
                ' button. The Count and Nothing checks skip array slots that do not exist for this
                ' filter.
                If txtCustomChar(iFilterCtr) IsNot Nothing Then
                    txtCustomChar(iFilterCtr).Tag = ""
                    txtCustomChar(iFilterCtr).Enabled = True
                End If
                If cmdAddSqlInItem.Count > iFilterCtr Then cmdAddSqlInItem(iFilterCtr).Enabled = False
                If cmdAddSqlInItemN.Count > iFilterCtr Then cmdAddSqlInItemN(iFilterCtr).Enabled = False
                If txtCustomInt(iFilterCtr) IsNot Nothing Then
                    txtCustomInt(iFilterCtr).Enabled = True
                End If
                If cmdAddSqlInItemD.Count > iFilterCtr Then cmdAddSqlInItemD(iFilterCtr).Enabled = False
            End If
        End If

        ' Any pick other than the early exits marks the form as changed and as holding a filter.
        mbDirty = True
        mbFilter = True

        iFilterCtr = CShort(masCustomFilter(1, Index))

        ' For a DATE field, item 7 selects the From and To range boxes instead of the single date
        ' box.
        If cboCustomFilterExp(Index).ListIndex = 7 And mbLoading = False And sFieldType = "DATE" Then
            'ECC2258-Setting the minimum and maximum dates for User Defined Date from
            Dim iColIndex As Short = cboCustomFilterExp(Index).ListItems(7).ItemData
            Dim col As MITAREXReportColumns = macColumns(iColIndex)

            iYrAgo = col.YearAgo
            iMoAgo = col.MonthAgo
            iDaAgo = col.DayAgo

            ' Any positive years, months or days ago count forces the user defined date type. For
            ' example, 0 years, 3 months and 0 days sets DateUserDefined, while all zeros keep the
            ' column's stored type.
            If iYrAgo > 0 Or iMoAgo > 0 Or iDaAgo > 0 Then
                'Seting the Date Type to USER DEFINED
                col.ColumnDateType = MITAREXReportColumns.DateType.DateUserDefined
            End If

            DateType = col.ColumnDateType
            col = Nothing

            ' The current range text goes into msValueFrom and msValueTo and is read back into the
            ' boxes after SetMinMaxValue. The single date box is then emptied because only the
            ' range boxes are shown for item 7.
            msValueFrom = txtCustomDateFrom(iFilterCtr).Text
            msValueTo = txtCustomDateTo(iFilterCtr).Text
            SetMinMaxValue(cboCustomFilterExp(Index), ValueDataType.MinMaxDate, msValueFrom, msValueTo, True, iYrAgo, iMoAgo, iDaAgo, DateType, 0, 0, False, False)
            txtCustomDateFrom(iFilterCtr).Text = msValueFrom
            txtCustomDateTo(iFilterCtr).Text = msValueTo
            txtCustomDate(iFilterCtr).CtlText = String.Empty

            Dim origCol As MITAREXReportColumns
            ' The ago counts and date type are copied into each column collection in turn, so the
            ' column views used elsewhere do not disagree.
            origCol = macColumns(iColIndex)

            origCol.YearAgo = iYrAgo
            origCol.MonthAgo = iMoAgo
            origCol.DayAgo = iDaAgo
            origCol.ColumnDateType = DateType

            origCol = Nothing
            'Saving the reordered columns as well
            Dim reOrderedCol As MITAREXReportColumns
            reOrderedCol = macReorderedColumns(iColIndex)

            reOrderedCol.YearAgo = iYrAgo
            reOrderedCol.MonthAgo = iMoAgo
            reOrderedCol.DayAgo = iDaAgo
            reOrderedCol.ColumnDateType = DateType

            reOrderedCol = Nothing
            'Save the column values to User Defined Temp Columns 
            Dim UserDefinedCols As MITAREXReportColumns
            UserDefinedCols = gacColumns(iColIndex)

            UserDefinedCols.YearAgo = iYrAgo
            UserDefinedCols.MonthAgo = iMoAgo
            UserDefinedCols.DayAgo = iDaAgo
            UserDefinedCols.ColumnDateType = DateType

            UserDefinedCols = Nothing
            ' gcReport's column array is built on demand before it is indexed.
            If gcReport.Columns Is Nothing Then
                gcReport.PopulateColumnArray()
            End If
            Dim reportcol As MITAREXReportColumns = gcReport.Columns(iColIndex)
            reportcol.YearAgo = iYrAgo
            reportcol.MonthAgo = iMoAgo
            reportcol.DayAgo = iDaAgo
            reportcol.ColumnDateType = DateType

            reportcol = Nothing

        ElseIf cboCustomFilterExp(Index).ListIndex >= 0 And mbLoading = False And sFieldType = "DATE" Then
            ' Any other DATE item drops the range text and the cached msValueFrom and msValueTo,
            ' so an earlier range does not carry over.
            txtCustomDateFrom(iFilterCtr).Text = String.Empty
            txtCustomDateTo(iFilterCtr).Text = String.Empty
            msValueFrom = String.Empty
            msValueTo = String.Empty
        End If

        ' Only item 7 shows the From and To boxes and hides the single date box. Item 0 also
        ' blanks the single date box.
        If txtCustomDateFrom.Count() >= iFilterCtr And sFieldType = "DATE" Then
            txtCustomDate(iFilterCtr).Visible = Not (cboCustomFilterExp(Index).ListIndex = 7)
            txtCustomDateFrom(iFilterCtr).Visible = (cboCustomFilterExp(Index).ListIndex = 7)
            txtCustomDateTo(iFilterCtr).Visible = (cboCustomFilterExp(Index).ListIndex = 7)
            If cboCustomFilterExp(Index).ListIndex = 0 Then
                txtCustomDate(iFilterCtr).CtlText = String.Empty
            End If
        End If

ProcExit:
        Exit Sub

ProcError:
        ' The log source names the click handler, not this method, which helps when searching the
        ' error log.
        Err.Source = "frmReportFilter.cboCustomFilterExp_Click"
        WriteErrorLog(Err, "")
        Resume ProcExit
    End Sub
    Private Sub dgrdSPParameters_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgrdSPParameters.CurrentCellDirtyStateChanged
        ' Commits the edit as soon as the current cell turns dirty, so the new value reaches the
        ' grid without waiting for focus to leave the cell.
        dgrdSPParameters.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub
    ''' <summary>
    ''' Loads the procedure list or the view list over ODBC, depending on which checkbox is set. If
    ''' neither is checked, no list is loaded.
    ''' </summary>
    Private Sub PopulateSPViewComboBox()

        Dim oAD As New ADOData(gsADOConnString, ADOData.ConnectionType.ODBCType)

        If chkSPStoredProc.Checked Then
            PopulateProcedureList(oAD.GetProceduresListODBC())
        ElseIf chkSPView.Checked Then
            PopulateProcedureList(oAD.GetViewListODBC())
        End If

    End Sub
    Private Sub SwitchTabsSPView()

        If chkSPView.Checked Then
            ' Page 1 holds the view layout and page 0 the stored procedure layout.
            tabSP.SelectedIndex = 1
        Else
            tabSP.SelectedIndex = 0
        End If

    End Sub
    Private Sub SwitchSPToView()

        ' The tab is cleared first so stale grid rows are gone before the other page is selected
        ' and the new list is loaded.
        Call ClearSPTab(False)
        Call SwitchTabsSPView()
        Call PopulateSPViewComboBox()

    End Sub
    ''' <summary>
    ''' Fills the column grid from a view's schema. A null or empty name leaves both grids
    ''' untouched.
    ''' </summary>
    Private Sub LoadViewColumns(ByVal ViewName As String, ByVal eConnectionType As ADOData.ConnectionType)

        If ViewName Is Nothing OrElse ViewName = String.Empty Then
            'Do Nothing
        Else
            Try
                Dim oAD As New ADOData(gsADOConnString, eConnectionType)

                Dim dtSchema As DataTable = oAD.GetViewColumnSchema(ViewName)
                Dim strTemp As String = String.Empty

                Dim drSchemaRow As DataRow

                ' Both grids are emptied, so only this view's columns remain and no earlier
                ' parameters are left behind.
                dgrdSPParameters.Rows.Clear()
                dgrdSPColumns.Rows.Clear()

                For Each drSchemaRow In dtSchema.Rows
                    ' Each row becomes "name.type.size". ODBC uses the DataType field and
                    ' SqlClient uses DataTypeName; for example, amount, decimal and 9 give
                    ' "amount.decimal.9".
                    If eConnectionType = ADOData.ConnectionType.ODBCType Then
                        strTemp = drSchemaRow.Item("ColumnName").ToString() & "." & drSchemaRow.Item("DataType").ToString() & "." & drSchemaRow.Item("ColumnSize").ToString()
                    ElseIf eConnectionType = ADOData.ConnectionType.SQLClientType Then
                        strTemp = drSchemaRow.Item("ColumnName").ToString() & "." & drSchemaRow.Item("DataTypeName").ToString() & "." & drSchemaRow.Item("ColumnSize").ToString()
                    End If
                    PopulateSPGrid(dgrdSPColumns, strTemp, SPColumnParameter.SPColumn)
                    ' The tab is marked dirty once per loaded column. A view with no columns
                    ' leaves both the grids and the flag untouched.
                    gcReport.Tabs("StorProc").TabDirty = True
                Next
                ' Every loaded column starts selected through the header checkbox.
                chkSPHeader.Checked = True
                CheckUncheckSPColumns(chkSPHeader.Checked)

            Catch ex As Exception
                ' Any schema failure is shown to the user and not logged, and the grids stay as
                ' far as they were filled.
                MessageBox.Show(ex.Message.ToString, Me.Name & ".LoadViewColumns", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Having a handler stops the grid from showing its default error dialog, and the empty body
    ''' discards the error.
    ''' </summary>
    Private Sub dgrdSPColumns_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgrdSPColumns.DataError
        ' this is essentially here to handle the data error when the user tries to add a new row.
        ' the alternative is to put something here to write out a log entry.
    End Sub
    Private Sub tabSP_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabSP.SelectedIndexChanged
        'This code is used to workaround the defect that can be reproduced by following steps:
        'Result: Go to stored procedure tab, then select some fields and parameters, then deselect the view option, the customer user may left the filed value empty for datetime or numeric field,
        ' ,then save the session, later on we change it back to view, then we run the report, it will prompt an error(the saved query is not valid), the root cause is the tab's hidden, we cannot set focus to a hidden field, 
        ' various sub call set focus to the first visible control
        'There are a lot of bugs related to this tab operation. Don't use the tab key for now.
        If Me.chkSPView.Checked Then
            ' While view mode is on, any page change snaps back to page 1, so the stored procedure
            ' page cannot be reached.
            Me.tabSP.SelectedIndex = 1
        End If
    End Sub
    Private Sub chkSPStoredProc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSPStoredProc.Click
        ' Clearing the other box keeps the two modes exclusive. If both end up unchecked, page 0
        ' is selected and no list is loaded.
        chkSPView.Checked = False
        Call SwitchSPToView()
    End Sub

    Private Sub chkSPView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSPView.Click
        chkSPStoredProc.Checked = False
        Call SwitchSPToView()
    End Sub

    ''' <summary>
    ''' Opens the UDS search dialog for one master list type. When RestoreSQL holds text, the dialog
    ''' starts from it and XML is overwritten with the same text through ByRef. Otherwise the dialog
    ''' starts from XML.
    ''' </summary>
    Private Sub SearchUDS(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String, ByVal MasterListType As String)
        On Error GoTo ProcError

        Dim oUDS As New GalraNo.Shared.CmnDlgs.SearchUDS(cDBClient, MasterListType)
        oUDS.SearchReturnMode = 1
        ' The dialog is limited to the practices returned by PracticesList.
        oUDS.PracticeID = PracticesList()

        If Len(RestoreSQL) > 0 Then
            oUDS.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            oUDS.Show(XML)
        End If

ProcExit:
        ' The dialog reference is released on both the normal and error paths.
        oUDS = Nothing
        Exit Sub

ProcError:
        Err.Source = "frmReportFilter.SearchUDS"
        ' Errors are shown to the user and also logged.
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Resume ProcExit
    End Sub

    ''' <summary>
    ''' Copies the Patient Chart tab's form state into the matching columns of gcReport, keyed by
    ''' column name. Lookup columns get their SQL, XML and RestoreSQL strings, and the family size,
    ''' income and poverty columns get their operator, value and range.
    ''' </summary>
    Private Sub SetDataToGlobalReportPatientChart()
        On Error GoTo ProcError

        Dim oColumns As ZALRONIXColumns

        ' The tab's column collection is read once, and every assignment below changes columns
        ' inside gcReport.
        oColumns = gcReport.Tabs("PatientChart").Columns
        'Patient Detail

        oColumns("uds_homeless_status_id").SQL = ms_uds_homeless_statusSql
        oColumns("uds_homeless_status_id").XML = ms_uds_homeless_statusXML
        oColumns("uds_homeless_status_id").RestoreSQL = ms_uds_homeless_statusRestoreSQL
        oColumns("uds_migrant_worker_status_id").SQL = ms_uds_migrant_worker_statusSql
        oColumns("uds_migrant_worker_status_id").XML = ms_uds_migrant_worker_statusXML
        oColumns("uds_migrant_worker_status_id").RestoreSQL = ms_uds_migrant_worker_statusRestoreSQL
        oColumns("uds_language_barrier_id").SQL = ms_uds_language_barrierSql
        oColumns("uds_language_barrier_id").XML = ms_uds_language_barrierXML
        oColumns("uds_language_barrier_id").RestoreSQL = ms_uds_language_barrierRestoreSQL
        oColumns("uds_pub_hsng_pri_care_id").SQL = ms_uds_pub_hsng_pri_careSql
        oColumns("uds_pub_hsng_pri_care_id").XML = ms_uds_pub_hsng_pri_careXML
        oColumns("uds_pub_hsng_pri_care_id").RestoreSQL = ms_uds_pub_hsng_pri_careRestoreSQL
        oColumns("uds_school_hlth_ctr_id").SQL = ms_uds_school_hlth_ctrSql
        oColumns("uds_school_hlth_ctr_id").XML = ms_uds_school_hlth_ctrXML
        oColumns("uds_school_hlth_ctr_id").RestoreSQL = ms_uds_school_hlth_ctrRestoreSQL
        oColumns("uds_tribal_affiliation_id").SQL = ms_uds_tribal_affiliationSql
        oColumns("uds_tribal_affiliation_id").XML = ms_uds_tribal_affiliationXML
        oColumns("uds_tribal_affiliation_id").RestoreSQL = ms_uds_tribal_affiliationRestoreSQL
        oColumns("uds_blood_quantum_id").SQL = ms_uds_blood_quantumSql
        oColumns("uds_blood_quantum_id").XML = ms_uds_blood_quantumXML
        oColumns("uds_blood_quantum_id").RestoreSQL = ms_uds_blood_quantumRestoreSQL
        oColumns("uds_ihs_elig_status_id").SQL = ms_uds_ihs_elig_statusSql
        oColumns("uds_ihs_elig_status_id").XML = ms_uds_ihs_elig_statusXML
        oColumns("uds_ihs_elig_status_id").RestoreSQL = ms_uds_ihs_elig_statusRestoreSQL
        oColumns("uds_tribal_class_id").SQL = ms_uds_tribal_classSql
        oColumns("uds_tribal_class_id").XML = ms_uds_tribal_classXML
        oColumns("uds_tribal_class_id").RestoreSQL = ms_uds_tribal_classRestoreSQL
        oColumns("uds_decendancy_id").SQL = ms_uds_decendancySql
        oColumns("uds_decendancy_id").XML = ms_uds_decendancyXML
        oColumns("uds_decendancy_id").RestoreSQL = ms_uds_decendancyRestoreSQL
        oColumns("community_code_id").SQL = ms_uds_community_codeSql
        oColumns("community_code_id").XML = ms_uds_community_codeXML
        oColumns("community_code_id").RestoreSQL = ms_uds_community_codeRestoreSQL
        oColumns("uds_primary_med_coverage_id").SQL = ms_uds_primary_med_coverageSql
        oColumns("uds_primary_med_coverage_id").XML = ms_uds_primary_med_coverageXML
        oColumns("uds_primary_med_coverage_id").RestoreSQL = ms_uds_primary_med_coverageRestoreSQL
        oColumns("ud_demo1_id").SQL = ms_ud_demo1Sql
        oColumns("ud_demo1_id").XML = ms_ud_demo1XML
        oColumns("ud_demo1_id").RestoreSQL = ms_ud_demo1RestoreSQL
        oColumns("ud_demo2_id").SQL = ms_ud_demo2Sql
        oColumns("ud_demo2_id").XML = ms_ud_demo2XML
        oColumns("ud_demo2_id").RestoreSQL = ms_ud_demo2RestoreSQL
        oColumns("ud_demo3_id").SQL = ms_ud_demo3Sql
        oColumns("ud_demo3_id").XML = ms_ud_demo3XML
        oColumns("ud_demo3_id").RestoreSQL = ms_ud_demo3RestoreSQL
        oColumns("ud_demo4_id").SQL = ms_ud_demo4Sql
        oColumns("ud_demo4_id").XML = ms_ud_demo4XML
        oColumns("ud_demo4_id").RestoreSQL = ms_ud_demo4RestoreSQL
        oColumns("ud_demo5_id").SQL = ms_ud_demo5Sql
        oColumns("ud_demo5_id").XML = ms_ud_demo5XML
        oColumns("ud_demo5_id").RestoreSQL = ms_ud_demo5RestoreSQL
        oColumns("ud_demo6_id").SQL = ms_ud_demo6Sql
        oColumns("ud_demo6_id").XML = ms_ud_demo6XML
        oColumns("ud_demo6_id").RestoreSQL = ms_ud_demo6RestoreSQL
        oColumns("ud_demo7_id").SQL = ms_ud_demo7Sql
        oColumns("ud_demo7_id").XML = ms_ud_demo7XML
        oColumns("ud_demo7_id").RestoreSQL = ms_ud_demo7RestoreSQL
        oColumns("ud_demo8_id").SQL = ms_ud_demo8Sql
        oColumns("ud_demo8_id").XML = ms_ud_demo8XML
        oColumns("ud_demo8_id").RestoreSQL = ms_ud_demo8RestoreSQL
        oColumns("ud_demo9_id").SQL = ms_ud_demo9Sql
        oColumns("ud_demo9_id").XML = ms_ud_demo9XML
        oColumns("ud_demo9_id").RestoreSQL = ms_ud_demo9RestoreSQL
        oColumns("ud_demo10_id").SQL = ms_ud_demo10Sql
        oColumns("ud_demo10_id").XML = ms_ud_demo10XML
        oColumns("ud_demo10_id").RestoreSQL = ms_ud_demo10RestoreSQL
        oColumns("ud_demo11_id").SQL = ms_ud_demo11Sql
        oColumns("ud_demo11_id").XML = ms_ud_demo11XML
        oColumns("ud_demo11_id").RestoreSQL = ms_ud_demo11RestoreSQL
        oColumns("ud_demo12_id").SQL = ms_ud_demo12Sql
        oColumns("ud_demo12_id").XML = ms_ud_demo12XML
        oColumns("ud_demo12_id").RestoreSQL = ms_ud_demo12RestoreSQL
        oColumns("ud_demo13_id").SQL = ms_ud_demo13Sql
        oColumns("ud_demo13_id").XML = ms_ud_demo13XML
        oColumns("ud_demo13_id").RestoreSQL = ms_ud_demo13RestoreSQL
        oColumns("ud_demo14_id").SQL = ms_ud_demo14Sql
        oColumns("ud_demo14_id").XML = ms_ud_demo14XML
        oColumns("ud_demo14_id").RestoreSQL = ms_ud_demo14RestoreSQL

        oColumns("sliding_fee_id").SQL = ms_sliding_fee_idSQL
        oColumns("sliding_fee_id").XML = ms_sliding_fee_idXML
        oColumns("sliding_fee_id").RestoreSQL = ms_sliding_fee_idRestoreSQL

        ' The operator is the combo's SelectedIndex, which is -1 when nothing is picked. The From
        ' and To range values come from the labels and are also cached in the form's ms*From and
        ' ms*To fields.
        oColumns("family_size_nbr").FieldFilter_Renamed = cboPCFamilySize.SelectedIndex
        oColumns("family_size_nbr").FieldValue = txtPCFamilySize.Text
        msPCFamilySizeFrom = lblPCFamilySizeFrom.Text
        msPCFamilySizeTo = lblPCFamilySizeTo.Text
        oColumns("family_size_nbr").FieldValueFrom = msPCFamilySizeFrom
        oColumns("family_size_nbr").FieldValueTo = msPCFamilySizeTo

        oColumns("family_annual_income").FieldFilter_Renamed = cboPCFamilyIncome.SelectedIndex
        oColumns("family_annual_income").FieldValue = txtPCFamilyIncome.Text
        msPCFamilyIncomeFrom = lblPCFamilyIncomeFrom.Text
        msPCFamilyIncomeTo = lblPCFamilyIncomeTo.Text
        oColumns("family_annual_income").FieldValueFrom = msPCFamilyIncomeFrom
        oColumns("family_annual_income").FieldValueTo = msPCFamilyIncomeTo

        oColumns("PovertyPrcnt").FieldFilter_Renamed = cboPCPovertyPrcnt.SelectedIndex
        oColumns("PovertyPrcnt").FieldValue = txtPCPovertyPrcnt.Text
        msPCPovertyPrcntFrom = lblPCPovertyPrcntFrom.Text
        msPCPovertyPrcntTo = lblPCPovertyPrcntTo.Text
        oColumns("PovertyPrcnt").FieldValueFrom = msPCPovertyPrcntFrom
        oColumns("PovertyPrcnt").FieldValueTo = msPCPovertyPrcntTo

        ' Veteran status has no operator and stores only the combo's displayed text.
        oColumns("uds_veteran_status").FieldValue = cboPCVeteranStatus.Text

        oColumns("patient_pov_cat").SQL = ms_patient_pov_idSQL
        oColumns("patient_pov_cat").XML = ms_patient_pov_idXML
        oColumns("patient_pov_cat").RestoreSQL = ms_patient_pov_idRestoreSQL

        oColumns = Nothing
        ' Exits before the handler so a normal run does not log anything.
        Exit Sub

ProcError:
        Err.Source = "frmReportFilter.SetDataToGlobalReportPersonChart"
        WriteErrorLog(Err, "")
        ' Resume Next logs each failing assignment, such as a missing column key, and carries on,
        ' so one bad column does not stop the rest from being copied. The log source here reads
        ' PersonChart.
        Resume Next
    End Sub

#End Region

End Class
