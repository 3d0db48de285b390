' Exports the designer's report grid to a text file or to an Excel workbook, rebuilds and fills
' the report grid, and colours rows of the error-severity reports. Both export routines follow the
' same steps: get a file name from a save dialog or, in silent mode, from the caller; fix the
' extension; produce the output; then write an audit or significant-event record. The Excel export
' writes to a GUID-named temporary file and copies it over the chosen target only at the end.
' MMRefreshReport resets the spread, runs the report SQL, and then either fills the detail rows or
' diverts large reports to CSV. All routines share the form's mode (meRDMode), its report
' properties and the sprReport grid.
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.[Shared].ReportLibrary
Imports GalraNo.[Shared].ReportDesigner.SydeNia

Partial Public Class frmRptDesigner
  Inherits NGEPMBaseForm


#Region "Private Members"

  ''' <summary>
  ''' When True, a Patient Recall report that updates reminders logs the person IDs after a
  ''' successful Excel export.
  ''' </summary>
  Private mbExportExcel As Boolean
  ''' <summary>
  ''' Same gate as mbExportExcel, checked after the text export.
  ''' </summary>
  Private mbExportASCII As Boolean

#End Region

#Region "Private Functions"

  ''' <summary>
  ''' Trims the cell text and wraps it in double quotes if it contains a comma, so the comma is not
  ''' read as a field separator. For example, " a,b " becomes "a,b" with quotes around it, and " ab
  ''' " becomes ab. A Nothing input returns an empty string.
  ''' </summary>
  Private Function SetCellTextCSV(ByVal sText As String,
                                  ByVal iMaxColWidth As Integer) As String
    'Set output text

    Dim sNewText As String
    SetCellTextCSV = String.Empty
    If sText Is Nothing Then
      sText = String.Empty
    End If

    'need to strip off left and right spaces!
    sText = sText.Trim()

    If sText.IndexOf(",") >= 0 Then sText = Chr(34) & sText & Chr(34)
    sNewText = sText
    SetCellTextCSV = sNewText
  End Function


#End Region

#Region "Private Subs"

  ''' <summary>
  ''' Asks for a .txt file name unless the call is silent. Runs the ASCII export setup, then records
  ''' the export in the EMR audit or the report significant events.
  ''' </summary>
  Private Sub MMExportASCII(Optional ByVal sFile As String = Nothing)

    Dim oFileExport As New GalraNo.Epm.Components.CommonDialog.MITAREXCommonDialog(Me)
    Dim sTempFile As String = gcODBC.GetTempDir & "~temp_" & gcODBC.CreateGUID
    Dim sReportCaption As String

    On Error GoTo ErrorHandler

    ' The dialog is shown whenever the call is not silent, and also in the two EMR display modes
    ' even when silent. Otherwise the caller's sFile is used as passed.
    If Not gcMisc.SilentMode _
      Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
      Or meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR Then
      With oFileExport
        .DialogTitle = "Export Data to ASCII File"
        .FileName = Nothing
        .Filter = "Text Documents|*.txt||"
        .FilterIndex = 1
        .flags = &H4 Or &H800
        .Caller = Me
        .MMFileSave()

        ' sFilePub keeps the chosen name for use outside this routine. It is set in both the
        ' dialog path and the silent path.
        sFile = .FileName
        sFilePub = .FileName
      End With
      oFileExport = Nothing
    Else
      If gcMisc.SilentMode Then
        sFilePub = sFile
      End If
    End If

    sFile = Trim(sFile)
    ' Cancelling the dialog gives an empty name, and the routine then leaves without exporting or
    ' logging anything.
    If sFile = vbNullString Then Exit Sub

    ' An extension is added only when the name has no dot at all. "report" becomes "report.txt",
    ' but "my.report" is left unchanged.
    If InStr(1, sFile, ".", CompareMethod.Binary) = 0 Then sFile += ".txt"

    MMSetupReportExportAscii(ExportType.mmASCII)

    ' By this point sFile is non-empty, so builder is cleared on every export that gets this far.
    If sFile <> Nothing Then
      builder.Clear()
    End If

    ' The EMR-style modes audit the export against the top report, with "Patient" as the caption
    ' when that report has no name. All other modes log report-criteria significant events
    ' instead.
    If meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
      Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
      Or meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR _
      Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID Then

      If String.IsNullOrEmpty(gcEMRReportGlobal.TopReport.TopReportName) Then
        sReportCaption = "Patient"
      Else
        sReportCaption = gcEMRReportGlobal.TopReport.TopReportName
      End If

      gcEMRReportGlobal.TopReport.AdvancedAuditingReportExportedByUser(gcMisc.User, sReportCaption)

    Else

      If gcSigEvents IsNot Nothing Then
        MMLogReportFilterSigEvents("EPM_Report,EPM_Report", EventIDConstants.egRptCriteriaChanged)
      End If

      ' Person IDs are logged only when all of these hold: the report is Patient Recall under
      ' either its current or its original name, reminder updates are enabled, and the ASCII
      ' export flag is set.
      If mcRptProps.ReportName = "Patient Recall" _
        Or mcRptProps.ReportOrigName = "Patient Recall" Then
        If mcRptProps.ReportUpdateKBMReminders Then
          If mbExportASCII = True Then
            MMPatientRecallReportLogSigevent(masPersonIDs)
          End If
        End If
      End If

    End If


