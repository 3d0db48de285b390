' Loads a report's rows into the sprReport grid and turns filter choices into SQL condition text.
' It also runs the Ctrl+F find dialog and handles column sizing and heading fonts.
' MMLoadReportData takes the rows from a client snapshot or from the report SQL, sizes the grid,
' then calls the header, column, detail, colouring and collapse steps in a fixed order, and drops
' type 1 temp tables on both the success and error paths. Report column n sits on even grid column
' 2n, with a separator column between data columns, so code converts with lCol * 2 and lCol / 2.
' The find dialog's button events and bgWorker share searchCount, rowPos, colPos, cellIndex,
' RowNo, ColNo and the IsCancelled, IsStopped and IsClosed flags, which decide whether results are
' kept, resumed or cleared.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI
Imports GalraNo.[Shared].MemClean
Imports GalraNo.[Shared].ReportSnapshot
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Imports System.Linq
Imports System.Data

Partial Public Class frmRptDesigner : Inherits NGEPMBaseForm

#Region "Const"

#End Region
    ''' <summary>
    ''' Builds one condition to append to a WHERE clause, or returns an empty string for any type
    ''' and operator pair it does not handle, or for numbers that don't parse. yType 2, 4, 6 and 9
    ''' are compared as text, with 9 converted to a YYYYMMDD char(8) value, and 3, 5 and 7 as
    ''' numbers. For example, sData "O'Neil", yType 2, yExp 1, sColumn "p.last,p.first" and no
    ''' existing WHERE give " where isnull(p.last,'') = 'O''Neil' ".
    ''' </summary>
    Private Function MMFormatSQLWhereExp(sData As String, yExp As Byte, yType As Byte, sColumn As String, iSummarySQL As Short, yFormat As Byte) As String
        Dim sWhere As String
        Dim sStartDate, sEndDate As String

        sStartDate = vbNullString
        sEndDate = vbNullString

        ' Only the first name in a comma-separated column list is filtered on, so "a.x,a.y"
        ' becomes "a.x".
        If InStr(sColumn, ",") <> 0 Then
            sColumn = Strings.Left(sColumn, InStr(sColumn, ",") - 1)
        End If

        MMFormatSQLWhereExp = vbNullString

        ' -1 means the main query, whose WHERE text is held separately in mcTrans.Where. Otherwise
        ' the summary SQL at that index is searched for " WHERE " to choose between starting a
        ' clause and adding to one.
        If iSummarySQL = -1 Then
            If mcTrans.Where = vbNullString Then
                sWhere = " where "
            Else
                sWhere = " and "
            End If
        Else
            If InStr(1, UCase(macTransRptTS(iSummarySQL).Sql), " WHERE ") = 0 Then
                sWhere = " where "
            Else
                sWhere = " and "
            End If
        End If

        Select Case yType
            Case 2, 4, 6, 9 'TEXT
                Select Case yExp
                    Case 1 'Equals
                        If yType = 9 Then 'Date
                            sWhere = sWhere & "" & gcODBC.GetDBConvert(sColumn, "char(8)", "YYYYMMDD") & " = "
                        ElseIf sColumn Like "*person_nbr*" Then
                            sWhere = sWhere & "ltrim(rtrim(isnull(" & sColumn & ",''))) = "
                        Else
                            sWhere = sWhere & "isnull(" & sColumn & ",'') = "
                        End If
                    Case 2 'Not Equal
                        If yType = 9 Then 'Date
                            sWhere = sWhere & "" & gcODBC.GetDBConvert(sColumn, "char(8)", "YYYYMMDD") & " <> "
                        ElseIf sColumn Like "*person_nbr*" Then
                            sWhere = sWhere & "ltrim(rtrim(isnull(" & sColumn & ",''))) <> "
                        Else
                            sWhere = sWhere & "isnull(" & sColumn & ",'') <> "
                        End If
                    Case 3 'Greater Than
                        If yType = 9 Then 'Date
                            sWhere = sWhere & "" & gcODBC.GetDBConvert(sColumn, "char(8)", "YYYYMMDD") & " > "
                        Else
                            sWhere = sWhere & "isnull(" & sColumn & ",'') > "
                        End If
                    Case 4 'Less Than
                        If yType = 9 Then 'Date
                            sWhere = sWhere & "" & gcODBC.GetDBConvert(sColumn, "char(8)", "YYYYMMDD") & " < "
                        Else
                            sWhere = sWhere & "isnull(" & sColumn & ",'') < "
                        End If
                    Case 5 'Like
                        sWhere = sWhere & "isnull(" & sColumn & ",'') Like "
                    Case 8 'Between
                        ' ParseDate splits sData into the two range ends. The whole condition is
                        ' built and returned here, so the value step below is skipped.
                        ParseDate(sData, sStartDate, sEndDate)
                        sStartDate = MMEscapeSQLText(sStartDate)
                        sEndDate = MMEscapeSQLText(sEndDate)
                        If yType = 9 Then 'Date
                            sWhere = sWhere & "" & gcODBC.GetDBConvert(sColumn, "char(8)", "YYYYMMDD") & " >= '" & sStartDate & "' AND " & gcODBC.GetDBConvert(sColumn, "char(8)", "YYYYMMDD") & " <= '" & sEndDate & "'"
                        Else
                            sWhere = sWhere & "isnull(" & sColumn & ",'') >= '" & sStartDate & "' AND isnull(" & sColumn & ",'') <= '" & sEndDate & "'"
                        End If
                        MMFormatSQLWhereExp = sWhere
                        Exit Function
                    Case Else
                        Exit Function
                End Select
            Case 3, 5, 7
                Select Case yExp
                    Case 1 'Equals
                        sWhere = sWhere & "isnull(" & sColumn & ",0) = "
                    Case 2 'Not Equal
                        sWhere = sWhere & "isnull(" & sColumn & ",0) <> "
                    Case 3 'Greater Than
                        sWhere = sWhere & "isnull(" & sColumn & ",0) > "
                    Case 4 'Less Than
                        sWhere = sWhere & "isnull(" & sColumn & ",0) < "
                    Case 8 'Between
                        ParseDate(sData, sStartDate, sEndDate)
                        ' If either end is not numeric, the empty result is returned rather than a
                        ' partial condition.
                        If Not IsNumeric(sStartDate) Or Not IsNumeric(sEndDate) Then
                            Exit Function
                        End If
                        sWhere = sWhere & "" & sColumn & " >= " & sStartDate & " AND " & sColumn & " <= " & sEndDate
                        MMFormatSQLWhereExp = sWhere
                        Exit Function
                    Case Else
                        Exit Function
                End Select
        End Select

        Select Case yType
            Case 2, 4, 6, 9 'TEXT
                ' The operator text just appended tells the Like case apart, so its value is
                ' wrapped in % wildcards: "abc" becomes '%abc%'.
                If UCase(Strings.Right(Trim(sWhere), 4)) = "LIKE" Then
                    sWhere = sWhere & "'%" & MMEscapeSQLText(sData) & "%' "
                Else
                    sWhere = sWhere & "'" & MMEscapeSQLText(sData) & "' "
                End If
            Case 3, 5, 7 'NUMBER
                ' Numbers are appended unquoted, so text that isn't numeric ends with an empty
                ' result.
                If Not IsNumeric(sData) Then
                    Exit Function
                End If
                sWhere = sWhere & sData & " "
            Case Else
                Exit Function
        End Select

        MMFormatSQLWhereExp = sWhere

    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal: O'Neil becomes
    ''' O''Neil. Nothing is passed back unchanged.
    ''' </summary>
    Private Function MMEscapeSQLText(sValue As String) As String
        If sValue Is Nothing Then
            Return sValue
        End If
        Return sValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns False only when the first column of ColumnType 1 is found and no temp table of
    ''' TempTblType 6 exists. If no column has type 1, the result stays True.
    ''' </summary>
    Private Function IsMultiPracticeReport() As Boolean
        Dim iCount As Integer = 0
        Dim bHasPracCol As Boolean
        Dim i As Integer = 0
        bHasPracCol = False
        Dim bIsMultiPracRpt As Boolean = True
        For iCount = 1 To miColumns
            If macColumns(iCount).ColumnType = 1 Then
                For i = 1 To UBound(macTempTbls)
                    If macTempTbls(i).TempTblType = 6 Then
                        bHasPracCol = True
                        Exit For
                    End If
                Next
                If Not bHasPracCol Then bIsMultiPracRpt = False 'Criteria does not include practice field, can't be a multi-practice report.
                Exit For
            End If
        Next
        Return bIsMultiPracRpt
    End Function

    ''' <summary>
    ''' Takes the rows, counts, calculated data, report date and columns from the client's snapshot
    ''' in place of running the report SQL. masSQLData and masSQLDataSnapshot are both set from the
    ''' same SQLData.
    ''' </summary>
    Private Sub UseReportSnapshot()
        With moReportSnapshot
            masSQLData = .SQLData
            masSQLDataSnapshot = .SQLData
            mlNumRows = .NumRows
            miNumCols = .NumCols
            mlPreSQLCount = .PreSQLCount
            mlFinalSQLCount = .FinalSQLCount
            masCalcData = .CalcData
            msDateTime = .ReportDate
            macColumns = .Columns
        End With
    End Sub

    ''' <summary>
    ''' Fills the report grid end to end. The counts that size the grid must be set first, by the
    ''' snapshot or by MMRunReportSQL. Headings and separators are set up before the details are
    ''' written, and totals-only collapsing happens after them.
    ''' </summary>
    Private Sub MMLoadReportData()
        Dim acTransRptTS() As MITAREXTransTSType
        Dim iTempTbl As Short
        On Error GoTo ErrHnd

        ' A snapshot is used only when snapshot mode is on and a snapshot object was supplied.
        ' Otherwise the SQL runs.
        If mbIsReportSnapshot And (moReportSnapshot IsNot Nothing) Then
            'Use report snapshot provided by the client
            UseReportSnapshot()
        Else
            'Execute the report SQL
            MMRunReportSQL()
        End If

        With sprReport
            .Redraw = False

            ' Above the large-report floor in bypass mode, the grid keeps a single data row under
            ' the frozen header rows, and the data is exported to CSV further down instead.
            ' Otherwise it gets one row per pre-count row, or per final-count row when the
            ' pre-count is zero: 3 frozen rows and 120 rows give MaxRows 123.
            If mbLargeRptBypass And mlPreSQLCount >= miLargeRptFloor Then
                'Allow at least 1 row if the report is forced through Cube
                If mlPreSQLCount > 0 Then
                    .MaxRows = .RowsFrozen + 1
                Else
                    .MaxRows = .RowsFrozen + 1
                End If
            Else
                If mlPreSQLCount > 0 Then
                    .MaxRows = .RowsFrozen + mlPreSQLCount
                Else
                    .MaxRows = .RowsFrozen + mlFinalSQLCount
                End If

                If mcRptProps.ReportType = 15 Or mcRptProps.ReportType = 7 Then
                    .TypeMaxEditLen = 3000
                End If

            End If

            .Col = -1
            .Row = -1
        End With

        MMSetupReportHeader()

        'Setup header and column headings
        MMSetupReportColumns()
        MMSetReportColumnSep()

        ' The multi-practice flag is cleared only for reports without a pre-filter, and only when
        ' IsMultiPracticeReport finds no practice temp table.
        If Not mcRptProps.ReportPreFilter Then
            If mcRptProps.ReportMultiPractice Then
                'set the report to not be a multi-practice report: MMISADSDEV-11928
                If Not IsMultiPracticeReport() Then
                    mcRptProps.ReportMultiPractice = False
                End If
            End If
        End If


        MMSetColMaxLen()

        'Add the data if there is any
        If mlFinalSQLCount <> 0 Then
            ' This check matches the one that sized the grid to one row, so the rows go to a CSV
            ' export instead of into the grid.
            If mbLargeRptBypass And mlPreSQLCount >= miLargeRptFloor Then
                'Export it - cannot read the query, plus there are too many rows to put in the report
                MMExportCSV(Nothing)
            Else
                MMSetupReportDetails()
            End If
        End If

        If mcRptProps.ReportType = 12 Or mcRptProps.ReportType = 42 Then
            MMSetRowColors()
        End If

        If mcRptProps.ReportTotalsOnly Then
            MMCollapseRows()
        End If

        MMAutoSizeSpecificColumns()

        sprReport.AllowCellOverflow = True


        'Re-draw the data block
        sprReport.Redraw = True


        'Drop the temporary tables
        If UBound(macTempTbls) > 0 Then
            ' Only type 1 temp tables are dropped. The error path drops them in ErrHnd.
            For iTempTbl = 1 To UBound(macTempTbls)
                ' Only temp tables of TempTblType 1 are dropped here. Other types are left in
                ' place.
                If macTempTbls(iTempTbl).TempTblType = 1 Then
                    DropTempTable(macTempTbls(iTempTbl).TempTblName)
                End If
            Next iTempTbl
        End If

        '** The following call needs to be the last MMPostMessage call in this
        '** routine. Do not perform additional MMPostMessage calls after
        '** this line.
        If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or
                meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or
                meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or
                meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Or
                meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID) AndAlso Not mcMisc.IsReportServer Then
            mcPlaybook.MMPostMessage(QBCalls.MMCheckMessage, Me, True)
        End If

ExitHere:
        ' Both the success path and the error handler finish here.
        Erase acTransRptTS
        mcMisc.ReRaiseError()
        Exit Sub

ErrHnd:
        ' Redraw is switched back on before leaving, because it was turned off at the start of the
        ' grid work and the error may have come before it was restored.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadReportData")
        sprReport.Redraw = True
        If UBound(macTempTbls) > 0 Then
            For iTempTbl = 1 To UBound(macTempTbls)
                If macTempTbls(iTempTbl).TempTblType = 1 Then
                    DropTempTable(macTempTbls(iTempTbl).TempTblName)
                End If
            Next iTempTbl
        End If
        GoTo ExitHere
    End Sub

    ''' <summary>
    ''' Opens the find dialog only when none is open, so a second Ctrl+F does nothing until the
    ''' close handler sets cSysForms back to Nothing.
    ''' </summary>
    Private Sub MMFindText()

        If cSysForms Is Nothing Then
            cSysForms = New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlayBook, Nothing, gcODBC.SourceApp)

            Try
                With cSysForms
                    .DisplayForm = .ModeFindReport
                    .Mode = .ModeFindReport
                    .Go()
                End With

            Catch Ex As Exception
                mcMisc.MMErrorMsg(Ex)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' A click while a search is running only asks the worker to cancel. CancelAsync doesn't stop
    ''' it at once, so IsBusy is still true and no new search starts. When a stopped search found
    ''' nothing, the results and start position are reset so the next run begins at the top.
    ''' </summary>
    Public Sub OnFindButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles cSysForms.FindButtonClickedEvent

        If bgWorker.IsBusy Then
            bgWorker.CancelAsync()
        End If
        If cSysForms.ReportSearchCount = 0 And IsStopped Then
            ClearSearchResult()
        End If
        If Not bgWorker.IsBusy Then
            bgWorker.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' IsCancelled makes RunWorkerCompleted clear the highlights when a running search ends. With
    ''' no search running, they are cleared right away.
    ''' </summary>
    Public Sub OnCancelButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles cSysForms.CancelButtonClickedEvent
        If bgWorker.IsBusy Then
            bgWorker.CancelAsync()
        Else
            ClearSearchResult()
        End If
        IsCancelled = True
    End Sub

    ''' <summary>
    ''' Clearing cSysForms lets MMFindText open a new dialog. IsClosed makes a running search's
    ''' results get cleared when it finishes.
    ''' </summary>
    Public Sub OnCloseButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles cSysForms.CloseButtonClickedEvent
        If Not IsCancelled Then
            If bgWorker.IsBusy Then
                bgWorker.CancelAsync()
            Else
                ClearSearchResult()
            End If
        End If
        cSysForms = Nothing
        IsClosed = True
    End Sub

    ''' <summary>
    ''' A stop keeps the highlights and leaves RowNo and ColNo where the walk ended, so the next
    ''' Find resumes from there.
    ''' </summary>
    Public Sub OnStopButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles cSysForms.StopButtonClickedEvent
        If bgWorker.IsBusy Then
            bgWorker.CancelAsync()
        End If
        IsStopped = True
    End Sub

    ''' <summary>
    ''' Moves the orange current mark to the next match and puts the previous one back to yellow,
    ''' wrapping at the end. With 3 matches and cellIndex 2, the next is index 0.
    ''' </summary>
    Public Sub OnNextButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles cSysForms.NextButtonClickedEvent
        If searchCount > 0 Then
            If cellIndex < searchCount - 1 Then
                sprReport.SetCellBackColor(rowPos(cellIndex), colPos(cellIndex), Color.Yellow)
                cellIndex = cellIndex + 1
                sprReport.SetCellBackColor(rowPos(cellIndex), colPos(cellIndex), Color.Orange)
            Else
                sprReport.SetCellBackColor(rowPos(cellIndex), colPos(cellIndex), Color.Yellow)
                cellIndex = 0
                sprReport.SetCellBackColor(rowPos(cellIndex), colPos(cellIndex), Color.Orange)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as Next in reverse: with 3 matches and cellIndex 0, the mark wraps to index 2.
    ''' </summary>
    Public Sub OnPreviousButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles cSysForms.PreviousButtonClickedEvent
        If searchCount > 0 Then
            If cellIndex > 0 Then
                sprReport.SetCellBackColor(rowPos(cellIndex), colPos(cellIndex), Color.Yellow)
                cellIndex = cellIndex - 1
                sprReport.SetCellBackColor(rowPos(cellIndex), colPos(cellIndex), Color.Orange)
            Else
                sprReport.SetCellBackColor(rowPos(cellIndex), colPos(cellIndex), Color.Yellow)
                cellIndex = searchCount - 1
                sprReport.SetCellBackColor(rowPos(cellIndex), colPos(cellIndex), Color.Orange)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets RowNo and ColNo to 0 along with the matches, so the next search starts again below
    ''' the frozen rows.
    ''' </summary>
    Private Sub ClearSearchResult()
        sprReport.RefreshCellBackColor()
        searchCount = 0
        rowPos.Clear()
        colPos.Clear()
        RowNo = 0
        ColNo = 0
    End Sub

    ''' <summary>
    ''' The find dialog's search, run by bgWorker: from the cell where a stopped search left off
    ''' (RowNo, ColNo), each report cell whose text holds the dialog's search word (matching case when
    ''' the dialog asks for it) is coloured yellow and kept in rowPos and colPos, and the dialog's count
    ''' follows searchCount. The header rows and the separator and row-type columns are not searched. A
    ''' cancel or stop ends the walk at the next cell.
    ''' </summary>
    Private Sub bgWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim sKeyWord As String
        Dim eCompare As CompareMethod
        Dim vText As Object = Nothing

        IsCancelled = False
        IsClosed = False
        IsStopped = False

        sKeyWord = cSysForms.SearchKeyWord
        If sKeyWord = vbNullString Then Exit Sub
        ' A match-case request compares bytes (Binary). Otherwise the compare ignores case (Text).
        eCompare = IIf(cSysForms.SearchMatchCase, CompareMethod.Binary, CompareMethod.Text)

        ' A position inside the frozen header rows, such as 0 after a reset, moves to the first
        ' data row and the first data column (2).
        If RowNo <= sprReport.RowsFrozen Then
            RowNo = sprReport.RowsFrozen + 1
            ColNo = 2
        End If

        Do While RowNo <= sprReport.MaxRows
            ' Stepping by 2 from column 2 visits only even (data) columns, and the last column is
            ' excluded. With MaxCols 9, columns 2, 4, 6 and 8 are read.
            Do While ColNo < sprReport.MaxCols
                If bgWorker.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
                vText = Nothing
                sprReport.GetText(ColNo, RowNo, vText)
                If InStr(1, CStr(vText), sKeyWord, eCompare) > 0 Then
                    rowPos.Add(RowNo)
                    colPos.Add(ColNo)
                    searchCount = searchCount + 1
                    sprReport.SetCellBackColor(RowNo, ColNo, Color.Yellow)
                    cSysForms.ReportSearchCount = searchCount
                End If
                ' ColNo and RowNo stay as fields, so a stop or cancel leaves them at the cell
                ' where the walk ended.
                ColNo = ColNo + 2
            Loop
            ColNo = 2
            RowNo = RowNo + 1
        Loop
    End Sub

    Private Sub bgworker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        ' A cancel or close discards the results. A search that ran to the end is marked stopped,
        ' and the dialog is told it finished.
        If IsCancelled Or IsClosed Then
            ClearSearchResult()
        Else
            If Not IsStopped Then
                IsStopped = True
                cSysForms.OnSearchCompleted()
            End If
        End If

        ' Marks the first match orange as the current one only when there are two or more. A
        ' single match stays yellow.
        If searchCount > 1 Then
            cellIndex = 0
            sprReport.SetCellBackColor(rowPos(cellIndex), colPos(cellIndex), Color.Orange)
        End If
    End Sub
    Private Sub frmRptDesigner_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+F opens the find dialog.
        If e.Control And e.KeyCode = Keys.F Then
            MMFindText()
        End If
    End Sub

    ''' <summary>
    ''' Auto-sizes every visible data column: even-numbered ones with a width other than 0, up to
    ''' MaxCols - 1. The report is then flagged for re-saving.
    ''' </summary>
    Private Sub MMAutoSizeReportColumns()
        ' Auto Size the columns
        Dim iColumns As Int32
        Dim iTotalColumns As Integer

        Cursor.Current = Cursors.WaitCursor

        With sprReport
            .Redraw = False

            iTotalColumns = .MaxCols
            For iColumns = 1 To iTotalColumns - 1
                If Not (iColumns Mod 2 = 1) And Not (.ColWidth(iColumns) = 0) Then
                    MMSetAutoSizeColWidth(iColumns)
                End If
            Next iColumns

            .Redraw = True
            mbReSaveReport = True

        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sizes grid column lCol to its widest text, capped at 240. The width is stored on report
    ''' column lCol / 2 (grid column 6 is report column 3) and copied to the first filter column
    ''' with the same alias.
    ''' </summary>
    Private Sub MMSetAutoSizeColWidth(lCol As Int32)
        'Sets the optimum column width for a given column
        Dim iFilterCol As Int32
        Dim iColWidth As Short

        With sprReport
            If .MaxTextColWidth(lCol) > 240 Then
                iColWidth = 240
            Else
                iColWidth = .MaxTextColWidth(lCol)
            End If

            If iColWidth > 240 Then
                iColWidth = 240
                .ColWidth(lCol) = 240
            Else
                .ColWidth(lCol) = iColWidth
            End If
            macColumns(lCol / 2).ColumnWidth = iColWidth

            For iFilterCol = 1 To UBound(macFilterColumns)
                If macColumns(lCol / 2).ColumnAlias = macFilterColumns(iFilterCol).ColumnAlias Then
                    macFilterColumns(iFilterCol).ColumnWidth = iColWidth
                    Exit For
                End If
            Next iFilterCol
        End With

    End Sub

    ''' <summary>
    ''' Gives each report column whose alias is 2667 an edit length of 8000 across every row of its
    ''' grid column (lCol * 2 with Row -1).
    ''' </summary>
    Private Sub MMSetColMaxLen()

        Dim lCol As Int32

        For lCol = 1 To UBound(macColumns)
            If macColumns(lCol).ColumnAlias = 2667 Then
                With sprReport
                    .Col = lCol * 2
                    .Row = -1
                    .TypeMaxEditLen = 8000
                End With
            End If
        Next lCol

    End Sub

    ''' <summary>
    ''' Re-fits visible subtotal and report-total columns to their data, except in memorized
    ''' reports.
    ''' </summary>
    Private Sub MMAutoSizeSpecificColumns()
        Dim lCol As Int32
        For lCol = 1 To UBound(macColumns)
            If macColumns(lCol).ColumnWidth > 0 And _
                    (macColumns(lCol).SubTotal Or macColumns(lCol).ReportTotal) _
                    And Not mcRptProps.ReportMemorized Then
                MMSetAutoSizeColWidth(lCol * 2)
            End If
        Next lCol
    End Sub

    ''' <summary>
    ''' New width is the current grid width plus the mouse movement since the drag started: start
    ''' 100, release 130, width 50 gives 80. A result of 0 or less asks whether to remove the
    ''' column.
    ''' </summary>
    Private Sub MMResizeColumn(fXPos As Single)
        'Resizes the selected column, if necessary

        Dim iFilterCol As Short
        Dim iColumn As Short
        Dim iColWidth As Int32
        Dim iNewWidth As Int32

        With sprReport
            ' Kept in a local because MMStopColumnResizing sets mlResizeCol to -1 before the rest
            ' of the method runs.
            Dim iResizeColumn As Int32 = mlResizeCol
            Dim iOldColumnWidth As Int32

            iOldColumnWidth = macColumns(iResizeColumn / 2).ColumnWidth

            If fXPos > mfMousePos Then
                iNewWidth = CInt(fXPos - mfMousePos + .ColWidth(mlResizeCol))
            Else
                iNewWidth = CInt(.ColWidth(mlResizeCol) - (mfMousePos - fXPos))
            End If

            .ColWidth(mlResizeCol) = iNewWidth
            MMStopColumnResizing()

            If iNewWidth <= 0 Then
                'Ask if the user wants to remove the column
                'All columns are hidden, can be used for
                'FTE filtering, AcctDesc use, etc.
                Dim iResult As Integer
                Dim columnHeader As Object = Nothing
                .GetText(iResizeColumn, .RowsFrozen, columnHeader)
                ' The column's header text, from the last frozen row, is named in the question
                ' when there is one.
                If columnHeader = Nothing Then
                    iResult = mcMisc.ShowMessageBox(mmMsgAskRemoveCol, MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                Else
                    iResult = mcMisc.ShowMessageBox("Do you want to remove the column '" & columnHeader & "' from the report?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                End If

                If iResult = MsgBoxResult.Yes Then
                    ' Removing a column zeroes both its data column and the grid column after it,
                    ' and its stored width.
                    .ColWidth(iResizeColumn) = 0
                    .ColWidth(iResizeColumn + 1) = 0
                    macColumns(iResizeColumn / 2).ColumnWidth = 0
                Else
                    If macColumns(iResizeColumn / 2).SubTotal Or
                            macColumns(iResizeColumn / 2).ReportTotal Then
                        MMSetAutoSizeColWidth(iResizeColumn)
                    End If
                End If
            Else
                macColumns(iResizeColumn / 2).ColumnWidth = iNewWidth
            End If

            ' Shrinking a total or subtotal column below its old stored width re-fits it to its
            ' data.
            If iNewWidth > 0 _
                    AndAlso (iNewWidth < iOldColumnWidth _
                    And (macColumns(iResizeColumn / 2).SubTotal _
                        Or macColumns(iResizeColumn / 2).ReportTotal)) Then

                'Report totals and subtotals after the first page
                MMSetAutoSizeColWidth(iResizeColumn)
            End If

            Application.DoEvents()
            mbReSaveReport = True

            'Match with filter columns if visible in filter table
            For iFilterCol = 1 To CType(UBound(macFilterColumns), Int16)
                If macFilterColumns(iFilterCol).ColumnAlias = macColumns(iResizeColumn / 2).ColumnAlias Then
                    macFilterColumns(iFilterCol).ColumnWidth = macColumns(iResizeColumn / 2).ColumnWidth
                    Exit For
                End If
            Next iFilterCol

        End With

    End Sub

    ''' <summary>
    ''' mlResizeCol -1 marks that no resize is in progress. The resize marker is hidden and the
    ''' cursor restored.
    ''' </summary>
    Private Sub MMStopColumnResizing()
        ' Release the capture and set the mouse pointer back to default
        mlResizeCol = -1
        mfMousePos = 0

        With picResize
            .SendToBack()
            .Visible = False
        End With

        sprReport.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens a font dialog seeded with the cell's current font and colour. Unless it is cancelled,
    ''' the chosen name, size, styles and colour are applied to every column of header row lRow at
    ''' once, by block mode with Col -1 and Row = Row2 = lRow.
    ''' </summary>
    Private Sub MMChangeHeadingFont(lCol As Int32, lRow As Int32)
        'Purpose: To give users the ability to change the color of a cell's text.
        Dim cCommonDialog As MITAREXCommonDialog
        Dim lOccLine As Int32
        Dim iResult As Byte
        Dim bProceed As Boolean

        'Acquire the cell properties from the current report
        cCommonDialog = New MITAREXCommonDialog(Me)

        With sprHeader
            .Col = lCol
            .Row = lRow
        End With

        'The font dialog will occur once.
        bProceed = True

        With cCommonDialog
            .Caller = Me
            .FntName = sprHeader.Font.Name
            .FntSize = CType(sprHeader.Font.SizeInPoints, Int32)
            .FntBold = sprHeader.Font.Bold
            .FntUnderline = sprHeader.Font.Underline
            .FntStrikeThru = sprHeader.Font.Strikeout
            .FntItalic = sprHeader.Font.Italic
            .FntForeColor = sprHeader.ForeColor

            'Allow the user to select the fonts for the report
            .MMFontDialog()

            If .Cancelled Then
                'Exit without completing any changes to the report.
                bProceed = False
            End If
        End With

        If Not bProceed Then
            'Release
            cCommonDialog = Nothing
            Exit Sub
        End If

        'If we make it this far, we're good to GO
        'with the changes.

        'Set the mouse icon to an hourglass to denote
        'that the program's GO and that we're
        'working on something.

        Cursor.Current = Cursors.WaitCursor

        With sprHeader
            'Translate the data into the spreadsheet and
            'suspend painting for the painting process.

            .Redraw = False
            .BlockMode = True
            .Col = -1
            .Row = lRow
            .Row2 = lRow

            .Font = VB6.FontChangeName(.Font, cCommonDialog.FntName)
            .Font = VB6.FontChangeSize(.Font, cCommonDialog.FntSize)
            .Font = VB6.FontChangeBold(.Font, cCommonDialog.FntBold)
            .Font = VB6.FontChangeUnderline(.Font, cCommonDialog.FntUnderline)
            .Font = VB6.FontChangeStrikeout(.Font, cCommonDialog.FntStrikeThru)
            .Font = VB6.FontChangeItalic(.Font, cCommonDialog.FntItalic)
            .ForeColor = cCommonDialog.FntForeColor
            .BlockMode = False

            .AllowCellOverflow = True

            '** VERY IMPORTANT
            '/* Reset the events and allow the spreadsheet
            '** To begin responding to screen activity again
            '** And enable Paint

            .Redraw = True
        End With

        'Release
        cCommonDialog = Nothing

        'Returning to normal state.
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Rewrites the filter's TempTableSQL condition by condition, cutting each at its "=" and
    ''' adding sValues after it. Text after each "=" up to the next AND is dropped. For a temp table
    ''' flagged TempTblFilterNotExist the "=" is replaced by IN, so "a.x = b AND c.y = d" with
    ''' "(1,2)" gives " a.x IN (1,2) AND c.y IN (1,2)". The result is stored in masFilterWhere for
    ''' this filter.
    ''' </summary>
    Private Sub MMAddNotExistsFilterCriteria(sValues As String, iFilter As Int32, iTempTable As Int32)
        'Handles updating of the filter WHERE array with a NOT EXISTS subquery

        Dim iPos As Int32, iCurPos As Int32, iNextPos As Int32
        Dim iLoop As Int32
        Dim sCurExp As String, sEndWhere As String
        Dim l1 As Int64

        Dim sWhere As String = macFilterFields(iFilter).TempTableSQL
        sEndWhere = vbNullString

        iCurPos = 1
        iPos = InStr(iCurPos, macFilterFields(iFilter).TempTableSQL, "=")
        iLoop = 0
        Do While iPos > 0
            iLoop = iLoop + 1
            ' iCurPos is always 1 here, so the first iPos characters are taken, ending at and
            ' including the "=".
            sCurExp = Trim(Mid(sWhere, iCurPos, iPos))
            If macTempTbls(iTempTable).TempTblFilterNotExist Then
                'This should actually be a 'NOT IN' statement
                'Instead of an = statement
                sCurExp = Mid(sCurExp, 1, Len(sCurExp) - 1)
                sCurExp = sCurExp & " IN"
            End If

            sCurExp = sCurExp & " " & sValues

            'Change to find the next AND statement.
            iNextPos = InStr(iPos, sWhere, "AND")

            If iNextPos = 0 Then
                sWhere = vbNullString
            Else
                ' The rest starts at its AND, so the next condition carries its own AND into the
                ' output.
                sWhere = Trim(Mid(sWhere, iNextPos))
            End If

            sEndWhere = sEndWhere & " " & sCurExp


            iCurPos = 1
            iPos = InStr(iCurPos, sWhere, "=")
        Loop

        masFilterWhere(iFilter) = " " & sEndWhere & " "
    End Sub

End Class
