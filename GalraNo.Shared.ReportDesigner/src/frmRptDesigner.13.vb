' Lays out the report grid's column widths and runs the report filter dialog for a report designer
' form, then applies the user's choices back to the form. The mode in meRDMode decides the path
' through MMLoadFilterDialog. EMR modes reuse the shared filter held by gcEMRReportGlobal, and all
' other modes build a new MITAREXReportFilter. Either path pushes the form's header, footer,
' addendum, temp tables, columns and properties into the filter, shows it, pulls the edited
' columns back, rebuilds the SQL and, on a callback, refreshes the grid. A finished run is then
' audited through the EMR top report or logged as a significant event. Removing a column from
' grouping and compacting sort orders both edit the shared macColumns array, bounded by miColumns
' or, during a callback, by the array's upper bound.
Imports System.Math
Imports GalraNo.Epm.Components.Constants
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Incs.Classes
Imports GalraNo.Shared.ReportLibrary
Imports GalraNo.Shared.ReportLibrary.ZALRONIXReports
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Images
Imports Misc_Mod = GalraNo.Epm.Components.Misc.Module1
Imports Desc_Mod = GalraNo.Epm.Components.Odbc.Module1
Imports Epm_App_Mod = GalraNo.Epm.Components.App.Module1
Imports GalraNo.Shared.ReportDesigner.SydeNia

Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Sets grid widths in sprReport from macColumns. bChangedFilter is True when a filter change
    ''' may have revealed a column that was hidden in the grid, so that column is auto-sized after
    ''' its width is restored.
    ''' </summary>
    Private Sub MMSetupReportColWidths(Optional ByVal bChangedFilter As Boolean = False)
        Dim i As Short
        Dim iColIndex As Short
        Dim bHasCol As Boolean

        ' Set initial column widths to defaults if report hasn't been memorized
        ' Otherwise set to memorized column widths
        With sprReport
            ' Problem-list reports leave the grid widths untouched.
            If gcEMRReportGlobal.TopReport.Reports.ReportType = GlobalReportType.zalroNixProblemListReport Then Exit Sub
            'set column width
            For i = 1 To miColumns
                'Do not show columns that have a width of 0 or less and are not group by columns
                If macColumns(i).ColumnWidth <= 0 And Not macColumns(i).ColumnGroupBy Then
                    ' Each report column i uses grid column i*2 for its data and i*2+1 as a spacer
                    ' after it, so column 3 maps to grid columns 6 and 7. A hidden column that is
                    ' not grouped collapses both to zero.
                    .ColWidth((i * 2)) = 0
                    .ColWidth(((i * 2) + 1)) = 0
                ElseIf Not macColumns(i).ColumnGroupBy Then
                    If mcRptProps.ReportMemorized Then
                        .ColWidth((i * 2)) = macColumns(i).ColumnWidth
                        .ColWidth(((i * 2) + 1)) = 20
                    Else
                        ' A report that is not memorized only sets grid column 1 here. The data
                        ' width is still applied below unless the report shows totals only.
                        .ColWidth(1) = 3
                    End If
                    If Not mcRptProps.ReportTotalsOnly Then
                        ' When the filter changed and a column with a positive width is still zero
                        ' in the grid, its width is restored and then auto-sized. Otherwise the
                        ' stored width is used as is.
                        If macColumns(i).ColumnWidth > 0 And .ColWidth((i * 2)) = 0 And bChangedFilter Then
                            .ColWidth((i * 2)) = macColumns(i).ColumnWidth
                            MMSetAutoSizeColWidth((i * 2))
                        Else
                            .ColWidth((i * 2)) = macColumns(i).ColumnWidth
                        End If
                        .ColWidth(((i * 2) + 1)) = 20
                    End If
                Else
                    If mcRptProps.ReportMemorized Then
                        .ColWidth((i * 2)) = macColumns(i).ColumnWidth
                        .ColWidth(((i * 2) + 1)) = 20
                    Else
                        ' Group-by columns in a report that is not memorized get a narrow width of
                        ' 3 with the usual spacer of 20.
                        .ColWidth((i * 2)) = 3
                        .ColWidth(((i * 2) + 1)) = 20
                    End If
                    ' For the first column, the scan stops at the first later column with a
                    ' positive width. bHasCol is cleared when that column is a subtotal, total,
                    ' count, calculated or group-by column, and grid column 1 ends at width 3 in
                    ' either case.
                    If i = 1 Then
                        bHasCol = True
                        For iColIndex = 2 To miColumns
                            If macColumns(iColIndex).ColumnWidth > 0 Then
                                If macColumns(iColIndex).SubTotal Or macColumns(iColIndex).ReportTotal Or macColumns(iColIndex).ColumnCount Or macColumns(iColIndex).CalcColumn Or macColumns(iColIndex).ColumnGroupBy Then
                                    bHasCol = False
                                    .ColWidth(1) = 3
                                End If
                                Exit For
                            End If
                        Next
                        If bHasCol Then .ColWidth(1) = 3
                    Else
                        bHasCol = True
                        For iColIndex = (i + 1) To miColumns
                            If macColumns(iColIndex).ColumnWidth > 0 Then
                                If macColumns(iColIndex).SubTotal Or macColumns(iColIndex).ReportTotal Or macColumns(iColIndex).ColumnCount Or macColumns(iColIndex).CalcColumn Or macColumns(iColIndex).ColumnGroupBy Then
                                    bHasCol = False
                                    ' i + (i - 1) is 2i - 1, the spacer of the previous report
                                    ' column. For i = 3 that is grid column 5, just after column
                                    ' 2's data in grid column 4.
                                    .ColWidth((i + (i - 1))) = 3
                                End If
                                Exit For
                            End If
                        Next
                        If bHasCol Then .ColWidth((i + (i - 1))) = 3
                    End If
                End If
            Next i
            ' The last grid column is always hidden.
            .ColWidth(.MaxCols) = 0
        End With
    End Sub

    'load report filter dialog
    Public Sub MMLoadFilterDialog(ByVal bCallback As Boolean)
        ' With bCallback False the header is formatted before the dialog. With True the report is
        ' rebuilt and refreshed once the dialog returns. Errors go to ErrorHandler, which reports
        ' them and resumes at ExitProc.
        On Error GoTo ErrorHandler

        Dim bWasMultiPractice As Boolean
        ' Captured before the dialog so that turning multi-practice off in the dialog can be
        ' detected afterward, which removes columns of type 4 from grouping.
        bWasMultiPractice = mcRptProps.ReportMultiPractice

        ' These seven modes use the shared EMR filter held by gcEMRReportGlobal. Every other mode
        ' builds a new filter object in the Else branch.
        If meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID _
        Or meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
            gcEMRReportGlobal.TopReport.UpdateEPMGlobals(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)

            Dim oFilter As ZALRONIXReportFilter
            'make sure report filter is empty
            oFilter = gcEMRReportGlobal.ReportFilter
            ' The same filter object is reused across calls, so SetDefaults clears whatever a
            ' previous run left in it.
            oFilter.SetDefaults()
            oFilter.ReportCallBack = bCallback
            ' Security is checked only when a report ID exists. Otherwise mbDisplayFilter keeps
            ' its prior value, unless a mode check below overrides it.
            If Len(mcRptProps.ReportID) > 0 Then mbDisplayFilter = mcReportMisc.UserModifyMemReportSecurity(mcRptProps.ReportID)
            ' BBP mode produces XML output and shows neither the filter nor the save option. These
            ' flags are copied onto the filter a few lines below.
            If meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP Then
                gcEMRReportGlobal.GlobalReport.BBPReport = True
                gcEMRReportGlobal.GlobalReport.MakeXMLOutput = True
                mbDisplayFilter = False
                mbDisplaySave = False
            End If
            If meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID Then
                mbDisplayFilter = gbReportModify
                mbDisplaySave = gbReportSave
            End If
            oFilter.DisplayFilter = mbDisplayFilter
            oFilter.DisplayRptSave = mbDisplaySave
            oFilter.SaveReport = mbSave

            Dim iCalls As Integer
            Dim oGlobReport As ZALRONIXReport
            If Not gcEMRReportGlobal.GlobalReport Is Nothing Then
                If Not mcHeader Is Nothing Then
                    ' When the form's header has no titles at all, the header and footer come from
                    ' the global report instead.
                    If mcHeader.MainTitle = "" And mcHeader.ReportTitle = "" And mcHeader.SubTitle = "" Then
                        mcHeader = gcEMRReportGlobal.GlobalReport.RptHeader
                        mcFooter = gcEMRReportGlobal.GlobalReport.RptFooter
                    End If
                End If
            End If
            If Not bCallback Then MMFormatReportHeader()
            With oFilter
                'report header
                .ReportHeader = mcHeader
                'report footer
                .ReportFooter = mcFooter
                .ReportAddendum(macAddendum)
                ' For a memorized report, the stored definitions flag seeds mcReportMisc only on
                ' the first call, latched by mbOneTime. Later calls reuse whatever the previous
                ' dialog left in mcReportMisc.
                If mcRptProps.ReportMemorized Then
                    If Not mbOneTime Then
                        mcReportMisc.ReportDefinitions = mcRptProps.ReportDefinitions
                        oFilter.DisplayRptDefinitions = mcRptProps.ReportDefinitions
                        mbOneTime = True
                    Else
                        oFilter.DisplayRptDefinitions = mcReportMisc.ReportDefinitions
                    End If

                Else
                    oFilter.DisplayRptDefinitions = mcReportMisc.ReportDefinitions
                End If
                .ReportTempTables(macTempTbls)
                .ReportColumns(macColumns)
                .ReorderedReportColumnsSet(macReorderedColumns)
                .ReportFilterFields(macFilterFields)
                .ReportProperties = mcRptProps
                .MMSecurity = gcSecurity
                .MMMisc = gcMisc
                .MMODBC = gcODBC
                .ReportReMemorize = mbReSaveReport

                .Go()
                ' Carries the user's definitions choice forward to the next call.
                mcReportMisc.ReportDefinitions = oFilter.DisplayRptDefinitions
                mbReportFilterCanceled = .Cancelled

                ' A cancel outside BBP mode resets the global report to the first sub-report and
                ' reloads both column arrays from it. miColumns then follows the new upper bound.
                If .Cancelled And meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP Then
                    oGlobReport = gcEMRReportGlobal.TopReport.Reports(0)
                    gcEMRReportGlobal.GlobalReport = oGlobReport

                    gcEMRReportGlobal.TopReport.Reports(0).GetColumns(macColumns)
                    gcEMRReportGlobal.TopReport.Reports(0).GetColumns(macReorderedColumns)
                    miColumns = UBound(macColumns)
                End If

                ' Once the form has been shown, a cancel leaves through ExitProc, so focus
                ' handling and ReRaiseError still run. Before that, the next line sends a cancel
                ' to CalledObjectHasError, which only restores the cursor. In BBP mode a cancel
                ' falls through and the report still runs.
                If mbFormVisible Then If .Cancelled Then GoTo ExitProc
                If .Cancelled And meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP Then GoTo CalledObjectHasError
                'columns were selected
                Me.Trans = .Trans
                'set cursor
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Dim i As Integer
                ' Problem-list and orders reports may hold several sub-reports, and these are
                ' processed from last to first.
                If gcEMRReportGlobal.TopReport.Reports.ReportType = GlobalReportType.zalroNixProblemListReport _
                    Or gcEMRReportGlobal.TopReport.Reports.ReportType = GlobalReportType.zalroNixOrdersReport Then
                    For i = gcEMRReportGlobal.TopReport.Reports.Count - 1 To 0 Step -1
                        ' With more than one sub-report, each one in turn becomes the global
                        ' report. The filter is reset and re-run for it with DisplayFilter off,
                        ' using that sub-report's own columns.
                        If gcEMRReportGlobal.TopReport.Reports.Count > 1 Then
                            oFilter.DisplayFilter = False
                            oGlobReport = Nothing
                            oGlobReport = gcEMRReportGlobal.TopReport.Reports(i)
                            gcEMRReportGlobal.GlobalReport = Nothing
                            gcEMRReportGlobal.GlobalReport = oGlobReport
                            oFilter.SetDefaults()
                            oFilter.ReportCallBack = bCallback
                            If Not bCallback Then MMFormatReportHeader()
                            oFilter.ReportHeader = mcHeader
                            oFilter.ReportFooter = mcFooter
                            oFilter.ReportAddendum(macAddendum)
                            oFilter.ReportTempTables(macTempTbls)
                            gcEMRReportGlobal.TopReport.Reports(i).GetColumns(macColumns)
                            gcEMRReportGlobal.TopReport.Reports(i).GetColumns(macReorderedColumns)
                            oFilter.ReportColumns(macColumns)
                            oFilter.ReorderedReportColumnsSet(macReorderedColumns)
                            oFilter.ReportFilterFields(macFilterFields)
                            oFilter.ReportProperties = mcRptProps
                            oFilter.MMSecurity = gcSecurity
                            oFilter.Go()
                        End If
                        ' Runs for every sub-report, including the single one. It applies the
                        ' filter's columns, addendum, temp tables and column order, fixes grouping
                        ' and sort order, then rebuilds the SQL from the transaction text.
                        ReportColumns(macColumns)
                        oFilter.GetAddendum(macAddendum)
                        oFilter.GetReportTempTables(macTempTbls)
                        oFilter.ReorderedReportColumns(macReorderedColumns)
                        ReorderReportColumns()
                        If bWasMultiPractice And Not mcRptProps.ReportMultiPractice Then
                            MMRemoveColFromGrouping(4, bCallback)
                        End If
                        MMCompactSortOrder(bCallback)
                        MMUpdateReportFilterData()
                        Me.Trans = .Trans
                        ReportSQL(.TransTS)
                        ' On the report server, and only when not silent, the MDI parent's main
                        ' menus are re-enabled.
                        If gcMisc.IsReportServer Then
                            If Not gcMisc.SilentMode Then
                                If Not goMDIParent Is Nothing Then
                                    With goMDIParent
                                        .mnuFile.Enabled = True
                                        .mnuTasks.Enabled = True
                                        .mnuReports.Enabled = True
                                        .mnuWindows.Enabled = True
                                        .mnuHelp.Enabled = True
                                    End With
                                End If
                            End If
                        End If
                        If bCallback Then
                            If .FilterUpdated Then
                                mcRptProps.ReportPreFilter = True
                            End If

                            'increment counter
                            iCalls = iCalls + 1
                            ' iCalls starts at 0, so the first refresh passes False and later ones
                            ' pass True. With three sub-reports the arguments are False, True,
                            ' True.
                            MMRefreshReport(iCalls > 1)
                        End If
                    Next
                ElseIf gcEMRReportGlobal.TopReport.Reports.ReportType = GlobalReportType.zalroNixPatientChartReport Then
                    ' Patient chart reports take their columns from the global report rather than
                    ' from the filter.
                    Dim oReportColumns() As MITAREXReportColumns
                    oReportColumns = Nothing
                    If Not gcEMRReportGlobal.GlobalReport Is Nothing Then
                        gcEMRReportGlobal.GlobalReport.GetColumns(oReportColumns)
                        ReportColumns((oReportColumns))
                    End If
                    oFilter.GetAddendum(macAddendum)
                    If gcEMRReportGlobal.TopReport.Reports.ReportType = GlobalReportType.zalroNixPatientChartReport Then
                        oFilter.GetReportTempTables(macTempTbls)
                        oFilter.ReorderedReportColumns(macReorderedColumns)
                        ReorderReportColumns()
                        If bWasMultiPractice And Not mcRptProps.ReportMultiPractice Then
                            MMRemoveColFromGrouping(4, bCallback)
                        End If
                        MMCompactSortOrder(bCallback)
                        MMUpdateReportFilterData()
                    End If
                    Me.Trans = .Trans
                    ReportSQL(.TransTS)

                    If bCallback Then
                        If .FilterUpdated Then
                            mcRptProps.ReportPreFilter = True
                        End If
                        MMCopyReportColumns()
                        ' BBP mode refreshes and exports without showing the report. Otherwise
                        ' pending messages run first, the grid is refreshed and auto-sized only
                        ' when the form is visible, and the window is maximized unless the run is
                        ' silent.
                        If meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP Then
                            MMRefreshReport(False)
                            BBPExport()
                        Else
                            If gcMisc.IsReportServer Then
                                If Not gcMisc.SilentMode Then
                                    If Not goMDIParent Is Nothing Then
                                        With goMDIParent
                                            .mnuFile.Enabled = True
                                            .mnuTasks.Enabled = True
                                            .mnuReports.Enabled = True
                                            .mnuWindows.Enabled = True
                                            .mnuHelp.Enabled = True
                                        End With
                                    End If
                                End If

                            End If
                            System.Windows.Forms.Application.DoEvents()
                            If Me.Visible Then
                                MMRefreshReport(False)
                                MMAutoSizeReportColumns()
                            End If
                            If Not mcMisc.SilentMode Then
                                Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                                Me.sprReport.Focus()
                            End If
                        End If
                    End If
                End If
            End With
            ' Marks the form visible, so a cancel on a later call ends at ExitProc instead of
            ' CalledObjectHasError.
            oFilter = Nothing
            mbFormVisible = True
        Else
            ' Re-read here so this branch compares against the value from before its own dialog.
            bWasMultiPractice = mcRptProps.ReportMultiPractice

            ' On a callback the practice-name column state is set and the grid's columns are
            ' copied back before the filter receives macColumns.
            If bCallback = True Then
                SetPracticeNameColExists()
                MMCopyReportColumnsBack()
            End If
            'initialize filter object
            mcReportFilter = New MITAREXReportFilter(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
            'create report filter
            With mcReportFilter
                'make sure report filter is empty
                .SetDefaults()
                .ReportCallBack = bCallback
                .IsReportSnapshot = mbIsReportSnapshot
                .ReportName = mcRptProps.ReportName

                'No Ad-Hoc filter dialog for silent mode
                If mcMisc.SilentMode Then
                    .DisplayFilter = False
                Else
                    'set display filter flag
                    mcReportMisc.MemReportSecurityAllowedType = "MODIFY"
                    ' The dialog is shown when the user may modify this memorized report or may
                    ' access all memorized reports, and never for a snapshot.
                    mbDisplayFilter = mcReportMisc.UserModifyMemReportSecurity(mcRptProps.ReportID) Or mcReportMisc.AccessAllMemReports
                    If mbDisplayFilter And Not mbIsReportSnapshot Then
                        .DisplayFilter = True
                    Else
                        .DisplayFilter = False
                    End If
                End If

                ' The Batch Listing suppression applies once. Clearing mbBLFilter lets the next
                ' call show the dialog again.
                If mcHeader.MainTitle = "Batch Listing" And mbBLFilter Then
                    .DisplayFilter = False
                    mbBLFilter = False
                End If

                mbAllowToggleDetailAndTotalsOnly = False
                If Not bCallback Then
                    MMFormatReportHeader()
                End If
                'report header
                .ReportHeader = mcHeader
                'report footer
                .ReportFooter = mcFooter
                If Not macAddendum Is Nothing Then
                    .ReportAddendum(macAddendum)
                End If
                .DisplayRptDefinitions = mcReportMisc.ReportDefinitions
                .ReportTempTables(macTempTbls)
                .ReportColumns(macColumns)
                .ReportFilterFields(macFilterFields)
                .ReportProperties = mcRptProps
                .MMSecurity = mcSecurity
                .ReportReMemorize = mbReSaveReport
                If gcMisc.IsReportServer Then
                    .MMODBCRS = gcODBCRS
                End If
                .OverrideMaxAgeNbr = mbOverrideMaxAgeNbr
                'set definitions
                If Not bCallback Then
                    ' Only on the first, non-callback call: a memorized report uses its stored
                    ' definitions flag, and a new report shows definitions.
                    If mcRptProps.ReportMemorized Then
                        .DisplayRptDefinitions = mcRptProps.ReportDefinitions
                    Else
                        .DisplayRptDefinitions = True
                    End If
                End If
                'show report filter dialog
                .Go()
                ' A cancel copies and reduces the columns so the grid keeps its previous state,
                ' and it skips logging.
                If .Cancelled Then
                    MMCopyReportColumns()
                    MMReduceReportColumns()
                    GoTo ExitProc
                End If 'If cancelled then

                'columns were selected
                mcReportMisc.ReportDefinitions = mcReportFilter.DisplayRptDefinitions
                mbRunFromReportServer = mcReportFilter.gcRunFromReportServer
                ' The report-server executable always runs as report server. Otherwise the flag
                ' follows the choice made in the filter.
                If Not ReportServerEXE Then
                    mcMisc.IsReportServer = mbRunFromReportServer
                Else
                    mcMisc.IsReportServer = True
                End If
                .GetAddendum(macAddendum)
                ' Cleared so the filter fills the array afresh rather than merging into the old
                ' order.
                macReorderedColumns = Nothing
                .ReorderedReportColumns(macReorderedColumns)
                'out of order -important ordering 
                ReorderReportColumns()
                If bWasMultiPractice And Not mcRptProps.ReportMultiPractice Then
                    If Not mbIsReportSnapshot Then
                        MMRemoveColFromGrouping(4, bCallback)
                    End If
                End If

                MMCompactSortOrder(bCallback)
                MMUpdateReportFilterData()
                'execute report
                If bCallback Then
                    'set ReportPreFilter flag
                    mcRptProps.ReportPreFilter = True

                    ' Lets pending window messages run before the columns are copied and the
                    ' report is refreshed.
                    Application.DoEvents()

                    'copy field columns
                    MMCopyReportColumns()
                    MMReduceReportColumns()
                    MMRefreshReport()
                    If Not mcMisc.SilentMode Then
                        Me.sprReport.Focus()
                    End If
                End If
            End With
        End If  'end new filter snag:64877
        ' After the dialog, these EMR modes record an audit entry under the top report's name, or
        ' "Patient" when it has none. The ElseIf logs a significant event and is reached only by
        ' modes that built mcReportFilter.
        If meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
            Or meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR _
            Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
            Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID _
            Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
            Dim sReportNameUsed As String
            If String.IsNullOrEmpty(gcEMRReportGlobal.TopReport.TopReportName) Then
                sReportNameUsed = "Patient"
            Else
                sReportNameUsed = gcEMRReportGlobal.TopReport.TopReportName
            End If
            gcEMRReportGlobal.TopReport.AdvancedAuditingReportRunByUser(sReportNameUsed)
        ElseIf meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer Then
            'write sig events
            If mcReportFilter.ReportFiltersUsed <> vbNullString Then
                If Not gcSigEvents Is Nothing Then
                    ' The event is written only when the filter reports filters used and a
                    ' significant-events object exists.
                    MMLogReportFilterSigEvents(mcReportFilter.ReportFiltersUsed, EventIDConstants.ReportFilterLogEvent)
                End If
            End If
        End If
ExitProc:
        ' The listed EMR modes skip the grid focus. Other modes focus the grid after a callback
        ' unless silent.
        If meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR _
            Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
            Or meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
            Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
            Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID Then

        Else
            If mcMisc.SilentMode Then

            Else
                If bCallback Then
                    Me.sprReport.Focus()
                End If
            End If
        End If

        ' Reached on normal completion and also after ErrorHandler, which jumps back to ExitProc
        ' once MMErrorMsg has reported the error.
        mcMisc.ReRaiseError()
CalledObjectHasError:
        ' CalledObjectHasError bypasses ReRaiseError and only restores the cursor.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadFilterDialog")
        GoTo ExitProc
    End Sub
    ''' <summary>
    ''' Writes one significant event describing the report run. It adds a temporary layer holding a
    ''' single event, fills in the event, saves it, then removes the layer again.
    ''' </summary>
    Private Sub MMLogReportFilterSigEvents(ByVal sMessage As String, ByVal eSignificantEvent As EventIDConstants)
        On Error GoTo ErrorHandler
        Dim oLayer As MITAREXLayer
        Dim oEvents As MITAREXEvents
        Dim oEvent As MITAREXEvent
        Dim vKey As Object

        ' Initialized with the global misc and ODBC objects on every call.
        gcSigEvents.InitCom(gcMisc, gcODBC)

        ' On the report server, the event is written through the report-server connection, but
        ' only when that connection names a database.
        If mcMisc.IsReportServer Then
            If Not gcODBCRS Is Nothing AndAlso gcODBCRS.DBName <> vbNullString Then
                gcSigEvents.MMODBC = gcODBCRS
            End If
        End If
        With gcSigEvents.MMLayers
            ' vKey is never assigned, so the layer is added with an unset key. It is removed by
            ' its index at the end.
            oLayer = .Add(vKey)
            oEvents = oLayer.MMEvents
            oEvent = oEvents.Add()
            With oEvent

                .ID = eSignificantEvent
                .PracticeID = gcMisc.PracticeID
                .EnterpriseID = gcMisc.EnterpriseID
                If mcMisc.IsReportServer Then
                    .Message = "Report (" & mcRptProps.ReportName & ") Ran By User on the Report Server"
                Else
                    .Message = "Report (" & mcRptProps.ReportName & ") Ran By User"
                End If
                ' An EMR filter event marks OldData as "EHR Report" and leaves NewData unset.
                If eSignificantEvent = EventIDConstants.EMRReportFilterLogEvent Then
                    .OldData = "EHR Report"
                Else
                    .OldData = vbNullString
                End If
                .ReportName = mcRptProps.ReportName
                .ReportDesc = mcRptProps.ReportDesc
                If eSignificantEvent <> EventIDConstants.EMRReportFilterLogEvent Then
                    ' NewData is the message up to its last comma, with that comma dropped: "Date,
                    ' Provider, " gives "Date, Provider". Without a comma InStrRev returns 0, and
                    ' Left gives an empty string.
                    If InStrRev(sMessage, ",") > 0 Then
                        .NewData = Strings.Left(sMessage, InStrRev(sMessage, ",") - 1)
                    Else
                        .NewData = Strings.Left(sMessage, InStrRev(sMessage, ","))
                    End If
                End If
            End With

            With oEvents
                ' The event is saved first, then the collection is cleared.
                .Save()
                .Clear()
            End With

            With gcSigEvents.MMLayers
                ' Removes the temporary layer added above.
                .Remove(oLayer.Index)
            End With
        End With
ExitProc:
        oEvent = Nothing
        oEvents = Nothing
        oLayer = Nothing
        Exit Sub
ErrorHandler:
        ' Errors are reported, then the object references are still released at ExitProc.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMLogReportFilterSigEvents")
        GoTo ExitProc
    End Sub
    ''' <summary>
    ''' Ungroups the first column whose ColumnType equals yType. It clears its grouping, sort order
    ''' and page break, hides it with width -1, and closes the gap its sort order left.
    ''' </summary>
    Private Sub MMRemoveColFromGrouping(ByVal yType As Byte, ByVal bCallback As Boolean)
        Dim i As Short
        Dim iColumns As Short
        'count columns
        If bCallback Then
            ' During a callback the bound is the array's upper bound; otherwise it is miColumns.
            ' Columns are indexed from 1.
            iColumns = UBound(macColumns)
        Else
            iColumns = miColumns
        End If
        'loop column records
        For i = 1 To iColumns
            ' Only the first matching column is changed, because the loop exits after it.
            If macColumns(i).ColumnType = yType Then
                With macColumns(i)
                    .ColumnGroupBy = False
                    .SortOrder = -1
                    .PageBreak = False
                    .ColumnWidth = -1
                End With
                MMCompactSortOrder(bCallback)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Closes gaps in the 1-based sort order by moving the column with the next higher order down to i: orders 1, 3,
    ''' 4 become 1, 2, 3. Columns with 0 or less are not sorted and are left alone.
    ''' </summary>
    Private Sub MMCompactSortOrder(ByVal bCallback As Boolean)
        Dim i As Short
        Dim j As Short
        Dim bFound As Boolean
        Dim iNumberOfColumns As Short
        Dim iHighestSortOrder As Short
        Dim iNext As Short

        'count columns
        If bCallback Then
            ' Uses the same bound rule as MMRemoveColFromGrouping: the array's upper bound on a
            ' callback, otherwise miColumns.
            iNumberOfColumns = UBound(macColumns)
        Else
            iNumberOfColumns = miColumns
        End If
        'Get highest sort order
        iHighestSortOrder = 0
        For i = 1 To iNumberOfColumns
            If macColumns(i).SortOrder > iHighestSortOrder Then
                iHighestSortOrder = macColumns(i).SortOrder
            End If
        Next i
        ' When no column has a positive sort order there is nothing to compact.
        If iHighestSortOrder = 0 Then Exit Sub
        ' Each missing order below the highest is filled in turn. With orders 2 and 5 the highest
        ' is 5: at i = 1 the 2 moves down to 1, at i = 2 the 5 moves to 2, and at i = 3 and 4
        ' nothing is left above, so the result is 1, 2.
        For i = 1 To iHighestSortOrder - 1
            bFound = False
            For j = 1 To iNumberOfColumns
                If macColumns(j).SortOrder = i Then
                    bFound = True
                    Exit For
                End If
            Next j
            If Not bFound Then
                'if highest sortorder has been found, exit the for loop
                If i = iHighestSortOrder Then Exit For
                iNext = 0
                For j = 1 To iNumberOfColumns
                    ' Only the first column with the next higher order moves; a later gap is
                    ' handled when i reaches it.
                    If macColumns(j).SortOrder > i AndAlso (iNext = 0 OrElse macColumns(j).SortOrder < macColumns(iNext).SortOrder) Then
                        iNext = j
                    End If
                Next j
                ' The strict < keeps the first of several equal candidates, so duplicates spread
                ' out: orders 1, 3, 3 become 1, 2, 3 as the first 3 moves to 2.
                If iNext > 0 Then macColumns(iNext).SortOrder = i
            End If
        Next i

    End Sub

End Class