' Reached on success by falling through and on error through the handler. It hides the floating
' status outside the EMR modes, restores the cursor and re-raises any stored error.
ExitProc:
    If Not mcMisc.SilentMode Then
      If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR _
      And meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
      And meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
      And meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
        frmFloatingStatus.FloatingStatus(99, 0, "", False)
        frmFloatingStatus.StopFloating()
      End If
    End If
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "MMExportASCII")
    GoTo ExitProc
  End Sub
  ''' <summary>
  ''' Probes the installed Excel version to choose between the spread's own SaveExcel path and the
  ''' cell writer. Both write to a temporary file, which is then copied over the chosen target.
  ''' </summary>
  Private Sub MMExportExcel(Optional ByVal sFile As String = Nothing)

    Dim oFileExport As New GalraNo.Epm.Components.CommonDialog.MITAREXCommonDialog(Me)
    Dim sTempFile As String = gcODBC.GetTempDir & "~temp_" & gcODBC.CreateGUID
    Dim sExcelVer As String
    Dim sReportCaption As String
    Dim oExcel As Object


    On Error GoTo ErrorHandler

    mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- ENTERING MMExportExcel(sFile); sFile = " & sFile)

    mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- test to see if we have excel installed...")

    ' The flag is reset before the probe, so a value left from an earlier export is not reused.
    mbUseF1Export = False
    sExcelVer = "0"
    ' If CreateObject raises error 429, the handler switches to the spread export and resumes here
    ' at the Nothing check, with sExcelVer still "0".
    oExcel = CreateObject("Excel.Application")
    If Not oExcel Is Nothing Then
      mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- Not oExcel Is Nothing")
      ' Takes the major version before the first dot. For example, "16.0" gives InStr 3, then Left
      ' 2, then "16", so the cell writer is used. A major version below 9 selects the spread
      ' export.
      sExcelVer = Strings.Left(oExcel.Version, InStr(1, oExcel.Version, ".") - 1)
      mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- sExcelVer = " & sExcelVer)

      If CShort(sExcelVer) < 9 Then
        mbUseF1Export = True
      Else
        mbUseF1Export = False
      End If
      mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- mbUseF1Export = " &
                                   IIf(mbUseF1Export = True, "TRUE", "FALSE"))
      oExcel = Nothing
    Else
      mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- oExcel Is Nothing")
    End If

    ' The dialog is never shown in the BBP mode. In other modes it appears when not silent, or in
    ' the two EMR display modes.
    If meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP And
        (Not gcMisc.SilentMode _
        Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
        Or meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR) Then
      ' The size warning applies only to the cell-writer path. For example, with 39,997 detail
      ' rows, 39,997 + 4 = 40,001 is over 40,000 and triggers the prompt. The count shown to the
      ' user adds the header grid's rows. Answering No leaves without exporting.
      If (sprReport.MaxRows + 4) > 40000 _
     And Not mbUseF1Export Then
        If mcMisc.ShowMessageBox("Warning!! " & vbNewLine & vbNewLine &
                                 "Due to the size of the report (" & VB6.Format(CInt(sprReport.MaxRows + sprHeader.MaxRows), "#,###") &
                                 " rows), this export could take a considerable amount of time." & vbNewLine & vbCr &
                                 "Do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "") = vbNo Then
          GoTo ExitProc
        End If
      End If

      With oFileExport
        .DialogTitle = "Export Data to Excel File"
        .FileName = Nothing
        ' A version below 12, including the "0" left when Excel is absent, offers only .xls. Later
        ' versions offer both extensions.
        If CDbl(sExcelVer) < 12 Then
          .Filter = "Microsoft Excel Workbook|*.xls||"
        Else
          .Filter = "Microsoft Excel Workbook|*.xlsx;*.xls||"
        End If
        .FilterIndex = 1
        .flags = &H4 Or &H800
        .Caller = Me
        .MMFileSave()

        sFile = .FileName

      End With
      oFileExport = Nothing

    End If

    sFile = Trim(sFile)
    If sFile = vbNullString Then Exit Sub

    ' The spread export always produces .xls. sTempFile gets the extension only when the target
    ' name lacked it.
    If mbUseF1Export Then

      If InStr(1, sFile.ToLower, ".xls") = 0 Then
        sFile += ".xls"
        sTempFile += ".xls"
      End If

    Else

      ' For versions below 12, a silent call keeps the caller's name without an extension. The
      ' temporary file always ends up with .xls.
      If CDbl(sExcelVer) < 12 Then

        If InStr(1, sFile.ToLower, ".xls") = 0 Then
          If Not gcMisc.SilentMode Then sFile += ".xls"
          sTempFile += ".xls"
        End If


        If InStr(1, sTempFile.ToLower, ".xls") = 0 Then sTempFile += ".xls"
      Else
        If Not gcMisc.SilentMode Then
          If InStr(1, sFile.ToLower, ".xls") > 0 Then
            ' Cuts the name back to just before ".xls" so that ".xlsx" can be appended. For
            ' example, "Report.xls" (length 10, match at 7) becomes Left 6, which is "Report",
            ' then "Report.xlsx". "report.xlsx" maps to the same result.
            sFile = Strings.Left(sFile, (Len(sFile) - (Len(sFile) - InStr(1, sFile.ToLower, ".xls") + 1)))
          End If
          sFile += ".xlsx"
        End If
        sTempFile += ".xlsx"


      End If
    End If

    mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- Exporting report to Excel (" & sFile & ")...")


    If Not mcMisc.SilentMode Then
      If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR _
      And meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
      And meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
      And meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then

        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusMsgShow, "Exporting report to Excel (" & sFile & ")...")
      End If
    End If

    ' The spread export reuses the ASCII export layout and saves it with SaveExcel. The
    ' cell-writer path builds the cells, then sets ExcelVersion before SetVersionMaxRows and
    ' WriteCells, so both see the probed version.
    If mbUseF1Export Then
      MMSetupReportExportFarpoint(ExportType.mmASCII)
      sprExport.SaveExcel(sTempFile)
    Else
      mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- Calling MMSetupReportExportExcel()")
      MMSetupReportExportExcel(sExcelVer)
      mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- Back from MMSetupReportExportExcel()")
      mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- Calling WriteCells sFile; sFile = " & sFile & "; sExcelVer = " & sExcelVer)
      moCells.ExcelVersion = CInt(sExcelVer)
      moCells.SetVersionMaxRows()
      WriteCells(sTempFile, sExcelVer)
      mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- Back from WriteCells sFile; sFile = " & sFile & "; sExcelVer = " & sExcelVer)
    End If

    ' Same audit or significant-event logging as the text export, but gated by mbExportExcel.
    If meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
      Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
      Or meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR _
      Or meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID Then

      If String.IsNullOrEmpty(gcEMRReportGlobal.TopReport.TopReportName) Then
        sReportCaption = "Patient"
      Else
        sReportCaption = gcEMRReportGlobal.TopReport.TopReportName
      End If

      gcEMRReportGlobal.TopReport.AdvancedAuditingReportExportedByUser(gcMisc.User, sReportCaption)

    Else

      If gcSigEvents IsNot Nothing Then
        MMLogReportFilterSigEvents("EPM_Report,EPM_Report", EventIDConstants.egRptCriteriaChanged)
      End If

      If mcRptProps.ReportName = "Patient Recall" _
        Or mcRptProps.ReportOrigName = "Patient Recall" Then
        If mcRptProps.ReportUpdateKBMReminders Then
          If mbExportExcel = True Then
            MMPatientRecallReportLogSigevent(masPersonIDs)
          End If
        End If
      End If

    End If

    ' The target is overwritten only when the temporary file was actually produced, and the
    ' temporary file is then removed.
    If File.Exists(sTempFile) Then
      File.Copy(sTempFile, sFile, True)
      File.Delete(sTempFile)
    End If

