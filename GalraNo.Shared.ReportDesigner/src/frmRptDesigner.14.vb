' Manages the report designer's option and header/footer dialogs, the print preview, the row
' pointer on the report grid, and the messages the form receives. The dialogs copy settings from
' mcRptProps into mcReportMisc, call Go, and then copy the results back. Addendum lines live in
' macAddendum from index 1, with slot 0 left unused. Each line is also recorded in the
' two-dimensional macAddendumSnapshot unless a snapshot is being shown. Several paths rebuild the
' report by calling MMCopyReportColumnsBack, then MMReduceReportColumns, then
' MMRefreshReport(False), always in that order.
Option Strict Off
Option Explicit On
Imports GalraNo.[Shared].ReportLibrary
Imports GalraNo.[Shared].ReportSnapshot
Imports System.Drawing.Printing
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.[Shared].PersonLookup
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Printer
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Partial Public Class frmRptDesigner
	Inherits GalraNo.Epm.Base.NGEPMBaseForm


	''' <summary>
	''' Fills the options dialog with the current report properties and shows it through Go. The
	''' chosen values are copied back into mcRptProps only in the seven modes listed below. In other
	''' modes they stay in mcReportMisc until MMRetrieveReportOptions reads them.
	''' </summary>
	Private Sub MMLoadOptionsDialog()
		With mcReportMisc
			.DisplayForm = .ModeReportOptions
			' The form handle is passed as a 32-bit integer; MMProcessMessage compares this same
			' handle with avparms(0) before retrieving options.
			.CallerhWnd = MyBase.Handle.ToInt32
			.ReportPrintLandscape = mcRptProps.ReportPrintLandscape
			.ReportPrintAlignment = mcRptProps.ReportPrintAlignment
			.ReportNegNumbersFormat = mcRptProps.ReportNegNumbersFormat
			.ReportNumbersNoCents = mcRptProps.ReportNumbersNoCents
			.ReportNumbersNoZeros = mcRptProps.ReportNumbersNoZeros
			.ReportTextWrapping = mcRptProps.ReportTextWrapping
			.ReportUpdateKBMReminders = mcRptProps.ReportUpdateKBMReminders
			.ReportDoubleSpace = mcRptProps.ReportDoubleSpace
			.ReportName = mcRptProps.ReportName
			.ReportOrigName = mcRptProps.ReportOrigName
			.Go()
		End With
		If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
			Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
			Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
			Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
			Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID _
			Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer _
			Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
			'store the reportOptions in the report
			With mcReportMisc
				' ReportOrigName and ReportName are sent to the dialog but are not read back.
				mcRptProps.ReportPrintLandscape = .ReportPrintLandscape
				mcRptProps.ReportPrintAlignment = .ReportPrintAlignment
				mcRptProps.ReportNegNumbersFormat = .ReportNegNumbersFormat
				mcRptProps.ReportNumbersNoCents = .ReportNumbersNoCents
				mcRptProps.ReportNumbersNoZeros = .ReportNumbersNoZeros
				mcRptProps.ReportTextWrapping = .ReportTextWrapping
				mcRptProps.ReportDoubleSpace = .ReportDoubleSpace
				mcRptProps.ReportUpdateKBMReminders = .ReportUpdateKBMReminders
			End With
		End If
	End Sub

	''' <summary>
	''' When the main title is exactly "Batch Listing", the filter dialog runs first with mbBLFilter
	''' set; after that the header, footer and addendum dialog is shown.
	''' </summary>
	Private Sub MMLoadHeaderFooterDialog()
		Dim iNone As Short
		Dim iItem As Short
		If mcHeader.MainTitle = "Batch Listing" Then
			mbBLFilter = True
			MMLoadFilterDialog(True)
		End If
		With mcReportMisc
			.CallerhWnd = MyBase.Handle.ToInt32
			.DisplayForm = .ModeReportHeadFoot
			.ReportHeader = mcHeader
			.ReportFooter = mcFooter
			.ReportAddendum(macAddendum)
			.ReportAlwaysPrintHeader = mcRptProps.ReportAlwaysPrintHeader
			.ReportAlwaysPrintFooter = mcRptProps.ReportAlwaysPrintFooter
			.Go()
			' A cancelled dialog leaves the addendum, the header flags and mbReSaveReport
			' untouched.
			If .HeaderCancelled Then
			Else
				'Addendum
				.GetAddendum(macAddendum)
				mcRptProps.ReportAlwaysPrintHeader = .ReportAlwaysPrintHeader
				mcRptProps.ReportAlwaysPrintFooter = .ReportAlwaysPrintFooter
				' iNone ends as the highest index whose trimmed text is non-blank, and blanks
				' before it are kept. For example, entries "A", "", "B", " " give iNone = 3, and
				' the blank entry at 2 survives.
				iNone = 0
				For iItem = 1 To UBound(macAddendum)
					If Trim(macAddendum(iItem).TextInfo) <> vbNullString Then
						iNone = iItem
					End If
				Next iItem
				If iNone = 0 Then
					' When every entry is blank, the array is reset to the single unused slot 0,
					' so loops that start at 1 do nothing.
					Erase macAddendum
					ReDim macAddendum(0)
				Else
					ReDim Preserve macAddendum(iNone)
				End If
				If iNone > 0 Then
					' Addendum rows start below the last grid row plus the spacing. With MaxRows
					' 40 and a spacing of 2, they start at row 43.
					MMProcessAddendumRows(sprReport.MaxRows + mcReportFunctions.mmAddendumSpacing + 1, True, True)
				End If
				MMSetupReportHeader()
				mbReSaveReport = True
			End If
		End With
	End Sub

	''' <summary>
	''' Appends one addendum line at UBound + 1. After SetDefaults, UBound is 0, so the first line
	''' lands at index 1. macAddendum must already be allocated.
	''' </summary>
	Public Sub SetReportAddendum(ByVal sText As String, ByVal yAlign As Byte)
		Dim iNext As Short
		' The snapshot copy is written before the live entry, and only when the form is not itself
		' showing a snapshot.
		If Not mbIsReportSnapshot Then PrepReportAddendumSnapshot(sText, yAlign)
		iNext = UBound(macAddendum) + 1
		ReDim Preserve macAddendum(iNext)
		macAddendum(iNext) = New MITAREXRptAddendum
		With macAddendum(iNext)
			.TextInfo = sText
			.Position = yAlign
		End With
	End Sub
	''' <summary>
	''' Stores each line as a column of a 2 x n array: row 1 holds the text and row 2 holds the
	''' alignment as a string. The entry index is the second dimension because ReDim Preserve can
	''' only grow the last dimension. The first call creates (2,1) and the second (2,2); row 0 and
	''' column 0 stay unused.
	''' </summary>
	Public Sub PrepReportAddendumSnapshot(ByVal sText As String, ByVal yAlign As Byte)
		Dim iNext As Short
		If macAddendumSnapshot Is Nothing Then
			iNext = 1
		Else
			iNext = UBound(macAddendumSnapshot, 2) + 1
		End If
		ReDim Preserve macAddendumSnapshot(2, iNext)
		macAddendumSnapshot(1, iNext) = sText
		macAddendumSnapshot(2, iNext) = CStr(yAlign)
	End Sub
	''' <summary>
	''' Builds a new frmRptPreview from the grid, the header grid and the current report settings,
	''' then runs it. bPreview and lStart are passed through as the preview flag and the starting
	''' row.
	''' </summary>
	Private Sub MMPreviewReport(ByVal bPreview As Boolean, ByVal lStart As Integer)
		Dim loForm As New frmRptPreview(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
		' Any error shows a message and jumps to bad_exit. Normal completion also falls into
		' bad_exit, so the cursor is restored and ReRaiseError is called on both paths.
		On Error GoTo L1
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Cursor.Current = Cursors.WaitCursor
		With loForm
			.SetDefaults()
			.ReportName = "Preview " & mcRptProps.ReportName

			' IIf evaluates both orientation values and returns an Object, so the result is
			' converted to Short.
			.ReportOrientation = CShort(IIf(mcRptProps.ReportPrintLandscape, GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.Landscape, GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.Portrait))
			.ReportHeader = mcHeader
			.ReportFooter = mcFooter
			.ReportDateTime = msDateTime
			.ReportAddendum(macAddendum)
			.SetReportSource(sprReport)
			.SetHeaderSource(sprHeader)
			.ReportAlwaysPrintHeader = mcRptProps.ReportAlwaysPrintHeader
			.ReportAlwaysPrintFooter = mcRptProps.ReportAlwaysPrintFooter
			.ReportAlignment = mcRptProps.ReportPrintAlignment
			.ReportPreview = bPreview
			.ReportMultiPractice = mcRptProps.ReportMultiPractice
			' -1 is passed when the report is not multi-practice or no practice column exists.
			.ReportPracticeCol = MMGetPracticeColumn()
			.ReportTotalsOnly = mcRptProps.ReportTotalsOnly
			.ReportGroupByCols = MMGetNumGroupByCols()
			.ReportTextWrapping = mcRptProps.ReportTextWrapping
			.ReportDoubleSpace = mcRptProps.ReportDoubleSpace
			.ReportTotalText = mcRptProps.ReportTotalText
			.ReportStartingRow = lStart
			.IsReportSnapshot = mbIsReportSnapshot
			' Filters are withheld only in these five modes. The memorized TypeIDReportID and
			' memorized FromEPMServer modes, which MMLoadOptionsDialog treats like the others,
			' still receive filters.
			If meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
				And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer _
				And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
				And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
				And meRDMode <> SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
				If mcReportFilter IsNot Nothing Then
					.ReportFilters = mcReportFilter.ReportFiltersUsed
				End If
			End If
			' Comparing a String with Nothing treats an empty string as equal, so both Nothing and
			' "" fall back to ReportName.
			If mcRptProps.ReportOrigName <> Nothing Then
				.OrigReportName = mcRptProps.ReportOrigName
			Else
				.OrigReportName = mcRptProps.ReportName
			End If
			.RptDesignerMode = meRDMode
			' The batch printer is cleared first and set only in silent mode, when printer output
			' is chosen and the printer name is not blank after trimming.
			.BatchPrinterName = Nothing
			If mcMisc.SilentMode Then
				mcMisc.WriteToDebugLogFile("      In frmReportDesigner::MMPreviewReport -- mcRptProps.SettingIsOutputToPrinter = " & IIf(mcRptProps.SettingIsOutputToPrinter, "TRUE", "FALSE"))
				mcMisc.WriteToDebugLogFile("      In frmReportDesigner::MMPreviewReport -- mcRptProps.SettingPrinterName = " & mcRptProps.SettingPrinterName)
				If mcRptProps.SettingIsOutputToPrinter = True And Len(Trim(mcRptProps.SettingPrinterName)) > 0 Then
					mcMisc.WriteToDebugLogFile("      In frmReportDesigner::MMPreviewReport -- setting frmRptPreview.BatchPrinterName = " & mcRptProps.SettingPrinterName)
					.BatchPrinterName = mcRptProps.SettingPrinterName
					.BatchPrinterOrientation = mcRptProps.SettingPrinterOrientation
					.BatchPrinterTray = mcRptProps.SettingPrinterTray
					.BatchPrinterSize = mcRptProps.SettingPrinterSize
					.BatchPrinterCopies = mcRptProps.SettingPrinterCopies
					mcMisc.WriteToDebugLogFile("      In frmReportDesigner::MMPreviewReport -- back from setting frmRptPreview.BatchPrinterName = " & mcRptProps.SettingPrinterName)
				End If
			End If
			mcMisc.WriteToDebugLogFile("      In frmReportDesigner::MMPreviewReport -- calling frmRptPreview.Go")
			' The report definitions are handed over last, just before Go displays the preview.
			.PrintRptDefinitions = mcReportMisc.ReportDefinitions
			.Go()

		End With
bad_exit:
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Cursor.Current = Cursors.Default
		mcMisc.ReRaiseError()
		Exit Sub
L1:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "MMPreviewReport")
		GoTo bad_exit
	End Sub

	''' <summary>
	''' Scans the columns from last to first and returns twice the index of the last column of type
	''' 4, which is its position in the grid. For example, column 3 becomes grid column 6. Returns
	''' -1 when the report is not multi-practice or no such column exists.
	''' </summary>
	Private Function MMGetPracticeColumn() As Short
		Dim iColumn As Short
		MMGetPracticeColumn = -1
		If Not mcRptProps.ReportMultiPractice Then Exit Function
		For iColumn = miColumns To 1 Step -1
			If macColumns(iColumn).ColumnType = 4 Then
				MMGetPracticeColumn = iColumn * 2
				Exit For
			End If
		Next iColumn
	End Function

	''' <summary>
	''' Places the two pointer images beside the first and last visible odd-numbered grid columns on
	''' lRow. The static lStartRow remembers the last row pointed at, so a repeat call for the same
	''' row returns at once; the first call is never skipped because lStartRow starts at 0.
	''' </summary>
	Private Sub MMSetCurrRow(ByVal lRow As Integer)

		Static lStartRow As Integer

		Dim iMoveToCol As Integer
		Dim lMoveToRow As Integer
		Dim vCellValue As Object
		vCellValue = Nothing
		Dim iCellWidth As Integer
		Dim iCellHeight As Integer
		Dim liCellLeft As Integer
		Dim liCellTop As Integer
		Dim iColumn As Short
		Dim vMoveToCol As Integer
		If lStartRow <> 0 And lRow = lStartRow Then Exit Sub

		' The pointers are hidden before the marker-row check. On a subtotal, total, indent,
		' page-break or end row they stay hidden, and lStartRow keeps its old value.
		picPointerLeft.Visible = False
		picPointerRight.Visible = False

		With sprReport
			.GetText(.MaxCols, lRow, vCellValue)
			'UPGRADE_WARNING: Couldn't resolve default property of object vCellValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If vCellValue = mcReportFunctions.mmSubTotalRow _
				Or vCellValue = mcReportFunctions.mmRptTotalRow _
				Or vCellValue = mcReportFunctions.mmIndentRow _
				Or vCellValue = mcReportFunctions.mmPageBreakRow _
				Or vCellValue = mcReportFunctions.mmEndOfReport Then Exit Sub

			'find the column to point to
			For iColumn = 5 To .MaxCols - 1
				' Only odd columns with a non-zero width count. With MaxCols 12, the left pass
				' tries 5, 7, 9 and 11 in turn. If none is visible, .Col keeps its previous value
				' and the pointer uses that column.
				If iColumn Mod 2 = 1 And .ColWidth(iColumn) <> 0 Then
					If .IsVisible(iColumn, lRow, False) Then
						.Col = iColumn
						iMoveToCol = .Col
						Exit For
					End If
				End If
			Next iColumn

			'moveto the cell
			.Row = lRow

			'get the cell position
			.GetCellPos(.Col, .Row, liCellLeft, liCellTop, iCellWidth, iCellHeight)

			' The spreadsheet's cell coordinates are converted through screen space to form
			' coordinates, and the pointer is placed one pixel inside the cell's right edge.
			picPointerLeft.Location = PointToClient(.PointToScreen(New System.Drawing.Point(liCellLeft + (iCellWidth - picPointerLeft.Width - 1), liCellTop)))
			' Centres the pointer vertically: a cell 20 high and a pointer 12 high give an offset
			' of 4.
			picPointerLeft.Top = picPointerLeft.Location.Y + CInt((iCellHeight - picPointerLeft.Height) / 2)
			picPointerLeft.Visible = True
			picPointerLeft.BringToFront()


			' The right pass walks down from MaxCols - 2 to 3. With MaxCols 12, it tries 9, 7, 5
			' and 3 in turn.
			For iColumn = .MaxCols - 2 To 3 Step -1
				If iColumn Mod 2 = 1 And .ColWidth(iColumn) <> 0 Then
					If .IsVisible(iColumn, lRow, False) Then
						.Col = iColumn
						vMoveToCol = .Col
						Exit For
					End If
				End If
			Next iColumn

			'get the cell position
			.GetCellPos(.Col, .Row, liCellLeft, liCellTop, iCellWidth, iCellHeight)

			picPointerRight.Location = PointToClient(.PointToScreen(New System.Drawing.Point(liCellLeft + (iCellWidth - picPointerRight.Width - 1), liCellTop)))
			picPointerRight.Top = picPointerRight.Location.Y + CInt((iCellHeight - picPointerRight.Height) / 2)
			picPointerRight.Visible = True
			picPointerRight.BringToFront()
			.Update()
			Me.Update()

			lStartRow = lRow
		End With
	End Sub

	''' <summary>
	''' Puts four header and footer slots back to their defaults, clears the flags, and shrinks
	''' every working array to the single slot 0. macFilterSQL(0) is the only slot that gets a new
	''' object.
	''' </summary>
	Public Sub SetDefaults()
		'these defaults should be set at form activate time (not at load time)
		With Me
			.SetReportHeader(4, "m/dd/yy^h:nn AM/PM", 0, Nothing)
			.SetReportHeader(5, vbNullString, 2, Nothing)
			.SetReportHeader(6, True, 1, Nothing)
			.SetReportFooter(3, "Page 1", 2)
		End With
		mbReSaveReport = False
		mbSubTotal = False
		mbRptTotal = False
		mbGroupBy = False
		mbRepeatingCols = False
		Erase macColumns
		ReDim macColumns(0)
		Erase macFilterColumns
		ReDim macFilterColumns(0)
		Erase macFilterSQL
		ReDim macFilterSQL(0)
		macFilterSQL(0) = New MITAREXTransTSType
		Erase mayFilterSQLType
		ReDim mayFilterSQLType(0)
		Erase masFilterWhere
		ReDim masFilterWhere(0)
		Erase macFilterFields
		ReDim macFilterFields(0)
		Erase macTempTbls
		ReDim macTempTbls(0)
		Erase macAddendum
		ReDim macAddendum(0)
	End Sub

	''' <summary>
	''' Strikes through the first grid row whose drill column, at grid column DrillColumn * 2,
	''' equals the encounter ID. Col -1 in block mode applies the font to the whole row.
	''' </summary>
	Private Sub MMSetEncounterCompleted(ByVal sEncounterID As String)
		'mark the retrieved encounter id in the grid (if it is there) as complete
		'first search for the encounter id in the grid
		Dim liRow As Integer
		Dim lsEncounterId As String
		Dim lvCellValue As Object
		With sprReport
			lsEncounterId = sEncounterID
			For liRow = 1 To .MaxRows
				lvCellValue = Nothing
				.GetText(mcRptProps.DrillColumn * 2, liRow, lvCellValue)
				'UPGRADE_WARNING: Couldn't resolve default property of object lvCellValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If lvCellValue = lsEncounterId Then
					.BlockMode = True
					.Col = -1
					.Row = liRow
					.Row2 = liRow
					.Font = VB6.FontChangeStrikeout(.Font, True)
					.BlockMode = False
					Exit For
				End If
			Next liRow
		End With
	End Sub

	''' <summary>
	''' Unlike the encounter search, this reads fixed grid column 22 and strikes through every
	''' matching row without stopping at the first.
	''' </summary>
	Private Sub MMSetWaitListCompletedForWaitListID(ByVal sWaitlistID As String)
		'mark the retrieved wait list in the grid (if it is there) as complete
		'first search for the wait list ID in the grid
		Dim liRow As Integer
		Dim lvCellValue As Object
		With sprReport
			For liRow = 1 To .MaxRows
				lvCellValue = Nothing
				.GetText(22, liRow, lvCellValue)
				'UPGRADE_WARNING: Couldn't resolve default property of object lvCellValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If lvCellValue = sWaitlistID Then
					.BlockMode = True
					.Col = -1
					.Row = liRow
					.Row2 = liRow
					.Font = VB6.FontChangeStrikeout(.Font, True)
					.BlockMode = False
				End If
			Next liRow
		End With
	End Sub

	''' <summary>
	''' Dispatches on the message ID. Most cases first check the report type or name and leave
	''' quietly when the message does not apply to this report.
	''' </summary>
	Public Sub MMProcessMessage(ByVal eMsgID As QBCalls, ByVal objPasser As Object, ByVal ParamArray avparms() As Object)
		Select Case eMsgID
			Case QBCalls.ngLoadEncounterCompleted 'END_ENCOUNTER
				If IsNothing(avparms) Then Return
				'UPGRADE_WARNING: Couldn't resolve default property of object avparms(0). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If avparms(0) = Nothing Then Return
				If mcRptProps.ReportType <> SydeNia.ReportType.ngReportTypeEncounterMaster Then Exit Sub 'there is a requirement that this only applies to the encounter master report
				'UPGRADE_WARNING: Couldn't resolve default property of object avparms(0). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				MMSetEncounterCompleted(CStr(avparms(0)))
			Case QBCalls.ngLoadWaitListCompleted 'END_WAITLIST
				If IsNothing(avparms) Then Return
				'UPGRADE_WARNING: Couldn't resolve default property of object avparms(0). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If avparms(0) = Nothing Then Return
				'UPGRADE_WARNING: Couldn't resolve default property of object avparms(0). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If Me.Handle.ToInt32 <> avparms(0) Then Exit Sub
				' Options are applied with a rebuild only when avparms(0) matches this form's
				' handle.
				MMRetrieveReportOptions(True)
			Case QBCalls.ngEMRRetrieveReportOptions
				MMRetrieveReportOptions(False)
				'For JobDetailPance Reports
			Case QBCalls.ngPassJobCodeSelectionInUserPreferencesHistory  ' = 5023
				' The job-code change updates the addendum counts and then rebuilds the report
				' through the usual three-step sequence.
				If Not mcRptProps.ReportType = SydeNia.ReportType.ngReportTypeJobDetailSummary Then Exit Sub 'there is a requirement that this only applies to the JobDetail report
				MMUpdateClaimsAddendum()
				MMCopyReportColumnsBack()
				MMReduceReportColumns()
				MMRefreshReport(False)
				sprReport.Focus()
			Case QBCalls.ngBringBackToFront_JobDetail
				If Not mcRptProps.ReportType = SydeNia.ReportType.ngReportTypeJobDetailSummary Then Exit Sub 'there is a requirement that this only applies to the JobDetail report
				If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
				' GetWindowPlacement needs Length set to the structure size; showCmd 1 restores
				' the window to its normal state.
				wp.Length = Len(wp)
				GetWindowPlacement(Handle.ToInt32, wp)
				wp.showCmd = 1
				SetWindowPlacement(Handle.ToInt32, wp)

			Case QBCalls.ngBringBackToFront_StatementRunReport ' = 5077 for statement run report
				If mcRptProps.ReportName <> "Statement Run Report" Then Exit Sub
				If Me.WindowState = FormWindowState.Minimized Then
					Me.WindowState = FormWindowState.Normal
				End If
				Me.BringToFront()
			Case QBCalls.ngJobCodeSelectionChangedInClaimsFirstDegree
				If Not mcRptProps.ReportType = SydeNia.ReportType.ngReportTypeClaimsTracking Then Exit Sub 'there is a requirement that this only applies to the Claims report
				'Flag Added for regenerating Claims once the JobLevel is disabled
				If Not mcODBC.GetASPref(PreferenceKeyID.ngpJobDetailGenerateTimeOfService, False) Then
					MMCopyReportColumnsBack()
					MMReduceReportColumns()
					MMRefreshReport(False)
				End If
			Case QBCalls.ngloadExternalIDCompleted
				If IsNothing(avparms) Then Return
				'UPGRADE_WARNING: Couldn't resolve default property of object avparms(0). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If avparms(0) = Nothing Then Return
				'UPGRADE_WARNING: Couldn't resolve default property of object avparms(0). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If avparms(0) <> Nothing Then MMSetWaitListCompletedForWaitListID(avparms(0))
			Case QBCalls.ngEscapeKey
				mbEscapeKey = True
			Case QBCalls.ngStoreNextFlow
				' Here only avparms(0) is checked; the array itself is not.
				If IsNothing(avparms(0)) Then Exit Sub
				miNextFlow = avparms(0)
			Case QBCalls.ngEnableOrDisableButtons
				MMCloseReports(avparms)
		End Select
	End Sub

	''' <summary>
	''' For "Task Approval" and "Task Details", the form closes when a user temp table gives at most
	''' one selected practice and the first parameter is "CloseReports". Other reports close on
	''' "CloseReports" or on a true Boolean value.
	''' </summary>
	Private Sub MMCloseReports(ByVal ParamArray avparms() As Object)
		Dim saSelectedPractices(,) As String = Nothing
		If mcRptProps.ReportOrigName = "Task Approval" Or mcRptProps.ReportOrigName = "Task Details" Then
			If UBound(macTempTbls) > 0 Then
				For iLoop As Short = 1 To UBound(macTempTbls)
					If macTempTbls(iLoop).TempTblType = SydeNia.RptTempTblType.RptUserTbl Then
						Dim lNumOfSelectedPractices As Integer
						GetUserPractices(saSelectedPractices, iLoop, lNumOfSelectedPractices)
						If lNumOfSelectedPractices <= 1 And avparms(0) = "CloseReports" Then
							Me.Close()
							Exit For
						End If
					End If
				Next iLoop
			End If
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object avparms(0). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If avparms(0) = "CloseReports" Then Me.Close() Else If CBool(avparms(0)) AndAlso avparms(0) = True Then Me.Close()
		End If
	End Sub

	Private Sub MMUpdateClaimsAddendum()

		Dim ItemCounter As Short
		Dim lCreatedCount As Short 'Integer
		Dim lExportedCount As Short 'Integer
		MMGetClaimSuccessCount(lCreatedCount, lExportedCount, mcRptProps.PreProcessingTempTable)
		For ItemCounter = 1 To UBound(macAddendum)
			macAddendum(ItemCounter).TextInfo = VB.Left(macAddendum(ItemCounter).TextInfo, InStr(macAddendum(ItemCounter).TextInfo, ":") + 1)
			If ItemCounter = 1 Then
				macAddendum(ItemCounter).TextInfo = macAddendum(ItemCounter).TextInfo & " " & lCreatedCount
			Else
				macAddendum(ItemCounter).TextInfo = macAddendum(ItemCounter).TextInfo & " " & lExportedCount
			End If
		Next ItemCounter

	End Sub

	''' <summary>
	''' DoEvents first lets pending messages run. Landscape, alignment, wrapping, double spacing and
	''' the reminders flag are always copied. Only the three number-format options are compared,
	''' because only a change to them triggers a rebuild, and then only when bRefresh is true.
	''' mbReSaveReport is set in every case.
	''' </summary>
	Private Sub MMRetrieveReportOptions(ByVal bRefresh As Boolean)
		'this routine will return the option values to the reports pref page
		System.Windows.Forms.Application.DoEvents()

		Dim bOldNoCents As Boolean
		Dim bOldNoZeros As Boolean
		Dim iOldNegNums As Short
		Dim bOptionValueChanged As Boolean
		'UPGRADE_NOTE: NoZeros was upgraded to NoZeros_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Dim NoZeros_Renamed As Boolean
		'UPGRADE_NOTE: NoCents was upgraded to NoCents_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Dim NoCents_Renamed As Boolean
		'UPGRADE_NOTE: NegNumFormat was upgraded to NegNumFormat_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Dim NegNumFormat_Renamed As Short

		With mcReportMisc
			mcRptProps.ReportPrintLandscape = .ReportPrintLandscape
			mcRptProps.ReportPrintAlignment = .ReportPrintAlignment
			NegNumFormat_Renamed = .ReportNegNumbersFormat
			NoCents_Renamed = .ReportNumbersNoCents
			NoZeros_Renamed = .ReportNumbersNoZeros
			mcRptProps.ReportTextWrapping = .ReportTextWrapping
			mcRptProps.ReportDoubleSpace = .ReportDoubleSpace
			mcRptProps.ReportUpdateKBMReminders = .ReportUpdateKBMReminders
		End With
		bOptionValueChanged = False
		If mcRptProps.ReportNegNumbersFormat <> NegNumFormat_Renamed Then
			mcRptProps.ReportNegNumbersFormat = NegNumFormat_Renamed
			bOptionValueChanged = True
		End If
		If mcRptProps.ReportNumbersNoCents <> NoCents_Renamed Then
			mcRptProps.ReportNumbersNoCents = NoCents_Renamed
			bOptionValueChanged = True
		End If

		If mcRptProps.ReportNumbersNoZeros <> NoZeros_Renamed Then
			mcRptProps.ReportNumbersNoZeros = NoZeros_Renamed
			bOptionValueChanged = True
		End If
		If bOptionValueChanged And bRefresh Then
			MMCopyReportColumnsBack()
			MMReduceReportColumns()
			MMRefreshReport(False)
		End If
		mbReSaveReport = True
	End Sub

	Private Sub MMSetupReportColAlign()
		Dim iCounter As Short
		' Job listing reports keep their alignment; for other reports, each column is aligned with
		' -1 as the second argument.
		If gcEMRReportGlobal.TopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.modJobListing Then Exit Sub
		With sprReport
			For iCounter = 1 To miColumns

				MMSetupCellAlignment(iCounter, -1)

			Next iCounter
		End With
	End Sub

	''' <summary>
	''' Maps alignment 0, 1 and 2 to 1, 2 and 3. Any other value leaves the default of 1.
	''' </summary>
	Private Function MMGetAlignmentColumn(ByVal yAlign As Byte) As Object

		MMGetAlignmentColumn = CShort(1)
		Select Case yAlign
			Case 0 'Left Align
				MMGetAlignmentColumn = 1
			Case 1 'Center Align
				MMGetAlignmentColumn = 2
			Case 2 'Right Align
				MMGetAlignmentColumn = 3
		End Select

	End Function

End Class
