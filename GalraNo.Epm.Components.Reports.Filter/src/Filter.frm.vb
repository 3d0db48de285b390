Imports System.Drawing.Color
Imports System.Drawing.SystemColors
Imports GalraNo.Epm.Base.Constants.Filters
Imports GalraNo.Epm.Base.Reports
Imports GalraNo.Epm.Components.EventSettings.EventSetting
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.TempTables

Partial Friend Class frmReportFilter
    Inherits Base.NGEPMBaseForm
    Private Sub cmdPromote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPromote.ClickEvent
        Dim iPromoteOption, iListIndex As Short
        ' The control-array index picks the move: index 0 moves up one place, any other index
        ' moves to the top.
        iPromoteOption = cmdPromote.GetIndex(eventSender)
        iListIndex = mclstSort.ListIndex
        ' A ListIndex below 0 means nothing is selected, so the click does nothing.
        If iListIndex >= 0 Then
            ' An item already at the top gets a warning instead of a move.
            If iListIndex = 0 Then 'item is already at top of list
                mcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
                Return
            End If
            ' Promote selected item one or to the top of list, according to
            ' option selected
            With mclstSort
                If iPromoteOption = 0 Then 'Promote one
                    ' The item at its new position is reselected, so repeated clicks keep moving
                    ' the same item.
                    .MoveItem(iListIndex, iListIndex - 1, False)
                    .Selected(iListIndex - 1) = True
                Else  'Promote to top of list
                    .MoveItem(iListIndex, 0, False)
                    .Selected(0) = True
                End If
            End With
            mbDirty = True   'Indicates that the form needs to be
            '  processed before it can be unloaded
        End If
    End Sub

    Private Sub cmdPromoteCols_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPromoteCols.ClickEvent
        Dim iListIndex As Short
        iListIndex = mclstColumns.ListIndex
        If iListIndex >= 0 Then
            If iListIndex = 0 Then 'item is already at top of list
                mcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            ' Promote selected item one...
            With mclstColumns
                .MoveItem(iListIndex, iListIndex - 1, False)
                .Selected(iListIndex - 1) = True
            End With
            mbDirty = True   'Indicates that the form needs to be
            ' Moving a column also sets mbFilter and mbReorderedColumns, unlike promoting a sort
            ' item.
            mbFilter = True
            ' processed before it can be unloaded
            mbReorderedColumns = True
        End If
    End Sub

    Private Sub cmdPromoteColsTop_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPromoteColsTop.ClickEvent
        Dim iListIndex As Short
        iListIndex = mclstColumns.ListIndex
        If iListIndex >= 0 Then
            If iListIndex = 0 Then 'item is already at top of list
                mcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            ' Promote selected item to the top of list
            With mclstColumns
                .MoveItem(iListIndex, 0, False)
                .Selected(0) = True
            End With
            mbDirty = True   'Indicates that the form needs to be
            ' Moving a column also sets mbFilter and mbReorderedColumns, unlike promoting a sort
            ' item.
            mbFilter = True
            ' processed before it can be unloaded
            mbReorderedColumns = True
        End If
    End Sub

    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
        ' The checks run in this order: memorize permission, then system-report permission (only
        ' for system reports), then the never-memorized report kinds. Any failure leaves without
        ' changing form state.
        If Not mcMainAppSecurity.CheckOperation(PermPosOperation.MemorizeReports) Then
            mcMisc.ShowMessageBox("You do not have the appropriate security level to memorize reports.", MsgBoxStyle.Information, "")
            Exit Sub
        End If

        If mcReportMisc.ProcessSystemReport(mcReportProperties.ReportType) Then
            If Not mcMainAppSecurity.CheckOperation(PermPosOperation.SystemReport) Then
                mcMisc.ShowMessageBox("You do not have the appropriate security level to memorize system level reports.", MsgBoxStyle.Information, "")
                Exit Sub
            End If
        End If

        ' Role Listing and report type 18 can never be memorized, whatever permissions the user
        ' holds.
        If mcReportProperties.ReportName = "Role Listing" Or mcReportProperties.ReportType = 18 Then
            mcMisc.ShowMessageBox("This type of report cannot be memorized.", MsgBoxStyle.Information, "")
            Exit Sub
        End If

        ' This stays True while column, filter and property processing runs. It is cleared only
        ' after the save prompt returns.
        mbSaveReport = True
        'Save the columns
        MMProcessColumnList()

        ' Filter list to get filter tables, filter fields, and filter options
        If Not mbDirty Then
            MMUpdateFilterTables()
            MMProcessFilterOptions()
        Else
            If Not MMValidateForm() Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
            If Not MMProcessFilterChoices() Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        End If

        ' Save data from form to report properties class
        MMUpdateReportProperties()

        'Get new column order from column list box
        ProcessNewColumnOrder()

        With mcReportMisc
            .ReportProperties = mcReportProperties
            .ReportTempTables(macTempTbls)
            .ReportColumns(macColumns)
            .ReportFilterFields(macFilterFields)
            .ReportAddendum(macAddendum)
            .ReportHeader = mcHeader
            .ReportFooter = mcFooter
            ' The ODBC report-server object is passed only when a report server is in use.
            If Me.mcODBC.ReportServer Then
                .MMODBCRS = mcODBCRS
            End If

            ' Only a confirmed save clears the re-save flag and marks the report memorized. A
            ' cancelled prompt leaves both as they were.
            If .PromptSaveReport() Then
                mbReSaveReport = False
                mcReportProperties.ReportMemorized = True
            End If
        End With
        mbSaveReport = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub


    ''' <summary>
    ''' This must run before the MMSetup routines in form load, because it fills the form-level
    ''' fields from the report properties.
    ''' </summary>
    Private Sub InitReportProps()
        ' Purpose : Read from the class properties and set necessary global variables
        '           which need to be set before the filter can be properly set up
        '           This function is called from form_load

        'Set form-level variable for each property currently used
        '  by the form.  This avoids having to define variables for each
        '  person and table property and adding them to Class

        'Person properties
        mbSelfPay = mcReportProperties.ReportSelfPay
        mbAssignedTo = mcReportProperties.ReportAssignedTo

        'Table properties
        mbEncounters = mcReportProperties.ReportEncounters
        mbInvoices = mcReportProperties.ReportInvoices
        mbAccounts = mcReportProperties.ReportAccounts
        mbBudgets = mcReportProperties.ReportBudgets

        'Filter options
        mbUnpostedTrans = mcReportProperties.ReportUnpostedTrans
        msUnappliedTrans = mcReportProperties.ReportUnappliedTransFilter
        mbTotalsOnly = mcReportProperties.ReportTotalsOnly

        'Drill-down items
        miDBIncrement = mcReportProperties.ReportDBIncrement

        'Totals
        msSubTotal = mcReportProperties.SubTotalText
        msReportTotal = mcReportProperties.ReportTotalText

        'Print options
        mbLandscape = mcReportProperties.ReportPrintLandscape
        miReportAlign = mcReportProperties.ReportPrintAlignment
        miNegNumbers = mcReportProperties.ReportNegNumbersFormat
        mbNumbersNoCents = mcReportProperties.ReportNumbersNoCents
        mbNumbersNoZeros = mcReportProperties.ReportNumbersNoZeros
        mbUpdateKBMReminders = mcReportProperties.ReportUpdateKBMReminders
        mbTextWrapping = mcReportProperties.ReportTextWrapping
        mbDoubleSpace = mcReportProperties.ReportDoubleSpace
        mbAlwaysPrintHdr = mcReportProperties.ReportAlwaysPrintHeader
        mbAlwaysPrintFoot = mcReportProperties.ReportAlwaysPrintFooter
        mbSubTotalSum = mcReportProperties.SubTotalSum
        mbSubTotalCount = mcReportProperties.SubTotalCount
    End Sub


    ''' <summary>
    ''' Adds to the provider filter table every provider whose subgrouping matches the chosen
    ''' subgrouping tables. With both groupings, a provider must match both. The three sibling
    ''' routines below follow the same pattern.
    ''' </summary>
    Private Sub MMLoadPhysTempTbl(ByRef sPhysTblNm As String, ByRef sGroup1TblNm As String, ByRef sGroup2TblNm As String)
        ' Purpose : Add the provider table filter grouping rows so that the useer will not have
        '           to manually select both the high and low selection for client sorted reports.
        ' Effect  : Add more rows to the temp table with grouping provider ids
        ' Inputs  : sPhysTblNm - the provider table name
        '           sGroup1TblNm - the provider sub grouping 1 table name
        '           sGroup2TblNm - the provider sub grouping 2 table name
        ' Comments: Only add rows if using client sorting for provider subgrouping(s)
        'Purpose : This procedure adds more necessary physician rows in the temp table if grouping
        '          is utilized.

        'Don't add anything if both grouping tables have no value

        If sGroup1TblNm = vbNullString And sGroup2TblNm = vbNullString Then Exit Sub

        'Load the temp table with more grouping sortable values
        Dim odbcExecTS(1) As MITAREXTransTSType
        InitArray(odbcExecTS)
        Dim iRc As Short
        Dim sSql As String

        ' With only the first grouping table G1 given, the statement reads: INSERT INTO T
        ' (provider_id, other_tab_ind) SELECT pm.provider_id, 'Y' FROM provider_mstr pm, G1 WHERE
        ' pm.provider_subgrouping1_id = G1.provider_subgrouping1 AND pm.provider_id NOT IN (SELECT
        ' provider_id FROM T).
        sSql = "INSERT INTO " & sPhysTblNm & " (provider_id, other_tab_ind) "
        ' Chr(39) is a single quote, so every row added here gets the literal 'Y' in
        ' other_tab_ind.
        sSql = sSql & "SELECT pm.provider_id, " & Chr(39) & "Y" & Chr(39) & " "
        sSql = sSql & "FROM provider_mstr pm"
        If sGroup1TblNm <> vbNullString Then
            sSql = sSql & ", " & sGroup1TblNm
        End If
        If sGroup2TblNm <> vbNullString Then
            sSql = sSql & ", " & sGroup2TblNm
        End If
        If sGroup1TblNm <> vbNullString And sGroup2TblNm <> vbNullString Then
            sSql = sSql & " WHERE pm.provider_subgrouping1_id = " & sGroup1TblNm & ".provider_subgrouping1"
            sSql = sSql & " AND pm.provider_subgrouping2_id = " & sGroup2TblNm & ".provider_subgrouping2 "
        ElseIf sGroup1TblNm <> vbNullString And sGroup2TblNm = vbNullString Then
            sSql = sSql & " WHERE pm.provider_subgrouping1_id = " & sGroup1TblNm & ".provider_subgrouping1 "
        ElseIf sGroup1TblNm = vbNullString And sGroup2TblNm <> vbNullString Then
            sSql = sSql & " WHERE pm.provider_subgrouping2_id = " & sGroup2TblNm & ".provider_subgrouping2 "
        End If

        ' This AND needs a WHERE before it. The empty/empty case has already returned, so exactly
        ' one WHERE branch above always runs. Rows already in the filter table are skipped, so
        ' nothing is inserted twice.
        sSql = sSql & "AND pm.provider_id NOT IN (SELECT provider_id FROM " & sPhysTblNm & ") "
        odbcExecTS(1).Sql = sSql
        iRc = mcMisc.Process(mcODBC.DBExecManyTS(odbcExecTS, False, False))

        Erase odbcExecTS
    End Sub

    Private Sub MMLoadPayerTempTbl(ByRef sPayerTblNm As String, ByRef sGroup1TblNm As String, ByRef sGroup2TblNm As String)
        ' Purpose : Add the payer table filter grouping rows so that the useer will not have
        '           to manually select both the high and low selection for client sorted reports.
        ' Inputs  : sPayerTblNm - the payer table name
        '           sGroup1TblNm - the payer sub grouping 1 table name
        '           sGroup2TblNm - the payer sub grouping 2 table name
        ' Comments: Only add rows if using client sorting for payer subgrouping(s)

        'Don't add anything if both grouping tables have no value

        If sGroup1TblNm = vbNullString And sGroup2TblNm = vbNullString Then Exit Sub

        'Load the temp table with more grouping sortable values
        Dim odbcExecTS(1) As MITAREXTransTSType
        InitArray(odbcExecTS)
        Dim iRc As Short
        Dim sSql As String

        sSql = "INSERT INTO " & sPayerTblNm & " (payer_id, other_tab_ind) "
        sSql = sSql & "SELECT p.payer_id, " & Chr(39) & "Y" & Chr(39) & " "
        sSql = sSql & "FROM payer_mstr p"
        If sGroup1TblNm <> vbNullString Then
            sSql = sSql & ", " & sGroup1TblNm
        End If
        If sGroup2TblNm <> vbNullString Then
            sSql = sSql & ", " & sGroup2TblNm
        End If
        If sGroup1TblNm <> vbNullString And sGroup2TblNm <> vbNullString Then
            sSql = sSql & " WHERE p.payer_subgrouping1_id = " & sGroup1TblNm & ".payer_subgrouping1"
            sSql = sSql & " AND p.payer_subgrouping2_id = " & sGroup2TblNm & ".payer_subgrouping2 "
        ElseIf sGroup1TblNm <> vbNullString And sGroup2TblNm = vbNullString Then
            sSql = sSql & " WHERE p.payer_subgrouping1_id = " & sGroup1TblNm & ".payer_subgrouping1 "
        ElseIf sGroup1TblNm = vbNullString And sGroup2TblNm <> vbNullString Then
            sSql = sSql & " WHERE p.payer_subgrouping2_id = " & sGroup2TblNm & ".payer_subgrouping2 "
        End If

        ' This AND relies on exactly one WHERE branch above having run. That holds because the
        ' case with both tables empty already returned.
        sSql = sSql & "AND p.payer_id NOT IN (SELECT payer_id FROM " & sPayerTblNm & ") "
        odbcExecTS(1).Sql = sSql
        iRc = mcMisc.Process(mcODBC.DBExecManyTS(odbcExecTS, False, False))

        Erase odbcExecTS
    End Sub

    Private Sub MMLoadLocationTempTbl(ByRef sLocTblNm As String, ByRef sGroup1TblNm As String, ByRef sGroup2TblNm As String)
        ' Purpose : Add the location table filter grouping rows so that the useer will not have
        '           to manually select both the high and low selection for client sorted reports.
        ' Inputs  : sLocTblNm - the location table name
        '           sGroup1TblNm - the location sub grouping 1 table name
        '           sGroup2TblNm - the location sub grouping 2 table name
        ' Comments: Only add rows if using client sorting for location subgrouping(s)

        'Don't add anything if both grouping tables have no value

        If sGroup1TblNm = vbNullString And sGroup2TblNm = vbNullString Then Exit Sub

        'Load the temp table with more grouping sortable values
        Dim odbcExecTS(1) As MITAREXTransTSType
        InitArray(odbcExecTS)
        Dim iRc As Short
        Dim sSql As String

        sSql = "INSERT INTO " & sLocTblNm & " (location_id, other_tab_ind) "
        sSql = sSql & "SELECT lm.location_id, " & Chr(39) & "Y" & Chr(39) & " "
        sSql = sSql & "FROM location_mstr lm"
        If sGroup1TblNm <> vbNullString Then
            sSql = sSql & ", " & sGroup1TblNm
        End If
        If sGroup2TblNm <> vbNullString Then
            sSql = sSql & ", " & sGroup2TblNm
        End If
        If sGroup1TblNm <> vbNullString And sGroup2TblNm <> vbNullString Then
            sSql = sSql & " WHERE lm.location_subgrouping1_id = " & sGroup1TblNm & ".location_subgrouping1"
            sSql = sSql & " AND lm.location_subgrouping2_id = " & sGroup2TblNm & ".location_subgrouping2 "
        ElseIf sGroup1TblNm <> vbNullString And sGroup2TblNm = vbNullString Then
            sSql = sSql & " WHERE lm.location_subgrouping1_id = " & sGroup1TblNm & ".location_subgrouping1 "
        ElseIf sGroup1TblNm = vbNullString And sGroup2TblNm <> vbNullString Then
            sSql = sSql & " WHERE lm.location_subgrouping2_id = " & sGroup2TblNm & ".location_subgrouping2 "
        End If

        ' This AND relies on exactly one WHERE branch above having run. That holds because the
        ' case with both tables empty already returned.
        sSql = sSql & "AND lm.location_id NOT IN (SELECT location_id FROM " & sLocTblNm & ") "
        odbcExecTS(1).Sql = sSql
        iRc = mcMisc.Process(mcODBC.DBExecManyTS(odbcExecTS, False, False))

        Erase odbcExecTS
    End Sub

    Private Sub MMLoadReasonCodeTempTbl(ByRef sReasonCodeTblNm As String, ByRef sGroup1TblNm As String, ByRef sGroup2TblNm As String)
        ' Purpose : Add the reason code table filter grouping rows so that the useer will not have
        '           to manually select both the high and low selection for client sorted reports.
        ' Inputs  : sReasonCodeTblNm - the reason code table name
        '           sGroup1TblNm - the reason code sub grouping 1 table name
        '           sGroup2TblNm - the reason code sub grouping 2 table name
        ' Comments: Only add rows if using client sorting for reason code subgrouping(s)

        'Don't add anything if both grouping tables have no value

        If sGroup1TblNm = vbNullString And sGroup2TblNm = vbNullString Then Exit Sub

        'Load the temp table with more grouping sortable values
        Dim odbcExecTS(1) As MITAREXTransTSType
        InitArray(odbcExecTS)
        Dim iRc As Short
        Dim sSql As String

        ' Unlike the other three loaders, this one also copies library_id. Its join columns on the
        ' grouping tables end in _id.
        sSql = "INSERT INTO " & sReasonCodeTblNm & " (reason_code_id, other_tab_ind, library_id) "
        sSql = sSql & "SELECT rcm.reason_code_id, " & Chr(39) & "Y" & Chr(39) & ", rcm.library_id "
        sSql = sSql & "FROM reason_code_mstr rcm"
        If sGroup1TblNm <> vbNullString Then
            sSql = sSql & ", " & sGroup1TblNm
        End If
        If sGroup2TblNm <> vbNullString Then
            sSql = sSql & ", " & sGroup2TblNm
        End If
        If sGroup1TblNm <> vbNullString And sGroup2TblNm <> vbNullString Then
            sSql = sSql & " WHERE rcm.reason_code_subgrouping1_id = " & sGroup1TblNm & ".reason_code_subgrouping1_id"
            sSql = sSql & " AND rcm.reason_code_subgrouping2_id = " & sGroup2TblNm & ".reason_code_subgrouping2_id "
        ElseIf sGroup1TblNm <> vbNullString And sGroup2TblNm = vbNullString Then
            sSql = sSql & " WHERE rcm.reason_code_subgrouping1_id = " & sGroup1TblNm & ".reason_code_subgrouping1_id "
        ElseIf sGroup1TblNm = vbNullString And sGroup2TblNm <> vbNullString Then
            sSql = sSql & " WHERE rcm.reason_code_subgrouping2_id = " & sGroup2TblNm & ".reason_code_subgrouping2_id "
        End If

        ' This AND relies on exactly one WHERE branch above having run. That holds because the
        ' case with both tables empty already returned.
        sSql = sSql & "AND rcm.reason_code_id NOT IN (SELECT reason_code_id FROM " & sReasonCodeTblNm & ") "
        odbcExecTS(1).Sql = sSql
        iRc = mcMisc.Process(mcODBC.DBExecManyTS(odbcExecTS, False, False))

        Erase odbcExecTS
    End Sub


    Private Sub frmReportFilter_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Unless running silently, the first form in the open-forms collection is activated before
        ' this form is hidden.
        If Not mcMisc.SilentMode Then
            System.Windows.Forms.Application.OpenForms.Item(0).Activate()
        End If

        'Handle user clicking X  to close form
        Me.Visible = False

        lstColumns.Dispose()
        lstSort.Dispose()
        lstTabs.Dispose()
        lstTotals.Dispose()

        For Each lst As MITAREXListBox In lstTempTable
            lst.Dispose()
        Next

        RemoveHandler lstColumns.AfterEdit, AddressOf lstColumns_AfterEdit
        RemoveHandler lstColumns.ItemClick, AddressOf lstColumns_ItemClick
        RemoveHandler lstColumns.MouseUp, AddressOf lstColumns_MouseUp
        RemoveHandler lstSort.ColumnSize, AddressOf lstSort_ColumnSize
        RemoveHandler lstSort.ItemClick, AddressOf lstSort_ItemClick
        RemoveHandler lstTabs.ItemClick, AddressOf lstTabs_ItemClick
        RemoveHandler lstTabs.KeyUpEvent, AddressOf lstTabs_KeyUpEvent
        RemoveHandler lstTempTable.LBClick, AddressOf lstTempTable_Click
        RemoveHandler lstTotals.ColumnSize, AddressOf lstTotals_ColumnSize
        RemoveHandler lstTotals.ItemClick, AddressOf lstTotals_ItemClick
        RemoveHandler mtmrLstClick.Tick, AddressOf mtmrLstClick_Tick

        If Not mcMisc.SilentMode Then
            System.Windows.Forms.Application.DoEvents()
        End If

    End Sub
    Private Sub LoadTabList()
        Dim sTabName As String
        Dim iTabIndex As Integer

        'Purpose: add the tab captions for visible tabs to the
        '         tabs list. Highlight first tab in list.

        'Clear list box
        lstTabs.Clear()

        For iTabIndex = 0 To tabFilter.NumTabs - 1
            ' Only tabs that are both enabled and visible are listed.
            If (tabFilter.TabPages(iTabIndex).Enabled = True And tabFilter.TabPages(iTabIndex).Visible = True) Then
                'Add tab to list box
                sTabName = tabFilter.TabPages(iTabIndex).Text
                lstTabs.AddItem(sTabName, -333)
            End If
        Next iTabIndex

        ' sort dependents in alphabetical order
        lstTabs.SortDependents(0, 0, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending)
        'highlight first tab
        lstTabs.ListIndex = (lstTabs.SearchList(0, 0, "Columns", Nothing))
    End Sub
    Private Sub ActivateTab(ByVal iTabIndex As Integer)
        'Purpose: sets the corresponding tabpage to the visible
        'tabpage
        ' vseTab just contains each tab name and is used to determine which
        ' tab is now visible.
        'These are the fields that are changed as default focus is
        'just set by making a particular tab visible

        vseTab(iTabIndex).Visible = True
        With tabFilter
            'Make sub form visible
            .DoNotFocusFirstControl = True
            .TabPages(iTabIndex).Visible = True
            .CurrTab = iTabIndex

        End With
        ' Pending messages are processed so the tab switch finishes before focus returns to
        ' lstTabs.
        System.Windows.Forms.Application.DoEvents()
        lstTabs.Focus()
    End Sub

    Private Sub frmReportFilter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'As this form is shown in a report preview window, cursor for the
        'whole window sometimes gets set to busy, so ... set the cursor back to
        'busy again here if need be.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        ' mbLoading stays True through all setup calls and is cleared only after the dirty flags
        ' are reset.
        mbLoading = True
        mcMisc.SetFormDefaults(Me, True)
        If Not mcMisc.SilentMode Then
            Me.CenterToScreen()
        End If

        'to make sure that no variable stays constant, set the string array to empty
        masCustomFilter = Nothing
        ReDim masCustomFilter(2, 0)
        'Initialize report properties variables
        InitReportProps()

        ssScrollFilter2.Height = 400
        'Add columns to report
        MMSetupControls()
        MMSetupAvailColumnList()
        'Add sort columns to order
        MMSetupSortOrderList()
        'Add summed fields to totals
        MMSetupTotalsList()
        MMSetupCustomFilterTables()
        MMSetupReportFilterFields()
        MMSetupCustomFilterFields()
        MMSetupFilterTables()

        'Build filter screen and set default tab
        LoadTabList()
        ActivateTab(0)  ' Default to columns tab
        lstColumns.TabIndex = 0   ' Set tab index for columns list
        mbZeroIndexEnabled = True  'Indicator used to prevent unecessary focus change on form load
        mbZeroCustomIndexEnabled = True
        ' These flags are cleared after setup, so nothing done while loading counts as a user
        ' change.
        mbDirty = False
        mbFilter = False
        mbSort = False
        mbTotal = False
        mbLoading = False
        ' The form counts as cancelled until something else clears this flag.
        mbCancelled = True
        mbReorderedColumns = False

        ' A memorized report starts with mbFilter set. A report that is not memorized cannot be
        ' re-saved.
        If Not (mcReportProperties.ReportMemorized) Then
            mbReSaveReport = False
        Else
            mbFilter = True
        End If

        System.Windows.Forms.Application.DoEvents()
        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub


    Private Sub frmReportFilter_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        UnloadForm()
    End Sub


    Private Sub UnloadForm()
        'Erase lists
        macTempTbls = Nothing
        macFilterFields = Nothing
        macColumns = Nothing

        'If form is unloading, set display flag false
        mbDisplayFilter = False

        'Unload dynamic tabs loaded on form
        While tabFilter.TabPages.Count > 6
            tabFilter.TabPages.RemoveAt(6)
        End While

        'Get rid of all TMP controls now
        UnloadControls(lblFilterField)

        UnloadControls(lblCustomField)

        UnloadControls(lblTempTable)

        UnloadControls(txtFilterStartDate)

        UnloadControls(txtFilterEndDate)

        UnloadControls(txtSingleDate)

        UnloadControls(txtCustomDate)

        UnloadControls(txtCustomDateTo)

        UnloadControls(txtCustomDateTime)

        UnloadControls(txtCustomDateTimeTo)

        UnloadControls(cboFilterDate)

        UnloadControls(cboFilterSingleDate)

        UnloadControls(cboCustomFilterExp)

        UnloadControls(txtCustomBool)

        UnloadControls(txtCustomChar)

        UnloadControls(txtCustomCharTo)

        UnloadControls(txtCustomInt)

        UnloadControls(txtCustomIntTo)

        UnloadControls(txtCustomMoney)

        UnloadControls(txtCustomMoneyTo)

        UnloadControls(txtCustomDecimal)

        UnloadControls(txtCustomDecimalTo)

        UnloadControls(lstTempTable)

        UnloadControls(cmdDrill)

        UnloadControls(chkTempTable)

        UnloadControls(chkNotExist)

    End Sub

    Private Sub lstColumns_AfterEdit(ByRef Cancel As Boolean, ByRef NewString As String, ByVal CBIndex As Integer, ByVal Index As Integer, ByVal ColNum As Short) Handles lstColumns.AfterEdit

        'purpose: validate the text entered during edit in this column.
        '         If entry is invalid, cancel and reset to original value
        'NOTE: validation is done only if user has changed entry.
        '      No validation is done when user escapes !
        'inputs:  Cancel: boolean flag
        '         NewString: new entry (to be validated)
        '         ColNum: edit column number
        '         CBIndex: index of column box on which edit was done
        '         Index: row number on which edit was done (base 0)

        'Validate new entry & reset Cancel accordingly
        '   Check that the entry is not blank
        If NewString = vbNullString Then
            Cancel = True
            Exit Sub
        End If

    End Sub

    Private Sub lstColumns_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstColumns.ItemClick
        ' Only column 1 responds. A left click (Button 1) on the heading (area 6) toggles every
        ' row. A left click on the checkbox (area 10) or on the text (area 5) toggles that row.
        Select Case ColNum
            Case 1 'select/deselect column
                If (AreaType = 6) And (Button = 1) Then
                    'Clicking on column heading for this column column
                    mclstColumns.ColumnChecked = Not (mclstColumns.ColumnChecked)
                    'Indicates that the form needs to be processed before it can be unloaded
                    mbDirty = True

                ElseIf (AreaType = 10) And (Button = 1) Then
                    'Clicking on select checkbox
                    mclstColumns.Checked(Index) = Not (mclstColumns.Checked(Index))
                    'Indicates that the form needs to be processed before it can be unloaded
                    mbDirty = True

                End If
                If (AreaType = 5) And (Button = 1) Then
                    'Clicking on the cell text
                    mclstColumns.Checked(Index) = Not (mclstColumns.Checked(Index))
                    'Indicates that the form needs to be processed before it can be unloaded
                    mbDirty = True

                End If

        End Select
    End Sub

    Private Sub lstColumns_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstColumns.MouseUp
        'Purpose: Displays the popup menu choices for rename and reset.
        'This will ONLY work if the user does a right mouse click from the
        'area 5 where the text is located in the list box.
        'This right click will automatically highlight the entry before
        'displaying the popup menu.
        'Inputs:  only the right click is used to determine whether the
        '         routine should work or not.
        'Effect:  Depending on which item is selected, the corresponding
        '         events will take place.  Based on the routine, this is
        '         restricted to column 3.  This will not work on any other
        '         column at this time.
        Dim r As Short
        Dim List As New MITAREXPopupMenuList

        ' Only a right click (Button 2) on a non-empty list opens the menu, and only when the
        ' click hits a row.
        If (Button = 2) And (mclstColumns.ListCount >= 1) Then
            r = lstColumns.HitTest(x, y)
            If (r >= 0) Then
                With List
                    .AddItem("&Rename Column...", 0, True, True, False)
                    .AddItem("Reset &Column Name", 0, True, True, False)
                    .AddItem(.mmSeparator, 0, True, True, False)
                    .AddItem("&Select All", 0, True, True, False)
                    .AddItem("D&eselect All", 0, True, True, False)
                End With

                ' Results map by add order: 1 rename, 2 reset, 3 is the separator, 4 select all, 5
                ' deselect all. A result below 1 does nothing.
                r = List.PopupMenu(-1, Nothing)
                List.Destroy()

                'List is no longer needed beyond this point, it can be set to nothing to release memory.
                List = Nothing

                If (r >= 1) Then
                    Select Case r
                        Case 1
                            ' Rename and reset act on the current ListIndex row, not on the
                            ' hit-tested row r.
                            lstColumns.StartEdit(mclstColumns.ListIndex, 3)

                        Case 2
                            ' Resetting copies the text of column 2 back into the editable name in
                            ' column 3.
                            mclstColumns.CellText(mclstColumns.ListIndex, 3) = mclstColumns.TextMatrix(mclstColumns.ListIndex, 2, Nothing)

                        Case 4
                            mclstColumns.CheckAll(True)

                        Case 5
                            mclstColumns.CheckAll(False)

                    End Select
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Column 0 of the sort list is always forced back to zero width, so it stays hidden after any
    ''' resize.
    ''' </summary>
    Private Sub lstSort_ColumnSize() Handles lstSort.ColumnSize
        'Purpose: handles the list box columns going off the edge of the
        '         list box.  Columns are resized here if list box is
        '         resized.
        With lstSort
            If .ColumnWidth(0) <> 0 Then
                .ColumnWidth(0) = 0
            End If
            .RecalcHorizontalExtent()
        End With
    End Sub

End Class
