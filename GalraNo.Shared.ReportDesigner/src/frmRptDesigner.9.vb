' Exports the report designer's cell model (moCells) to an Excel workbook through late-bound COM
' automation and saves it to the given file. WriteCells starts Excel and creates one worksheet per
' page in moCells. For each sheet it calls ImportExcelData to fill the data rows, then formats
' each column, writes reload values and column titles, copies the header rows, and freezes panes
' on long sheets. It then names the sheets, saves in a format picked from the Excel version and
' the silent flags, closes the workbook and quits Excel. Success and error paths both end in one
' cleanup block that releases the COM object and re-raises any recorded error.
#Region "Imports"

Imports System.Diagnostics
Imports System.Reflection
Imports System.IO
Imports SO = System.Object
Imports System.Runtime.InteropServices
Imports GalraNo.Shared
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Alerts
Imports GalraNo.Epm.Components.SystemForms

Imports NGReportMessages = GalraNo.Shared.ReportDesigner.frmRDMessages

Imports SydeNia = GalraNo.Shared.ReportDesigner.frmRptDesigner
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Shared.Licensing
Imports GalraNo.Shared.ReportLibrary

#End Region

#Region "frmReportDesigner Class"
Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm


#Region "Main Code"


    ''' <summary>
    ''' sExcelVer is a string but is compared with 12.0 throughout, so late-bound conversion turns
    ''' it into a number; 12 or higher selects the newer save format and the group-by reload
    ''' columns. On success, moCells is set to Nothing, so the model must be rebuilt before another
    ''' export.
    ''' </summary>
    Private Sub WriteCells(ByVal sFileName As String, ByVal sExcelVer As String)
#Region "Dimensions"

        'Objects
        Dim iSheet As Int32
        Dim iCol As Int32
        Dim iRow As Int32
        ' Counts title columns written across all sheets; it drives the overall formatting
        ' progress percentage.
        Dim icol_header As Int32
        Dim iMaxRows As Int32
        Dim oMissing As Object = System.Reflection.Missing.Value

        ' Used both for column title cells and for header cells, and cleared after each use.
        Dim oCell As MITAREXExcelCell
        Dim oExcel As Object
        Dim sTemp As String = Nothing
        Dim irow_data As Int32
        Dim lErr As Long
        Dim sErrDescription As String

        Dim oCells As MITAREXExcelCells