' Clears the status message and floating status outside the EMR modes, restores the cursor and
' re-raises any stored error.
ExitProc:
    If Not mcMisc.SilentMode Then
      If meRDMode <> ReportDesignerMode.ngReportDesignerShowReportEMR _
      And meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
      And meRDMode <> ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
      And meRDMode <> ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusMsgClear, Nothing)
        frmFloatingStatus.FloatingStatus(99, 0, "", False)
        frmFloatingStatus.StopFloating()
      End If
    End If
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    oFileExport = Nothing

    mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- LEAVING MMExportExcel(sFile)")

    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    ' For error 20011, the text "file already open" is put in front of the original description
    ' before it is shown.
    If Err.Number = "20011" Then
      mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- Err.Number = 20011; File is already open. Please close the Excel file or select a different filename.")
      Err.Description = "File is already open. Please close the Excel file or select a different filename." & vbNewLine & vbNewLine & Err.Description
      mcMisc.MMErrorMsg(Err, TypeName(Me), "MMExportExcel")
    ElseIf Err.Number = 429 Then
      mcMisc.WriteToDebugLogFile("         In frmReportDesigner::MMExportExcel -- Err.Number = 429; the export will be limited to 16,000 rows")
      mbUseF1Export = True
      Resume Next
    Else
      mcMisc.MMErrorMsg(Err, TypeName(Me), "MMExportExcel")
    End If
    GoTo ExitProc

  End Sub
  ''' <summary>
  ''' Returns True and warns once the report has 16,000 or more rows (16,000 itself counts). Below
  ''' that it returns False without a message.
  ''' </summary>
  Private Function F1LimitWarning() As Boolean

    'TFS 20093 added function to limit the size of Farpoint exports to 16,000 rows
    If sprReport.MaxRows >= 16000 Then
      mcMisc.ShowMessageBox("Warning! Cannot export reports greater than 16,000 rows. If you need exported reports larger " & vbNewLine &
                            " than 16,000 rows, you must have Microsoft Excel 2000 or later installed on your PC or Citrix Server.", MsgBoxStyle.Exclamation, "")
      Return True
    Else
      Return False
    End If

  End Function
  'TFS 20093 end of added section

  Private Sub MMChartReport()

    ' Only report types 2, 3, 5 and 6 are graphed. Any other type shows a message and returns
    ' before the graph form is used.
    Dim form As New frmRptGraph(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)

    Select Case mcRptProps.ReportType
      Case 2, 3, 5, 6
      Case Else
        mcMisc.ShowMessageBox("This report does not contain data that can be appropriately graphed.", MsgBoxStyle.Information, "")
        form = Nothing
        Exit Sub
    End Select

    Cursor.Current = Cursors.WaitCursor

    ' The graph form gets its defaults first, then the report name, grid source and column
    ' definitions, and Go runs last with everything set.
    With form
      .SetDefaults()
      .ReportName = mcRptProps.ReportName
      .SetReportSource(sprReport)
      .ReportColumns(macColumns)
      .Go()
    End With

    form = Nothing

  End Sub
  ''' <summary>
  ''' Resets the spread, runs the report SQL, and sizes and fills the grid. Afterwards it drops
  ''' temporary tables of type 1. mbLoading stays True for the whole rebuild and is cleared in
  ''' ExitProc on every path.
  ''' </summary>
  Private Sub MMRefreshReport(Optional ByVal blnRebuildSpread As Boolean = False)

    Dim dtmStartBuild As DateTime
    Dim sStartBuild As String
    Dim civ As Short


    On Error GoTo ErrorHandler

    Cursor.Current = Cursors.WaitCursor

    mbLoading = True

    dtmStartBuild = DateTime.Now()
    ' The start time is formatted to the millisecond. It is used only by the Data Maintenance Misc
    ' report count below.
    sStartBuild = dtmStartBuild.ToString("yyyy/MM/dd HH:mm:ss:fff")

    With sprReport
      .Redraw = False
      .Enabled = False
      .GridShowVert = False
      .GridShowHoriz = False
      .DisplayColHeaders = False
      .DisplayRowHeaders = False
      .AllowCellOverflow = False
      .ClearSelection()
      .Row = -1
      .Col = -1
      .FontName = "Arial"

      .GridShowVert = False
      .GridShowHoriz = False
      .DisplayColHeaders = False
      .DisplayRowHeaders = False

      .MaxCols = 1
      ReDim maiSpreadCols(sprReport.MaxCols)
      .MaxRows = 1
      ' Each report column takes two spread columns, plus one extra. For example, 5 columns give
      ' 11. maiSpreadCols is redimensioned each time MaxCols changes so the two stay the same
      ' size.
      .MaxCols = (miColumns * 2) + 1
      ReDim maiSpreadCols(sprReport.MaxCols)
      ' Row 1 is frozen as the header row, and the row counts below are added to it.
      .RowsFrozen = 1
      MMSetupReportColWidths(False)
      .OperationMode = 1

      ' The count is cleared before MMRunReportSQL so that the later zero check reflects only this
      ' run.
      mlFinalSQLCount = 0
      MMRunReportSQL()
      .Redraw = False
      ' Summary reports skip the detail layout. The count is forced to 1 so that the "no data"
      ' message is not shown.
      If gcEMRReportGlobal.TopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Summary Then
        If blnRebuildSpread Then
          SetSummaryReportGrid()
        End If
        mlFinalSQLCount = 1

      Else


        'TFS38756
        If mlPreSQLCount > 0 Then
          ' The pre-count takes priority when it is positive. For example, with no pre-count and
          ' 250 final rows, MaxRows becomes 1 + 250 = 251.
          .MaxRows = .RowsFrozen + mlPreSQLCount 'TFS 35608
        Else
          .MaxRows = .RowsFrozen + mlFinalSQLCount
        End If



        MMSetupReportHeader()
        ' Redraw is set off again so the following setup steps run without repaints.
        .Redraw = False
        MMSetupReportColumns()

        MMSetReportColumnSep()

        MMSetupReportColAlign()

        MMSetColMaxLen()

        'TFS #20093 Issues with running parallel reports at a large PC
        .Redraw = False

        If mlFinalSQLCount <> 0 Then
          ' Large reports past the configured floor go straight to CSV instead of being loaded
          ' into the grid.
          If mbLargeRptBypass And mlPreSQLCount >= miLargeRptFloor Then
            MMExportCSV(Nothing)
          Else
            MMSetupReportDetails()
          End If
        End If
        MMAutoSizeSpecificColumns() 'TFS 20511
        'changes for TFS #15776 for adding coloumn level color
        If (mcRptProps.ReportType = 12 Or mcRptProps.ReportType = 42) Then
          MMSetRowColors()
        End If
        If mcRptProps.ReportTotalsOnly = True Then
          MMCollapseRows()
        End If
        .AllowCellOverflow = True
        .GridShowVert = False
        .GridShowHoriz = False
        .DisplayColHeaders = False
        .DisplayRowHeaders = False
      End If
      .Enabled = True
      .Redraw = True
    End With


    ' A zero count means the SQL returned nothing for a non-summary report.
    If mlFinalSQLCount = 0 Then
      mcMisc.ShowMessageBox("There is no data to report!", MsgBoxStyle.Information, "")
    ElseIf mcRptProps.ReportName = "Data Maintenance Report - Misc" Then
      DMFixedCnt(sStartBuild)
    End If

    If Not meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR _
    And Not meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
    And Not meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
    And Not meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML AndAlso (Not mcPlaybook Is Nothing) Then
      mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusMsgShow, Nothing)
    End If


    ' The SQL and calculated result arrays are released after display.
    masSQLData = Nothing
    masCalcData = Nothing

    'Cleanup all the temp tables after displaying Reports - TFS#3242
    If UBound(macTempTbls) > 0 Then
      ' Index 0 is skipped, and only tables of type 1 are dropped.
      For civ = 1 To UBound(macTempTbls)
        If macTempTbls(civ).TempTblType = 1 Then
          Me.DropTempTable((macTempTbls(civ).TempTblName))
        End If
      Next civ
    End If
    'TFS#3242 - end

    If Not meRDMode = ReportDesignerMode.ngReportDesignerShowReportEMR _
    And Not meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
    And Not meRDMode = ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
    And Not meRDMode = ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
    AndAlso gcMisc.IsReportServer = False Then

      mcPlaybook.MMPostMessage(QBCalls.mmCloseHostedApplications, Me, True)
    End If


ExitProc:
    sStartBuild = vbNullString
    mbLoading = False
    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "MMRefreshReport")
    GoTo ExitProc

  End Sub
  ''' <summary>
  ''' Colours rows 2 and below by an error-severity code. It looks for a row-1 header reading "Error
  ''' Severity". If none is found, it uses spread column ColorColumn × 2; for example, ColorColumn 3
  ''' reads column 6.
  ''' </summary>
  Private Sub MMSetRowColors()

    Dim miTypeCol As Short
    Dim miMaxCol As Short
    Dim iCol As Integer
    Dim iMaxRow As Integer
    Dim iRow As Integer
    Dim vTmp As Object

    With sprReport
      miMaxCol = CShort(.MaxCols)
      For iCol = 1 To .MaxCols
        vTmp = Nothing
        .GetText(iCol, 1, vTmp)
        If vTmp = "Error Severity" Then
          miTypeCol = CShort(iCol)
          Exit For
        End If
      Next iCol
    End With

    With sprReport
      .Redraw = False
      iMaxRow = .MaxRows
      For iRow = 2 To iMaxRow
        ' Rows are coloured only under colour scheme 1. Codes that are not listed leave the row's
        ' colour unchanged.
        If mcRptProps.ColorScheme = 1 Then
          vTmp = Nothing
          If miTypeCol > 0 Then
            .GetText(miTypeCol, iRow, vTmp)
          Else
            .GetText((mcRptProps.ColorColumn * 2), iRow, vTmp)
          End If
          Select Case vTmp
            Case "T", "B", "C", "I", "R", "P" 'All Errors
              ' Block mode with Col -1 and Row equal to Row2 applies the colour to the entire
              ' current row.
              .BlockMode = True
              .Col = -1
              .Row = iRow   'TFS 20511
              .Row2 = iRow  'TFS 20511
              .ForeColor = Color.Red
              .BlockMode = False
            Case "F" 'Financial
              .BlockMode = True
              .Col = -1
              .Row = iRow   'TFS 20511
              .Row2 = iRow  'TFS 20511
              .ForeColor = DKGREEN
              .BlockMode = False
            Case "W" 'Warnings
              .BlockMode = True
              .Col = -1
              .Row = iRow   'TFS 20511
              .Row2 = iRow  'TFS 20511
              .ForeColor = Color.Blue
              .BlockMode = False

          End Select
        End If

      Next iRow
    End With
  End Sub
#End Region

End Class
