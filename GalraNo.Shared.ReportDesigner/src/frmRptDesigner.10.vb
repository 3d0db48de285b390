Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Misc

Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm


    Private Sub moCells_CellWritten() Handles moCells.CellWritten
        If Not mcMisc.SilentMode Then
            ' Progress is not shown in silent mode or in the four EMR modes.
            If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                ' The percentage is the row just written over the total rows.
                modDesigner.frmFloatingStatus.FloatingStatus(CInt(moCells.CurrentRow / moCells.Rows * 100), moCells.CurrentRow, "", False)
            End If
        End If
    End Sub

    Private Sub MMSetupReportExportExcel(ByVal sExcelVer As String)
        ' Any error is reported by MMErrorMsg, then execution continues at PROC_EXIT.
        On Error GoTo PROC_ERR
        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- ENTERING MMSetupReportExportExcel")
        ' This processes pending messages so the wait cursor and status form can appear before the
        ' long loops.
        System.Windows.Forms.Application.DoEvents()

        Dim bDone As Boolean
        Dim bBlnkOut As Boolean
        Dim oCell As MITAREXExcelCell
        Dim iColumn As Integer 'Temp column for Excel to loop thru the number of col
        Dim iRow As Integer 'Temp row for Excel to loop thru the number of row
        Dim iREXCol As Integer 'Pointer to the real excel column
        Dim iHdr As Integer 'Number of rows in Spread (report+header) - one
        Dim vText As Object

        Dim iNolCol As Integer

        Dim iStatusVar As Short
        Dim iRows As Integer

        If Not mcMisc.SilentMode Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                With modDesigner.frmFloatingStatus
                    .FloatingCaption = "Building Excel Export (Step 1 of 5)..."
                    .Go()
                    .FloatingStatus(1, 0, "", False)
                End With
            End If
        End If

        ' Assigning a new instance to the WithEvents field moves the CellWritten handler to it.
        moCells = New GalraNo.Epm.Components.Reports.Excel.MITAREXExcelCells
        iRows = sprReport.MaxRows
        iHdr = sprHeader.MaxRows

        ' The size covers the header rows plus the report rows because of that offset.
        moCells.Dimension(iRows + iHdr, miColumns)

        moCells.Mode = Modes.talbeTraExcelDesigner


        'Convert from spread top Excel
        For iNolCol = 0 To miColumns
            ' Each report column takes two spread columns: a group-by column is read from spread
            ' column 2n-1, any other from 2n (report column 3 reads spread column 5 or 6). Column
            ' 0 is the row head and borrows column 1's group-by flag, so the row head is copied
            ' only when column 1 is not grouped. bDone and bBlnkOut reset here so each column gets
            ' its own format and alignment.
            bDone = False 'Set excel format only once
            bBlnkOut = False 'Blank out some $ symbol message if found
            'Now we convert the spread column to Excel cols
            'The spread columns contains both the filter col and column name col

            If macColumns(IIf(iNolCol = 0, 1, iNolCol)).ColumnGroupBy = True Then
                'Increment the col by 1 to get the headers
                iREXCol = (iNolCol * 2) - 1
            Else
                If iNolCol = 0 Then
                    'This block of code is the rowhead section, which does not
                    'belongs to the REX columns
                    'start at row 1
                    For iRow = 1 To iRows
                        vText = Nothing
                        sprReport.GetText(1, iRow, vText)

                        ' An empty string compares equal to Nothing here, so empty cells are
                        ' skipped as well as missing ones.
                        If vText <> Nothing Then
                            oCell = New MITAREXExcelCell

                            ' Report rows go below the header rows. With 3 header rows, spread row
                            ' 1 goes to Excel row 4.
                            moCells.SetLocation(iRow + iHdr, 1)
                            oCell.Value = vText
                            moCells.Add(oCell)
                            oCell = Nothing
                        End If

                    Next iRow
                Else
                    'No need to increment by 1 for non-group column
                    iREXCol = iNolCol * 2
                End If

                'Add column header, does not apply to the row head cols
            End If
            ' Spread columns of width zero are skipped, which leaves their Excel columns empty.
            If iNolCol <> 0 Then
                'Don't include first 2 invisible column in report
                If sprReport.ColWidth(iREXCol) > 0 Then
                    'There are many invisible columns in the spread, need to
                    '   make sure they are not in the Excel file

                    'Reload columns info if they are icd9cm col
                    If CDbl(sExcelVer) >= 12 Then
                        ' ReloadColumns is called only for Excel version 12 or later. The sort
                        ' order is passed only for group-by columns; otherwise -1 is passed.
                        ' sExcelVer must convert with CDbl, or the error handler ends the export.
                        If macColumns(iNolCol).FilterColumn = "icd9cm_code_id" Or InStr(macColumns(iNolCol).FilterColumn, "icd9cm_code_id_1") > 0 Or InStr(macColumns(iNolCol).FilterColumn, "icd9cm_code_id_2") > 0 Or InStr(macColumns(iNolCol).FilterColumn, "icd9cm_code_id_3") > 0 Or InStr(macColumns(iNolCol).FilterColumn, "icd9cm_code_id_4") > 0 Then
                            moCells.ReloadColumns(macColumns(iNolCol).FilterColumn, macColumns(iNolCol).ColumnName, CInt(IIf(macColumns(iNolCol).ColumnGroupBy, macColumns(iNolCol).SortOrder, -1)))
                        End If
                    End If
                    'goes through all rows, write the first col without format
                    For iRow = 1 To iRows
                        oCell = New MITAREXExcelCell

                        ' In totals-only reports, hidden spread rows are still exported but marked
                        ' hidden, so the Excel rows stay in line with the spread rows.
                        If mcRptProps.ReportTotalsOnly = True Then
                            sprReport.Row = iRow

                            If sprReport.RowHidden Then
                                oCell.Hidden = True
                            End If
                        End If

                        vText = Nothing
                        sprReport.GetText(iREXCol, iRow, vText)

                        If vText <> Nothing Then
                            moCells.SetLocation(iRow + iHdr, iNolCol)
                            ' A value starting with "$" or "-" whose remainder is numeric is
                            ' written as a decimal, not as text. A lone "$" or "-" leaves an empty
                            ' remainder and falls through.
                            If (Strings.Left(vText, 1) = "$" Or Strings.Left(vText, 1) = "-") And IsNumeric(Strings.Right(vText, Len(vText) - 1)) Then
                                'If 1st character is a $, and the last is numeric
                                If bDone = False Then
                                    ' Only the first non-empty cell of a column carries the column
                                    ' format. The next non-empty cell below row 1 gets right
                                    ' alignment, once per column.
                                    oCell.ColumnFormat = macColumns(iNolCol).ColumnFormat
                                    bDone = True
                                Else
                                    If bBlnkOut = False And iRow <> 1 Then
                                        'First row = col head name does not blank out
                                        oCell.HorizontalAlignment = -4152 'Align it right
                                        bBlnkOut = True
                                    End If
                                End If
                                oCell.Value = CDec(vText)
                            ElseIf IsNumeric(vText) Then
                                ' Numeric text in column 1 is always written as text. In other
                                ' columns it becomes a decimal only when the column has a
                                ' ColumnFormat.
                                If iNolCol > 1 Then
                                    'These should be handled by their own column format.  00001 were coming in as 1 and user didn't
                                    ' have a way to add zero's.  Handling columns based on "format".  If needing to
                                    ' override the original column "datatype", data type formatting needs to be used.
                                    If macColumns(iNolCol).ColumnFormat <> vbNullString Then
                                        'legacy numeric format
                                        'original legacy code - not using column datatype - using columnformat field
                                        If bDone = False Then
                                            oCell.ColumnFormat = macColumns(iNolCol).ColumnFormat
                                            bDone = True
                                        Else
                                            If bBlnkOut = False And iRow <> 1 Then
                                                'First row = col head name does not blank out
                                                oCell.HorizontalAlignment = -4152 'Align it right
                                                bBlnkOut = True
                                            End If
                                        End If
                                        oCell.Value = CDec(vText)
                                    Else
                                        'Handling as if string.
                                        If bDone = False Then
                                            oCell.ColumnFormat = "@"
                                            bDone = True
                                        End If
                                        'Everything else as string.
                                        sprReport.Col = iREXCol
                                        sprReport.Row = iRow
                                        If bBlnkOut = False And iRow <> 1 Then
                                            'First row = col head name does not blank out
                                            Select Case sprReport.TypeHAlign
                                                ' TypeHAlign 2, 0 and 1 map to Excel's centre
                                                ' (-4108), left (-4131) and right (-4152). Any other
                                                ' value leaves the alignment unset.
                                                Case 2
                                                    oCell.HorizontalAlignment = -4108
                                                Case 0
                                                    oCell.HorizontalAlignment = -4131
                                                Case 1
                                                    oCell.HorizontalAlignment = -4152
                                            End Select
                                            bBlnkOut = True
                                        End If
                                        ' The leading apostrophe together with the "@" format
                                        ' keeps a value such as "00001" as text instead of 1. In
                                        ' column 1 (further below) only "@" is applied.
                                        oCell.Value = "'" & Trim(CStr(vText))
                                    End If
                                Else
                                    If bDone = False Then
                                        oCell.ColumnFormat = "@"
                                        bDone = True
                                    End If
                                    sprReport.Col = iREXCol
                                    sprReport.Row = iRow
                                    If bBlnkOut = False And iRow <> 1 Then
                                        'First row = col head name does not blank out
                                        Select Case sprReport.TypeHAlign
                                            Case 2
                                                oCell.HorizontalAlignment = -4108
                                            Case 0
                                                oCell.HorizontalAlignment = -4131
                                            Case 1
                                                oCell.HorizontalAlignment = -4152
                                        End Select
                                        bBlnkOut = True
                                    End If
                                    oCell.Value = Trim(CStr(vText))
                                End If
                            ElseIf IsDate(vText) Then
                                If bDone = False Then
                                    'If time, don't allow leading hour 0 to be lost, as no format exists
                                    'that will add back in
                                    'General format is default.
                                    'Special handling of time in Excel, unless done this way, won't retain
                                    'leading 0 hour
                                    'AST-4069 - data retrieved by ODBC loses the seconds value
                                    If vText.Substring(2, 1) = ":" And Len(vText) >= 8 Then
                                        ' A value like "08:15:30" (colon at index 2, length 8 or
                                        ' more) gets "hh:mm:ss", which keeps the leading zero
                                        ' hour.
                                        oCell.ColumnFormat = "hh:mm:ss"
                                        bDone = True
                                    End If
                                End If
                                'hh:mm:ss is the key time format that causes it to be handled properly
                                If bDone = False Then
                                    ' For the first cell that is not such a time, a value of 8 or
                                    ' more characters is treated as a date. A shorter one, e.g.
                                    ' "9:05", gets "[h]:mm", which lets hours run past 24.
                                    If Len(vText) >= 8 Then
                                        oCell.ColumnFormat = "mm/dd/yyyy"
                                    Else
                                        oCell.ColumnFormat = "[h]:mm"
                                    End If
                                    bDone = True
                                End If
                                ' Unlike the numeric and text branches, this right alignment is
                                ' not held back from row 1.
                                If bBlnkOut = False Then
                                    oCell.HorizontalAlignment = -4152
                                    bBlnkOut = True
                                End If
                                'AST-4069 - data retrieved by ODBC loses the seconds value
                                If vText.Substring(2, 1) = ":" Or vText.Substring(1, 1) = ":" Then
                                    ' A colon at index 1 or 2 marks a time such as "9:05" or
                                    ' "12:30:45". It is written as the original text so the
                                    ' seconds are kept, while other dates go through CDate.
                                    oCell.Value = vText
                                Else
                                    'otherwise original code
                                    oCell.Value = CDate(vText)
                                End If
                            Else
                                'Hours and Minutes & Military Time
                                If macColumns(iNolCol).FormatCol = 14 Then
                                    ' FormatCol codes choose a fixed Excel format here. The value
                                    ' is passed through unconverted, and alignment is set only
                                    ' together with the first format.
                                    If bDone = False Then
                                        oCell.ColumnFormat = "h:mm A/P"
                                        bDone = True
                                        If bBlnkOut = False Then
                                            oCell.HorizontalAlignment = -4152
                                            bBlnkOut = True
                                        End If
                                    End If
                                    oCell.Value = vText
                                    'Date and Time
                                ElseIf macColumns(iNolCol).FormatCol = 101 Or macColumns(iNolCol).FormatCol = 105 Or macColumns(iNolCol).FormatCol = 43 Then
                                    If bDone = False Then
                                        oCell.ColumnFormat = "mm/dd/yyyy h:mm A/P"
                                        bDone = True
                                        If bBlnkOut = False Then
                                            oCell.HorizontalAlignment = -4152
                                            bBlnkOut = True
                                        End If
                                    End If
                                    oCell.Value = vText
                                Else
                                    'Text Formatting
                                    'May not be able to always depend on spread (ralign, center, ... ralign)
                                    sprReport.Col = iREXCol
                                    sprReport.Row = iRow
                                    If bBlnkOut = False And iRow <> 1 Then
                                        'First row = col head name does not blank out
                                        Select Case sprReport.TypeHAlign
                                            Case 2
                                                oCell.HorizontalAlignment = -4108
                                            Case 0
                                                oCell.HorizontalAlignment = -4131
                                            Case 1
                                                oCell.HorizontalAlignment = -4152
                                        End Select
                                        bBlnkOut = True
                                    End If
                                    oCell.Value = Trim(CStr(vText))
                                End If
                            End If

                            ' Data cells are never underlined. Only the column-name row gets
                            ' underline when it is styled.
                            oCell.FontUnderline = False
                            moCells.Add(oCell)
                        End If

                        oCell = Nothing
                    Next iRow
                End If

                'Update the floating status building excel report
                iStatusVar = CShort(iNolCol / (iHdr + miColumns) * 100)

                ' Progress is the column index over header rows plus columns. With 3 header rows
                ' and 10 columns, column 5 gives CShort(38.46) = 38. Each header row then adds 1
                ' below.
                If Not mcMisc.SilentMode Then
                    If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                        modDesigner.frmFloatingStatus.FloatingStatus(iStatusVar, 0, "", False)
                    End If
                End If
            End If
        Next iNolCol

        oCell = New MITAREXExcelCell
        ' After a completed For iRow loop, iRow is iRows + 1, so this targets the Excel row of the spread's last
        ' row (spread row r sits at r + iHdr), the empty row under the report's rows.
        moCells.SetLocation(iRow - 1 + iHdr, 1)
        ' In these two modes the filter text is written whenever a filter object exists, even if
        ' it is empty. Elsewhere it is written only when ReportFiltersUsed is non-empty. A cell is
        ' added either way, possibly with no value.
        If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Then
            'Show title and report name
            If mcReportMisc.ReportDefinitions Then
                If Not mcReportFilter Is Nothing Then
                    oCell.Value = "FILTERS - " & mcReportFilter.ReportFiltersUsed & "[Report Name]: " & mcRptProps.ReportName
                Else
                    oCell.Value = "[Report Name]: " & mcRptProps.ReportName
                End If
            End If
        Else
            If Not mcReportFilter Is Nothing Then
                If mcReportFilter.ReportFiltersUsed <> vbNullString And mcReportMisc.ReportDefinitions Then
                    oCell.Value = "FILTERS - " & mcReportFilter.ReportFiltersUsed & "[Report Name]: " & mcRptProps.ReportName
                End If
            Else
                If mcReportMisc.ReportDefinitions Then
                    oCell.Value = "[Report Name]: " & mcRptProps.ReportName
                End If
            End If
        End If
        moCells.Add(oCell)
        oCell = Nothing

        ' This must run before the header loop, because the header placement below reads
        ' moCells.Cols.
        moCells.RemoveEmptyColumns()

        ' Header cells are written in header mode. Mode returns to designer mode only for the
        ' column-name row.
        moCells.Mode = Modes.talbeTraExcelHeader

        For iRow = 1 To iHdr
            For iNolCol = 1 To 3
                vText = Nothing
                sprHeader.GetText(iNolCol, iRow, vText)

                If vText <> Nothing Then
                    oCell = New MITAREXExcelCell
                    Select Case iNolCol
                        Case 1
                            moCells.SetLocation(iRow, 1)
                            oCell.HorizontalAlignment = -4108
                            oCell.Value = vText
                        Case 2
                            ' Math.Round uses banker's rounding, so 7 columns give column 4 but 5
                            ' columns give column 2. Cols is read after RemoveEmptyColumns, so
                            ' this position counts only the columns that remain.
                            moCells.SetLocation(iRow, IIf(moCells.Cols = 1, 1, Math.Round(moCells.Cols / 2)))

                            ' If no column from the midpoint down to 1 is wider than 15, the cell
                            ' is added with no value at the midpoint.
                            For iColumn = CInt(IIf(moCells.Cols = 1, 1, Math.Round(moCells.Cols / 2))) To 1 Step -1
                                If sprHeader.ColWidth(iColumn) > 15 Then
                                    oCell.HorizontalAlignment = -4108
                                    oCell.Value = vText
                                    Exit For
                                End If
                            Next iColumn
                        Case 3
                            'goes to one column before the end
                            For iColumn = moCells.Cols To 1 Step -1
                                ' If no column is wider than 9, the cell is added with no value at
                                ' whatever location was set last.
                                If sprHeader.ColWidth(iColumn) > 9 Then
                                    oCell.Value = vText
                                    moCells.SetLocation(iRow, iColumn)
                                    Exit For
                                End If
                            Next iColumn
                    End Select
                    moCells.Add(oCell)
                End If
            Next iNolCol

            'Update the floating status building excel report
            iStatusVar = CShort(iStatusVar + 1)
            If Not mcMisc.SilentMode Then
                If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                    modDesigner.frmFloatingStatus.FloatingStatus(iStatusVar, 0, "", False)
                End If
            End If
        Next iRow

        ' In BBP mode only rows 1 to 3 are styled. The column-name row is never reached there, and
        ' Mode stays talbeTraExcelHeader.
        If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Then
            iNolCol = 3 'Only need to other data for printing
        Else
            iNolCol = sprHeader.MaxRows + 1
        End If

        For iRow = 1 To iNolCol
            ' Select Case takes the first matching Case. With fewer than 3 header rows, MaxRows +
            ' 1 equals 1, 2 or 3, so the column-name row gets title sizing instead of the centred,
            ' underlined style.
            If iRow = sprHeader.MaxRows + 1 Then
                moCells.Mode = Modes.talbeTraExcelDesigner
            End If
            For iColumn = 1 To moCells.Cols
                moCells.SetLocation(iRow, iColumn)
                oCell = moCells.Cell
                If oCell IsNot Nothing Then
                    With oCell
                        .FontName = "Arial"
                        .FontBold = True
                        .FontUnderline = False
                        .FontColorIndex = 5
                        'Set default format
                        Select Case iRow
                            Case 1
                                .FontSize = 12 'Just change the size of name
                            Case 2, 3
                                .FontSize = 10
                            Case sprHeader.MaxRows + 1
                                'Set autofit these columns
                                If .Value <> vbNullString And moCells.StartAutoFitColumn = 0 Then
                                    ' Autofit starts at the first non-empty cell of the
                                    ' column-name row and is set only once.
                                    moCells.StartAutoFitColumn = iColumn
                                End If
                                .HorizontalAlignment = -4108
                                .FontColorIndex = 10
                                .FontUnderline = True
                        End Select
                    End With
                End If
            Next iColumn
        Next iRow

' This runs on success and after an error. It logs the exit and calls ReRaiseError in both cases.
PROC_EXIT:
        oCell = Nothing
        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- LEAVING MMSetupReportExportExcel")
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupReportExportExcel")
        GoTo PROC_EXIT
    End Sub
End Class