#End Region
        ' Every failure jumps to the handler at the end, which then returns through the shared
        ' cleanup block so Excel and the status window are always released.
        On Error GoTo ErrFailed_Renamed
        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- ENTERING WriteCells(sFile); sFileName = " & sFileName)

        '--Start the excel app and open excel
        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- Calling Set oExcel = CreateObject('EXCEL.Application')")
        ' Late binding: every later oExcel member call is resolved at run time, so a missing
        ' member fails only when it is reached.
        oExcel = CreateObject("EXCEL.Application")
        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- Back from Set oExcel = CreateObject('EXCEL.Application')")

        ' A new workbook then starts with exactly one sheet, and the loop below adds the rest. For
        ' example, with moCells.Sheets = 3 it adds two, giving three.
        oExcel.SheetsInNewWorkbook = 1

        'Add and open up a new workbook
        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- Calling oExcel.Workbooks.Add")

        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- Calling moCells.TempDirectory = GetTempDirectory")
        moCells.TempDirectory = GetTempDirectory()
        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- Back from moCells.TempDirectory = GetTempDirectory")
        ' Pre-12 versions and global silent mode call Add with no argument, while newer versions
        ' pass Missing.Value explicitly for the template parameter.
        If sExcelVer < 12.0 Or gcMisc.SilentMode Then
            oExcel.Workbooks.Add()
        Else
            oExcel.Workbooks.Add(oMissing)
        End If
        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- Back from oExcel.Workbooks.Add")

        ' Column titles sit directly under the header rows. With 3 header rows the title row is 4
        ' and the data starts on row 5, matching SetLocation(MaxRows + 2) below.
        moCells.ColTitleRow = sprHeader.MaxRows + 1

        'If sheets>1, then add first. Will loop through and select it in subsequent loop.
        If moCells.Sheets > 1 Then
            For iSheet = 2 To moCells.Sheets
                mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- Calling oExcel.Sheets.Add")
                oExcel.Sheets.Add()
                mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- Back from oExcel.Sheets.Add")
            Next
        End If


        'Each sheet object representing each page will going to want
        'to import the datawindow rows into sheet object.
        icol_header = 1
        ' Each pass works on the sheet selected here, because every later Range and Selection call
        ' acts on the active sheet.
        For iSheet = 1 To moCells.Sheets
            oExcel.WorkSheets(iSheet).Select()
            iMaxRows = moCells.Rows

            ' Show-all mode is used while importing data and formatting columns. It is switched to
            ' cells-with-data only for the header copy and restored afterwards.
            moCells.Mode = Modes.ngShowAllCells


            If Not mcMisc.SilentMode Then
                ' Progress updates happen only when not silent and when the designer is not in one
                ' of the four EMR display modes. The same test guards every status call below.
                If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                Then
                    'load floating status
                    With frmFloatingStatus
                        'init the maxrec value
                        .MaxRecValue = iMaxRows
                        ' The caption and initial progress are set only on the first sheet, so
                        ' later sheets keep the step 2 caption.
                        If iSheet = 1 Then
                            .FloatingCaption = "Writing " & VB6.Format(iMaxRows, "#,###") & " Excel Rows (Step 2 of 5)..."
                            .FloatingStatus(1, 0, "", False)
                        End If
                    End With
                End If
            End If 'SilentMode


            mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- Calling ImportExcelData oExcel, i; i = " & Trim$(iSheet))
            ' ImportExcelData fills the data rows of this sheet before any column formatting,
            ' because the formatting and Formula rewrite below act on those values.
            Call ImportExcelData(oExcel, iSheet, sExcelVer)

            mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- Back from ImportExcelData oExcel, i; i = " & Trim$(iSheet))

            If Not mcMisc.SilentMode Then
                If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                Then
                    'load floating status
                    With frmFloatingStatus
                        'init the maxrec value
                        .MaxRecValue = moCells.Cols
                        .FloatingCaption = "Formatting Excel Columns (Step 4 of 5)..."
                        .MaxRecValue = 0
                        .FloatingStatus(1, 0, "", False)
                        .Go()
                    End With
                End If
            End If 'SilentMode
            mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- START Formatting Excel Columns (Step 4 of 5)...")


            ' For each column: set its number format and alignment over the whole data range,
            ' optionally overwrite the range with reload values, then style the title cell.
            For iCol = 1 To moCells.Cols
                ' oCells refers to the same model object as moCells; moving its location also
                ' moves moCells.
                oCells = moCells
                'cell locations are 0 based, but excel's are 1 based
                'Updated location to put the text in 'reload column' one row lower.
                oCells.SetLocation(sprHeader.MaxRows + 2, iCol)

                If sExcelVer < 12.0 Then
                    ' Pre-12 sheets hold at most 65536 rows, so the range end is capped. For
                    ' example, 70000 rows gives 65536 as the end row, while 40000 stays 40000.
                    oExcel.Range(oCells.CellRange(0, 0), oCells.CellRange(IIf((oCells.Rows > 65536), 65536, oCells.Rows), iCol)).Select()
                Else
                    oExcel.Range(oCells.CellRange(0, 0), oCells.CellRange(oCells.Rows, iCol)).Select()
                End If

                oExcel.Selection.NumberFormat = oCells.ColumnFormat(iCol)
                ' Assigning Value back to Formula makes Excel re-enter each cell, so text such as
                ' numbers or dates is reinterpreted under the number format just set.
                oExcel.Selection.Formula = oExcel.Selection.Value
                ' An alignment of 0 in the model means no explicit setting and falls back to left
                ' alignment.
                oExcel.Selection.HorizontalAlignment = IIf(oCells.ColumnAlignment(iCol) = 0, ExcelAlign.mmExcelLeft, oCells.ColumnAlignment(iCol)) 'EventSystem's DB Format as default
                'Updated location to reload columns (and save in previous code block to export group by)
                'cell locations are 0 based, but excel's are 1 based
                oCells.SetLocation(sprHeader.MaxRows + 1, iCol)        'moves one row up
                ' Reads the title cell of this column; Nothing means the column has no title text.
                oCell = oCells.Cell
                oExcel.Range(oCells.CellRange(0, 0)).Select()

                sTemp = Nothing

                ' Reload values are looked up only for version 12 and later, so on older Excel
                ' sTemp stays Nothing and no column is overwritten.
                If sExcelVer >= 12.0 Then 'Only 2007+ Versions export group bys
                    If oCell Is Nothing Then
                        ' For untitled columns, each ICD code group-by name is tested in turn. If
                        ' several map to the same column, the last match wins because each test
                        ' overwrites sTemp.
                        If moCells.GetReloadGroupByColumn("icd9cm_code_id") = iCol Then
                            sTemp = "icd9cm_code_id"
                        End If
                        If moCells.GetReloadGroupByColumn("icd9cm_code_id_2") = iCol Then
                            sTemp = "icd9cm_code_id_2"
                        End If
                        If moCells.GetReloadGroupByColumn("icd9cm_code_id_3") = iCol Then
                            sTemp = "icd9cm_code_id_3"
                        End If
                        If moCells.GetReloadGroupByColumn("icd9cm_code_id_4") = iCol Then
                            sTemp = "icd9cm_code_id_4"
                        End If
                    Else
                        'fix for the reload issue. Especially for multiple GroupsBY
                        sTemp = moCells.GetReloadColumn(oCell.Value)
                    End If
                End If
                ' A matching reload column replaces the whole column range with values from the
                ' model via Value2, using the same 65536-row cap on older versions.
                If sTemp <> vbNullString Then
                    If sExcelVer < 12.0 Then
                        oExcel.Range(oCells.CellRange(0, 0), oCells.CellRange(IIf((oCells.Rows > 65536), 65536, oCells.Rows), iCol)).value2 = oCells.ReloadColumn(sTemp)
                    Else
                        oExcel.Range(oCells.CellRange(0, 0), oCells.CellRange(oCells.Rows, iCol)).value2 = oCells.ReloadColumn(sTemp)
                    End If
                End If
                ' Drops only the alias; moCells stays in use for the rest of the loop.
                oCells = Nothing
                ' Title styling, autofit and progress apply only to columns that have a title
                ' cell. The selection here is the title cell chosen just above.
                If Not oCell Is Nothing Then
                    '======================
                    With oExcel.Selection
                        .Value = oCell.Value
                        .Font.Bold = oCell.FontBold
                        .Font.Name = oCell.FontName
                        ' A font size of 0 in the model falls back to 10 points.
                        .Font.Size = IIf(oCell.FontSize = 0, 10, oCell.FontSize)
                        .Font.ColorIndex = oCell.FontColorIndex
                        ' Title underlines are kept only on sheets with fewer than 50 rows.
                        .Font.Underline = IIf(moCells.Rows < 50, oCell.FontUnderline, False)
                        .HorizontalAlignment = ExcelAlign.mmExcelCenter

                    End With

                    ' Only columns from StartAutoFitColumn onward are auto-fitted, measured from
                    ' row 1 of that column.
                    If iCol >= moCells.StartAutoFitColumn Then
                        moCells.SetLocation(1, iCol)
                        oExcel.Range(moCells.CellRange(0, 0)).Select()
                        oExcel.Selection.EntireColumn.Autofit()
                    End If
                    If Not mcMisc.SilentMode Then
                        If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                            meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                            meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                            meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                        Then
                            ' Progress is the share of title columns written across all sheets.
                            ' For example, with 8 columns, 2 sheets and icol_header 4, the result
                            ' is CInt(4 / 16 * 100) = 25.
                            frmFloatingStatus.FloatingStatus(CInt(icol_header / (moCells.Cols * moCells.Sheets) * 100), 0, "", False)
                        End If
                    End If 'SilentMode

                    icol_header = icol_header + 1
                End If
            Next iCol

            If Not mcMisc.SilentMode Then
                If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                Then
                    frmFloatingStatus.FloatingStatus(1, 0, "", False)
                End If
            End If 'SilentMode

            If meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP Then
                'need to skip so that the Report Header is not printed out with every iteration
                irow_data = 3
            Else
                irow_data = sprHeader.MaxRows
            End If

            ' Cells-with-data mode is used for the header copy, so Cell returns Nothing where
            ' nothing is stored and those positions are skipped.
            moCells.Mode = Modes.ngShowCellsWithData
            ' Copies header rows 1 to irow_data, with their values and fonts, from the model onto
            ' the sheet.
            For iRow = 1 To irow_data
                For iCol = 1 To moCells.Cols
                    moCells.SetLocation(iRow, iCol)
                    oCell = moCells.Cell

                    If Not oCell Is Nothing Then
                        oExcel.Range(moCells.CellRange(0, 0)).Select()
                        With oExcel.Selection
                            If IsDate(oCell.Value) Then
                                ' The date-time format is set before the value so that Excel shows
                                ' a date value in this pattern.
                                .NumberFormat = "mm/dd/yyyy h:mm AM/PM"
                            End If
                            .Value = oCell.Value
                            .Font.Bold = oCell.FontBold
                            .Font.Name = oCell.FontName
                            .Font.Size = IIf(oCell.FontSize = 0, 10, oCell.FontSize)
                            .Font.ColorIndex = oCell.FontColorIndex
                            .Font.Underline = oCell.FontUnderline
                            ' As with columns, an alignment of 0 falls back to left.
                            .HorizontalAlignment = IIf(oCell.HorizontalAlignment = 0, ExcelAlign.mmExcelLeft, oCell.HorizontalAlignment)
                        End With
                    End If
                    oCell = Nothing
                Next iCol
            Next iRow
            moCells.Mode = Modes.ngShowAllCells
            ' Sheets with more than 50 rows freeze panes at the first data row, so the header and
            ' column titles stay visible while scrolling.
            If moCells.Rows > 50 Then
                oExcel.Rows((sprHeader.MaxRows + 2) & ":" & (sprHeader.MaxRows + 2)).Select()
                oExcel.ActiveWindow.Freezepanes = True
            End If

        Next iSheet

        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- END Formatting Excel Columns (Step 4 of 5)...")

        ' rename our pages
        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- START rename our pages...")

        ' Names are assigned by sheet position, giving "Page 1", "Page 2" and so on, however the
        ' sheets were inserted.
        For iSheet = 1 To oExcel.Sheets.Count
            oExcel.Sheets(iSheet).Select()
            oExcel.Sheets(iSheet).Name = "Page " & iSheet
            oExcel.WorkSheets(iSheet).Select()
            oExcel.Range("A1").Select()
        Next iSheet

        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- END rename our pages...")
        ' Leaves the first sheet active with A1 selected, so the saved file opens at its top left.
        oExcel.WorkSheets(1).Select()
        oExcel.Range("A1").Select()

        'Save and close the renamed file
        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- START Saving Excel File (Step 5 of 5)...")

        With oExcel

            If Not mcMisc.SilentMode Then
                If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                Then
                    frmFloatingStatus.FloatingCaption = "Saving Excel File (Step 5 of 5)..."
                    frmFloatingStatus.FloatingStatus(1, 0, "", False)
                End If
            End If 'SilentMode

            'Excel displays an annoying prompt when overwriting existing files.
            'This prevents the prompt from disturbing the silent printing process.
            mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- setting .AlertBeforeOverwriting = Not mcMisc.SilentMode; == " & IIf(Not mcMisc.SilentMode, "TRUE", "FALSE"))
            ' Both prompts are turned off in every mode, so saving over an existing file never
            ' stops for user input.
            .AlertBeforeOverwriting = False

            mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- setting .DisplayAlerts = Not mcMisc.SilentMode; == " & IIf(Not mcMisc.SilentMode, "TRUE", "FALSE"))

            .DisplayAlerts = False
            If Not mcMisc.SilentMode Then
                If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                Then
                    frmFloatingStatus.FloatingStatus(25, 0, "", False)
                End If
            End If 'SilentMode

            ' Pre-12 versions and global silent mode save in the format that the log calls
            ' EXCEL_FILE. In mcMisc silent mode on OS major version 6 or later, SaveCopyAs writes
            ' the file instead.
            If sExcelVer < 12.0 Or gcMisc.SilentMode Then
                If Not mcMisc.SilentMode Then
                    mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- calling .ActiveWorkbook.SaveAs FileName:=sFileName, FileFormat:=EXCEL_FILE; == sFileName = " & sFileName)
                    .ActiveWorkbook.SaveAs(FileName:=sFileName, FileFormat:=CShort(-4143))
                Else
                    If Environment.OSVersion.Version.Major >= 6 Then
                        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- calling .ActiveWorkbook.SaveCopyAs FileName:=sFileName; == sFileName = " & sFileName)
                        .ActiveWorkbook.SaveCopyAs(sFileName)
                    Else
                        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- calling .ActiveWorkbook.SaveAs FileName:=sFileName, FileFormat:=EXCEL_FILE; == sFileName = " & sFileName)
                        .ActiveWorkbook.SaveAs(FileName:=sFileName, FileFormat:=CShort(-4143))

                    End If
                End If
            Else

                ' On newer versions, each sheet's SaveAs is called with the format that the log
                ' names EXCEL_XL_OPEN_XML_WORKBOOK, all with the same file name.
                For iSheet = 1 To oExcel.ActiveWorkbook.Sheets.Count
                    mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- calling .ActiveWorkbook.Sheets(" & iSheet & ").SaveAs FileName:=sFileName, FileFormat:=EXCEL_XL_OPEN_XML_WORKBOOK; == sFileName = " & sFileName)
                    .ActiveWorkbook.Sheets(iSheet).SaveAs(FileName:=sFileName, FileFormat:=CShort(51))
                Next iSheet
            End If


            If Not mcMisc.SilentMode Then
                If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                Then
                    frmFloatingStatus.FloatingStatus(50, 0, "", False)
                End If
            End If 'SilentMode


            mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- calling .ActiveWorkbook.Close False")
            ' False closes without a save prompt, since the file has already been written.
            .ActiveWorkbook.Close(False)
            If Not mcMisc.SilentMode Then
                If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                Then
                    frmFloatingStatus.FloatingStatus(75, 0, "", False)
                End If
            End If 'SilentMode
            mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- calling .ActiveWorkbook.Quit")
            ' Quitting is needed so the Excel process can end; the COM reference is released later
            ' in the cleanup block.
            .Application.Quit()
            mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- calling Set moCells = Nothing")
            ' Releases the cell model; the error path leaves it set.
            moCells = Nothing
            If Not mcMisc.SilentMode Then
                If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                    meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                 Then
                    frmFloatingStatus.FloatingStatus(100, 0, "", False)
                End If
            End If 'SilentMode

        End With
        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- END Saving Excel File (Step 5 of 5)...")

        If Not mcMisc.SilentMode Then
            If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
            Then
                Call mcPlaybook.MMStatusMsg(StatusMsgCalls.mmRemoveMsg, Nothing)
            End If
        End If 'SilentMode


