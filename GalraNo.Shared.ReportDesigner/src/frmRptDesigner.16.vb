' Builds the body of the report grid (sprReport) from the SQL result array, then lays out the rows
' that follow the data. MMSetupReportDetails reads each cell through MMGetReportCellData and
' writes plain values. It emits a bold heading when a group-by value changes, and subtotal, blank
' and page-break rows when an earlier group closes. It blanks repeated rows through
' MMCheckRepeatingRow and closes any still-open groups through MMCheckFinalSubTotals. It then
' calls MMSetTotalRowWidths and MMProcessAddendumRows, and finally MMSetEndOfReport. The last grid
' column (MaxCols) holds a row-type marker for each row, such as subtotal, blank line, indent,
' addendum or end of report. MMSetTotalRowWidths and MMDeleteAddendumRows later rely on that
' marker. Before each MMSetupReportSubTotal call, the caller must set mlTotalsOnlyRowCount and
' miGroupbyCol.
#Region "Imports..."

Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Shared.ReportSnapshot.ReportSnapshotIo
Imports System.Data.Odbc
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Shared.ReportLibrary.ReportLib

Imports ExcelReports = GalraNo.Epm.Components.Reports.Excel

#End Region

Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm

#Region "Variable Declarations..."
    ''' <summary>
    ''' MMCheckRepeatingRow only receives grid and SQL row numbers, so it needs this value to clear
    ''' the matching calc array entry. MMSetupReportDetails sets it to the sequential data row just
    ''' before each call.
    ''' </summary>
    Private mlRepeatingCalcRow As Integer 'Running data row used by MMCheckRepeatingRow for the calc array

#End Region

    ''' <summary>
    ''' Grid row for a data row is lSeqCalcRow + lStatusCounter. lSeqCalcRow counts data rows across
    ''' all batches. lStatusCounter starts at the frozen heading rows and grows by one for every
    ''' inserted heading, subtotal, blank or page-break row. Group text for report column i goes in
    ''' grid column 2*i-1, so report column 3 writes to grid column 5.
    ''' </summary>
    Private Sub MMSetupReportDetails()

        ' Any runtime error jumps to ErrorHandler, which reports it and falls into ExitHandler, so
        ' both paths release the arrays and call ReRaiseError.
        On Error GoTo ErrorHandler

        Dim sGroupCheck() As String 'Holds the different group by values
        Dim lGroupStartRow() As Integer 'Holds the row that the first group new group started
        Dim iCurrentRow As Short         'Holds the current Report Row
        Dim iCancel As Short             'output cancel indicator (true or false) used w/ MMProcessStatusMSG

        Dim lStatusCounter As Integer
        Dim lMainCounter As Integer
        Dim iJCounter As Short
        Dim iICounter As Short
        Dim iLCounter As Short
        Dim lSeqCalcRow As Integer
        Dim sRptData As String
        Dim bTotalChecked As Boolean
        Dim bSubTotalChecked As Boolean
        Dim iGrpByCols As Short

        Dim lCalcRowData As Integer

        ' The group arrays are indexed by report column number from 1, up to the count this
        ' returns; element 0 is never used.
        iGrpByCols = MMGetNumGroupByCols()
        ReDim masTotalsOnlyCounts(iGrpByCols)

        ReDim sGroupCheck(iGrpByCols)
        ReDim lGroupStartRow(iGrpByCols)
        ' Module-level counters are reset here because the subtotal and total routines read them
        ' as the report is built.
        mlFinalTotalCount = 0
        miGroupbyCol = 0

        With sprReport
            ' Example: with one frozen heading row, the first data row (lSeqCalcRow 1) lands on
            ' grid row 2.
            lStatusCounter = .RowsFrozen 'Start at the row after the column headings
            ' -1 forces the first pass of the Do loop. After the For loop, lMainCounter is
            ' mlNumRows + 1 (or 1 when there are no rows), which ends the loop unless another
            ' batch is loaded and it is set back to -1.
            lMainCounter = -1
            ' This is not reset per batch, so calc array rows and group start rows keep counting
            ' across every batch.
            lSeqCalcRow = 0

            ' Remembers the SQL row whose subtotal already took the row number. Further subtotals
            ' closed on that same row are flagged -1 instead.
            lCalcRowData = 0

            Do Until lMainCounter <> -1
                ' A snapshot already holds all rows, so the row count comes from the upper bound
                ' of the array's second (row) dimension.
                If mbIsReportSnapshot Then
                    'overwrite this with the
                    'report details
                    mlNumRows = UBound(masSQLData, 2)
                End If
                MMInitFloatingRptStatus()
                For lMainCounter = 1 To mlNumRows
                    lSeqCalcRow = lSeqCalcRow + 1
                    For iICounter = 1 To miColumns
                        ' An empty result leaves the cell blank and skips both the group check and
                        ' the calc array.
                        sRptData = MMGetReportCellData(iICounter, lMainCounter)
                        If sRptData <> vbNullString Then
                            ' Ordinary columns go straight to the grid and the calc array.
                            ' Group-by and SkipLine columns take the branch below, so a change in
                            ' their value closes the open groups.
                            If macColumns(iICounter).ColumnGroupBy = False And macColumns(iICounter).SkipLine = False Then
                                MMWriteCellText(iICounter, lSeqCalcRow + lStatusCounter, sRptData)
                                MMUpdateCalcArray(sRptData, iICounter, lSeqCalcRow)
                            Else
                                'Cut off group by subtotals when the value changes
                                If UCase(sGroupCheck(iICounter)) <> UCase(sRptData) Then
                                    ' No group can be closed before the first data row has been
                                    ' written.
                                    If lSeqCalcRow <> 1 Then
                                        ' Closes groups from the innermost level outward down to
                                        ' the changed column, so nested subtotals print before
                                        ' their parents. Example: with groups on columns 1 and 2
                                        ' and a change in column 1, level 2's subtotal is written
                                        ' first, then level 1's.
                                        For iLCounter = iGrpByCols To iICounter Step -1
                                            ' Levels already cleared, or never opened, are
                                            ' skipped.
                                            If sGroupCheck(iLCounter) <> "" Then
                                                For iJCounter = 1 To miColumns
                                                    ' A subtotal row is built whenever at least one
                                                    ' column is summed, counted or calculated.
                                                    If macColumns(iJCounter).SubTotal Or macColumns(iJCounter).ColumnCount Or macColumns(iJCounter).CalcColumn Then
                                                        ' The first call for this SQL row records the row
                                                        ' number in mlTotalsOnlyRowCount. Every later call
                                                        ' on the same row, for another column or another
                                                        ' level, gets -1 with the level in miGroupbyCol.
                                                        If lMainCounter = lCalcRowData Then
                                                            mlTotalsOnlyRowCount = -1
                                                            miGroupbyCol = iLCounter
                                                        Else
                                                            lCalcRowData = lMainCounter
                                                            mlTotalsOnlyRowCount = lMainCounter
                                                        End If
                                                        ' The range runs from the group's start row to the
                                                        ' previous data row (lSeqCalcRow - 1), because the
                                                        ' current row already belongs to the new group. The
                                                        ' group text goes in grid column 2*level-1.
                                                        ' bSubTotalChecked tells the callee whether this
                                                        ' subtotal row was already started by an earlier
                                                        ' column.
                                                        MMSetupReportSubTotal(iJCounter, lSeqCalcRow + lStatusCounter, sGroupCheck(iLCounter), lGroupStartRow(iLCounter), lSeqCalcRow - 1, bSubTotalChecked, iLCounter * 2 - 1)
                                                        bSubTotalChecked = True
                                                    End If
                                                Next iJCounter
                                                ' When no column qualifies but the report asks for
                                                ' subtotal counts, a count-only subtotal is still
                                                ' written through column 1.
                                                If bSubTotalChecked = False And mcRptProps.SubTotalCount Then
                                                    If lMainCounter = lCalcRowData Then
                                                        mlTotalsOnlyRowCount = -1
                                                        miGroupbyCol = iLCounter
                                                    Else
                                                        lCalcRowData = lMainCounter
                                                        mlTotalsOnlyRowCount = lMainCounter
                                                    End If
                                                    MMSetupReportSubTotal(1, lSeqCalcRow + lStatusCounter, sGroupCheck(iLCounter), lGroupStartRow(iLCounter), lSeqCalcRow - 1, bSubTotalChecked, iLCounter * 2 - 1)
                                                    bSubTotalChecked = True
                                                End If
                                                If bSubTotalChecked = True Then
                                                    ' The marker tags the row as a subtotal, which
                                                    ' MMSetTotalRowWidths later looks for.
                                                    .SetText(.MaxCols, lSeqCalcRow + lStatusCounter, mcReportFunctions.mmSubTotalRow)
                                                End If
                                                ' A page break is only taken for the level whose
                                                ' value actually changed; inner levels get a spacer
                                                ' instead. The spacer advances past the subtotal,
                                                ' marks a blank line, then advances again. Example:
                                                ' a subtotal on grid row 10 puts the blank line on
                                                ' 11 and the next content on 12.
                                                If macColumns(iLCounter).PageBreak = True And iLCounter = iICounter Then
                                                    lStatusCounter = MMSetReportPageBreak(lSeqCalcRow, lStatusCounter)
                                                Else
                                                    lStatusCounter = MMIncrementRows(1, lStatusCounter)
                                                    .SetText(.MaxCols, lSeqCalcRow + lStatusCounter, mcReportFunctions.mmBlankLineRow)
                                                    lStatusCounter = MMIncrementRows(1, lStatusCounter)
                                                End If
                                                ' The next group at this level starts at the current
                                                ' data row.
                                                If bSubTotalChecked = True Then
                                                    bSubTotalChecked = False
                                                    lGroupStartRow(iLCounter) = lSeqCalcRow
                                                End If
                                                ' Clearing inner levels (those above the changed
                                                ' column) makes their value compare unequal when the
                                                ' loop reaches them on this same row, so their
                                                ' headings are written again under the new outer
                                                ' group.
                                                sGroupCheck(iLCounter) = vbNullString
                                            End If
                                        Next iLCounter
                                    End If
                                    ' SkipLine columns that are not group-by still print as normal
                                    ' data; they only share the change detection.
                                    If macColumns(iICounter).ColumnGroupBy = False Then
                                        MMWriteCellText(iICounter, lSeqCalcRow + lStatusCounter, sRptData)
                                        MMUpdateCalcArray(sRptData, iICounter, lSeqCalcRow)
                                    Else
                                        ' Group heading: bold text in grid column 2*i-1, tagged as
                                        ' an indent row, and the offset moves on one so the row's
                                        ' data lands below the heading.
                                        .Col = (iICounter * 2) - 1
                                        .Row = lSeqCalcRow + lStatusCounter
                                        .Font = VB6.FontChangeBold(.Font, True)
                                        .SetText((iICounter * 2) - 1, lSeqCalcRow + lStatusCounter, sRptData)
                                        .SetText(.MaxCols, lSeqCalcRow + lStatusCounter, mcReportFunctions.mmIndentRow)
                                        mbGroupBy = True
                                        lStatusCounter = MMIncrementRows(1, lStatusCounter)
                                    End If
                                    ' The comparison above uses UCase, so values differing only in
                                    ' case, such as "abc" and "ABC", stay in the same group.
                                    sGroupCheck(iICounter) = sRptData
                                End If
                            End If
                        End If
                    Next iICounter
                    ' Stores the drill column's raw SQL value in the marker column of this data
                    ' row.
                    If mcRptProps.DrillColumn > 0 Then
                        .SetText(.MaxCols, lSeqCalcRow + lStatusCounter, masSQLData(mcRptProps.DrillColumn, lMainCounter))
                    End If
                    If mbRepeatingCols = True Then
                        ' Must be set before the call, since MMCheckRepeatingRow takes its calc
                        ' row from this field.
                        mlRepeatingCalcRow = lSeqCalcRow
                        MMCheckRepeatingRow(lSeqCalcRow + lStatusCounter, lMainCounter)
                    End If
                    If mcMisc.SilentMode = False Then
                        ' Progress is shown only for more than 200 rows and updated every 10th
                        ' row. The percentage uses 99 as its ceiling. Example: row 100 of 400
                        ' gives 9900 / 400 = 24.75, which CInt rounds to 25.
                        If mlNumRows > 200 Then
                            If lMainCounter Mod 10 = 0 Then
                                If Not mcMisc.IsReportServer Then
                                    If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then

                                        ' Skipped for the four listed designer modes.
                                        Call frmFloatingStatus.FloatingStatus(CInt((lMainCounter * 99) / mlNumRows), lMainCounter)
                                    End If

                                ElseIf (goMDIParent IsNot Nothing) AndAlso Not goMDIParent.ToString.Contains("GalraNo.Epm.MainApplication.General.MainForm") Then
                                    ' Report server path: progress goes out through SendStatusInfo
                                    ' when a parent form exists that is not the main application
                                    ' form. The title uses Int, which truncates, so 24.75 shows as
                                    ' 24%.
                                    moStatusInfo.StatusMsgNumber = -1
                                    moStatusInfo.StatusMsgMessage = "Executing Database Transactions..." & _
                                                                    lMainCounter.ToString & " of " & mlNumRows.ToString
                                    moStatusInfo.ProgressPercentage = CInt((lMainCounter * 99) / mlNumRows)
                                    moStatusInfo.AppendTitle = " (" & _
                                                               Int((lMainCounter * 99) / mlNumRows) & _
                                                               "% Complete)"
                                    'Raises an event to update the progress status in the status bar.
                                    'It is utilized by SSRS reports.
                                    mcMisc.SendStatusInfo(Me, moStatusInfo)
                                End If
                            End If
                        End If
                    End If
                Next lMainCounter
                ' Runs after every batch, so the progress display is closed or reset each time a
                ' batch finishes.
                If mcMisc.SilentMode = False Then
                    If mlNumRows > 200 Then
                        If Not mcMisc.IsReportServer Then
                            If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                                frmFloatingStatus.StopFloating()
                            End If
                        ElseIf goMDIParent IsNot Nothing Then
                            moStatusInfo.StatusMsgNumber = 0
                            moStatusInfo.StatusMsgMessage = String.Empty
                            moStatusInfo.ProgressPanelVisible = False
                            moStatusInfo.AppendTitle = String.Empty
                            'Raises an event to update the progress status in the status bar.
                            'It is utilized by SSRS reports.
                            mcMisc.SendStatusInfo(Me, moStatusInfo)
                        End If
                    End If
                End If


                ' While more subsets remain for live data, the next batch is loaded into the same
                ' masSQLData array and lMainCounter is set back to -1 to repeat the loop.
                ' lSeqCalcRow and lStatusCounter carry on from where they stopped. For snapshots,
                ' the final count is simply the number of data rows written.
                If mcTrans.SubsetLast = False And mbIsReportSnapshot = False Then
                    iCancel = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))
                    mlFinalSQLCount = mlFinalSQLCount + mlNumRows
                    lMainCounter = -1
                    If Not mbIsReportSnapshot Then
                        ' Only live data is appended here, since a snapshot already carries all of
                        ' its rows.
                        Call AppendToSnapshotSQLData(mlNumRows)
                    End If
                ElseIf mbIsReportSnapshot Then
                    mlFinalSQLCount = lSeqCalcRow
                End If

            Loop

            'Final subtotal check
            For iLCounter = iGrpByCols To 1 Step -1
                ' Any level still holding a value after the last row has an open group that needs
                ' its closing subtotal.
                If sGroupCheck(iLCounter) <> vbNullString Then
                    ' Taken when only one data row was written while the SQL count is above one.
                    ' The subtotal is built inline here with an end row of 1. Every other case
                    ' goes through MMCheckFinalSubTotals.
                    If lSeqCalcRow = 1 And mlFinalSQLCount > 1 Then
                        For iJCounter = 1 To miColumns
                            If (macColumns(iJCounter).SubTotal Or macColumns(iJCounter).ColumnCount Or macColumns(iJCounter).CalcColumn) Then
                                lStatusCounter = MMIncrementRows(1, lStatusCounter)
                                mlTotalsOnlyRowCount = -1
                                miGroupbyCol = iLCounter

                                MMSetupReportSubTotal(iJCounter, lStatusCounter + lSeqCalcRow, sGroupCheck(iLCounter), lGroupStartRow(iLCounter), 1, bSubTotalChecked, iLCounter * 2 - 1)
                                bSubTotalChecked = True
                            End If
                        Next iJCounter

                        If bSubTotalChecked = False And mcRptProps.SubTotalCount Then
                            mlTotalsOnlyRowCount = -1
                            miGroupbyCol = iLCounter
                            MMSetupReportSubTotal(1, lStatusCounter + lSeqCalcRow, sGroupCheck(iLCounter), lGroupStartRow(iLCounter), lSeqCalcRow - 1, bSubTotalChecked, iLCounter * 2 - 1)
                            bSubTotalChecked = True
                        End If

                        If bSubTotalChecked = True Then
                            .SetText(.MaxCols, lStatusCounter + lSeqCalcRow, mcReportFunctions.mmSubTotalRow)
                        End If
                        If macColumns(iLCounter).PageBreak = True And iLCounter = iICounter Then
                            lStatusCounter = MMSetReportPageBreak(lSeqCalcRow, lStatusCounter)
                        Else
                            ' The outermost level (1) gets no trailing blank line.
                            If iLCounter <> 1 Then
                                lStatusCounter = MMIncrementRows(1, lStatusCounter)
                                .SetText(.MaxCols, lStatusCounter + lSeqCalcRow, mcReportFunctions.mmBlankLineRow)
                            End If
                        End If
                        If bSubTotalChecked = True Then
                            bSubTotalChecked = False
                            lGroupStartRow(iLCounter) = lSeqCalcRow
                        End If
                        sGroupCheck(iLCounter) = vbNullString
                    Else
                        If iGrpByCols = iLCounter Then 'If this is the main groupby then this is the only column being subtotaled
                            mlTotalsOnlyRowCount = lMainCounter
                            miGroupbyCol = iLCounter
                        Else
                            ' Example with three levels: level 3 records lMainCounter, level 2
                            ' gets -1, level 1 gets -2. With a single level, level 1 equals
                            ' iGrpByCols and takes the branch above instead.
                            If iLCounter = 1 Then
                                mlTotalsOnlyRowCount = -2
                                miGroupbyCol = 1
                            Else
                                mlTotalsOnlyRowCount = -1
                                miGroupbyCol = iLCounter
                            End If
                        End If
                        ' Advances lStatusCounter by one through its ByRef parameter, and sums
                        ' from the group start row through mlFinalSQLCount.
                        MMCheckFinalSubTotals(lStatusCounter, lGroupStartRow(iLCounter), lSeqCalcRow, sGroupCheck(iLCounter), iLCounter)
                        ' Adds a spacer row after every level except the outermost.
                        If iLCounter <> 1 Then
                            lStatusCounter = MMIncrementRows(1, lStatusCounter)
                        End If
                    End If
                End If
            Next iLCounter
            ' When the totals routine returns True, two rows are counted for the grand total block
            ' so later rows start below it.
            If MMCheckReportTotals() Then
                lSeqCalcRow = lSeqCalcRow + 2
            End If

            ' Column widths are not adjusted for report type 2.
            If Not mcRptProps.ReportType = 2 Then 'case 4115
                MMSetTotalRowWidths()
            End If

            'Append on the report addendum...
            lSeqCalcRow = lSeqCalcRow + MMProcessAddendumRows(lSeqCalcRow + lStatusCounter + mcReportFunctions.mmAddendumSpacing + 1, True, True)
            'Must do this after the addendum rows have been applied or footer information will not be
            'applied to all of the pages
            Call MMSetEndOfReport(lSeqCalcRow + lStatusCounter + 1)
        End With

' Reached on both the normal and error paths.
ExitHandler:
        Erase sGroupCheck
        Erase lGroupStartRow
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupReportDetails")
        GoTo ExitHandler

    End Sub


    ''' <summary>
    ''' Widens one grid column so the group text on subtotal and report-total rows fits across the
    ''' empty cells to its right. The scan uses the marker column to find those rows, measures the
    ''' text, and keeps the largest shortfall. It then applies that width once.
    ''' </summary>
    Private Sub MMSetTotalRowWidths()
        Dim bContainsTotalRow As Boolean = False 'indicates if the col contains total rows
        Dim lWidths As Single           'Highest width of each column
        Dim lGroupByWidth As Single = 0 'Width needed to show the group by text of the total rows
        Dim lNewWidth As Integer
        Dim iGroupByColText As Integer
        Dim iColThatContainsGroupByText As Short = 0
        Dim iColThatTotalRowIsIn As Short
        Dim iNumCols As Short

        Dim iL As Integer
        Dim iC As Integer
        Dim dorreZo As Integer
        Dim oData As Object

        With sprReport
            iL = .MaxRows
            iC = .MaxCols

            ' Finds the highest-numbered group-by column. The column to widen is grid column 1 for
            ' report column 1, otherwise twice the report column number. Example: report column 3
            ' gives grid column 6.
            For dorreZo = miColumns To 1 Step -1
                If macColumns(dorreZo).ColumnGroupBy Then
                    iColThatContainsGroupByText = dorreZo
                    iNumCols = 1
                    If iColThatContainsGroupByText > 1 Then iNumCols = iColThatContainsGroupByText * 2
                    Exit For
                End If
            Next


            ' Scans every grid row; only rows whose marker is a subtotal or report total are
            ' measured.
            For iGroupByColText = 1 To iL
                oData = Nothing
                bContainsTotalRow = .GetText(iC, iGroupByColText, oData) 'check the last column for total row

                If oData = mcReportFunctions.mmSubTotalRow Or oData = mcReportFunctions.mmRptTotalRow Then
                    ' The first non-empty cell in the row holds the group text; its full text
                    ' width is measured.
                    If iColThatContainsGroupByText > 0 Then 'check for total rows only, in this case, the amount is not in the last column
                        For dorreZo = 1 To iC
                            oData = Nothing
                            .GetText(dorreZo, iGroupByColText, oData) 'check for the end of group by text
                            If oData <> vbNullString Then
                                .Row = iGroupByColText
                                .Col = dorreZo
                                lWidths = .MaxTextCellWidth
                                iColThatTotalRowIsIn = dorreZo
                                Exit For
                            End If
                        Next

                        ' Adds up the widths of the empty cells after the text until the next
                        ' filled cell. The amount the text overruns that space is kept if it is
                        ' the largest so far. Example: text width 200 and empty columns of 80 and
                        ' 60 leave a shortfall of 60. If the text fits, nothing is recorded.
                        lNewWidth = 0
                        For dorreZo = iColThatTotalRowIsIn + 1 To iC
                            oData = Nothing
                            .GetText(dorreZo, iGroupByColText, oData)
                            If oData = vbNullString Then
                                lNewWidth = lNewWidth + .ColWidth(dorreZo)
                            Else
                                If lWidths > (lNewWidth) Then
                                    If lGroupByWidth < lWidths - lNewWidth Then
                                        lGroupByWidth = lWidths - lNewWidth
                                    End If
                                End If
                                Exit For
                            End If
                        Next
                    Else
                        ' With no group-by column, the total text sits in column 1 and needs its
                        ' full width. Setting the group column to 1 here sends later total rows
                        ' through the branch above.
                        .Row = iGroupByColText
                        .Col = 1
                        lWidths = .MaxTextCellWidth
                        lGroupByWidth = lWidths
                        iNumCols = 1
                        iColThatContainsGroupByText = 1
                    End If
                End If
            Next

            ' The widest shortfall plus 12 becomes the grid width. The stored column width is only
            ' updated when it is already positive. Example: a shortfall of 60 gives a grid width
            ' of 72 and a stored width of 240.
            If lGroupByWidth > 0 Then
                .ColWidth(iNumCols) = CInt(lGroupByWidth + 12)
                If macColumns(iColThatContainsGroupByText).ColumnWidth > 0 Then
                    macColumns(iColThatContainsGroupByText).ColumnWidth = CShort(lGroupByWidth + 180) '15 twips = 1 pixel roughly
                End If
            End If
        End With


    End Sub

    ''' <summary>
    ''' Trims the grid from the bottom by setting MaxRows to the first row, scanning upward, whose
    ''' marker is not addendum, end of report or report filter. In the three listed modes that row
    ''' must also have a non-blank marker; in other modes its marker must be blank. If no row
    ''' matches, MaxRows is unchanged.
    ''' </summary>
    Private Sub MMDeleteAddendumRows()
        Const sBLANK_VID As String = ""
        Dim vCellValue As Object
        Dim iMaxRows As Short

        Dim iR As Integer

        With sprReport
            iMaxRows = .MaxRows

            For iR = iMaxRows To 1 Step -1
                vCellValue = Nothing
                .GetText(.MaxCols, iR, vCellValue)
                If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID Then
                    If vCellValue <> mcReportFunctions.mmAddendumRow And vCellValue <> mcReportFunctions.mmEndOfReport And vCellValue <> mcReportFunctions.mmReportFilterRow And Not Trim(vCellValue) = sBLANK_VID Then
                        .MaxRows = iR
                        Exit For
                    End If
                Else
                    If vCellValue <> mcReportFunctions.mmAddendumRow And vCellValue <> mcReportFunctions.mmEndOfReport And vCellValue <> mcReportFunctions.mmReportFilterRow And Trim(vCellValue) = sBLANK_VID Then
                        .MaxRows = iR
                        Exit For
                    End If

                End If

            Next

        End With


    End Sub

    ''' <summary>
    ''' Writes each addendum entry in bold on consecutive rows from lRow, in a column chosen by its
    ''' Position. It returns the rows consumed, including the leading spacing. Example: spacing 2
    ''' with three entries returns 5; with no entries it returns 0. MMSetupReportDetails passes a
    ''' start row that already skips that spacing and adds the result to its data row count.
    ''' </summary>
    Private Function MMProcessAddendumRows(ByVal lRow As Integer, ByVal bSetEndReport As Boolean, ByVal bAddRows As Boolean) As Integer

        Dim iJCounter As Short

        Dim iLeftAddendumCol As Short = -1
        Dim iRightAddendumCol As Short = -1
        Dim iCenterAddendumCol As Short = -1
        Dim bchk As Boolean = False

        Dim iCurCol As Short

        Dim lRowsUsed As Integer = 0
        Dim iFirstAddendumRow As Integer = 0

        Dim iAlignment As Byte

        With sprReport

            For iJCounter = 1 To UBound(macAddendum)
                If iJCounter = 1 Then
                    lRowsUsed = mcReportFunctions.mmAddendumSpacing
                End If

                lRowsUsed = lRowsUsed + 1


                'Get correct starting column.
                Select Case macAddendum(iJCounter).Position

                    ' Each position's starting column is computed once, on first use, with -1
                    ' meaning not yet computed. Left and center text is left-aligned (0); right
                    ' uses alignment 1. Unknown positions are treated as left.
                    Case 0
                        If iLeftAddendumCol = -1 Then
                            iLeftAddendumCol = MMGetStartingAddendumColumn(0)
                        End If
                        iCurCol = iLeftAddendumCol
                        iAlignment = 0

                    Case 1
                        If iCenterAddendumCol = -1 Then
                            iCenterAddendumCol = MMGetStartingAddendumColumn(1)
                        End If
                        iCurCol = iCenterAddendumCol
                        iAlignment = 0

                    Case 2
                        If iRightAddendumCol = -1 Then
                            iRightAddendumCol = MMGetStartingAddendumColumn(2)
                        End If
                        iCurCol = iRightAddendumCol
                        iAlignment = 1

                    Case Else
                        If iLeftAddendumCol = -1 Then
                            iLeftAddendumCol = MMGetStartingAddendumColumn(0)
                        End If
                        iCurCol = iLeftAddendumCol
                        iAlignment = 0

                End Select

                ' When requested, the grid is sized so the current row exists before it is
                ' written.
                If bAddRows = True Then
                    .MaxRows = lRow
                End If

                .Col = iCurCol
                .Row = lRow
                .Font = VB6.FontChangeBold(.Font, True)
                .TypeHAlign = iAlignment
                .SetText(iCurCol, lRow, macAddendum(iJCounter).TextInfo)
                ' The addendum marker lets MMDeleteAddendumRows recognise these rows later.
                .SetText(.MaxCols, lRow, mcReportFunctions.mmAddendumRow)

                lRow = lRow + 1

            Next iJCounter
            If bSetEndReport = True Then

                ' The end marker goes one row past the grid's current last row.
                Call MMSetEndOfReport(.MaxRows + 1)
            End If
        End With

        MMProcessAddendumRows = lRowsUsed

    End Function


    ''' <summary>
    ''' Resizes the grid so lRow is its last row and tags that row as the end of the report.
    ''' </summary>
    Private Sub MMSetEndOfReport(ByVal lRow As Integer)
        With sprReport
            .MaxRows = lRow
            .SetText(.MaxCols, .MaxRows, mcReportFunctions.mmEndOfReport)
        End With

    End Sub

    ''' <summary>
    ''' Returns the grid column where addendum text starts. For 0 (and any unknown value) it is the
    ''' first column with a width. For 1 it is the column where the running width first passes half
    ''' of the visible total. For 2 it is the last visible column before the marker column. If no
    ''' column qualifies, the result is 0.
    ''' </summary>
    Private Function MMGetStartingAddendumColumn(ByVal yAlign As Byte) As Short

        Dim iICounter As Short
        Dim lTotalWidth As Integer
        Dim iMiddleColumn As Integer
        Dim iStartCol As Short

        With sprReport

            Select Case yAlign
                Case 0
                    For iICounter = 1 To .MaxCols
                        If .ColWidth(iICounter) > 0 Then
                            iStartCol = iICounter
                            Exit For
                        End If
                    Next iICounter
                Case 1
                    For iICounter = 1 To .MaxCols
                        If .ColWidth(iICounter) > 0 Then
                            lTotalWidth = lTotalWidth + .ColWidth(iICounter)
                        End If
                    Next iICounter
                    ' Assigning to an Integer rounds half to even. Example: widths 100, 100 and
                    ' 101 total 301, giving 150.5, which rounds to 150; the running sum passes it
                    ' at column 2.
                    iMiddleColumn = lTotalWidth / 2
                    lTotalWidth = 0
                    For iICounter = 1 To .MaxCols
                        lTotalWidth = lTotalWidth + .ColWidth(iICounter)
                        If lTotalWidth > iMiddleColumn Then
                            Exit For
                        End If
                    Next iICounter
                    iStartCol = iICounter
                Case 2
                    For iICounter = .MaxCols - 1 To 1 Step -1
                        If .ColWidth(iICounter) > 0 Then
                            iStartCol = iICounter
                            Exit For
                        End If
                    Next iICounter
                Case Else
                    For iICounter = 1 To .MaxCols
                        If .ColWidth(iICounter) > 0 Then
                            iStartCol = iICounter
                            Exit For
                        End If
                    Next iICounter
            End Select

        End With

        Return iStartCol
    End Function

    ''' <summary>
    ''' Compares every non-repeat column's raw SQL value with the previous SQL row. If all match,
    ''' those cells are blanked in the grid and the calc array, leaving only repeat columns visible.
    ''' Row 1 of each batch is never compared, because the previous row belongs to the batch that
    ''' was replaced.
    ''' </summary>
    Private Sub MMCheckRepeatingRow(ByVal lRow As Integer, ByVal lSQLRow As Integer)
        'Test whether or not the row is a repeating row.  If it is, keep the data; if not clear it out
        Dim iJCounter As Short

        If lSQLRow = 1 Then Exit Sub

        For iJCounter = 1 To miColumns
            If macColumns(iJCounter).RepeatColumn = False Then
                If masSQLData(macColumns(iJCounter).DataColumn, lSQLRow) <> masSQLData(macColumns(iJCounter).DataColumn, lSQLRow - 1) Then
                    Exit Sub
                End If
            End If
        Next iJCounter

        For iJCounter = 1 To miColumns
            If macColumns(iJCounter).RepeatColumn = False Then
                MMWriteCellText(iJCounter, lRow, vbNullString)
                MMUpdateCalcArray(vbNullString, iJCounter, mlRepeatingCalcRow)
            End If
        Next iJCounter

    End Sub

    ''' <summary>
    ''' Closes one group level after the last data row. It advances the caller's offset by one
    ''' through ByRef and adds one grid row. It then writes the subtotal at lDataRow plus the new
    ''' offset, covering lStartRow through mlFinalSQLCount, with the group text in grid column
    ''' 2*iCol-1.
    ''' </summary>
    Private Sub MMCheckFinalSubTotals(ByRef lCurrentRow As Integer, _
                                      ByVal lStartRow As Integer, _
                                      ByVal lDataRow As Integer, _
                                      ByVal sSubText As String, _
                                      ByVal iCol As Short)
        Dim bSubTotalChecked As Boolean = False
        Dim iJCounter As Short

        lCurrentRow = lCurrentRow + 1

        With sprReport
            .MaxRows = .MaxRows + 1
            For iJCounter = 1 To miColumns
                If macColumns(iJCounter).SubTotal Or macColumns(iJCounter).ColumnCount Or macColumns(iJCounter).CalcColumn Then
                    MMSetupReportSubTotal(iJCounter, lDataRow + lCurrentRow, sSubText, lStartRow, mlFinalSQLCount, bSubTotalChecked, (iCol * 2) - 1)
                    ' The subtotal marker is written only for the first qualifying column;
                    ' bSubTotalChecked then stays True for the rest.
                    If bSubTotalChecked = False Then .SetText(.MaxCols, lDataRow + lCurrentRow, mcReportFunctions.mmSubTotalRow)
                    bSubTotalChecked = True
                End If
            Next iJCounter

            ' When no column qualifies but subtotal counts are on, a count-only subtotal is
            ' written through column 1.
            If bSubTotalChecked = False And mcRptProps.SubTotalCount Then
                MMSetupReportSubTotal(1, lDataRow + lCurrentRow, sSubText, lStartRow, mlFinalSQLCount, bSubTotalChecked, (iCol * 2) - 1)
                .SetText(.MaxCols, lDataRow + lCurrentRow, mcReportFunctions.mmSubTotalRow)
            End If
        End With

    End Sub


    ''' <summary>
    ''' Returns True only when every character is an ASCII digit, codes 48 to 57. An empty string
    ''' returns True; "12.5" and "-3" return False.
    ''' </summary>
    Private Function IsStringNumeric(ByVal sData As String) As Boolean

        Dim iC As Short
        Dim iA As Short

        IsStringNumeric = True

        For iC = 1 To Len(sData)
            iA = Asc(Mid(sData, iC, 1))
            If iA < 48 Or iA > 57 Then
                IsStringNumeric = False
                Exit For
            End If
        Next iC

    End Function

    ''' <summary>
    ''' Returns the display text for one report column in one SQL row. It takes the raw value from
    ''' the SQL column mapped by DataColumn and applies the column format. It then substitutes empty
    ''' text where needed, or passes the result through MMFormatReportData.
    ''' </summary>
    Private Function MMGetReportCellData(ByVal iCol As Short, ByVal lRow As Integer) As String
        Dim sRawData As String
        Dim sFormattedData As String
        sRawData = masSQLData(macColumns(iCol).DataColumn, lRow)
        sFormattedData = vbNullString

        'If the number of columns on the report doesn't match the number returned in the sql query then don't perform any formatting 
        If miNumCols <> miColumns And Not mcRptProps.ReportTotalsOnly Then

            ' The function result is still unset here, and the caller's test against vbNullString
            ' treats it as empty, so the cell is left blank.
            Exit Function

        Else
            If macColumns(iCol).ColumnFormat <> vbNullString Then
                ' The "#" format is applied only to pure digit strings; anything else is passed
                ' through unformatted.
                If macColumns(iCol).ColumnFormat = "#" Then
                    'Check if the column has numeric value, never pass alpha / alpha numeric value
                    'to the format for column format "#"
                    If IsStringNumeric(sRawData) Then _
                         sRawData = VB6.Format(sRawData, macColumns(iCol).ColumnFormat)
                Else
                    sRawData = VB6.Format(sRawData, macColumns(iCol).ColumnFormat)
                End If
                sFormattedData = sRawData
            Else
                sFormattedData = sRawData
            End If
            ' Group-by and SkipLine columns always get a value, either EmptyText or "<Unknown>",
            ' so grouping has something to compare and a heading to show.
            If (macColumns(iCol).ColumnGroupBy Or macColumns(iCol).SkipLine) And sFormattedData = vbNullString Then
                If macColumns(iCol).EmptyText <> vbNullString Then
                    sFormattedData = macColumns(iCol).EmptyText
                Else
                    sFormattedData = "<Unknown>"
                End If
            ElseIf sFormattedData = vbNullString And macColumns(iCol).EmptyText <> vbNullString And Not mcRptProps.ReportTotalsOnly Then

                ' Other empty cells get EmptyText, except in totals-only reports.
                sFormattedData = macColumns(iCol).EmptyText
            ElseIf sFormattedData = vbNullString Or (macColumns(iCol).FilterType = 1 And macColumns(iCol).ColumnFormat = vbNullString) Then
                ' Empty values, and filter type 1 columns with no format, are returned without
                ' further formatting.
                Return sFormattedData
            Else
                'for formatting data ie '$' ,'&'.
                sFormattedData = MMFormatReportData(sRawData, iCol)
            End If
        End If

        ' When a format was set, the value passed to MMFormatReportData has already gone through
        ' VB6.Format.
        Return sFormattedData

    End Function

End Class
