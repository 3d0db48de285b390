' Builds a formatted copy of the on-screen report in the export spreadsheet before it is written
' out as HTML or ASCII. The single method resets sprExport, then copies every non-blank cell of
' sprReport below the header rows, dropping zero-width and empty columns. It mirrors hidden rows
' when only totals are shown, places the three header columns of sprHeader and a
' filter/report-name line, and applies fonts and colours. Shared form state (mcMisc.SilentMode,
' meRDMode, mcRptProps, mcReportFilter, mcReportMisc) decides what is shown and written. A
' floating progress window is driven throughout, except in silent mode or the four EMR display
' modes.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Utilities

Imports GalraNo.Epm.Components.Misc.MMODBC
Imports GalraNo.Epm.Components.Misc.MMDBSetup

Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc.AESEncryption
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Shared.ReportLibrary
Imports GalraNo.Shared.PersonLookup
Imports GalraNo.Shared.MemClean
Imports GalraNo.Shared.ReportSnapshot
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Shared.Licensing.License
Imports Microsoft.VisualBasic.ApplicationServices
Imports GalraNo.Epm.Components.SystemForms
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support


Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm


#Region " Windows Form Designer generated code "

#End Region



#Region "Class Variables"

#End Region

#Region " Methods "

#Region " Report Methods "

    ''' <summary>
    ''' Fills sprExport from sprReport and sprHeader. Source columns that have zero width or no text
    ''' take no export column, so the output is compacted left. Header rows sit above the data:
    ''' source row r lands on export row r + sprHeader.MaxRows. Errors are logged or shown in the
    ''' Catch, and ReRaiseError runs afterwards on both paths.
    ''' </summary>
    Private Sub MMSetupReportExportFarpoint(ByVal yExportType As frmRptDesigner.ExportType)

        ' Later reused as the 1-to-3 loop variable when header columns are copied, so it no longer
        ' holds the column count after that point.
        Dim liCol As Int32 = 0 ' global column of spread
        ' Next destination column in sprExport; it advances only after a source column has
        ' produced at least one non-blank cell.
        Dim liCol2 As Int32
        Dim liCnt, liCnt1, liRowTemp, liRow, liValue, liValue2 As Int32
        Dim lsValue As String
        Dim liProgress As Int16
        Dim liProgress2 As Int16
        ' Set per row; true only when ReportTotalsOnly is on and the source row is hidden, which
        ' makes the copy skip that row.
        Dim lbHiddenRowExists As Boolean

        Dim lbColFound As Boolean
        Dim liCurCol As Int32
        lsValue = String.Empty
        liCnt = 0
        liRowTemp = 0
        liRow = 0
        liProgress = 0
        liProgress2 = 0
        liCol2 = 0
        lbHiddenRowExists = False
        liValue = 0
        ' Lets pending window messages run before the long copy starts.
        Application.DoEvents()


        Try


            Dim lc As MITAREXFloatingSts

            If Not mcMisc.SilentMode Then

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            End If

            If Not mcMisc.SilentMode Then

                ' The progress window is used only outside silent mode and outside the four EMR
                ' display modes; every later progress update repeats this same test.
                If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then

                    lc = frmFloatingStatus
                    Select Case yExportType
                        Case frmRptDesigner.ExportType.mmHTML
                            lc.FloatingCaption = "Exporting Report to HTML..."
                        Case frmRptDesigner.ExportType.mmASCII
                            lc.FloatingCaption = "Exporting Report to ASCII..."
                    End Select
                    lc.Go()
                    lc.FloatingStatus(1, 0, "", False)
                    lc = Nothing
                End If

            End If

            With sprExport

                ' With Col and Row at -1 in block mode, action 12 is applied to the whole sheet
                ' before it is refilled.
                .BlockMode = True
                .Col = CType(-1, Int16)
                .Row = CType(-1, Int16)
                .Action = 12
                .BlockMode = False

                liCol = sprReport.MaxCols

                ' One past the source's last row, so the copy loop also reads row MaxRows + 1; the
                ' hidden-row test excludes that final row.
                liValue = sprReport.MaxRows + 1


                ' Number of header rows; used as the offset that pushes data below the header
                ' block.
                liRow = sprHeader.MaxRows
                If mcRptProps.ReportType = 15 Or mcRptProps.ReportType = 7 Then
                    ' For report types 15 and 7, the cell edit length limit is raised to 3000
                    ' characters.
                    sprExport.TypeMaxEditLen = 3000
                End If
                .MaxCols = liCol
                ' Room for all data rows (including the extra one), the header rows and one more
                ' row.
                .MaxRows = liValue + liRow + 1

                liCol2 = 0
                lbColFound = False
                For liCurCol = 1 To liCol
                    ' Progress grows with the column index, e.g. column 5 gives (5 + 10) * 0.4 =
                    ' 6; the final value is reused as the base for later updates.
                    liProgress = CType((liCurCol + 10) * 0.4, Short)
                    If Not mcMisc.SilentMode Then
                        If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
                            frmFloatingStatus.FloatingStatus(liProgress, 0, "", False)
                        End If
                    End If

                    ' Scales the source width, e.g. 100 becomes 19. If the result is 0, liCol2 is
                    ' not advanced and the next source column overwrites this width.
                    .ColWidth(liCol2) = CType(sprReport.ColWidth(liCurCol) * 0.19, Int32)

                    If .ColWidth(liCol2) > 0 Then

                        For liCnt1 = 1 To liValue
                            lbHiddenRowExists = False

                            ' The row loop runs to liValue, one past sprReport.MaxRows, so the
                            ' last pass never queries RowHidden.
                            If mcRptProps.ReportTotalsOnly And liCnt1 < liValue Then
                                sprReport.Row = liCnt1
                                If sprReport.RowHidden = True Then
                                    lbHiddenRowExists = True
                                End If

                            End If

                            If lbHiddenRowExists = False Then
                                ' Reset before each GetText so the blank test sees only this
                                ' cell's text.
                                lsValue = Nothing
                                sprReport.GetText(liCurCol, liCnt1, lsValue)
                                If lsValue.Trim().Length > 0 Then

                                    ' Shifts the row down by the header row count so data starts
                                    ' below the header block.
                                    .Row = liCnt1 + liRow
                                    lbColFound = True
                                    ' Copies sprReport's current alignment setting, which reflects
                                    ' whatever Col/Row sprReport was last positioned on.
                                    .TypeHAlign = sprReport.TypeHAlign
                                    ' Only text containing a slash that also parses as a date gets
                                    ' CellType 0.
                                    If lsValue.Contains("/") Then
                                        Dim ldt As Date
                                        If Date.TryParse(lsValue, ldt) Then
                                            .CellType = CType(0, Int16)
                                        End If
                                    End If

                                    ' Destination column 0 is written through SetText. Later
                                    ' columns are written straight to the underlying sheet at
                                    ' index liCol2 - 1, so the two paths address the grid
                                    ' differently.
                                    If liCol2 = 0 Then
                                        .Col = liCol2
                                        .SetText(liCol2, liCnt1 + liRow, lsValue)
                                    Else
                                        .Col = liCol2 - 1
                                        .mSheet.Cells(liCnt1 + liRow, liCol2 - 1).Text = lsValue
                                    End If
                                    ' Text that parses as a whole number gets CellType 13 after
                                    ' its value is written.
                                    If Integer.TryParse(lsValue, liValue2) Then
                                        .CellType = CType(13, Int16)
                                    End If
                                End If
                            End If

                        Next

                        ' A column that yielded text gets a fixed width of 150 and moves liCol2
                        ' on; lbColFound is cleared so the next source column starts fresh.
                        If lbColFound = True Then
                            If liCol2 = 0 Then
                                .ColWidth(liCol2) = 150
                            Else
                                .mSheet.Columns(liCol2 - 1).Width = 150
                            End If

                            liCol2 = liCol2 + 1
                            lbColFound = False
                        End If

                    End If

                Next

                ' Mirrors each hidden source row onto its offset export row; these rows are
                ' deleted further down.
                For liCnt1 = 1 To liValue
                    If mcRptProps.ReportTotalsOnly Then
                        sprReport.Row = liCnt1
                        If sprReport.RowHidden = True Then
                            .Row = liCnt1 + liRow
                            .RowHidden = True
                        End If
                    End If
                Next

                'Add Header rows for export purposes

                .Col = CType(0, Int16)
                ' After the completed For loop liCnt1 is liValue + 1, so this row is
                ' sprReport.MaxRows + 4; e.g. 50 source rows puts the filter/name line on row 54.
                .Row = liCnt1 + 2
                .TypeHAlign = CType(2, Int16)
                ' In the two EMR display modes the line depends only on ReportDefinitions, with
                ' the filter text added when a filter object exists.
                If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Then
                    If mcReportMisc.ReportDefinitions Then
                        If mcReportFilter IsNot Nothing Then
                            Call .SetText(0, liCnt1 + 2, "FILTERS - " & mcReportFilter.ReportFiltersUsed & "[Report Name]: " & mcRptProps.ReportName)
                        Else
                            Call .SetText(0, liCnt1 + 2, "[Report Name]: " & mcRptProps.ReportName)
                        End If
                    End If
                Else
                    If mcReportFilter IsNot Nothing Then
                        ' Outside those modes, a filter object with no filter text writes nothing;
                        ' comparing the string with Nothing treats an empty string the same way.
                        If mcReportFilter.ReportFiltersUsed <> Nothing And mcReportMisc.ReportDefinitions Then
                            Call .SetText(0, liCnt1 + 2, "FILTERS - " & mcReportFilter.ReportFiltersUsed & "[Report Name]: " & mcRptProps.ReportName)
                        End If

                    Else
                        If mcReportMisc.ReportDefinitions Then
                            Call .SetText(0, liCnt1 + 2, "[Report Name]: " & mcRptProps.ReportName)
                        End If
                    End If
                End If

                If Not mcMisc.SilentMode Then
                    If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then

                        frmFloatingStatus.FloatingStatus(liProgress + 10, 0, "", False)
                    End If

                End If

                ' Header cells are placed by source column: column 1 goes to export column 0,
                ' column 2 near the middle, and column 3 at the right.
                For liCnt = 1 To liRow
                    For liCol = 1 To 3
                        lsValue = Nothing
                        sprHeader.GetText(liCol, liCnt, lsValue)

                        ' Both Nothing and empty strings fail this test, so blank header cells are
                        ' skipped.
                        If lsValue <> Nothing Then
                            Select Case liCol
                                Case 1
                                    liCol2 = 0
                                    ' Rows 1 and 2 of the header land on export rows liCnt - 1,
                                    ' one row above the right-hand column's rows.
                                    Call .SetText(liCol2, liCnt - 1, lsValue)
                                Case 2
                                    ' The midpoint is rounded to even, e.g. 7 columns gives 3.5 →
                                    ' 4 and 5 columns gives 2.5 → 2. The loop then walks left to
                                    ' the first column wider than 15; if none qualifies, the text
                                    ' is dropped.
                                    liCol2 = CType(.MaxCols / 2, Int32)
                                    Do While liCol2 >= 1
                                        If .ColWidth(liCol2) > 15 Then
                                            Call .SetText(liCol2, liCnt - 1, lsValue)
                                            .Col = liCol2
                                            .Col2 = liCol2
                                            .Row = liCnt - 1
                                            .Row2 = liCnt - 1
                                            .TypeHAlign = CType(2, Short)
                                            Exit Do
                                        End If
                                        liCol2 = liCol2 - 1
                                    Loop
                                Case 3
                                    ' Walks left from the last column to the first one wider than
                                    ' 9, writing on row liCnt rather than liCnt - 1.
                                    liCol2 = .MaxCols
                                    Do While liCol2 >= 1
                                        If .ColWidth(liCol2) > 9 Then
                                            Call .SetText(liCol2, liCnt, lsValue)
                                            .Col = liCol2
                                            .Col2 = liCol2
                                            .Row = liCnt
                                            .Row2 = liCnt
                                            .TypeHAlign = CType(1, Short)
                                            Exit Do
                                        End If
                                        liCol2 = liCol2 - 1
                                    Loop
                            End Select
                        End If
                    Next liCol
                Next liCnt

                If mcRptProps.ReportTotalsOnly Then
                    ' Deletes hidden rows bottom-up so each deletion shifts only rows already
                    ' checked, keeping the remaining indexes valid.
                    For liCnt = liValue To 1 Step -1
                        sprExport.Row = liCnt + liRow
                        If sprExport.RowHidden = True Then
                            sprExport.DeleteRows(liCnt + liRow, 1)
                        End If
                    Next
                End If

                If Not mcMisc.SilentMode Then
                    If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
                        ' Continues from the last column's progress value, e.g. 20 columns gives
                        ' 12, so these steps report 22, 32 and 42.
                        frmFloatingStatus.FloatingStatus(liProgress + 20, 0, "", False)
                    End If

                End If

                Dim lfFont As Font = New Font("Arial", 12, FontStyle.Bold)

                ' Formats the column header across every column, even though column headers are
                ' hidden further down.
                .mSheet.ColumnHeader.Cells(0, 0, 0, .MaxCols).Font = lfFont
                .mSheet.ColumnHeader.Cells(0, 0, 0, .MaxCols).ForeColor = Color.Blue


                lfFont = New Font("Arial", 10, FontStyle.Bold)

                .mSheet.RowHeader.Cells(2, 0).Font = lfFont
                .mSheet.RowHeader.Cells(2, 0).ForeColor = Color.Blue

                ' Keeps the row header column at least 150 wide.
                If .mSheet.RowHeader.Columns(0).Width < 150 Then
                    .mSheet.RowHeader.Columns(0).Width = 150
                End If


                ' Block-formats rows 0 to 1 across all columns, then rows 1 and 2 individually,
                ' while block mode is on.
                .BlockMode = True
                .Col = -1

                .Row = 0
                .Row2 = 1
                'changing font to doucement font size to 10
                .Font = VB6.FontChangeName(.Font, ("Arial"))
                .Font = VB6.FontChangeSize(.Font, 10)
                .Font = VB6.FontChangeBold(.Font, True)
                .ForeColor = Color.Blue


                .Row = 1
                .ForeColor = Color.Blue
                .Font = VB6.FontChangeSize(.Font, 10)
                .TypeHAlign = CType(2, Int16)

                .Row = 2
                .ForeColor = Color.Blue
                .Font = VB6.FontChangeSize(.Font, 10)
                .TypeHAlign = CType(2, Int16)

                .BlockMode = False

                .BlockMode = True

                .Col = -1

                ' Row 4 gets bold dark-green text here, and is styled again below through the
                ' sheet with bold underline.
                .Row = 4
                .Row2 = 4
                .Font = VB6.FontChangeBold(.Font, True)
                .ForeColor = DKGREEN
                .Font = VB6.FontChangeUnderline(.Font, False)
                .TypeHAlign = CType(2, Int16)
                .BlockMode = False


                .DisplayColHeaders = False

                lfFont = New Font("Arial", 10, FontStyle.Bold Or FontStyle.Underline)
                .mSheet.RowHeader.Cells(4, 0).Font = lfFont
                .mSheet.RowHeader.Cells(4, 0).ForeColor = Color.DarkGreen

                .mSheet.Cells(4, 0, 4, .MaxCols).Font = lfFont
                .mSheet.Cells(4, 0, 4, .MaxCols).ForeColor = Color.DarkGreen

                ' Sets alignment 1 on row header cells from row 3 to the last row.
                .mSheet.RowHeader.Cells(3, 0, .MaxRows, 0).HorizontalAlignment = 1

                .mSheet.RowHeader.Visible = True
                .mSheet.Rows.Default.Height = 20.0F
                .mSheet.Columns(0).Visible = True
                .mSheet.Columns(0).Width = 150.0F


                If Not mcMisc.SilentMode Then
                    If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
                        frmFloatingStatus.FloatingStatus(liProgress + 30, 0, "", False)
                    End If

                End If

            End With
        Catch ex As Exception
            ' The silent test here uses gcMisc rather than the mcMisc used earlier. Silent runs
            ' write the exception to the debug log; otherwise the standard error dialog is shown.
            If gcMisc.SilentMode Then
                gcMisc.WriteToDebugLogFile(vbTab & vbTab & "Error frmReportDesigner::MMSetupReportExportFarpoint: " & ex.ToString())
            Else
                mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupReportExport")
            End If

        End Try

        ' Runs whether or not an exception was caught.
        mcMisc.ReRaiseError()


    End Sub

#End Region


#End Region
End Class