' Reached both after a normal save and from the error handler, so the status window stop and the
' COM release run in either case.
ExcelErrorExit:
        'Stop current status message
        If Not mcMisc.SilentMode Then
            If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
            Then
                frmFloatingStatus.StopFloating()
            End If
        End If 'SilentMode

        ' Dropping the COM reference is needed for the Excel process to end after Quit (a spreadsheet program that
        ' is no COM object holds none).
        If oExcel IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(oExcel) Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(oExcel)
        End If
        oCell = Nothing
        oExcel = Nothing

        mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- LEAVING WriteCells(sFile); sFileName = " & sFileName)

        'raise the error if these was one to raise
        Call mcMisc.ReRaiseError()

        Exit Sub

ErrFailed_Renamed:
        ' Error details are logged only in silent mode; otherwise they are shown through
        ' MMErrorMsg below.
        If mcMisc.SilentMode Then
            lErr = Err.Number
            sErrDescription = Err.Description
            mcMisc.WriteToDebugLogFile("            In frmReportDesigner::WriteCells -- Error = '" & lErr & " " & sErrDescription & "'")
        End If 'SilentMode
        Select Case Err.Number

            ' For error 1004, the workbook is closed without saving and Excel is quit, and no
            ' message is shown here.
            Case 1004
                oExcel.ActiveWorkbook.Close(False)

                If Not mcMisc.SilentMode Then
                    If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                        meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                        meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                        meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                        Then
                        frmFloatingStatus.FloatingStatus(75, 0, "", False)
                    End If
                End If 'SilentMode

                oExcel.Application.Quit()

                If Not mcMisc.SilentMode Then
                    If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR And _
                        meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR And _
                        meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And _
                        meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                        Then
                        frmFloatingStatus.FloatingStatus(100, 0, "", False)
                    End If
                End If 'SilentMode

            ' Error 429 comes from CreateObject failing, so the message is prefixed with the note
            ' that Excel must be installed.
            Case 429
                Err.Description = "You must have MS Excel installed to export this report." + vbCrLf + vbCrLf + Err.Description
                mcMisc.MMErrorMsg(Err, TypeName(Me), "WriteCells")
            Case Else
                mcMisc.MMErrorMsg(Err, TypeName(Me), "WriteCells")
        End Select

        ' Returns to the shared cleanup block instead of exiting, so the status window, the COM
        ' reference and the re-raise are handled there.
        GoTo ExcelErrorExit
    End Sub


#End Region


End Class
#End Region
