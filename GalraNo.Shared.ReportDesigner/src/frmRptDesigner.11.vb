' Exports the report's rows to a comma-delimited file. The output is built in a temporary file and
' copied to the target only at the end. The target comes from a save dialog or, in silent mode,
' from the report's export settings. A seven-row header block is written first, then every row of
' each loaded SQL subset, with subtotal rows inserted whenever a grouping value changes. The last
' pass writes the open subtotals, the report total row, the filter/definition line and the
' addendum rows. Grouping state and running row counters carry across subsets, and form-level
' fields such as mlTotalsOnlyRowCount, miGroupbyCol, currentDataRow, mbSubTotal and mbRptTotal are
' set here before the subtotal and total helpers are called.
Imports System.Drawing.Imaging
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Shared.ReportSnapshot
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.ReportLibrary
Imports GalraNo.Epm.Components.FloatingStatus
Imports System.IO
Imports GalraNo.Epm.Components.Reports.Sql

Partial Public Class frmRptDesigner
    ''' <summary>
    ''' Writes the report to CSV in three appending passes over one temporary file: header, data,
    ''' then totals and trailer. The target path is written only by the final File.Copy, after every
    ''' pass has finished. Each data value is passed to MMUpdateCalcArray as its row is written,
    ''' before MMGetSubTotalValue and MMGetReportColumnTotal are called for the same range. The
    ''' order of the passes therefore matters: totals are produced only after all subsets have been
    ''' streamed.
    ''' </summary>
    Private Sub MMExportCSV(Optional ByVal sFile As String = Nothing)
        ' ************************************************************************************************
        ' Procedure:	ExportCSV
        ' Description:	Builds up the comma delimited string based on the option choosen
        '               in the File Dialog;
        ' ************************************************************************************************
        Dim moDialog As New MITAREXCommonDialog(Me)
        Dim sMsg As String
        Dim iCol As Integer
        Dim iColStartID As Integer
        Dim iColWidth As Integer
        Dim iSubColWidth As Integer
        Dim iRow As Integer
        Dim iOrigRow As Integer
        ' Count of group-by columns from MMGetNumGroupByCols. It is also the upper index of the
        ' per-group arrays, so group levels are numbered 1 to this value and index 0 is not used.
        Dim iHighestGroupBy As Short
        Dim iGroupCol As Integer
        Dim iRowOffset As Integer
        Dim iColOffset As Integer
        Dim iErrNumber As Integer
        ' Last value seen for each group-by level, indexed by column number. Because the array
        ' only reaches iHighestGroupBy, a column on the grouping path must have a number within
        ' that range. A value of Nothing means the level has no open section that still needs a
        ' subtotal.
        Dim sGroupByHolder() As String
        ' Running-row index at which each group level's current section began. It is the start of
        ' the range handed to MMGetSubTotalValue, and it is moved forward each time that level's
        ' subtotal row is written.
        Dim alGroupByHolderStartRow() As Integer
        Dim sChars As String
        Dim sChars2 As String
        Dim sDatePrepared As String
        Dim sTimeUnits As String
        ' Running-row index of the last subtotal row written. When several group levels close on
        ' the same row, only the first gets the row number in mlTotalsOnlyRowCount; the later ones
        ' get -1 instead.
        Dim lLastTotalsOnlyRow As Integer
        ' True once the current subtotal row has its label and leading filler cells. It stops them
        ' from being written twice on one row. Later non-total columns on that row add only a bare
        ' comma, and the row is closed and the flag cleared when the group finishes.
        Dim bSubRowExists As Boolean
        ' Same role as bSubRowExists, but for the single report-total row written after all groups
        ' are closed.
        Dim bRptRowExists As Boolean
        ' Set when at least one subtotal row has just been closed for the current row. The
        ' group-by value that follows is then shifted right by commas into its own column instead
        ' of starting at the left edge.
        Dim bGroupLineEnded As Boolean
        Dim sTempDataOut As String
        ' Spacer line with one empty cell and comma per column, zero-width columns included. It is
        ' written as a blank line after each subtotal and total row.
        Dim RowData As String 'CSV Line without Header Row
        ' Running count of data rows across every loaded subset; it is never reset between
        ' subsets. A value of 1 means the first row of the whole export, and no subtotal can
        ' precede it.
        Dim iTotalsOnlyRowInstance As Integer
        ' Report name used only for substring checks that switch on the large-report average
        ' handling. Its value is the original name when one exists, otherwise the current name.
        Dim sRptNam As String

        sTempDataOut = String.Empty
        sMsg = String.Empty
        sTimeUnits = String.Empty
        ' Number of header rows. Rows 1 to 3 hold the titles, row 5 holds the prepared date and
        ' row 6 the column names. Rows 4 and 7 fall to Case Else and come out blank.
        iColStartID = 7
        RowData = String.Empty

        Try
            ' Both grouping arrays and the form-level masTotalsOnlyCounts are re-created at size
            ' iHighestGroupBy + 1. Every export therefore starts with no open group sections,
            ' whatever a previous export left behind.
            iHighestGroupBy = MMGetNumGroupByCols()
            ReDim masTotalsOnlyCounts(iHighestGroupBy)
            ReDim sGroupByHolder(iHighestGroupBy)
            ReDim alGroupByHolderStartRow(iHighestGroupBy)

            sRptNam = String.Empty

            ' In Visual Basic an empty string compares equal to Nothing, so both an unset and a
            ' blank original name fall back to ReportName.
            If mcRptProps.ReportOrigName = Nothing Then
                sRptNam = mcRptProps.ReportName
            Else
                sRptNam = mcRptProps.ReportOrigName
            End If

            ' Unique temporary path with no extension, built from the temp directory and a fresh
            ' GUID. All three passes append to it, and it is removed after the copy or in the
            ' Finally block.
            sChars = String.Concat(gcODBC.GetTempDir(), "~temp_", gcODBC.CreateGUID())

            ' The save dialog appears in interactive use and in the two EMR show modes even when
            ' silent. In silent EMR mode the path chosen there is later replaced by the
            ' silent-mode settings path.
            If Not gcMisc.SilentMode Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or
            meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Then
                With moDialog
                    .DialogTitle = "Export Data to CSV File"
                    .FileName = Nothing
                    .Filter = "Comma Delimited Documents|*.CSV||"
                    .FilterIndex = 1
                    .flags = 2048 + 4
                    .Caller = Me

                    .MMFileSave()
                    ' The dialog's FileName becomes the target. A cancelled or empty choice is
                    ' caught by the trim-and-exit check further down, before anything is written.
                    sFile = .FileName

                End With
                moDialog = Nothing
            End If

            If gcMisc.SilentMode Then
                ' Application directory with a trailing backslash. It is the fallback folder when
                ' the configured export name carries no directory part.
                Dim sPath As String = My.Application.Info.DirectoryPath

                Dim bExportFileDirectoryExists As Boolean

                If Microsoft.VisualBasic.Right(sPath, 1) <> "\" Then
                    sPath = sPath & "\"
                End If

                Dim sExportFileDirectory As String
                Dim sExportFileName As String

                ' Splits SettingExportFileName at its last backslash. For "C:\Out\daily.txt" the
                ' directory is "C:\Out\" (slash kept) and the name is "daily.txt". With no
                ' backslash, InStrRev returns 0, so the directory is empty and the whole setting
                ' becomes the name.
                sExportFileDirectory = Microsoft.VisualBasic.Left(
                    mcRptProps.SettingExportFileName, InStrRev(mcRptProps.SettingExportFileName, "\"))

                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- sExportFileDirectory = " & sExportFileDirectory)

                sExportFileName = Trim(Mid(mcRptProps.SettingExportFileName,
                                        InStrRev(mcRptProps.SettingExportFileName, "\") + 1))

                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- sExportFileName = " & sExportFileName)

                ' An empty directory part falls back to the application folder. A configured
                ' directory that does not exist is created before the file is written.
                If Len(sExportFileDirectory) = 0 Then
                    sExportFileDirectory = sPath
                Else
                    gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- testing to see if export file directory exists")

                    bExportFileDirectoryExists = Directory.Exists(sExportFileDirectory)

                    gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- bExportFileDirectoryExists = " & IIf(bExportFileDirectoryExists, "TRUE", "FALSE"))
                    If Not bExportFileDirectoryExists Then
                        gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- calling MkDir sExportFileDirectory; where sExportFileDirectory = " & sExportFileDirectory)
                        MkDir(sExportFileDirectory)
                        gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- back from MkDir sExportFileDirectory; where sExportFileDirectory = " & sExportFileDirectory)
                    End If
                End If

                ' When the name has a dot, everything from the first dot is replaced with ".csv".
                ' For example, "daily.v2.txt" becomes "daily.csv". The test looks for ".csv" in
                ' the directory text, not in the name.
                If InStr(sExportFileDirectory, ".csv") = 0 _
                AndAlso InStr(sExportFileName, ".") > 0 Then
                    sExportFileName = Mid(sExportFileName, 1, InStr(sExportFileName, ".") - 1) & ".csv"
                End If

                ' With overwrite code 0, an existing file at the configured path is deleted first.
                ' Dir returns an empty string when no file matches, so no delete is attempted
                ' then.
                If mcRptProps.SettingExportOverwriteCode = 0 Then
                    gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- calling Kill mcRptProps.SettingExportFileName; mcRptProps.SettingExportFileName = " &
                    mcRptProps.SettingExportFileName)

                    If Len(Trim(Dir(mcRptProps.SettingExportFileName))) > 0 Then
                        File.Delete(mcRptProps.SettingExportFileName)
                    End If

                    gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- back from Kill mcRptProps.SettingExportFileName; mcRptProps.SettingExportFileName = " & mcRptProps.SettingExportFileName)
                End If

                ' Export setup for the silent path, run before the final target path is formed
                ' from the directory and adjusted name.
                MMSetupReportExport(ExportType.mmASCII)
                sFile = sExportFileDirectory & sExportFileName
            End If

            ' Exits before the temporary file is created when no target is available, for example
            ' after a cancelled dialog. The Finally block still runs.
            sFile = Trim(sFile)
            If sFile = Nothing Then Exit Sub

            ' A dot in the file name itself stops ".csv" from being appended; dots in directory
            ' names are ignored.
            If InStr(1, Mid(sFile, Math.Max(InStrRev(sFile, "\"), InStrRev(sFile, "/")) + 1), ".") = 0 Then sFile &= ".csv"

            ' Builds the spacer line once, because the column set does not change during the
            ' export.
            For iCol = 1 To miColumns
                RowData = RowData & SetCellTextCSV(String.Empty, macColumns(iCol).ColumnWidth) & StrDup(1, ",")
            Next iCol

            'write Headers to Hidden File
            Using oHeaderWriter As New StreamWriter(sChars, True)
                With oHeaderWriter
                    ' Each header row writes one cell per column with a width above zero, so
                    ' hidden columns are left out of the header. The row is then ended by
                    ' WriteLine of sTempDataOut, which is always empty here and only supplies the
                    ' line break.
                    For iRow = 1 To iColStartID      'Create space from Column Names for Headers, group by metadata, run definitions, Filters
                        sTempDataOut = String.Empty
                        For iCol = 1 To miColumns
                            iColWidth = macColumns(iCol).ColumnWidth
                            If iColWidth > 0 Then
                                Select Case iRow
                                    Case 1
                                        ' Titles go into the column at index miColumns \ 2
                                        ' (integer division). With 5 columns that is column 2, and
                                        ' with 4 columns it is also column 2. Every other column
                                        ' gets an empty cell so the row keeps its shape.
                                        If iCol = (miColumns \ 2) Then
                                            .Write(SetCellTextCSV(mcHeader.MainTitle, iColWidth) &
                                               StrDup(1, ","))
                                        Else
                                            .Write(SetCellTextCSV(String.Empty, iColWidth) &
                                               StrDup(1, ","))
                                        End If
                                    Case 2
                                        If iCol = (miColumns \ 2) Then
                                            .Write(SetCellTextCSV(mcHeader.SubTitle, iColWidth) &
                                           StrDup(1, ","))
                                        Else
                                            .Write(SetCellTextCSV(String.Empty, iColWidth) &
                                               StrDup(1, ","))
                                        End If
                                    Case 3
                                        If iCol = (miColumns \ 2) Then
                                            .Write(SetCellTextCSV(mcHeader.ReportTitle, iColWidth) &
                                           StrDup(1, ","))
                                        Else
                                            .Write(SetCellTextCSV(String.Empty, iColWidth) &
                                               StrDup(1, ","))
                                        End If

                                    ' Only column 1 of row 5 carries the prepared date; the rest
                                    ' of the row is blank. When DatePreparedFormat is empty, the
                                    ' date cell is blank as well.
                                    Case 5
                                        If iCol = 1 Then
                                            sTempDataOut = String.Empty
                                            sDatePrepared = String.Empty
                                            If mcHeader.DatePreparedFormat <> Nothing Then
                                                ' The database time is formatted with
                                                ' DatePreparedFormat. The cell text is then built
                                                ' from sMsg and sTimeUnits, which are passed to
                                                ' MMFormatDateTime just before they are read.
                                                sDatePrepared = Compatibility.VB6.Format(mcODBC.DBGetDateTime("MM/DD/YY"), mcHeader.DatePreparedFormat)
                                                ' Need to convert the string to a formatted date using mcHeader.DatePreparedFormat
                                                mcReportFunctions.MMFormatDateTime(sDatePrepared, msDateTime, mcHeader.DatePreparedFormat, True, sMsg, sTimeUnits)
                                                ' On a report server the date text gets a " - Report
                                                ' Server" suffix, so exported files show where they
                                                ' were produced.
                                                If Not mcMisc.IsReportServer Then
                                                    sDatePrepared = Trim(sMsg & " " & sTimeUnits)
                                                Else
                                                    sDatePrepared = Trim(sMsg & " " & sTimeUnits) & " - Report Server"
                                                End If

                                            End If
                                            .Write(SetCellTextCSV(sDatePrepared, iColWidth) &
                                               StrDup(1, ","))
                                        Else
                                            .Write(SetCellTextCSV(String.Empty, iColWidth) &
                                           StrDup(1, ","))
                                        End If
                                    ' Row 6 carries one column name per visible column, in the
                                    ' same order as the data cells written later.
                                    Case 6
                                        .Write(SetCellTextCSV(macColumns(iCol).ColumnName, iColWidth) &
                                               StrDup(1, ","))
                                    Case Else
                                        .Write(SetCellTextCSV(String.Empty, iColWidth) &
                                               StrDup(1, ","))
                                End Select
                            End If
                        Next iCol
                        .WriteLine(sTempDataOut)   ' Write header to CSV Line to transfer to file after All Data Processed

                    Next iRow
                    .Flush()
                End With
            End Using

            ' iOrigRow starts at the grid's frozen row count. Grid row positions handed to
            ' MMSetupReportSubTotal, MMIncrementRows and the addendum are computed from this
            ' offset plus the running row count.
            iOrigRow = sprReport.RowsFrozen     'Initialize Rows Frozen to restart actual report rows after column headers
            iRow = -1
            iTotalsOnlyRowInstance = 0          'Initialize counter to track Group By Row combined for TotalsOnly reports
            lLastTotalsOnlyRow = 0

            ' The loop repeats while iRow is -1. After the For loop finishes, iRow is mlNumRows +
            ' 1; for example, 250 rows leave it at 251, which ends the While. Only loading another
            ' SQL subset resets it to -1, so there is one pass per subset. With zero rows the For
            ' leaves iRow at 1, which also ends the loop.
            While iRow = -1

                ' The floating status is restarted for each subset, with its maximum set to that
                ' subset's row count.
                If Not mcMisc.SilentMode Then
                    With frmFloatingStatus
                        .FloatingCaption = "Exporting to CSV Bypass File..."
                        .MaxRecValue = mlNumRows
                        .Go()
                    End With
                End If

                ' Opened in append mode, so each subset is added after the header block and after
                ' earlier subsets instead of replacing them.
                Using oDataWriter As New StreamWriter(sChars, True)
                    With oDataWriter
                        For iRow = 1 To mlNumRows       'for each data row

                            sTempDataOut = String.Empty
                            ' Advanced before the columns are read, so every range handed to
                            ' MMGetSubTotalValue and MMUpdateCalcArray in this row uses the global
                            ' row position, not the row within the subset.
                            iTotalsOnlyRowInstance += 1
                            For iCol = 1 To miColumns           'for each data column
                                ' Cell text for this column from the currently loaded subset. The
                                ' same text is written, accumulated, and compared with the stored
                                ' group value.
                                sChars2 = MMGetReportCellData(CShort(iCol), iRow)
                                iColWidth = macColumns(iCol).ColumnWidth

                                ' Ordinary columns are written when visible and always
                                ' accumulated. Columns flagged as group-by or SkipLine take the
                                ' grouping path, where a change of value can close open sections.
                                If Not macColumns(iCol).ColumnGroupBy And Not macColumns(iCol).SkipLine Then
                                    If iColWidth > 0 Then
                                        .Write(SetCellTextCSV(sChars2, iColWidth) &
                                               StrDup(1, ","))
                                    End If
                                    ' Accumulates the value at the running row index, even for
                                    ' hidden columns, so totals can include columns that are not
                                    ' shown.
                                    MMUpdateCalcArray(sChars2, CShort(iCol), iTotalsOnlyRowInstance)
                                Else
                                    ' The comparison ignores case, so "east" and "EAST" count as
                                    ' the same group and no subtotal is written between them.
                                    If (UCase(sGroupByHolder(iCol)) <> UCase(sChars2)) Then   'Compare last row of Groupby Data with current row Groupby data
                                        bGroupLineEnded = False
                                        ' The first row of the whole export never closes a
                                        ' section, because nothing has been grouped yet.
                                        If iTotalsOnlyRowInstance <> 1 Then
                                            ' Sections close from the deepest level up to the
                                            ' level that changed. With two group levels and a
                                            ' change in column 1, level 2's subtotal is written
                                            ' first, then level 1's. Levels with no stored value
                                            ' are skipped.
                                            For iGroupCol = iHighestGroupBy To iCol Step -1
                                                If sGroupByHolder(iGroupCol) <> Nothing Then
                                                    '*******************************************
                                                    ' add blank row here for total row
                                                    .WriteLine(RowData)
                                                    bGroupLineEnded = True
                                                    sTempDataOut = String.Empty
                                                    For iColOffset = 1 To miColumns 'prior to writing a total row, go through all columns
                                                        ' Only subtotal, count and calculated columns
                                                        ' contribute to a subtotal row. Columns before the
                                                        ' first of them write nothing, and later ones write
                                                        ' a bare comma once the row has started.
                                                        If macColumns(iColOffset).SubTotal Or macColumns(iColOffset).ColumnCount Or macColumns(iColOffset).CalcColumn Then

                                                            ' When two levels close on the same row, the second
                                                            ' sets mlTotalsOnlyRowCount to -1 and records the
                                                            ' level in miGroupbyCol. The first records the row
                                                            ' number. These form fields are set here before
                                                            ' MMGetSubTotalValue is called.
                                                            If iRow = lLastTotalsOnlyRow Then       ' check to see if you're just inserting a duplicate total row
                                                                mlTotalsOnlyRowCount = -1           ' Set to this to escape writing data for subtotals other than groupby subtotal row
                                                                miGroupbyCol = CShort(iGroupCol)
                                                            Else
                                                                lLastTotalsOnlyRow = iRow
                                                                mlTotalsOnlyRowCount = iRow         ' Column selection happens on the first pass only, this counter tracks when to skip loop
                                                            End If

                                                            If Not bSubRowExists Then
                                                                If Trim(mcRptProps.SubTotalText) <> vbNullString Then
                                                                    ' The label is trimmed and given exactly one
                                                                    ' trailing space, so calling this repeatedly does
                                                                    ' not grow it. For example, "Total" becomes "Total "
                                                                    ' and stays that way.
                                                                    mcRptProps.SubTotalText = Trim(mcRptProps.SubTotalText) & " "
                                                                End If
                                                                ' The label wraps the group value and, depending on
                                                                ' the SubTotalSum and SubTotalCount flags, one or
                                                                ' two figures: the count flag pairs with code 2 and
                                                                ' the sum flag with code 5. The range ends at
                                                                ' iTotalsOnlyRowInstance - 1 because the current row
                                                                ' already belongs to the new group.
                                                                If mcRptProps.SubTotalSum And mcRptProps.SubTotalCount Then
                                                                    .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol) & " (" &
                                                                            MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance - 1, 2, True) & ", " &
                                                                            MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance - 1, 5, True) &
                                                                            " )", macColumns(iColOffset).ColumnWidth))
                                                                ElseIf mcRptProps.SubTotalCount Then
                                                                    ' added for large report average when row count is used
                                                                    If mbLargeRptBypass And (mlPreSQLCount >= miLargeRptFloor) Then
                                                                        ' In the large-report bypass, Statistical Analysis
                                                                        ' and Task Analysis reports need dtReportAverage
                                                                        ' built before figures are read. It is created only
                                                                        ' while it has no columns, so once per export at
                                                                        ' most.
                                                                        If InStr(sRptNam, "Statistical Analysis") > 0 Then
                                                                            If dtReportAverage.Columns.Count = 0 Then
                                                                                CreateStatisticalAnalysisAverageTable()
                                                                            End If
                                                                        ElseIf InStr(sRptNam, "Task Analysis") > 0 Then
                                                                            If dtReportAverage.Columns.Count = 0 Then
                                                                                CreateTaskAnalysisAverageTable()
                                                                            End If
                                                                        End If
                                                                    End If
                                                                    .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol) & " (" &
                                                                    MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance - 1, 2, True) &
                                                                    ")", macColumns(iColOffset).ColumnWidth))
                                                                ElseIf mcRptProps.SubTotalSum Then
                                                                    .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol) & " (" &
                                                                    MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance - 1, 5, False) &
                                                                    ")", macColumns(iColOffset).ColumnWidth))
                                                                Else
                                                                    ' With neither sum nor count selected, the label is
                                                                    ' just the text plus the group value.
                                                                    .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol), macColumns(iColOffset).ColumnWidth))
                                                                End If
                                                                ' No comma separates the label from this padding
                                                                ' cell, so both end up in one field before the
                                                                ' comma.
                                                                .Write(SetCellTextCSV(String.Empty, 160) &
                                                                   StrDup(1, ","))
                                                            End If

                                                            If macColumns(iColOffset).SubTotal Then 'Find rows that have sub total total entered and write value

                                                                'Write the blank rows first
                                                                If Not bSubRowExists Then
                                                                    ' Filler cells from column 2 to iColOffset - 2 push
                                                                    ' the subtotal figure to the right. A subtotal in
                                                                    ' column 6 gets three fillers; columns below 4 get
                                                                    ' none. In the large-report Statistical/Task path,
                                                                    ' fillers are skipped for zero-width columns so
                                                                    ' hidden columns take no space.
                                                                    If mbLargeRptBypass AndAlso ((InStr(sRptNam, "Statistical Analysis") > 0) Or (InStr(sRptNam, "Task Analysis") > 0)) And
                                                                       (mlPreSQLCount >= miLargeRptFloor) Then
                                                                        For iRowOffset = 2 To iColOffset - 2
                                                                            iSubColWidth = macColumns(iRowOffset).ColumnWidth
                                                                            If iSubColWidth > 0 Then
                                                                                .Write(SetCellTextCSV(String.Empty, 80) &
                                                                               StrDup(1, ","))
                                                                            End If
                                                                        Next

                                                                    Else
                                                                        For iRowOffset = 2 To iColOffset - 2
                                                                            .Write(SetCellTextCSV(String.Empty, 80) &
                                                                               StrDup(1, ","))
                                                                        Next
                                                                    End If
                                                                End If

                                                                ' added for large report average
                                                                If mbLargeRptBypass And (mlPreSQLCount >= miLargeRptFloor) Then
                                                                    If InStr(sRptNam, "Statistical Analysis") > 0 Then
                                                                        If dtReportAverage.Columns.Count = 0 Then
                                                                            CreateStatisticalAnalysisAverageTable()
                                                                        End If
                                                                    ElseIf InStr(sRptNam, "Task Analysis") > 0 Then
                                                                        If dtReportAverage.Columns.Count = 0 Then
                                                                            CreateTaskAnalysisAverageTable()
                                                                        End If
                                                                    End If
                                                                End If

                                                                If mbLargeRptBypass AndAlso ((InStr(sRptNam, "Statistical Analysis") > 0) Or (InStr(sRptNam, "Task Analysis") > 0)) And
                                                               (mlPreSQLCount >= miLargeRptFloor) Then
                                                                    ' In the large-report Statistical/Task path, a
                                                                    ' hidden subtotal column gets no cell; otherwise
                                                                    ' every subtotal column writes its figure. Code 0
                                                                    ' together with iRow is passed here, unlike the
                                                                    ' label figures.
                                                                    iSubColWidth = macColumns(iColOffset).ColumnWidth
                                                                    If iSubColWidth > 0 Then
                                                                        .Write(SetCellTextCSV(
                                                                        MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol),
                                                                                               iTotalsOnlyRowInstance - 1, 0, False, iRow), macColumns(iColOffset).ColumnWidth) &
                                                                        StrDup(1, ","))
                                                                    End If
                                                                Else
                                                                    .Write(SetCellTextCSV(
                                                                        MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol),
                                                                                           iTotalsOnlyRowInstance - 1, 0, False, iRow), macColumns(iColOffset).ColumnWidth) &
                                                                    StrDup(1, ","))
                                                                End If

                                                            End If ' End Subtotal/Columncount evaluation
                                                            ' These form-level flags mark that a subtotal row is
                                                            ' being produced. currentDataRow is restored to True
                                                            ' once the column pass ends.
                                                            currentDataRow = False
                                                            mbSubTotal = True
                                                            bSubRowExists = True
                                                        Else
                                                            ' Once the row has started, each non-total column
                                                            ' adds a bare comma so the following figures stay
                                                            ' aligned.
                                                            If bSubRowExists Then
                                                                .Write(StrDup(1, ","))
                                                            End If
                                                        End If
                                                    Next iColOffset
                                                    currentDataRow = True

                                                    ' When no column produced output but counts are on,
                                                    ' MMSetupReportSubTotal is called to place the
                                                    ' subtotal on the grid. Its last argument is (level
                                                    ' × 2) − 1; level 2 gives 3. The row is then marked
                                                    ' as existing so it is closed below.
                                                    If Not bSubRowExists And mcRptProps.SubTotalCount Then
                                                        If iRow = lLastTotalsOnlyRow Then           ' Just Inserting a dup row
                                                            mlTotalsOnlyRowCount = -1
                                                            miGroupbyCol = CShort(iGroupCol)
                                                        Else                                        ' Column selection happens on the first pass only
                                                            lLastTotalsOnlyRow = iRow
                                                            mlTotalsOnlyRowCount = iRow
                                                        End If
                                                        MMSetupReportSubTotal(CShort(1), (iTotalsOnlyRowInstance + iOrigRow), sGroupByHolder(iGroupCol), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance - 1, bSubRowExists, CShort((iGroupCol * 2) - 1))

                                                        bSubRowExists = True
                                                    End If

                                                    ' Closes the subtotal line, adds a spacer line, and
                                                    ' moves the grid offset forward by a page break or
                                                    ' one row.
                                                    If bSubRowExists Then
                                                        .WriteLine(sTempDataOut)
                                                        .WriteLine(RowData)
                                                        ' A page break is used only when the level's column
                                                        ' has PageBreak set and is the column whose value
                                                        ' changed.
                                                        If macColumns(iGroupCol).PageBreak And (iGroupCol = iCol) Then

                                                            iOrigRow = MMSetReportPageBreak(iTotalsOnlyRowInstance, iOrigRow)
                                                        Else
                                                            iOrigRow = MMIncrementRows(1, iOrigRow)
                                                        End If
                                                        bSubRowExists = False
                                                        ' The next section of this level starts at the
                                                        ' current row. The following subtotal's range
                                                        ' therefore starts at this row and holds only rows
                                                        ' of the new group value.
                                                        alGroupByHolderStartRow(iGroupCol) = iTotalsOnlyRowInstance ' Clear out the just written subtotals
                                                    End If

                                                    ' Clearing the stored value marks the level as
                                                    ' closed, so the final pass does not write its
                                                    ' subtotal a second time.
                                                    sGroupByHolder(iGroupCol) = vbNullString         ' Prevents extra row write in final loop
                                                End If
                                            Next iGroupCol
                                        End If

                                        'If column is groupby then write the value to the CSV File
                                        If macColumns(iCol).ColumnGroupBy Then
                                            If iColWidth > 0 Then
                                                If sChars2 <> String.Empty Then
                                                    ' A non-empty group value gets its own line. After a
                                                    ' subtotal it is shifted right by iCol - 1 commas; a
                                                    ' value in column 3 gets two leading commas.
                                                    ' Otherwise it starts at the left edge.
                                                    .Write(StrDup(If(bGroupLineEnded, iCol - 1, 0), ",") & SetCellTextCSV(sChars2, iColWidth))
                                                    ' The rest of the group line is padded. The cell
                                                    ' right after the value is a bare comma, and later
                                                    ' cells are padded with the group column's width.
                                                    For iRowOffset = iCol + 1 To miColumns   'Fill the rest of the columns after the groupby with a ,
                                                        If iRowOffset = iCol + 1 Then
                                                            .Write(StrDup(1, ","))
                                                        Else
                                                            .Write(SetCellTextCSV(String.Empty, iColWidth) &
                                                            StrDup(1, ","))
                                                        End If
                                                    Next iRowOffset
                                                    ' Ends the group line. The next loop then writes
                                                    ' iCol empty cells so the detail values that follow
                                                    ' start after the group-by columns.
                                                    .WriteLine(sTempDataOut)
                                                    sTempDataOut = String.Empty
                                                    For iRowOffset = 1 To iCol   'Fill the rest of the columns after the groupby with a ,
                                                        .Write(SetCellTextCSV(String.Empty, iColWidth) &
                                                    StrDup(1, ","))
                                                    Next iRowOffset

                                                Else
                                                    ' An empty group value is written as a normal cell
                                                    ' on the current line, without starting a group
                                                    ' line.
                                                    .Write(SetCellTextCSV(sChars2, iColWidth) &
                                                    StrDup(1, ","))
                                                End If
                                            End If
                                            ' Every group-by change moves the grid offset forward
                                            ' by one row, matching the extra line written for the
                                            ' group heading.
                                            mbGroupBy = True
                                            iOrigRow = MMIncrementRows(1, iOrigRow)

                                        Else
                                            ' A SkipLine column that is not group-by and whose
                                            ' value changed is written and accumulated like an
                                            ' ordinary column.
                                            If iColWidth > 0 Then
                                                .Write(SetCellTextCSV(sChars2, iColWidth) &
                                                StrDup(1, ","))
                                            End If
                                            MMUpdateCalcArray(sChars2, CShort(iCol), iTotalsOnlyRowInstance)
                                        End If

                                        ' Stores the new value so the next row's comparison and
                                        ' the eventual subtotal label use it.
                                        sGroupByHolder(iCol) = sChars2

                                    Else
                                        ' An unchanged group value is not repeated. An empty cell
                                        ' holds its position so the columns stay aligned.
                                        .Write(SetCellTextCSV(String.Empty, iColWidth) &
                                           StrDup(1, ","))
                                    End If
                                End If
                            Next iCol
                            ' Repeating-column handling gets the running row index and the grid
                            ' row position for each data row.
                            If mbRepeatingCols Then
                                mlRepeatingCalcRow = iTotalsOnlyRowInstance
                                MMCheckRepeatingRow(iTotalsOnlyRowInstance + iOrigRow, iRow)
                            End If
                            ' Progress is reported only for subsets above 200 rows and only on
                            ' every tenth row. Locally it goes to the floating status (except in
                            ' the EMR modes); on a report server it is sent through
                            ' SendStatusInfo.
                            If Not mcMisc.SilentMode AndAlso mlNumRows > 200 Then
                                If iRow Mod 10 = 0 Then      ' checking the remainder for a mathematical zero works for every multiple of 10 (not 09, i.e., ends with 0)
                                    If Not mcMisc.IsReportServer Then
                                        If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or
                                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or
                                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or
                                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then

                                            ' TFS #12404
                                            frmFloatingStatus.FloatingStatus(CInt(iRow * 99 / mlNumRows), CInt(iRow), "", False)


                                        End If

                                    Else
                                        ' On a report server, status is sent only when goMDIParent
                                        ' is set; otherwise nothing is reported.
                                        If goMDIParent Is Nothing Then
                                        Else
                                            moStatusInfo.StatusMsgNumber = -1
                                            moStatusInfo.StatusMsgMessage = "Exporting to CSV Bypass File..." & iRow.ToString & " of " & mlNumRows.ToString
                                            ' Percent is row × 99 ÷ total. For row 150 of 300 this
                                            ' is 49.5. CInt rounds half to even and gives 50,
                                            ' while Int in the title truncates to 49.
                                            moStatusInfo.ProgressPercentage = CInt(iRow * 99 / mlNumRows)
                                            moStatusInfo.AppendTitle = " (" & Int(iRow * 99 / mlNumRows) & "% Complete)"
                                            mcMisc.SendStatusInfo(Me, moStatusInfo)
                                        End If
                                    End If
                                End If
                            End If
                            ' On a report server, pending window messages are processed after each
                            ' row so the host stays responsive during long exports.
                            If mcMisc.IsReportServer Then System.Windows.Forms.Application.DoEvents()
                            ' Ends the data row. WriteLine of the still-empty buffer just writes
                            ' the line break.
                            .WriteLine(sTempDataOut)
                        Next iRow

                        ' An empty line follows the rows of every subset.
                        sTempDataOut = String.Empty
                        .WriteLine(sTempDataOut)

                        ' The progress display is stopped under the same conditions that started
                        ' per-row updates, so it is not left running for large subsets.
                        If Not mcMisc.SilentMode AndAlso mlNumRows > 200 Then

                            If Not mcMisc.IsReportServer Then
                                If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or
                                    meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or
                                    meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or
                                    meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then

                                    ' TFS #12404
                                    frmFloatingStatus.StopFloating()
                                End If
                            Else
                                If goMDIParent Is Nothing Then
                                Else
                                    moStatusInfo.StatusMsgNumber = 0
                                    moStatusInfo.StatusMsgMessage = String.Empty
                                    moStatusInfo.ProgressPanelVisible = False
                                    moStatusInfo.AppendTitle = String.Empty
                                    mcMisc.SendStatusInfo(Me, moStatusInfo)
                                End If
                            End If

                        End If

                        'If not Last SQL statement, load next statement
                        If Not mcTrans.SubsetLast Then
                            ' Loads the next SQL subset into masSQLData and adds its row count to
                            ' mlFinalSQLCount. Setting iRow to -1 makes the While run again for
                            ' it. On the last subset iRow stays past the end and the loop ends.
                            iErrNumber = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))
                            mlFinalSQLCount = mlFinalSQLCount + mlNumRows
                            iRow = -1
                        End If

                        ' Force full memory garbage collection
                        GC.Collect(2, GCCollectionMode.Forced)

                        'Write data to output file
                        .Flush()
                    End With
                End Using

                ' Lets the report server process messages between subsets.
                If mcMisc.IsReportServer Then System.Windows.Forms.Application.DoEvents()

            End While

            '************************************
            ' Part II.  Write the last row of data and the running totals to the hidden file
            '           *********************************************************************

            ' ****************************************************************************************
            ' BEGIN Subtotal and Report Total Write Process
            ' Returns:  Column Totals are written to the hidden file.
            '              
            ' ****************************************************************************************
            Using oTotalsWriter As New StreamWriter(sChars, True)
                With oTotalsWriter
                    ' Closes every level still open after the last row, deepest first, as in the
                    ' main loop. The range now ends at iTotalsOnlyRowInstance itself, because the
                    ' last row belongs to the open group.
                    For iGroupCol = iHighestGroupBy To 1 Step -1
                        If sGroupByHolder(iGroupCol) <> Nothing Then
                            ' Special case: a single data row in the whole export but more than
                            ' one row counted across subsets. The grid offset advances once per
                            ' qualifying column, and mlTotalsOnlyRowCount is -1 for each.
                            If iTotalsOnlyRowInstance = 1 And mlFinalSQLCount > 1 Then          ' If this is the last datarow of the last statement, then increment row due to misses first row only
                                For iColOffset = 1 To miColumns
                                    If macColumns(iColOffset).SubTotal Or macColumns(iColOffset).ColumnCount Or macColumns(iColOffset).CalcColumn Then
                                        iOrigRow = MMIncrementRows(1, iOrigRow)
                                        mlTotalsOnlyRowCount = -1
                                        miGroupbyCol = CShort(iGroupCol)
                                        If Not bSubRowExists Then
                                            If Trim(mcRptProps.SubTotalText) <> vbNullString Then
                                                mcRptProps.SubTotalText = Trim(mcRptProps.SubTotalText) & " "
                                            End If
                                            If mcRptProps.SubTotalSum And mcRptProps.SubTotalCount Then
                                                .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol) & " (" &
                                                            MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 2, True) & ", " &
                                                            MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 5, True) &
                                                            " )", macColumns(iColOffset).ColumnWidth))
                                            ElseIf mcRptProps.SubTotalCount Then
                                                ' added for large report average when row count is used
                                                If mbLargeRptBypass And (mlPreSQLCount >= miLargeRptFloor) Then
                                                    If InStr(sRptNam, "Statistical Analysis") > 0 Then
                                                        If dtReportAverage.Columns.Count = 0 Then
                                                            CreateStatisticalAnalysisAverageTable()
                                                        End If
                                                    ElseIf InStr(sRptNam, "Task Analysis") > 0 Then
                                                        If dtReportAverage.Columns.Count = 0 Then
                                                            CreateTaskAnalysisAverageTable()
                                                        End If
                                                    End If
                                                End If
                                                .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol) & " (" &
                                                    MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 2, True) &
                                                    ")", macColumns(iColOffset).ColumnWidth))
                                            ElseIf mcRptProps.SubTotalSum Then
                                                .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol) & " (" &
                                                MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 5, False) &
                                                    ")", macColumns(iColOffset).ColumnWidth))
                                            Else
                                                .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol), macColumns(iColOffset).ColumnWidth))
                                            End If
                                            .Write(SetCellTextCSV(String.Empty, 160) &
                                       StrDup(1, ","))
                                        End If

                                        If macColumns(iColOffset).SubTotal Then
                                            'Write the blank rows first
                                            If Not bSubRowExists Then

                                                If mbLargeRptBypass AndAlso ((InStr(sRptNam, "Statistical Analysis") > 0) Or (InStr(sRptNam, "Task Analysis") > 0)) And
                                                   (mlPreSQLCount >= miLargeRptFloor) Then
                                                    For iRowOffset = 2 To iColOffset - 2
                                                        iColWidth = macColumns(iRowOffset).ColumnWidth
                                                        If iColWidth > 0 Then
                                                            .Write(SetCellTextCSV(String.Empty, 80) &
                                                           StrDup(1, ","))
                                                        End If
                                                    Next
                                                Else
                                                    For iRowOffset = 2 To iColOffset - 2
                                                        .Write(SetCellTextCSV(String.Empty, 80) &
                                                       StrDup(1, ","))
                                                    Next
                                                End If
                                            End If
                                            ' added for large report average
                                            If mbLargeRptBypass And (mlPreSQLCount >= miLargeRptFloor) Then
                                                If InStr(sRptNam, "Statistical Analysis") > 0 Then
                                                    If dtReportAverage.Columns.Count = 0 Then
                                                        CreateStatisticalAnalysisAverageTable()
                                                    End If
                                                ElseIf InStr(sRptNam, "Task Analysis") > 0 Then
                                                    If dtReportAverage.Columns.Count = 0 Then
                                                        CreateTaskAnalysisAverageTable()
                                                    End If
                                                End If
                                            End If

                                            If mbLargeRptBypass AndAlso ((InStr(sRptNam, "Statistical Analysis") > 0) Or (InStr(sRptNam, "Task Analysis") > 0)) And
                                            (mlPreSQLCount >= miLargeRptFloor) Then
                                                iColWidth = macColumns(iColOffset).ColumnWidth
                                                If iColWidth > 0 Then
                                                    .Write(SetCellTextCSV(
                                                        MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 0, False, iRow),
                                                        macColumns(iColOffset).ColumnWidth) &
                                                    StrDup(1, ","))
                                                End If
                                            Else
                                                .Write(SetCellTextCSV(
                                                MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 0, False, iRow),
                                                macColumns(iColOffset).ColumnWidth) &
                                                   StrDup(1, ","))
                                            End If
                                        End If
                                        currentDataRow = False
                                        mbSubTotal = True
                                        bSubRowExists = True
                                    Else
                                        If bSubRowExists Then
                                            .Write(StrDup(1, ","))
                                        End If
                                    End If
                                Next iColOffset
                                currentDataRow = True

                                ' When counts are on but no column wrote anything, the row is
                                ' still marked as existing with -1 and the level number, so the
                                ' line is closed below.
                                If Not bSubRowExists And mcRptProps.SubTotalCount Then

                                    mlTotalsOnlyRowCount = -1
                                    miGroupbyCol = CShort(iGroupCol)
                                    bSubRowExists = True

                                End If

                                ' Closes the line and adds a spacer. Level 1 gets no extra grid
                                ' row unless a page break applies, and the start row is moved
                                ' forward as in the main loop.
                                If bSubRowExists Then
                                    .WriteLine(sTempDataOut)
                                    .WriteLine(RowData)
                                    If macColumns(iGroupCol).PageBreak And (iGroupCol = iCol) Then
                                        iOrigRow = MMSetReportPageBreak(iTotalsOnlyRowInstance, iOrigRow)
                                    ElseIf iGroupCol <> 1 Then
                                        iOrigRow = MMIncrementRows(1, iOrigRow)
                                    End If
                                    bSubRowExists = False
                                    alGroupByHolderStartRow(iGroupCol) = iTotalsOnlyRowInstance
                                End If
                                ' Clearing the level marks it as finished, so repeated passes do
                                ' not write the same last row again.
                                sGroupByHolder(iGroupCol) = vbNullString          ' Keep clearing out groupby holder to prevent repeating last row.

                            Else
                                ' For the usual final close, mlTotalsOnlyRowCount depends on the
                                ' level. The deepest level gets iRow, which is one past the last
                                ' subset's rows; level 1 gets -2; middle levels get -1.
                                ' miGroupbyCol records the level in each case.
                                If iHighestGroupBy = iGroupCol Then
                                    mlTotalsOnlyRowCount = iRow
                                    miGroupbyCol = CShort(iGroupCol)
                                ElseIf iGroupCol = 1 Then           ' Helps to determine subtotal vs group by row text
                                    mlTotalsOnlyRowCount = -2
                                    miGroupbyCol = 1
                                Else
                                    mlTotalsOnlyRowCount = -1
                                    miGroupbyCol = CShort(iGroupCol)
                                End If

                                For iColOffset = 1 To miColumns
                                    If macColumns(iColOffset).SubTotal Or macColumns(iColOffset).ColumnCount Or macColumns(iColOffset).CalcColumn Then
                                        If Not bSubRowExists Then
                                            If Trim(mcRptProps.SubTotalText) <> vbNullString Then
                                                mcRptProps.SubTotalText = Trim(mcRptProps.SubTotalText) & " "
                                            End If
                                            If mcRptProps.SubTotalSum And mcRptProps.SubTotalCount Then
                                                .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol) & " (" &
                                                            MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 2, True) & ", " &
                                                            MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 5, True) &
                                                            " )", macColumns(iColOffset).ColumnWidth))
                                            ElseIf mcRptProps.SubTotalCount Then
                                                ' added for large report average when row count is used
                                                If mbLargeRptBypass And (mlPreSQLCount >= miLargeRptFloor) Then
                                                    If InStr(sRptNam, "Statistical Analysis") > 0 Then
                                                        If dtReportAverage.Columns.Count = 0 Then
                                                            CreateStatisticalAnalysisAverageTable()
                                                        End If
                                                    ElseIf InStr(sRptNam, "Task Analysis") > 0 Then
                                                        If dtReportAverage.Columns.Count = 0 Then
                                                            CreateTaskAnalysisAverageTable()
                                                        End If
                                                    End If
                                                End If
                                                .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol) & " (" &
                                                    MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 2, True) &
                                                    ")", macColumns(iColOffset).ColumnWidth))
                                            ElseIf mcRptProps.SubTotalSum Then
                                                .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol) & " (" &
                                                    MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 5, False) &
                                                    ")", macColumns(iColOffset).ColumnWidth))

                                                ' May need to evaluate adding Count even though Average is selected - set new column property if needed
                                            ElseIf mbLargeRptBypass And InStr(sRptNam, "Task Analysis") > 0 And macColumns(iColOffset).ColumnName = "Task Cnt" And mlPreSQLCount >= miLargeRptFloor Then
                                                ' For the Task Analysis "Task Cnt" column in the
                                                ' large-report bypass, MMGetSubTotalValue is called
                                                ' but its result is not written. Only the padding
                                                ' cell follows, so this branch writes no label text.
                                                If dtReportAverage.Columns.Count = 0 Then
                                                    CreateTaskAnalysisAverageTable()
                                                End If
                                                MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 0, False, iRow)
                                            Else
                                                .Write(SetCellTextCSV(mcRptProps.SubTotalText & sGroupByHolder(iGroupCol), macColumns(iColOffset).ColumnWidth))
                                            End If
                                            .Write(SetCellTextCSV(String.Empty, 160) &
                                       StrDup(1, ","))
                                        End If

                                        If macColumns(iColOffset).SubTotal Then                                                       'If this is a subtotal column
                                            'Write the blank rows first
                                            If Not bSubRowExists Then
                                                If mbLargeRptBypass AndAlso ((InStr(sRptNam, "Statistical Analysis") > 0) Or (InStr(sRptNam, "Task Analysis") > 0)) And
                                                   (mlPreSQLCount >= miLargeRptFloor) Then
                                                    For iRowOffset = 2 To iColOffset - 2
                                                        iColWidth = macColumns(iRowOffset).ColumnWidth
                                                        If iColWidth > 0 Then
                                                            .Write(SetCellTextCSV(String.Empty, 80) & StrDup(1, ","))
                                                        End If
                                                    Next
                                                Else
                                                    For iRowOffset = 2 To iColOffset - 2
                                                        .Write(SetCellTextCSV(String.Empty, 80) &
                                                   StrDup(1, ","))
                                                    Next
                                                End If
                                            End If

                                            ' added for large report average
                                            If mbLargeRptBypass And (mlPreSQLCount >= miLargeRptFloor) Then
                                                If InStr(sRptNam, "Statistical Analysis") > 0 Then
                                                    If dtReportAverage.Columns.Count = 0 Then
                                                        CreateStatisticalAnalysisAverageTable()
                                                    End If
                                                ElseIf InStr(sRptNam, "Task Analysis") > 0 Then
                                                    If dtReportAverage.Columns.Count = 0 Then
                                                        CreateTaskAnalysisAverageTable()
                                                    End If
                                                End If
                                            End If

                                            If mbLargeRptBypass AndAlso ((InStr(sRptNam, "Statistical Analysis") > 0) Or (InStr(sRptNam, "Task Analysis") > 0)) And
                                            (mlPreSQLCount >= miLargeRptFloor) Then
                                                iColWidth = macColumns(iColOffset).ColumnWidth
                                                If iColWidth > 0 Then
                                                    .Write(SetCellTextCSV(
                                                      MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 0, False, iRow),
                                                      macColumns(iColOffset).ColumnWidth) & StrDup(1, ","))
                                                End If
                                            Else
                                                .Write(SetCellTextCSV(
                                                MMGetSubTotalValue(CShort(iColOffset), alGroupByHolderStartRow(iGroupCol), iTotalsOnlyRowInstance, 0, False, iRow),
                                                macColumns(iColOffset).ColumnWidth) &
                                                   StrDup(1, ","))
                                            End If
                                        End If
                                        ' Here currentDataRow is cleared only when the average
                                        ' table already holds rows. The main-loop path clears it
                                        ' unconditionally.
                                        If dtReportAverage.Rows.Count > 0 Then
                                            currentDataRow = False
                                        End If
                                        bSubRowExists = True
                                    Else
                                        'skipped due to MMI-1088
                                    End If
                                Next iColOffset
                                currentDataRow = True

                                ' Closes the final subtotal line and adds a spacer. This branch
                                ' does not move the start row, because no more data follows.
                                If bSubRowExists Then
                                    .WriteLine(sTempDataOut)
                                    .WriteLine(RowData)
                                    bSubRowExists = False
                                End If

                                ' Level 1's final subtotal adds no grid row; deeper levels add one
                                ' each.
                                If iGroupCol <> 1 Then iOrigRow = MMIncrementRows(1, iOrigRow)

                            End If ' End processing last total row

                        End If
                    Next iGroupCol


                    ' ****************************************************************************************
                    ' BEGIN Report Total Processing                
                    '       Returns: Report Totals are written to the HIDDEN file.
                    ' ****************************************************************************************
                    ' Export Report Totals to bypass file 

                    'First handle the overall report total
                    If mcRptProps.ReportTotalsOnly And (mbAllowToggleDetailAndTotalsOnly = False) Then

                        ' For totals-only reports with no detail/totals toggle and no final count
                        ' yet, the count comes from the last column of row 1 of the currently
                        ' loaded data. It is used only when that cell is numeric.
                        If (mlFinalTotalCount = 0) Then

                            If (IsNumeric(masSQLData(miNumCols, 1))) Then
                                mlFinalTotalCount = CInt(masSQLData(miNumCols, 1))
                            End If
                        End If

                    End If
                    ' The report total row is built like a subtotal row. Its label carries
                    ' ReportTotalText and figures from MMGetReportColumnTotal, and each total
                    ' column is written with its own ReportTotalType.
                    bRptRowExists = False
                    For iGroupCol = 1 To miColumns                       'For each column is summary total
                        ' Report-total, count and calculated columns all start or join the total
                        ' row. Only ReportTotal columns write a figure; the others contribute the
                        ' label when they come first.
                        If macColumns(iGroupCol).ReportTotal Or macColumns(iGroupCol).ColumnCount Or macColumns(iGroupCol).CalcColumn Then   'if reporttotal = true then
                            If Not bRptRowExists Then           ' showing blank row
                                If mcRptProps.SubTotalSum And mcRptProps.SubTotalCount Then
                                    .Write(SetCellTextCSV(mcRptProps.ReportTotalText & " (" &
                                               MMGetReportColumnTotal(CShort(iGroupCol), 2, True) & ", " &
                                               MMGetReportColumnTotal(CShort(iGroupCol), 5, True) &
                                               " )", macColumns(iGroupCol).ColumnWidth))
                                ElseIf mcRptProps.SubTotalCount Then
                                    If mbLargeRptBypass And (mlPreSQLCount >= miLargeRptFloor) Then
                                        'report totals
                                        If InStr(sRptNam, "Statistical Analysis") > 0 Then
                                            If dtReportAverage.Columns.Count = 0 Then
                                                CreateStatisticalAnalysisAverageTable()
                                            End If
                                        ElseIf InStr(sRptNam, "Task Analysis") > 0 Then
                                            If dtReportAverage.Columns.Count = 0 Then
                                                CreateTaskAnalysisAverageTable()
                                            End If
                                        End If
                                    End If
                                    .Write(SetCellTextCSV(mcRptProps.ReportTotalText & " (" &
                                    MMGetReportColumnTotal(CShort(iGroupCol), 2, True) &
                                    ")", macColumns(iGroupCol).ColumnWidth))
                                ElseIf mcRptProps.SubTotalSum Then
                                    ' The sum-only label passes code 5 without the extra flag that
                                    ' the count variants pass.
                                    .Write(SetCellTextCSV(mcRptProps.ReportTotalText & " (" &
                                               MMGetReportColumnTotal(CShort(iGroupCol), 5) &
                                               ")", macColumns(iGroupCol).ColumnWidth))
                                ElseIf macColumns(iGroupCol).ColumnCount Then
                                    ' Count columns and any other qualifying column without sum or
                                    ' count settings show only the plain ReportTotalText.
                                    .Write(SetCellTextCSV(mcRptProps.ReportTotalText, macColumns(iGroupCol).ColumnWidth))
                                Else
                                    .Write(SetCellTextCSV(mcRptProps.ReportTotalText, macColumns(iGroupCol).ColumnWidth))
                                End If

                                .Write(SetCellTextCSV(String.Empty, 160) &
                                       StrDup(1, ","))
                            End If
                            If macColumns(iGroupCol).ReportTotal Then
                                If Not bRptRowExists Then
                                    'handles NSA, TA, TD, TL and PL reports
                                    If mbLargeRptBypass AndAlso ((InStr(sRptNam, "Statistical Analysis") > 0) Or (InStr(sRptNam, "Task Analysis") > 0)) And
                                       (mlPreSQLCount >= miLargeRptFloor) Then
                                        ' Fillers for the total row follow the subtotal rule. A
                                        ' total in column 5 gets two empty cells first, and in the
                                        ' large-report Statistical/Task path hidden columns are
                                        ' skipped.
                                        For iRowOffset = 2 To iGroupCol - 2
                                            iColWidth = macColumns(iRowOffset).ColumnWidth
                                            If iColWidth > 0 Then
                                                .Write(SetCellTextCSV(String.Empty, 80) & StrDup(1, ","))
                                            End If
                                        Next
                                    Else

                                        For iRowOffset = 2 To iGroupCol - 2
                                            .Write(SetCellTextCSV(String.Empty, 80) &
                                       StrDup(1, ","))
                                        Next

                                    End If
                                End If
                                ' added for large report average
                                If mbLargeRptBypass And (mlPreSQLCount >= miLargeRptFloor) Then
                                    If InStr(sRptNam, "Statistical Analysis") > 0 Then
                                        If dtReportAverage.Columns.Count = 0 Then
                                            CreateStatisticalAnalysisAverageTable()
                                        End If
                                    ElseIf InStr(sRptNam, "Task Analysis") > 0 Then
                                        If dtReportAverage.Columns.Count = 0 Then
                                            CreateTaskAnalysisAverageTable()
                                        End If
                                    End If
                                End If

                                If mbLargeRptBypass AndAlso ((InStr(sRptNam, "Statistical Analysis") > 0) Or (InStr(sRptNam, "Task Analysis") > 0)) And
                                   (mlPreSQLCount >= miLargeRptFloor) Then
                                    iColWidth = macColumns(iGroupCol).ColumnWidth
                                    If iColWidth > 0 Then
                                        .Write(SetCellTextCSV(MMGetReportColumnTotal(CShort(iGroupCol), macColumns(iGroupCol).ReportTotalType),
                                               macColumns(iGroupCol).ColumnWidth) & StrDup(1, ","))
                                    End If
                                Else
                                    .Write(SetCellTextCSV(MMGetReportColumnTotal(CShort(iGroupCol), macColumns(iGroupCol).ReportTotalType),
                                               macColumns(iGroupCol).ColumnWidth) &
                                               StrDup(1, ","))

                                End If
                            End If

                            ' These flags mark that a report total row was produced; mbRptTotal
                            ' decides below whether the row is closed.
                            currentDataRow = False
                            mbRptTotal = True
                            bRptRowExists = True
                        Else
                            If bRptRowExists Then
                                .Write(StrDup(1, ","))
                            End If
                        End If
                    Next iGroupCol

                    For iGroupCol = 1 To miColumns
                        'Tracking reports need to show counts
                        If Not bRptRowExists And mcRptProps.SubTotalCount Then
                            If macColumns(iGroupCol).ReportTotal Or macColumns(iGroupCol).ColumnCount Or macColumns(iGroupCol).CalcColumn Then
                                If Not bRptRowExists Then
                                    If mcRptProps.SubTotalSum And mcRptProps.SubTotalCount Then
                                        .Write(SetCellTextCSV(mcRptProps.ReportTotalText & " (" &
                                                   MMGetReportColumnTotal(CShort(iGroupCol), 2, True) & ", " &
                                                   MMGetReportColumnTotal(CShort(iGroupCol), 5, True) &
                                                   " )", macColumns(iGroupCol).ColumnWidth))
                                    ElseIf mcRptProps.SubTotalCount Then
                                        If mbLargeRptBypass And (mlPreSQLCount >= miLargeRptFloor) Then
                                            'totals only - handled elsewhere
                                            If InStr(sRptNam, "Statistical Analysis") > 0 Then
                                                If dtReportAverage.Columns.Count = 0 Then
                                                    CreateStatisticalAnalysisAverageTable()
                                                End If
                                            ElseIf InStr(sRptNam, "Task Analysis") > 0 Then
                                                If dtReportAverage.Columns.Count = 0 Then
                                                    CreateTaskAnalysisAverageTable()
                                                End If
                                            End If
                                        End If
                                        .Write(SetCellTextCSV(mcRptProps.ReportTotalText & " (" &
                                            MMGetReportColumnTotal(CShort(iGroupCol), 2, True) & ")", macColumns(iGroupCol).ColumnWidth))
                                    ElseIf mcRptProps.SubTotalSum Then
                                        .Write(SetCellTextCSV(mcRptProps.ReportTotalText & " (" &
                                                MMGetReportColumnTotal(CShort(iGroupCol), 5) &
                                                ")", macColumns(iGroupCol).ColumnWidth))
                                    ElseIf macColumns(iGroupCol).ColumnCount Then
                                        .Write(SetCellTextCSV(mcRptProps.ReportTotalText, macColumns(iGroupCol).ColumnWidth))
                                    Else
                                        .Write(SetCellTextCSV(mcRptProps.ReportTotalText, macColumns(iGroupCol).ColumnWidth))
                                    End If

                                    .Write(SetCellTextCSV(String.Empty, 160) &
                                                StrDup(1, ","))
                                End If

                                If macColumns(iGroupCol).ReportTotal Then
                                    If Not bRptRowExists Then
                                        If mbLargeRptBypass AndAlso ((InStr(sRptNam, "Statistical Analysis") > 0) Or (InStr(sRptNam, "Task Analysis") > 0)) And
                                           (mlPreSQLCount >= miLargeRptFloor) Then
                                            For iRowOffset = 2 To iGroupCol - 2
                                                iColWidth = macColumns(iRowOffset).ColumnWidth
                                                If iColWidth > 0 Then
                                                    .Write(SetCellTextCSV(String.Empty, 80) & StrDup(1, ","))
                                                End If
                                            Next
                                        Else
                                            For iRowOffset = 2 To iGroupCol - 2
                                                .Write(SetCellTextCSV(String.Empty, 80) &
                                                    StrDup(1, ","))
                                            Next
                                        End If
                                    End If

                                    ' added for large report average
                                    If mbLargeRptBypass And (mlPreSQLCount >= miLargeRptFloor) Then
                                        If InStr(sRptNam, "Statistical Analysis") > 0 Then
                                            If dtReportAverage.Columns.Count = 0 Then
                                                CreateStatisticalAnalysisAverageTable()
                                            End If
                                        ElseIf InStr(sRptNam, "Task Analysis") > 0 Then
                                            If dtReportAverage.Columns.Count = 0 Then
                                                CreateTaskAnalysisAverageTable()
                                            End If
                                        End If
                                    End If

                                    If mbLargeRptBypass AndAlso ((InStr(sRptNam, "Statistical Analysis") > 0) Or (InStr(sRptNam, "Task Analysis") > 0)) And
                                        (mlPreSQLCount >= miLargeRptFloor) Then
                                        iColWidth = macColumns(iGroupCol).ColumnWidth                                        'If column width is greater than 0 then
                                        If iColWidth > 0 Then
                                            .Write(SetCellTextCSV(MMGetReportColumnTotal(CShort(iGroupCol), macColumns(iGroupCol).ReportTotalType),
                                               macColumns(iGroupCol).ColumnWidth) & StrDup(1, ","))
                                        End If
                                    Else
                                        .Write(SetCellTextCSV(MMGetReportColumnTotal(CShort(iGroupCol), macColumns(iGroupCol).ReportTotalType),
                                               macColumns(iGroupCol).ColumnWidth) & StrDup(1, ","))

                                    End If
                                End If

                                currentDataRow = False
                                mbRptTotal = True
                                bRptRowExists = True
                            Else
                                If bRptRowExists Then              ' If report total row added, then add blank space.
                                    .Write(StrDup(1, ","))
                                End If
                            End If
                        Else
                            'skipped due to MMI-1088
                        End If
                    Next iGroupCol

                    currentDataRow = True

                    ' When a total row was produced, it is ended and followed by a spacer. One
                    ' more spacer line is written either way before the definition line.
                    If mbRptTotal Then
                        .WriteLine(sTempDataOut)
                        .WriteLine(RowData)
                    End If
                    .WriteLine(RowData)


                    ' In the two EMR show modes, the filter line is written whenever definitions
                    ' are on and a filter object exists, even with no filters used. Other modes
                    ' also require non-empty ReportFiltersUsed and otherwise fall back to the
                    ' report-name line.
                    If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Then
                        If mcReportMisc.ReportDefinitions Then
                            If Not mcReportFilter Is Nothing Then       'Printing of FILTERS - [Report Name] & reportname & [Report Name] & reportname & {Run DataEntry Def}
                                ' The cell width is the combined length of the filter text and
                                ' report name plus 26. A 30-character filter text and a
                                ' 10-character name give 66.
                                .WriteLine(SetCellTextCSV("FILTERS - " &
                                mcReportFilter.ReportFiltersUsed & "[Report Name]: " &
                                mcRptProps.ReportName, Len(mcReportFilter.ReportFiltersUsed &
                                mcRptProps.ReportName) + 26) & StrDup(1, ","))
                            Else
                                If mcReportMisc.ReportDefinitions Then
                                    .WriteLine(SetCellTextCSV("[Report Name]: " &
                                    mcRptProps.ReportName, Len(mcRptProps.ReportName) + 26) & StrDup(1, ","))
                                End If
                            End If
                        End If
                    Else
                        If Not mcReportFilter Is Nothing Then       'Printing of FILTERS - [Report Name] & reportname & [Report Name] & reportname & {Run DataEntry Def}
                            ' Outside the EMR modes an empty filter list falls back to the
                            ' name-only line, and nothing is written when definitions are off.
                            If mcReportFilter.ReportFiltersUsed <> vbNullString And mcReportMisc.ReportDefinitions Then
                                .WriteLine(SetCellTextCSV("FILTERS - " &
                                mcReportFilter.ReportFiltersUsed & "[Report Name]: " &
                                mcRptProps.ReportName, Len(mcReportFilter.ReportFiltersUsed &
                                mcRptProps.ReportName) + 26) & StrDup(1, ","))
                            Else
                                If mcReportMisc.ReportDefinitions Then
                                    .WriteLine(SetCellTextCSV("[Report Name]: " &
                                    mcRptProps.ReportName, Len(mcRptProps.ReportName) + 26) & StrDup(1, ","))
                                End If
                            End If
                        End If
                    End If

                    'Export ADDENDUM IA
                    iTotalsOnlyRowInstance = iTotalsOnlyRowInstance + MMProcessAddendumRows(iTotalsOnlyRowInstance + iOrigRow + mcReportFunctions.mmAddendumSpacing + 1, True, True)

                    'Flush data
                    .Flush()
                End With
            End Using

            ' Set only after all three passes finished without an exception; a failure anywhere
            ' leaves it unchanged.
            mbExitOnCSVExport = True

            'copy data from hidden file to actual file
            If File.Exists(sChars) Then
                ' Copying with overwrite replaces any existing target, and only then is the temp
                ' file deleted. If the copy throws, the temp file is deleted in the Finally block.
                File.Copy(sChars, sFile, True)
                File.Delete(sChars)
            End If

        Catch ex As Exception
            ' Any failure in dialog handling, file access, data loading or writing ends up here.
            ' Whatever happens next, the Finally block stops the status display and removes the
            ' temporary file.
            mcMisc.MMErrorMsgAndReRaise(ex)
            Exit Sub

        Finally
            ' The status window is stopped here whenever it can have been shown: not silent. The
            ' final progress value is set only outside the EMR modes.
            If Not mcMisc.SilentMode Then
                If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or
                   meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or
                   meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or
                   meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                    frmFloatingStatus.FloatingStatus(99, 0, "", False)
                End If
                frmFloatingStatus.StopFloating()
            End If

            ' The temp file is removed if it is still present.
            If File.Exists(sChars) Then File.Delete(sChars)

            ' The cursor is reset on every exit path, including the early exit when no target name
            ' was given.
            Cursor.Current = Windows.Forms.Cursors.Default
        End Try
    End Sub
End Class
