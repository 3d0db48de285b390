' Exports the designed report to a file, either as HTML through the export spreadsheet sprExport
' or as tab-separated text written line by line. MMExportHTML picks the target path, calls
' MMSetupReportExport to rebuild sprExport from the report grid sprReport and the header grid
' sprHeader, exports sprExport to a temp HTML file, logs the export and copies the temp file to
' the target. MMSetupReportExportAscii writes header and report rows straight to the file named by
' sFilePub through the class-level builder, then lays out sprExport the same way. All three read
' the shared mode meRDMode, the report props and filter, and the floating progress window, which
' appears only outside silent mode and outside the EMR modes. Errors jump to a label that logs
' them through MMErrorMsg and then falls into ExitProc, where ReRaiseError is called after
' cleanup.
Imports GalraNo.Shared
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Utilities
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Read in this file only as one condition for logging the Patient Recall sig event after an
    ''' HTML export; nothing shown here sets it.
    ''' </summary>
    Private mbExportHTML As Boolean

    ''' <summary>
    ''' Uses the path from the save dialog, or the sFile argument when no dialog is shown, and
    ''' returns before any export work when that path is blank. Trim turns Nothing into an empty
    ''' string, so a Nothing path ends here as well.
    ''' </summary>
    Private Sub MMExportHTML(Optional ByVal sFile As String = Nothing)
        Dim oCommonDialog As New MITAREXCommonDialog(Me)
        ' The GUID gives each call its own temp name, so repeated exports into the same temp
        ' folder never write to each other's intermediate file.
        Dim tempReportFile As String = gcODBC.GetTempDir & "~temp_" & gcODBC.CreateGUID()
        ' From here on, any error jumps to L1, which logs it and then runs the same ExitProc
        ' cleanup as the normal path.
        On Error GoTo L1

        ' The dialog appears whenever silent mode is off, and also in silent mode for the two EMR
        ' modes named here; in every other case the caller's sFile is used as given.
        If (Not gcMisc.SilentMode Or (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR)) Then
            With oCommonDialog
                .DialogTitle = "Export Data to HTML File"
                .FileName = Nothing
                .Filter = "HTML Document|*.htm||"
                .FilterIndex = 1
                .flags = 2052
                .Caller = Me
                .MMFileSave()
                ' The dialog result replaces the argument, so a dialog that leaves FileName empty
                ' stops the export at the blank check below.
                sFile = .FileName
            End With
            oCommonDialog = Nothing
        End If
        sFile = Trim(sFile)
        If sFile = vbNullString Then Exit Sub

        ' sprExport must be filled before ExportToHTML reads it below. MMSetupReportExport also
        ' starts the floating progress window that ExitProc closes.
        MMSetupReportExport(ExportType.mmHTML)
        ' The search starts at index 1, so ".html" is appended only when ".htm" is not found from
        ' the second character on. For example, "Report" becomes "Report.html", while "Report.htm"
        ' and "a.html" stay as they are.
        If sFile.IndexOf(".htm", 1) < 0 Then
            sFile = sFile + ".html"
        End If
        ' The HTML goes to the temp file first and reaches sFile only through the copy at the end;
        ' the export log is written to loghtml.txt in the local directory.
        sprExport.ExportToHTML(tempReportFile, False, GetLocalDirectory() + "loghtml.txt")
        ' The EMR modes record an advanced audit entry on the top report. All other modes log a
        ' significant event instead, so only one of the two records is made per export.
        If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID) Then

            Dim eAdvancedEventMessage As String

            'EMR Issue 2461 - Patient LOP #1:  Added conditional statement below:  If SQL Report Name Not Exist Then "Patient" String Or Use SQL Report Name
            If String.IsNullOrEmpty(gcEMRReportGlobal.TopReport.TopReportName) Then
                eAdvancedEventMessage = "Patient"
            Else
                eAdvancedEventMessage = gcEMRReportGlobal.TopReport.TopReportName
            End If
            gcEMRReportGlobal.TopReport.AdvancedAuditingReportExportedByUser(gcMisc.User, eAdvancedEventMessage)
        Else


            If (gcSigEvents IsNot Nothing) Then
                MMLogReportFilterSigEvents("EPM_Report,EPM_Report", EventIDConstants.ReportExported)
            End If

            '//If this is the patient recall report then export was ran
            '//log this into KBM reminders

            If (mcRptProps.ReportName = "Patient Recall" Or mcRptProps.ReportOrigName = "Patient Recall") Then
                ' The recall log needs three things: the report is named "Patient Recall" by its
                ' current or original name, the props ask for KBM reminder updates, and
                ' mbExportHTML is set.
                If mcRptProps.ReportUpdateKBMReminders And mbExportHTML Then
                    '//NOTES: Export to HTML only.. cannot track number of printed servived with just report.prt.

                    MMPatientRecallReportLogSigevent(masPersonIDs)
                End If
            End If
        End If


        ' The copy overwrites any existing file at sFile. The temp file is deleted only after the
        ' copy returns, because a failing copy raises an error and jumps to L1 first.
        If IO.File.Exists(tempReportFile) Then
            IO.File.Copy(tempReportFile, sFile, True)
            IO.File.Delete(tempReportFile)
        End If
' Both the normal path and the L1 error path arrive here, so the progress window is closed and the
' cursor is reset either way. The early Exit Sub on a blank path skips this block, but it runs
' before any progress window is started.
ExitProc:
        If (Not mcMisc.SilentMode) Then
            If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
            Else
                ' 99 is the last progress value, shown just before the window stops. It follows
                ' the smaller values that MMSetupReportExport reports along the way.
                frmFloatingStatus.FloatingStatus(99, 0, "", False)
                frmFloatingStatus.StopFloating()
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
        ' ReRaiseError is called on both paths, and only after the window and the cursor have been
        ' restored.
        mcMisc.ReRaiseError()
        Exit Sub

L1:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "MMExportHTML")
        GoTo ExitProc
    End Sub
    ''' <summary>
    ''' Rebuilds sprExport from sprReport and sprHeader. Report cells move down by the number of
    ''' header rows and the header texts fill the rows above them. A filter line is added below the
    ''' data, and for HTML the odd key columns after the last grouped column are hidden. Rows 1 to 4
    ''' then get fixed fonts by row number, whatever iHeaderRows is.
    ''' </summary>
    Private Sub MMSetupReportExport(ByVal yExportType As ExportType)
        On Error GoTo L2
        '   __________________________________________________________________
        '   Dimension variables:
        Dim shFloatPer As Short
        '   __________________________________________________________________

        Dim iRows As Integer
        Dim bSkipRow As Boolean '// If ReportTotalsOnly then we need to delete the rows
        Dim iCols As Integer
        Dim iHeaderRows As Integer
        Dim iSprCols As Integer
        Dim iSprRows As Integer
        Dim iExportCol As Integer
        Dim vCellValue As Object
        ' DoEvents lets pending UI messages run before the long synchronous copy begins.
        System.Windows.Forms.Application.DoEvents()

        If (Not mcMisc.SilentMode) Then
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            ' The empty Then branch means the EMR modes never get the floating progress window.
            ' Only the other modes create and update it, here and at every later progress step.
            If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
            Else
                With frmFloatingStatus
                    Select Case yExportType
                        Case ExportType.mmHTML
                            .FloatingCaption = "Exporting Report to HTML..."
                        Case ExportType.mmASCII
                            .FloatingCaption = "Exporting Report to ASCII..."
                    End Select
                    .Go()
                    .FloatingStatus(1, 0, "", False)
                End With
            End If
        End If



        '// This code removes all the objects 
        With sprExport
            '///////////////////  Empty Export Spreadsheet
            .BlockMode = True
            .Col = -1
            .Row = -1
            .Action = Epm.Components.UI.MITAREXSpread.ActionConstants.ActionClearText
            .BlockMode = False
            '///////////////////

            iSprCols = sprReport.MaxCols
            ' One row past sprReport.MaxRows is read as well, so the loops below visit MaxRows + 1
            ' report rows.
            iSprRows = sprReport.MaxRows + 1
            ' Report row r is written to export row r + iHeaderRows, which leaves rows 1 to
            ' iHeaderRows free for the page headers.
            iHeaderRows = sprHeader.MaxRows
            '///////////////////  Set the TypeMaxEditLen for the Export spreadsheet only on Custom or Recall reports
            If (mcRptProps.ReportType = 15 Or mcRptProps.ReportType = 7) Then
                .TypeMaxEditLen = 3000
            End If
            '///////////////////

            '// Set sprExport MaxCols and MaxRows
            .MaxCols = iSprCols
            ' Example: 100 report rows and 3 header rows give iSprRows 101 and MaxRows 101 + 3 + 1
            ' = 105.
            .MaxRows = iSprRows + iHeaderRows + 1

            For iCols = 1 To iSprCols
                ' Progress grows with the column index and is rounded into a Short. Column 1 gives
                ' 4.4, stored as 4, and column 20 gives 12. The value from the last column is
                ' reused for the later +10, +20 and +30 steps.
                shFloatPer = ((iCols + 10) * 0.4)

                If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                Else
                    If (Not mcMisc.SilentMode) Then
                        frmFloatingStatus.FloatingStatus(shFloatPer, 0, "", False)
                    End If
                End If

                ' Export widths are the report widths scaled by 0.19. A report column of width 0
                ' stays at 0, has no cells copied and is hidden below.
                .ColWidth(iCols) = Me.sprReport.ColWidth(iCols) * 0.19
                If .ColWidth(iCols) > 0 Then
                    For iRows = 1 To iSprRows
                        bSkipRow = False
                        ' In totals-only mode, hidden report rows are not copied. The last visited
                        ' row, iSprRows, is never skipped by this test.
                        If (mcRptProps.ReportTotalsOnly = True And iRows < iSprRows) Then
                            sprReport.Row = iRows
                            If sprReport.RowHidden Then
                                bSkipRow = True
                            End If
                        End If
                        If bSkipRow = False Then
                            vCellValue = Nothing
                            sprReport.GetText(iCols, iRows, vCellValue)
                            ' Empty cells are not written, so their export cells keep the blank
                            ' text left by the clear above.
                            If vCellValue <> Nothing Then
                                .Col = iCols
                                .Row = iRows + iHeaderRows
                                sprReport.Col = iCols
                                sprReport.Row = iRows
                                ' The report cell's horizontal alignment is copied to the export
                                ' cell, so sprReport's Col and Row must point at the same cell
                                ' first.
                                .TypeHAlign = sprReport.TypeHAlign
                                .SetText(iCols, iRows + iHeaderRows, vCellValue)
                            End If
                        End If
                    Next iRows
                    ' A column is refitted to MaxTextColWidth unless it is column 1 or exactly 8.5
                    ' wide. Those two keep their scaled width only while it is no wider than
                    ' MaxTextColWidth. If the fit gives zero width, the next test hides the
                    ' column.
                    If (iCols <> 1 And .ColWidth(iCols) <> 8.5) Or .ColWidth(iCols) > .MaxTextColWidth(iCols) Then
                        .ColWidth(iCols) = .MaxTextColWidth(iCols)
                    End If
                End If
                If .ColWidth(iCols) <= 0 Then
                    .Col = iCols
                    .Col2 = iCols
                    .ColHidden = True
                End If
            Next iCols

            '// We are removing the rows for the ReportTotalsOnly
            For iRows = 1 To iSprRows
                ' This pass marks hidden rows in sprExport, including the last row, which the copy
                ' loop never skips. The marked rows are deleted later, after the headers are
                ' placed.
                If mcRptProps.ReportTotalsOnly Then
                    sprReport.Row = iRows
                    If sprReport.RowHidden Then
                        .Row = iRows + iHeaderRows
                        .RowHidden = True
                    End If
                End If
            Next iRows


            '/////////////////////////// Set the Report 'Filters' line for export.
            .Col = 1
            ' After the loop above, iRows equals iSprRows + 1, so the filter line lands on export
            ' row iSprRows + 3. With iSprRows 101 that is row 104.
            .Row = iRows + 2
            sprReport.Col = 1
            sprReport.Row = iRows + 2
            ' Column 1 is refitted before the long filter text is written into it.
            .ColWidth(1) = .MaxTextColWidth(1)
            'Issue 38805 Added Check : If It is EMR report with No Filters then only print the Report Name.
            If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR) Then
                ' In the two EMR report modes, a filter object always produces the "FILTERS - "
                ' prefix, even when ReportFiltersUsed is empty. Without a filter object only the
                ' report name is written, and nothing is written when ReportDefinitions is off.
                If (mcReportMisc.ReportDefinitions = True) Then
                    If Not mcReportFilter Is Nothing Then
                        .SetText(1, iRows + 2, "FILTERS - " & mcReportFilter.ReportFiltersUsed & "[Report Name]: " + mcRptProps.ReportName)
                    Else
                        .SetText(1, iRows + 2, "[Report Name]: " + mcRptProps.ReportName)
                    End If
                End If
            Else
                ' In all other modes, a filter object with no filters used writes no line, and a
                ' missing filter object writes only the report name. Both cases still require
                ' ReportDefinitions.
                If (Not mcReportFilter Is Nothing) Then
                    If mcReportFilter.ReportFiltersUsed <> vbNullString And mcReportMisc.ReportDefinitions Then
                        .SetText(1, iRows + 2, "FILTERS - " & mcReportFilter.ReportFiltersUsed & "[Report Name]: " + mcRptProps.ReportName)
                    End If
                Else
                    If mcReportMisc.ReportDefinitions Then
                        .SetText(1, iRows + 2, "[Report Name]: " + mcRptProps.ReportName)
                    End If
                End If
            End If

            '/////////////////////////// Set the first Column containing a GroupBy, then Hide Subsequent Key Columns 
            Dim iNbrScreenFields As Short, iFirstGroupBy As Short
            ' Key-column hiding applies to HTML only. The start column stays at 3 when no screen
            ' column is grouped.
            If yExportType = ExportType.mmHTML Then
                iFirstGroupBy = 3
                ' The scan runs from the last screen column down and stops at the first match, so
                ' it finds the highest-numbered grouped column. With columns 2 and 4 grouped, it
                ' stops at 4 and sets iFirstGroupBy to 4 * 2 + 1 = 9.
                For iNbrScreenFields = miColumns To 1 Step -1
                    If macColumns(iNbrScreenFields).ColumnGroupBy = True Then
                        iFirstGroupBy = (iNbrScreenFields * 2) + 1
                        Exit For
                    End If
                Next iNbrScreenFields

                '/////////////////////////// Hide all the Key Field Columns after the first GroupBy
                For iNbrScreenFields = iFirstGroupBy To .MaxCols - 1
                    ' Only odd sheet columns from iFirstGroupBy up to MaxCols - 1 are hidden, so
                    ' the last column is never touched. For iFirstGroupBy 9 that means columns 9,
                    ' 11, 13 and so on.
                    If iNbrScreenFields Mod 2 = 1 And .ColWidth(iNbrScreenFields) <> 0 Then
                        .ColWidth(iNbrScreenFields) = 0
                        .Col = iNbrScreenFields
                        .Col2 = iNbrScreenFields
                        .ColHidden = True
                    End If
                Next iNbrScreenFields
            End If

            If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
            Else
                If (Not mcMisc.SilentMode) Then
                    ' shFloatPer still holds the value from the last column pass. With 20 columns,
                    ' this step and the next two show 22, 32 and 42.
                    frmFloatingStatus.FloatingStatus(shFloatPer + 10, 0, "", False)
                End If
            End If


            '/////////////////////////// Move Headers to the top of Export Spreadsheet
            For iRows = 1 To iHeaderRows
                ' sprHeader columns 1, 2 and 3 hold the left, centre and right header texts of
                ' each header row. Each non-empty text is placed in a single export cell on the
                ' same row number.
                For iCols = 1 To 3
                    vCellValue = Nothing
                    sprHeader.GetText(iCols, iRows, vCellValue)
                    If vCellValue <> Nothing Then
                        Select Case iCols
                            Case 1
                                '/////////////////////////// Send the LeftHeader to the first visible Column in sprExport
                                For iExportCol = 1 To .MaxCols
                                    ' The left text goes to the first column with any positive
                                    ' width.
                                    If .ColWidth(iExportCol) > 0 Then
                                        .SetText(iExportCol, iRows, vCellValue)
                                        .Col = iExportCol
                                        .Col2 = iExportCol
                                        .Row = iRows
                                        .Row2 = iRows
                                        Exit For
                                    End If
                                Next iExportCol
                            Case 2
                                '/////////////////////////// Send the CenterHeader to the Center Column in sprExport
                                For iExportCol = (.MaxCols / 2) To 1 Step -1
                                    If .ColWidth(iExportCol) > 15 Then
                                        .SetText(iExportCol, iRows, vCellValue)
                                        .Col = iExportCol
                                        .Col2 = iExportCol
                                        .Row = iRows
                                        .Row2 = iRows
                                        .TypeHAlign = Epm.Components.UI.MITAREXSpread.TypeHAlignConstants.TypeHAlignCenter
                                        Exit For
                                    End If
                                Next iExportCol
                            Case 3
                                '/////////////////////////// Send the RightHeader to the last visible Column in sprExport
                                For iExportCol = .MaxCols To 1 Step -1
                                    If .ColWidth(iExportCol) > 9 Then
                                        .SetText(iExportCol, iRows, vCellValue)
                                        .Col = iExportCol
                                        .Col2 = iExportCol
                                        .Row = iRows
                                        .Row2 = iRows
                                        .TypeHAlign = Epm.Components.UI.MITAREXSpread.TypeHAlignConstants.TypeHAlignRight
                                        Exit For
                                    End If
                                Next iExportCol
                        End Select
                    End If
                Next iCols
            Next iRows

            '/////////////////////////// Remove all the rows that are Hidden (ReportTotalsOnly = True)
            If mcRptProps.ReportTotalsOnly Then
                ' Deleting from the bottom up keeps the indices of the rows not yet visited
                ' unchanged. A top-down loop would skip the row that moves up after each delete.
                For iRows = iSprRows To 1 Step -1
                    sprExport.Row = iRows + iHeaderRows
                    If sprExport.RowHidden Then
                        sprExport.DeleteRows(iRows + iHeaderRows, 1)
                    End If
                Next iRows
            End If

            If (Not mcMisc.SilentMode) Then
                If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                Else
                    frmFloatingStatus.FloatingStatus(shFloatPer + 20, 0, "", False)
                End If
            End If
            ' In block mode, Col -1 with Row 1 and Row2 3 gives rows 1 to 3 bold blue 12-point
            ' Arial. Setting Row to 2 and then 3 narrows the block, so rows 2 and 3 end at 10
            ' points while row 1 stays at 12.
            .BlockMode = True
            .Col = -1
            .Row = 1
            .Row2 = 3
            .Font = VB6.FontChangeName(.Font, "Arial")
            .Font = VB6.FontChangeSize(.Font, 12)
            .Font = VB6.FontChangeBold(.Font, True)
            .ForeColor = Color.Blue
            .Row = 2
            .Font = VB6.FontChangeSize(.Font, 10)
            .Row = 3
            .Font = VB6.FontChangeSize(.Font, 10)
            .BlockMode = False

            ' Row 4 is also styled by its fixed number: bold, DKGREEN, not underlined and centred.
            .BlockMode = True
            .Col = -1
            .Row = 4
            .Row2 = 4
            .Font = VB6.FontChangeBold(.Font, True)
            .ForeColor = DKGREEN
            .Font = VB6.FontChangeUnderline(.Font, False)
            .TypeHAlign = Epm.Components.UI.MITAREXSpread.TypeHAlignConstants.TypeHAlignCenter
            .BlockMode = False

            '/////////////////////////// Set the report spreadsheet to not display the Column letter header.
            .DisplayColHeaders = False

            '/////////////////////////// Report Export Completed
            If (Not mcMisc.SilentMode) Then
                If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                Else
                    frmFloatingStatus.FloatingStatus(shFloatPer + 30, 0, "", False)
                End If
            End If
        End With
ExitProc:
        ' Reached on both the normal path and the L2 path. The wait cursor set above is not reset
        ' here; MMExportHTML resets it in its own cleanup.
        mcMisc.ReRaiseError()
        Exit Sub
L2:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "MMSetupReportExport")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Writes a tab-separated text file to sFilePub, replacing any existing file, with one line per
    ''' header row and one per report row built in the class-level builder. After the file is
    ''' closed, it repeats the sprExport steps of MMSetupReportExport: row hiding, the filter line,
    ''' key-column hiding and fonts. No report cell text is copied into sprExport here.
    ''' </summary>
    Private Sub MMSetupReportExportAscii(ByVal yExportType As ExportType)
        Dim iFloatingCount As Integer = 1
        On Error GoTo L2
        '   __________________________________________________________________
        '   Dimension variables:
        Dim shFloatPer As Short
        '   __________________________________________________________________

        Dim iRows As Integer
        Dim bSkipRow As Boolean '// If ReportTotalsOnly then we need to delete the rows
        Dim iCols As Integer
        Dim iHeaderRows As Integer
        Dim iSprCols As Integer
        Dim iSprRows As Integer
        Dim iExportCol As Integer
        Dim vCellValue As Object
        System.Windows.Forms.Application.DoEvents()

        If (Not mcMisc.SilentMode) Then
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
            Else
                With frmFloatingStatus
                    Select Case yExportType
                        Case ExportType.mmHTML
                            .FloatingCaption = "Exporting Report to HTML..."
                        Case ExportType.mmASCII
                            .FloatingCaption = "Exporting Report to ASCII..."
                    End Select
                    .Go()
                    .FloatingStatus(1, 0, "", False)
                End With
            End If
        End If

        '// This code removes all the objects 
        With sprExport
            '///////////////////  Empty Export Spreadsheet
            .BlockMode = True
            .Col = -1
            .Row = -1
            .Action = Epm.Components.UI.MITAREXSpread.ActionConstants.ActionClearText
            .BlockMode = False
            '///////////////////

            iSprCols = sprReport.MaxCols
            iSprRows = sprReport.MaxRows + 1
            iHeaderRows = sprHeader.MaxRows
            '///////////////////  Set the TypeMaxEditLen for the Export spreadsheet only on Custom or Recall reports
            If (mcRptProps.ReportType = 15 Or mcRptProps.ReportType = 7) Then
                .TypeMaxEditLen = 3000
            End If
            '///////////////////

            '// Set sprExport MaxCols and MaxRows
            .MaxCols = iSprCols
            ' The sizing matches MMSetupReportExport, so the header offset and the filter row are
            ' the same in both exports.
            .MaxRows = iSprRows + iHeaderRows + 1

            '/////////////////////////// Move Headers to the top of Export Spreadsheet
            Using oWriter As New System.IO.StreamWriter(sFilePub, False)
                For iRows = 1 To iHeaderRows
                    For iCols = 1 To 3
                        vCellValue = Nothing
                        sprHeader.GetText(iCols, iRows, vCellValue)
                        If vCellValue <> Nothing Then
                            Select Case iCols
                                Case 1

                                    '/////////////////////////// Send the LeftHeader to the first visible Column in sprExport
                                    For iExportCol = 1 To .MaxCols
                                        ' These width tests read sprExport's column widths as they
                                        ' stand before the data loop below sets them for this
                                        ' export.
                                        If .ColWidth(iExportCol) > 0 Then
                                            ' Each header text found is followed by one tab. A
                                            ' header row with all three texts therefore becomes
                                            ' left, centre and right separated by tabs, with a
                                            ' trailing tab.
                                            builder.Append(vCellValue)
                                            builder.Append(vbTab)
                                            Exit For
                                        End If
                                    Next iExportCol
                                Case 2
                                    '/////////////////////////// Send the CenterHeader to the Center Column in sprExport
                                    For iExportCol = (.MaxCols / 2) To 1 Step -1
                                        If .ColWidth(iExportCol) > 15 Then

                                            builder.Append(vCellValue)
                                            builder.Append(vbTab)
                                            Exit For
                                        End If
                                    Next iExportCol
                                Case 3
                                    '/////////////////////////// Send the RightHeader to the last visible Column in sprExport
                                    For iExportCol = .MaxCols To 1 Step -1
                                        If .ColWidth(iExportCol) > 9 Then

                                            builder.Append(vCellValue)
                                            builder.Append(vbTab)
                                            Exit For
                                        End If
                                    Next iExportCol
                            End Select
                        End If
                    Next iCols

                    ' Clearing after each write keeps one header row from leaking into the next
                    ' line, and leaves the builder empty when the data rows start.
                    oWriter.WriteLine(builder.ToString)
                    oWriter.Flush()
                    builder.Clear()


                Next iRows
                For iRows = 1 To iSprRows
                    ' Progress here scales with the row number up to 60; for example, row 50 of
                    ' 100 gives 30. After the last row shFloatPer is 60, so the later steps report
                    ' 70, 80 and 90.
                    shFloatPer = ((iRows * 60) / iSprRows)

                    If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                    Else
                        If (Not mcMisc.SilentMode) Then
                            frmFloatingStatus.FloatingStatus(shFloatPer, 0, "", False)
                        End If
                    End If

                    For iCols = 1 To iSprCols
                        ' The same width is set again on every row. It decides which cells are
                        ' exported and which columns get hidden.
                        .ColWidth(iCols) = Me.sprReport.ColWidth(iCols) * 0.19
                        If .ColWidth(iCols) > 0 Then

                            bSkipRow = False
                            If (mcRptProps.ReportTotalsOnly = True And (iRows < iSprRows)) Then
                                sprReport.Row = iRows
                                If sprReport.RowHidden Then
                                    bSkipRow = True
                                End If
                            End If
                            If bSkipRow = False Then
                                vCellValue = Nothing
                                sprReport.GetText(iCols, iRows, vCellValue)
                                ' A non-blank cell adds its text followed by two tabs.
                                If vCellValue.Trim.Length > 0 Then


                                    builder.Append(vCellValue)
                                    builder.Append(vbTab)

                                    builder.Append(vbTab)

                                ElseIf (iCols Mod 2 <> 1 AndAlso (String.IsNullOrEmpty(vCellValue) And Not (iCols = 2) And Not (iCols = 4))) Then
                                    ' Blank cells add two tabs only in even columns from 6 up;
                                    ' blank odd columns and blank columns 2 and 4 add nothing.
                                    ' Example: "A" in column 1 and blanks in columns 2 to 6 give
                                    ' "A", two tabs, then two more tabs for column 6.
                                    builder.Append(vbTab)
                                    builder.Append(vbTab)
                                End If
                            End If

                        End If
                        If .ColWidth(iCols) <= 0 Then
                            .Col = iCols
                            .Col2 = iCols
                            .ColHidden = True
                        End If
                    Next
                    ' A row is written even when every cell was skipped, so hidden rows in
                    ' totals-only mode become empty lines in the file.
                    oWriter.WriteLine(builder.ToString)
                    oWriter.Flush()
                    builder.Clear()

                Next
            End Using


            '// We are removing the rows for the ReportTotalsOnly
            For iRows = 1 To iSprRows
                ' From here on, the steps change only sprExport. The text file was closed when the
                ' Using block ended, so none of these steps alter the exported file.
                If mcRptProps.ReportTotalsOnly Then
                    sprReport.Row = iRows
                    If sprReport.RowHidden Then
                        .Row = iRows + iHeaderRows
                        .RowHidden = True
                    End If
                End If
            Next iRows


            '/////////////////////////// Remove all the rows that are Hidden (ReportTotalsOnly = True)
            If mcRptProps.ReportTotalsOnly Then
                For iRows = iSprRows To 1 Step -1
                    sprExport.Row = iRows + iHeaderRows
                    If sprExport.RowHidden Then
                        sprExport.DeleteRows(iRows + iHeaderRows, 1)
                    End If
                Next iRows
            End If


            '/////////////////////////// Set the Report 'Filters' line for export.
            .Col = 1
            ' The filter line goes to export row iSprRows + 3, whichever loop ran last above.
            iRows = iSprRows + 1
            .Row = iRows + 2
            sprReport.Col = 1
            sprReport.Row = iRows + 2
            .ColWidth(1) = .MaxTextColWidth(1)
            'Issue 38805 Added Check : If It is EMR report with No Filters then only print the Report Name.
            If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR) Then
                ' The same filter-line rules as in MMSetupReportExport apply here, but the line
                ' goes into sprExport only.
                If (mcReportMisc.ReportDefinitions = True) Then
                    If Not mcReportFilter Is Nothing Then
                        .SetText(1, iRows + 2, "FILTERS - " & mcReportFilter.ReportFiltersUsed & "[Report Name]: " + mcRptProps.ReportName)
                    Else
                        .SetText(1, iRows + 2, "[Report Name]: " + mcRptProps.ReportName)
                    End If
                End If
            Else
                If (Not mcReportFilter Is Nothing) Then
                    If mcReportFilter.ReportFiltersUsed <> vbNullString And mcReportMisc.ReportDefinitions Then
                        .SetText(1, iRows + 2, "FILTERS - " & mcReportFilter.ReportFiltersUsed & "[Report Name]: " + mcRptProps.ReportName)
                    End If
                Else
                    If mcReportMisc.ReportDefinitions Then
                        .SetText(1, iRows + 2, "[Report Name]: " + mcRptProps.ReportName)
                    End If
                End If
            End If

            '/////////////////////////// Set the first Column containing a GroupBy, then Hide Subsequent Key Columns 
            Dim iNbrScreenFields As Short, iFirstGroupBy As Short
            ' This block runs only for mmHTML, so a call for ASCII leaves the key columns visible.
            If yExportType = ExportType.mmHTML Then
                iFirstGroupBy = 3
                For iNbrScreenFields = miColumns To 1 Step -1
                    If macColumns(iNbrScreenFields).ColumnGroupBy = True Then
                        iFirstGroupBy = (iNbrScreenFields * 2) + 1
                        Exit For
                    End If
                Next iNbrScreenFields

                '/////////////////////////// Hide all the Key Field Columns after the first GroupBy
                For iNbrScreenFields = iFirstGroupBy To .MaxCols - 1
                    If iNbrScreenFields Mod 2 = 1 And .ColWidth(iNbrScreenFields) <> 0 Then
                        .ColWidth(iNbrScreenFields) = 0
                        .Col = iNbrScreenFields
                        .Col2 = iNbrScreenFields
                        .ColHidden = True
                    End If
                Next iNbrScreenFields
            End If

            If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
            Else
                If (Not mcMisc.SilentMode) Then
                    ' This step and the next one report shFloatPer + 10 and then + 20 back to
                    ' back.
                    frmFloatingStatus.FloatingStatus(shFloatPer + 10, 0, "", False)
                End If
            End If

            If (Not mcMisc.SilentMode) Then
                If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                Else
                    frmFloatingStatus.FloatingStatus(shFloatPer + 20, 0, "", False)
                End If
            End If
            ' Same fixed row styling as in MMSetupReportExport: rows 1 to 3 in blue Arial, row 4
            ' in DKGREEN.
            .BlockMode = True
            .Col = -1
            .Row = 1
            .Row2 = 3
            .Font = VB6.FontChangeName(.Font, "Arial")
            .Font = VB6.FontChangeSize(.Font, 12)
            .Font = VB6.FontChangeBold(.Font, True)
            .ForeColor = Color.Blue
            .Row = 2
            .Font = VB6.FontChangeSize(.Font, 10)
            .Row = 3
            .Font = VB6.FontChangeSize(.Font, 10)
            .BlockMode = False

            .BlockMode = True
            .Col = -1
            .Row = 4
            .Row2 = 4
            .Font = VB6.FontChangeBold(.Font, True)
            .ForeColor = DKGREEN
            .Font = VB6.FontChangeUnderline(.Font, False)
            .TypeHAlign = Epm.Components.UI.MITAREXSpread.TypeHAlignConstants.TypeHAlignCenter
            .BlockMode = False

            '/////////////////////////// Set the report spreadsheet to not display the Column letter header.
            .DisplayColHeaders = False

            '/////////////////////////// Report Export Completed
            If (Not mcMisc.SilentMode) Then
                If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                Else
                    frmFloatingStatus.FloatingStatus(shFloatPer + 30, 0, "", False)
                End If
            End If
        End With
ExitProc:
        mcMisc.ReRaiseError()
        Exit Sub
L2:
        ' Errors here are logged under the procedure name "MMSetupReportExport" before ExitProc
        ' calls ReRaiseError.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "MMSetupReportExport")
        GoTo ExitProc
    End Sub

End Class
