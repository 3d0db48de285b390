' Context-menu actions and drill, print and collapse/expand routines for the report grid held in
' sprReport. Each report column at index i in macColumns sits at grid column i*2 (collapse also
' clears the width of i*2+1), and the last grid column holds a marker that tells the row's kind:
' detail, subtotal, report total, blank line, indent, page break or addendum. Drill and print
' requests are not handled here: they are posted as numbered messages to a playbook object along
' with positions worked out from macColumns. MMBuildPopUpMenu must fill mnuPopup and mnuFont
' before MMProcessPopUpMenu runs. MMCollapseRows and MMExpandRows switch the grid between
' totals-only and detail and keep mcRptProps.ReportTotalsOnly in step.
Imports GalraNo.Shared.ReportSnapshot
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.PopupMenu
Imports ReportDesignerMode = GalraNo.Shared.ReportDesigner.SydeNia.ReportDesignerMode
Imports GalraNo.Epm.Utilities

Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Drill Methods"
    ''' <summary>
    ''' Hands a data-integrity drill to the playbook as message 5116, with the two collections
    ''' carried on playbook properties rather than in the message arguments.
    ''' </summary>
    Private Sub MMDrillDataIntegrityReportDetail(ByVal sID As String, ByVal sPractice As String, ByVal sSourcel As String, ByVal sSource2 As String, ByVal lRows As Integer, ByVal col1 As Collection, ByVal col2 As Collection)

        ' Drilling is switched off in the four EMR display modes; the same guard is repeated in
        ' MMDrillReportDetail.
        If meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR _
            Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
            Or meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
            Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
            Exit Sub
        End If

        ' The collections are set before the post so they are already in place when the message is
        ' sent.
        mcPlaybook.Collection1 = col1
        mcPlaybook.Collection2 = col2
        mcPlaybook.MMPostMessage(5116, Me, sID, sPractice, sSourcel, sSource2, lRows)

    End Sub

    ''' <summary>
    ''' Posts drill message 5114; optional source IDs left out travel as Nothing in their fixed
    ''' positions.
    ''' </summary>
    Private Sub MMDrillReportDetail(ByVal sID As String, ByVal sPractice As String, Optional ByVal sOptional As String = Nothing, Optional ByVal sOptional2 As String = Nothing, Optional ByVal sSource3ID As String = Nothing,
                                    Optional ByVal sSource4ID As String = Nothing, Optional ByVal sSource5ID As String = Nothing)

        If meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR _
                Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                Or meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
                Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
            Exit Sub
        End If

        ' The drill type is read from the report properties at the moment of posting, not passed
        ' in by the caller.
        mcPlaybook.MMPostMessage(5114, Me, sID, sPractice, mcRptProps.DrillType, sOptional, sOptional2, sSource3ID, sSource4ID, sSource5ID)

    End Sub
#End Region

    ''' <summary>
    ''' Drops a temp table on the main connection and, when showing a report through a second
    ''' connection on another server, on that one too; returns True only when the last drop run
    ''' returned -1.
    ''' </summary>
    Private Function DropTempTable(ByVal sTableName As String) As Boolean

        Dim iRes As Short

        iRes = mcODBC.DBDropTempTable(sTableName)

        ' Only plain ShowReport mode can have the second connection that needs its own drop.
        If meRDMode = ReportDesignerMode.ngReportDesignerShowReport Then
            If Not mcODBCRS Is Nothing Then
                ' A second drop is needed only when the report connection has a database name and
                ' points to a different server; on the same server the first drop already covered
                ' it.
                If mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> Nothing Then
                    ' This result replaces the first one, so a failure on the main connection is
                    ' not seen when this drop returns -1.
                    iRes = mcODBCRS.DBDropTempTable(sTableName)
                End If
            End If

        End If

        If iRes = -1 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Enables and checks the popup items for the clicked cell, shows the menu, then runs the
    ''' chosen action; bHead tells heading clicks from body clicks and bRowFont whether a row-font
    ''' change makes sense.
    ''' </summary>
    Private Sub MMProcessPopUpMenu(ByVal lCol As Integer, ByVal lRow As Integer, ByVal bRowFont As Boolean, ByVal bHead As Boolean)

        Dim iSelection As Short

        Dim lCtr As Integer

        'If user selects a bodd row, then enable row font option
        With mnuFont
            ' mnuFont items are indexed within the submenu: 1 Row, 2 Body, 3 Indented, 4
            ' SubTotals, 5 Report Total, in the order MMBuildPopUpMenu adds them.
            .Item(1).Enabled = bRowFont

            .Item(3).Enabled = mbGroupBy 'sub group by total only
            .Item(4).Enabled = mbSubTotal 'sub total only
            .Item(5).Enabled = mbRptTotal 'report total only
        End With


        ' mnuPopup items count only the top-level entries: 2 Filter, 5 Options, 7 Show Details, 8
        ' Totals Only; the separator is item 6.
        With mnuPopup
            .Item(2).Enabled = mbDisplayFilter
            .Item(7).Checked = Not mcRptProps.ReportTotalsOnly
            .Item(8).Checked = mcRptProps.ReportTotalsOnly
            ' Show Details stays usable while totals-only is on only if the toggle flag allows it,
            ' which MMCollapseRows clears when it deleted rows instead of hiding them.
            .Item(7).Enabled = Not mcRptProps.ReportTotalsOnly Or (mcRptProps.ReportTotalsOnly And mbAllowToggleDetailAndTotalsOnly)
            ' Report snapshots cannot open the Options dialog.
            .Item(5).Enabled = Not mbIsReportSnapshot


            .Refresh()
        End With

        mnuFont.Refresh()
        ' The returned number counts every entry in build order, submenu items included: 1
        ' AutoSize, 2 Filter, 3 Font, 4-8 the five font items, 9 Headers, 10 Options, 11
        ' separator, 12 Show Details, 13 Totals Only.
        iSelection = mnuPopup.PopupMenu(-1, Nothing)

        Select Case iSelection
            ' Zero or a negative value means the menu closed without a choice.
            Case Is < 1 'Nothing selected
            Case 1
                MMAutoSizeReportColumns()
            Case 2
                MMLoadFilterDialog(True)
            Case 4 'Change font of cells in a row
                If bHead Then
                    MMChangeHeadingFont(lCol, lRow)
                Else
                    MMChangeReportFont(lCol, lRow, 1)
                End If
            ' From a heading click there is no body row, so the first row below the frozen rows is
            ' used instead.
            Case 5 'Change font of all groupby cells in a row
                If bHead Then
                    MMChangeReportFont(lCol, sprReport.RowsFrozen + 1, 3)
                Else
                    MMChangeReportFont(lCol, lRow, 3)
                End If
            Case 6
                MMChangeReportFont(lCol, lRow, 6)
            ' The menu numbers do not match the font-kind codes: item 7 uses kind 4 and item 8
            ' uses kind 5.
            Case 7
                MMChangeReportFont(lCol, lRow, 4)
            Case 8
                MMChangeReportFont(lCol, lRow, 5)
            Case 9
                MMLoadHeaderFooterDialog()
            Case 10
                MMLoadOptionsDialog()
            ' Show Details expands only when totals-only is on, but the report is marked for
            ' re-saving in every case.
            Case 12
                If mcRptProps.ReportTotalsOnly Then
                    Call MMExpandRows()
                End If
                mbReSaveReport = True

            Case 13
                If mcRptProps.ReportTotalsOnly = False Then
                    Call MMCollapseRows()
                    ' The row count is read after collapsing; at most 60000 rows or an EMR mode
                    ' lets the user switch back to details.
                    If sprReport.MaxRows <= 60000 Or (meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR) Then
                        mbAllowToggleDetailAndTotalsOnly = True
                    End If
                End If
                mbReSaveReport = True

        End Select
    End Sub

    ''' <summary>
    ''' Checks that the report can drive forms or labels, finds the grid columns of the wanted
    ''' column types and the first usable sort column, then posts message 5120 with those positions.
    ''' </summary>
    Private Sub PrintLabelAndFormTemplates(ByVal bForms As Boolean)

        Dim lCtr As Integer
        Dim lCtr1 As Integer
        Dim lPosforAddress1 As Integer
        Dim lPosforCity As Integer
        Dim lPosforState As Integer
        Dim lPosforZip As Integer
        Dim lPosForPracID As Integer
        Dim lPosForPracName As Integer
        Dim iColCount As Integer
        Dim iOneBaseSortCol As Integer
        Dim iSortOnCol As Integer
        Dim vSortArrayCol As Object
        Dim vthisSortArray(1) As String
        Dim sPrimarySortKey As String

        Dim sEmployerID As String


        Dim ihtmlFilePosforTemplate As Integer 'stores column position in the template file
        'not the html file.

        If mcRptProps.ReportLevel <> ngReportLevelPRAC_EMPL _
                And mcRptProps.ReportLevel <> ngReportLevelPRAC_PAT _
                And mcRptProps.ReportLevel <> ngReportLevelPAT_PRAC_EMPL _
                And mcRptProps.ReportLevel <> ngReportLevelPRAC Then

            ' Only the four listed report levels can feed forms or labels; any other level gets a
            ' message and stops.
            gcMisc.ShowMessageBox("Forms/Labels can not be printed from this report.", MsgBoxStyle.Information, "")
            Exit Sub

        End If

        ' Totals-only grids and grids with no data row below row 1 are left alone without a
        ' message.
        If mcRptProps.ReportTotalsOnly = True Then
            Exit Sub
        End If

        If sprReport.MaxRows <= 1 Then
            Exit Sub
        End If

        If GroupByExists() = True Then
            gcMisc.ShowMessageBox("To use this feature you must run the report with no group by columns.", MsgBoxStyle.Information, "")
            Exit Sub
        End If

        ' A position stays 0 when no column has that type; if several columns share a type, the
        ' last one wins. Positions are grid columns, so the column at index 3 gives 6.
        For lCtr1 = 1 To UBound(macColumns)
            If macColumns(lCtr1).ColumnType = 1 Then
                lPosforAddress1 = lCtr1 * 2
            End If

            If macColumns(lCtr1).ColumnType = 2 Then
                lPosforCity = lCtr1 * 2
            End If


            If macColumns(lCtr1).ColumnType = 6 Then
                lPosforState = lCtr1 * 2
            End If

            If macColumns(lCtr1).ColumnType = 7 Then
                lPosforZip = lCtr1 * 2
            End If


            If macColumns(lCtr1).ColumnType = 23 Then
                lPosForPracID = lCtr1 * 2
            End If

        Next

        sPrimarySortKey = Nothing
        iSortOnCol = -1

        sPrimarySortKey = Nothing
        iSortOnCol = -1

        ReDim vthisSortArray(1)
        iColCount = 0

        ' Counts the columns that take part in sorting; iColCount bounds the rank search below.
        For lCtr = 1 To UBound(macColumns)
            If macColumns(lCtr).SortOrder > 0 Then

                iColCount = iColCount + 1
                If iColCount > 1 Then
                    ReDim Preserve vthisSortArray(iColCount)
                End If

                vthisSortArray(iColCount) = macColumns(lCtr).SortOrder
            End If
        Next lCtr

        If iColCount > 0 Then
            iOneBaseSortCol = 1

            ' Walks sort ranks from 1 upward and stops at the first rank whose column is neither
            ' type 4 nor named "Prac Name". For example, rank 1 on a type-4 column and rank 2 on
            ' the column at index 5 give that column's name and grid column 10.
            Do While iOneBaseSortCol <= iColCount And iSortOnCol = -1
                For lCtr1 = 1 To UBound(macColumns)
                    If macColumns(lCtr1).SortOrder > 0 Then
                        If macColumns(lCtr1).SortOrder = iOneBaseSortCol Then
                            ' If every ranked column is skipped, the rank passes iColCount and the
                            ' key stays Nothing with column -1.
                            If macColumns(lCtr1).ColumnType <> 4 And macColumns(lCtr1).ColumnName <> "Prac Name" Then

                                sPrimarySortKey = macColumns(lCtr1).ColumnName
                                iSortOnCol = lCtr1 * 2
                                Exit For
                            Else
                                iOneBaseSortCol = iOneBaseSortCol + 1
                                Exit For
                            End If
                        End If
                    End If
                Next lCtr1
            Loop

        End If

        ' Unlike the drill methods, this guard does not include the EMR BBP mode, so forms can
        ' still be posted there.
        If meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR _
                Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
            Exit Sub
        End If

        ' The grid is given to the playbook before the message goes out, so it is set when 5120 is
        ' posted.
        gcPlayBook.SpreadControl = sprReport
        gcPlayBook.MMPostMessage(5120, Me, bForms, mcRptProps.ReportLevel, lPosforAddress1, lPosforCity, lPosforState, lPosforZip, lPosForPracID, sPrimarySortKey, iSortOnCol)


    End Sub


    ''' <summary>
    ''' Returns True as soon as any column is grouped; element 0 of macColumns is never checked.
    ''' </summary>
    Private Function GroupByExists() As Boolean
        Dim lCtr As Integer
        Dim bGroupbyExists As Boolean
        bGroupbyExists = False
        For lCtr = 1 To UBound(macColumns)
            If macColumns(lCtr).ColumnGroupBy = True Then
                bGroupbyExists = True
                Exit For
            End If
        Next lCtr

        Return bGroupbyExists
    End Function

    ''' <summary>
    ''' Same checks, column search and sort-key choice as PrintLabelAndFormTemplates, but posts
    ''' message 5121 and has no forms/labels flag.
    ''' </summary>
    Private Sub PrintLetters()

        Dim lCtr As Integer
        Dim lCtr1 As Integer
        Dim lPosforAddress1 As Integer
        Dim lPosforCity As Integer
        Dim lPosforState As Integer
        Dim lPosforZip As Integer
        Dim lPosForPracID As Integer
        Dim lPosForPracName As Integer
        Dim iColCount As Integer
        Dim iOneBaseSortCol As Integer
        Dim iSortOnCol As Integer
        Dim vSortArrayCol As Object
        Dim vthisSortArray(1) As String
        Dim sPrimarySortKey As String


        ' Only these four report levels can print letters.
        If mcRptProps.ReportLevel <> ngReportLevelPRAC_EMPL _
                And mcRptProps.ReportLevel <> ngReportLevelPRAC_PAT _
                And mcRptProps.ReportLevel <> ngReportLevelPAT_PRAC_EMPL _
                And mcRptProps.ReportLevel <> ngReportLevelPRAC Then

            gcMisc.ShowMessageBox("Letters can not be printed from this report.", MsgBoxStyle.Information, "")
            Exit Sub

        End If

        If mcRptProps.ReportTotalsOnly = True Then
            Exit Sub
        End If

        If sprReport.MaxRows <= 1 Then
            Exit Sub
        End If

        If GroupByExists() = True Then
            gcMisc.ShowMessageBox("To use this feature you must run the report with no group by columns.", MsgBoxStyle.Information, "")
            Exit Sub
        End If

        ' Grid positions are index*2, and 0 means no column of that type.
        For lCtr1 = 1 To UBound(macColumns)
            If macColumns(lCtr1).ColumnType = 1 Then
                lPosforAddress1 = lCtr1 * 2
            End If

            If macColumns(lCtr1).ColumnType = 2 Then
                lPosforCity = lCtr1 * 2
            End If


            If macColumns(lCtr1).ColumnType = 6 Then
                lPosforState = lCtr1 * 2
            End If

            If macColumns(lCtr1).ColumnType = 7 Then
                lPosforZip = lCtr1 * 2
            End If


            If macColumns(lCtr1).ColumnType = 23 Then
                lPosForPracID = lCtr1 * 2
            End If

        Next

        sPrimarySortKey = Nothing
        iSortOnCol = -1

        ReDim vthisSortArray(1)
        iColCount = 0

        For lCtr = 1 To UBound(macColumns)
            If macColumns(lCtr).SortOrder > 0 Then

                iColCount = iColCount + 1
                If iColCount > 1 Then
                    ReDim Preserve vthisSortArray(iColCount)
                End If

                vthisSortArray(iColCount) = macColumns(lCtr).SortOrder
            End If
        Next lCtr

        If iColCount > 0 Then
            iOneBaseSortCol = 1

            ' Stops at the first sort rank whose column is neither type 4 nor "Prac Name"; if all
            ' are skipped, the key stays Nothing and the column -1.
            Do While iOneBaseSortCol <= iColCount And iSortOnCol = -1
                For lCtr1 = 1 To UBound(macColumns)
                    If macColumns(lCtr1).SortOrder > 0 Then
                        If macColumns(lCtr1).SortOrder = iOneBaseSortCol Then
                            If macColumns(lCtr1).ColumnType <> 4 And macColumns(lCtr1).ColumnName <> "Prac Name" Then

                                sPrimarySortKey = macColumns(lCtr1).ColumnName
                                iSortOnCol = lCtr1 * 2
                                Exit For
                            Else
                                iOneBaseSortCol = iOneBaseSortCol + 1
                                Exit For
                            End If
                        End If
                    End If
                Next lCtr1
            Loop

        End If

        ' EMR display modes stop here after the positions are worked out, without a message.
        If meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR _
                Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
            Exit Sub
        End If

        gcPlayBook.SpreadControl = sprReport
        ' Message 5121 carries the report level, the found positions and the sort key, but not the
        ' form flag that 5120 carries.
        gcPlayBook.MMPostMessage(5121, Me, mcRptProps.ReportLevel, lPosforAddress1, lPosforCity, lPosforState, lPosforZip, lPosForPracID, sPrimarySortKey, iSortOnCol)


    End Sub

    ''' <summary>
    ''' Fills the popup once. The order of these calls fixes both the per-menu item indexes and the
    ''' flat selection numbers that MMProcessPopUpMenu depends on.
    ''' </summary>
    Private Sub MMBuildPopUpMenu()

        'Main popup menu
        With mnuPopup
            .AddItem("&AutoSize Columns", 0, True, True, False)
            .AddItem("F&ilter...", 0, True, True, False)
            ' The Font submenu is kept in mnuFont so its items can be enabled on each popup.
            mnuFont = .AddMenu("&Font", 0, True, True, False)

            mnuFont.AddItem("&Row Font...", 0, True, True, False)
            mnuFont.AddItem("&Body Font...", 0, True, True, False)
            mnuFont.AddItem("&Indented Font...", 0, True, True, False)
            mnuFont.AddItem("&SubTotals Font...", 0, True, True, False)
            mnuFont.AddItem("Report &Total Font...", 0, True, True, False)

            .AddItem("&Headers and Footers...", 0, True, True, False)
            .AddItem("&Options...", 0, True, True, False)
            ' The separator still uses up an index: item 6 in mnuPopup and number 11 in the
            ' selection.
            .AddItem(.mmSeparator, 0, True, True, False)
            .AddItem("Show &Details", 0, True, True, False)
            .AddItem("&Totals Only", 0, True, True, False)
        End With
    End Sub

#Region "Collapse/Expand"
    ''' <summary>
    ''' Turns a totals-only grid back into a detail grid. It unhides every row from row 2, redraws
    ''' the lines under subtotals, resets widths and alignment, and clears addendum rows at the
    ''' bottom before handing them back to MMProcessAddendumRows.
    ''' </summary>
    Private Sub MMExpandRows()

        Dim iCalledByRow As Short
        Dim iCalledByCol As Short
        Dim lRow As Integer
        Dim iCalledByGroupByCols As Short
        Dim lRows As Integer
        Dim vText As Object
        Dim lFirstAddendumRow As Integer
        Dim lNumRowsToDelete As Integer
        Dim lCollapseToRow As Integer
        Dim lCalledByMaxRows As Integer

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        With sprReport
            ' Redraw is off for the whole row walk so the grid is painted once at the end.
            .Redraw = False

            lCalledByMaxRows = .MaxRows
            iCalledByCol = .MaxCols

            iCalledByGroupByCols = MMGetNumGroupByCols()

            For lRow = 2 To lCalledByMaxRows
                .Row = lRow
                .RowHidden = False 'just incase totals only was changed on drill new report fxn

                vText = Nothing
                ' Column (groups*2)-1 is read as the group-by value; with two group-by columns
                ' that is grid column 3.
                .GetText((iCalledByGroupByCols * 2) - 1, lRow, vText)

                If Not vText = Nothing Then 'If row <> sub/rptTotal
                    vText = Nothing
                    .GetText(iCalledByCol, lRow, vText)

                    ' The subtotal line is redrawn only under columns flagged SubTotal;
                    ' MMCollapseRows had cleared them with a block clear text and borders set to
                    ' none.
                    If vText = mcReportFunctions.mmSubTotalRow Then
                        For iCalledByRow = 1 To miColumns
                            If macColumns(iCalledByRow).SubTotal = True Then
                                MMWriteColumnLine(CShort(iCalledByRow * 2), lRow)
                            End If
                        Next
                    End If
                End If

            Next lRow

            ' The flag is cleared before widths are reset so MMSetupReportColWidths sizes the grid
            ' for details.
            mcRptProps.ReportTotalsOnly = False

            MMSetupReportColWidths(False)
            MMSetupReportColAlign()

            'Delete any Totals only conversion rows
            lCollapseToRow = 0
            ' Walks up from the second-to-last row while rows are marked as addendum rows; the
            ' first row of another kind ends the walk.
            For lRow = lCalledByMaxRows - 1 To 1 Step -1
                vText = Nothing
                .GetText(iCalledByCol, lRow, vText)

                'If last row is not addendum row then exit
                If Not vText = mcReportFunctions.mmAddendumRow Then
                    Exit For
                End If

                ' Every cell of the addendum row is cleared, marker column included, so the marker
                ' is also gone.
                For iCalledByRow = 1 To iCalledByCol
                    vText = Nothing
                    .GetText(iCalledByRow, lRow, vText)

                    'If column has data in it then delete it
                    If Not vText = Nothing Then
                        .SetText(iCalledByRow, lRow, Nothing)
                    End If
                Next
                ' Ends as the topmost row of the run of addendum rows at the bottom, or 0 if there
                ' is none.
                lCollapseToRow = lRow
            Next

            'If Conversion rows found then start processing addendum codes.
            If lCollapseToRow <> 0 Then
                ' Addendum processing is called only when at least one addendum row was cleared.
                MMProcessAddendumRows(lCollapseToRow, False, False)
            End If

            .Redraw = True
        End With

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Switches the grid to totals-only. It shrinks non-total columns to width 0, then hides detail
    ''' rows, or deletes them when there are more than 60000 rows outside the EMR modes. Subtotal,
    ''' indent and addendum rows are tidied, the remaining addendum rows are handed to
    ''' MMProcessAddendumRows, and the totals-only flag is set.
    ''' </summary>
    Private Sub MMCollapseRows()

        Dim lCalledByMaxRows As Integer
        Dim iCalledByCol As Short
        Dim lRows As Integer
        Dim vText As Object
        Dim iCalledByRow As Short
        Dim iCalledByGroupByCols As Short
        Dim lRow As Integer
        Dim bSubTotalCols As Boolean
        Dim lFirstAddendumRow As Integer
        Dim lNumRowsToDelete As Integer
        Dim lCollapseToRow As Integer
        Dim iCalledByRows As Short
        Dim lCount As Short

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        With sprReport
            .Redraw = False

            iCalledByCol = .MaxCols

            'Check number of sub totaled columns
            bSubTotalCols = False
            ' When no visible column is subtotaled, nothing in the grid changes, but the
            ' totals-only flag is still set at the end.
            For iCalledByRow = 1 To miColumns
                If macColumns(iCalledByRow).SubTotal = True And macColumns(iCalledByRow).ColumnWidth >= 0 Then
                    bSubTotalCols = True
                    Exit For
                End If
            Next

            'Only set sub/groupby total widths to 0 if subtotal cols exist
            If bSubTotalCols = True Then
                'Collapse all initial columns settings that are greater than 0
                lCalledByMaxRows = .MaxRows

                iCalledByGroupByCols = MMGetNumGroupByCols()

                For iCalledByRow = 1 To miColumns
                    If macColumns(iCalledByRow).SubTotal = False And macColumns(iCalledByRow).ColumnGroupBy = False And macColumns(iCalledByRow).ColumnWidth >= 0 Then 'If subtotal = -1 and groupby total = 0 then ok make invisible
                        'this converts any SubTotal>0 and Groupbytotal row equal 0 to column setting to 0
                        .ColWidth(iCalledByRow * 2) = 0
                        ' Both grid columns of the report column are set to width 0, its data
                        ' column i*2 and the one after it.
                        .ColWidth((iCalledByRow * 2) + 1) = 0
                    End If

                    ' Group-by columns get width 80 unless the report is memorized, which keeps
                    ' its saved widths.
                    If macColumns(iCalledByRow).ColumnGroupBy = True And mcRptProps.ReportMemorized = False Then
                        .ColWidth(iCalledByRow * 2) = 80
                    End If
                Next

                ' Up to 60000 rows, or in EMR modes, detail rows are only hidden, so MMExpandRows
                ' can show them again; above that they are deleted.
                If lCalledByMaxRows <= 60000 Or (meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR) Then

                    For lRow = 2 To lCalledByMaxRows
                        vText = Nothing
                        .GetText(iCalledByCol, lRow, vText)

                        ' A row whose marker is none of the six special markers is a detail row.
                        If vText <> mcReportFunctions.mmPageBreakRow And vText <> mcReportFunctions.mmSubTotalRow And vText <> mcReportFunctions.mmRptTotalRow And vText <> mcReportFunctions.mmBlankLineRow And vText <> mcReportFunctions.mmIndentRow And vText <> mcReportFunctions.mmAddendumRow Then
                            .Row = lRow
                            .RowHidden = True
                        Else
                            Select Case vText
                                Case mcReportFunctions.mmSubTotalRow
                                    vText = Nothing
                                    .GetText((iCalledByGroupByCols * 2) - 1, lRow, vText)

                                    If Not vText = Nothing Then
                                        'only deal with row if groupby value found.
                                        .BlockMode = True
                                        ' The clear block starts at column 0 and covers only this
                                        ' one row.
                                        .Col = 0
                                        .Row = lRow
                                        .Row2 = lRow
                                        .CellBorderType = GalraNo.Epm.Components.UI.MITAREXSpread.BorderTypes.BORDER_TYPE_NONE
                                        .Action = 16 'ssActionClearText=16, Missing Enum
                                        .BlockMode = False

                                        vText = Nothing
                                        ' A blank line right under a cleared subtotal row is
                                        ' hidden with it.
                                        .GetText(iCalledByCol, lRow + 1, vText)

                                        If vText = mcReportFunctions.mmBlankLineRow Then
                                            .Row = lRow + 1
                                            .RowHidden = True
                                        End If
                                    End If

                                Case mcReportFunctions.mmIndentRow
                                    vText = Nothing
                                    .GetText((iCalledByGroupByCols * 2) - 1, lRow, vText)

                                    If Not vText = Nothing Then
                                        .Row = lRow
                                        .RowHidden = True

                                        .Col = (iCalledByGroupByCols * 2) - 1
                                        .Row = lRow

                                        ' The group-by column is widened to the widest text in
                                        ' column (groups*2)-1, so indent labels still fit once the
                                        ' indent row is hidden.
                                        lCount = .MaxTextCellWidth

                                        If lCount > .ColWidth(iCalledByGroupByCols * 2) And mcRptProps.ReportMemorized = False Then
                                            .ColWidth(iCalledByGroupByCols * 2) = lCount
                                        End If
                                    End If

                                ' Only the first addendum row is recorded; all of them have their
                                ' cells emptied.
                                Case mcReportFunctions.mmAddendumRow
                                    If lCollapseToRow = 0 Then
                                        lCollapseToRow = lRow
                                    End If

                                    'Get rid of addendum data in 'hidden' totals only rows
                                    For iCalledByRows = 1 To iCalledByCol
                                        vText = Nothing
                                        .GetText(iCalledByRows, lRow, vText)

                                        'If column has data in it then delete it
                                        If Not vText = Nothing Then
                                            .SetText(iCalledByRows, lRow, Nothing)
                                        End If
                                    Next
                            End Select
                        End If
                    Next lRow
                Else
                    ' Deleted rows cannot come back, so switching back to details is blocked.
                    mbAllowToggleDetailAndTotalsOnly = False

                    ' Deletion walks from the bottom up so that removing a row does not shift rows
                    ' not yet visited.
                    For lRow = lCalledByMaxRows To 2 Step -1
                        vText = Nothing
                        .GetText(iCalledByCol, lRow, vText)

                        If vText <> mcReportFunctions.mmPageBreakRow And vText <> mcReportFunctions.mmSubTotalRow And vText <> mcReportFunctions.mmRptTotalRow And vText <> mcReportFunctions.mmBlankLineRow And vText <> mcReportFunctions.mmIndentRow And vText <> mcReportFunctions.mmAddendumRow Then
                            .Row = lRow
                            .DeleteRows(.Row, 1)
                        Else
                            Select Case vText
                                Case mcReportFunctions.mmSubTotalRow
                                    vText = Nothing
                                    .GetText((iCalledByGroupByCols * 2) - 1, lRow, vText)

                                    If Not vText = Nothing Then
                                        'only deal with row if groupby value found.
                                        .BlockMode = True
                                        .Col = 0
                                        .Row = lRow
                                        .Row2 = lRow
                                        .CellBorderType = GalraNo.Epm.Components.UI.MITAREXSpread.BorderTypes.BORDER_TYPE_NONE
                                        .Action = 16 'ssActionClearText=16, Missing Enum
                                        .BlockMode = False

                                        vText = Nothing
                                        .GetText(iCalledByCol, lRow + 1, vText)

                                        If vText = mcReportFunctions.mmBlankLineRow Then
                                            .Row = lRow + 1
                                            ' The blank line below was visited already, so
                                            ' deleting it does not disturb the walk.
                                            .DeleteRows(.Row, 1)
                                        End If
                                    End If

                                Case mcReportFunctions.mmIndentRow
                                    vText = Nothing
                                    .GetText((iCalledByGroupByCols * 2) - 1, lRow, vText)

                                    If Not vText = Nothing Then
                                        .Row = lRow
                                        .DeleteRows(.Row, 1)

                                        .Col = (iCalledByGroupByCols * 2) - 1
                                        .Row = lRow

                                        lCount = .MaxTextCellWidth

                                        If lCount > .ColWidth(iCalledByGroupByCols * 2) And mcRptProps.ReportMemorized = False Then
                                            .ColWidth(iCalledByGroupByCols * 2) = lCount
                                        End If
                                    End If

                                Case mcReportFunctions.mmAddendumRow
                                    ' The walk runs upward, so the last addendum row met is the
                                    ' first. It is kept counted from the last row: rows deleted
                                    ' above it shift it up, and no row below it is deleted.
                                    lCollapseToRow = .MaxRows - lRow + 1

                                    'Get rid of addendum data in 'hidden' totals only rows
                                    For iCalledByRows = 1 To iCalledByCol
                                        vText = Nothing
                                        .GetText(iCalledByRows, lRow, vText)

                                        'If column has data in it then delete it
                                        If Not vText = Nothing Then
                                            .SetText(iCalledByRows, lRow, Nothing)
                                        End If
                                    Next
                            End Select
                        End If
                    Next lRow

                    ' The first addendum row, counted from the last row, back to its row number.
                    If lCollapseToRow <> 0 Then
                        ' For example, an addendum row met at 90 of 100 rows is stored as 11;
                        ' after 60 rows above it are deleted, 40 - 11 + 1 gives row 30.
                        lCollapseToRow = .MaxRows - lCollapseToRow + 1
                    End If
                End If

                If lCollapseToRow <> 0 Then
                    'remove all addendum rows
                    MMProcessAddendumRows(lCollapseToRow, False, False)
                End If
            End If

            .Redraw = True

            ' Set on every path, even when no subtotal columns exist and the grid was left
            ' unchanged.
            mcRptProps.ReportTotalsOnly = True
        End With

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
#End Region

End Class
