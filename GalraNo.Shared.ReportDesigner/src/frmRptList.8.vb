' Manages this form's report list and loads memorized report definitions. The list's first two
' columns are set to zero width, and column 1 holds a report-type number that drives a permission
' check. Clicks on column 2 or later switch that column between ascending and descending sort. A
' double-click or a right-click menu passes the selected report to the recall, delete, copy or
' rename routines. MMUseReportServer queries the database to see whether a report type is listed
' for the Report Server, and LoadDefaultReportEMR maps a report name to a builder such as
' MMRptMemPatient, which stores the built SQL, columns and filters on the form.
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Shared.ReportLibrary

Partial Friend Class frmRptList
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
#Region "ListBox"
	Private Sub lstSelect_ColumnSize()
		'Hide the first two columns from the screen
		With mclstSelect
			' Only a nonzero width is reset, and the horizontal extent is then recalculated so
			' scrolling matches the columns still shown.
			If .ColumnWidth(0) Then .ColumnWidth(0) = 0
			If .ColumnWidth(1) Then .ColumnWidth(1) = 0
			.RecalcHorizontalExtent()
		End With
	End Sub
	Private Sub lstSelect_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSelect.ItemClick
		If mclstSelect.ListCount = 0 Then Exit Sub
		
		Select Case ColNum
			' Columns 0 and 1 have zero width, so sorting applies only from column 2 up.
			Case Is >= 2
				With mclstSelect
					If (AreaType = 6 And Button = 1) Then
						' The column's picture is its sort state. A column showing pSortAsc flips
						' to descending, and any other column sorts ascending. For example,
						' clicking column 3 three times gives ascending, then descending, then
						' ascending again.
						If .ColumnPicture(ColNum) Is pSortAsc Then
							.SortDependents(-1, ColNum, ListBoxSort.lbSortDescending, False, "")
							.ColumnPicture(ColNum) = pSortDesc
							
						Else
							' Clears the arrow on the previously sorted column before miSortCol
							' moves to the new one.
							.ColumnPicture(miSortCol) = Nothing
							.SortDependents(-1, ColNum, ListBoxSort.lbSortAscending, False, "")
							.ColumnPicture(ColNum) = pSortAsc
							miSortCol = ColNum
						End If
					End If
				End With
		End Select
	End Sub
	
	Private Sub lstSelect_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSelect.ItemDblClick
		Select Case AreaType
			Case 5
				' ListIndex is -1 when no row is selected, and recall needs a selected row.
				If mclstSelect.ListIndex > -1 Then MMRecallReport()
		End Select
	End Sub
	
	Private Sub lstSelect_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSelect.MouseUp
		Const DeleteReport As String = "&Delete"
		Const OpenReportEnabled As Boolean = True
		Const OpenReportVisible As Boolean = True
		Const CopyEnabled As Boolean = True
		Const CopyVisible As Boolean = True
		Const RenameReport As String = "&Rename..."
		Dim lMenuItem As MITAREXPopupMenuList
		Dim lDeleteVisible As Boolean
		Dim lDeleteEnabled As Boolean
		Dim lCopyMenu As MITAREXPopupMenuList
		Dim iChoice As Short
		Dim lcRptMisc As MITAREXReportMisc
		
		lMenuItem = New MITAREXPopupMenuList
		lCopyMenu = New MITAREXPopupMenuList
		lcRptMisc = New MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
		
		' The menu appears only for button 2 on a list with at least one row.
		If Button <> 2 Or mclstSelect.ListCount < 1 Then
			Exit Sub
			
		End If
		
		iChoice = lstSelect.HitTest(x, y)
		If iChoice > -1 Then
			' The type number comes from hidden column 1 of the selected row (ListIndex), not the
			' hit-tested row. For reports that ProcessSystemReport flags, Delete is enabled only
			' with the system-forms maintenance permission; all other reports can be deleted.
			If lcRptMisc.ProcessSystemReport(CType(mclstSelect.TextMatrix(mclstSelect.ListIndex, 1, Nothing), Byte)) Then
				lDeleteEnabled = gcSecurity.CheckOperation(CType(PermPosOperation.PermPosSystemFormsMaintenance, PermPosOperation))
			Else
				lDeleteEnabled = True
			End If
			
			'System reports need to add this new operation to user groups...
			lDeleteVisible = True
			
			' The Select Case below relies on positional choice numbers that count separators, the
			' Copy submenu header and its items: Open 1, Delete 2, separator 3, Copy 4, This
			' Report 5, All Reports 6, separator 7, Rename 8. Adding or reordering items shifts
			' these numbers.
			With lMenuItem
				.AddItem("&Open...", 0, OpenReportVisible, OpenReportEnabled, False)    'OPEN REPORT
				.AddItem(DeleteReport, 0, True, lDeleteEnabled, False)    'DELETE
				.AddItem(.mmSeparator, 0, lDeleteVisible, True, False)    'SEPARATOR
				lCopyMenu = .AddMenu("&Copy...", 0, lDeleteVisible, True, False)
				lCopyMenu.AddItem("&This Report...", 0, True, CopyEnabled, False)    'COPY (OPEN COPIES)
				' The option to copy every report of the type is visible only to users with the
				' multi-report copy permission.
				lCopyMenu.AddItem("&All Reports In This Type...", 0, gcSecurity.CheckOperation(CType(PermPosOperation.PermPosCopyMultiReportsType, PermPosOperation)), True, False)
				.AddItem(.mmSeparator, 0, True, True, False)    'SEPARATOR
				.AddItem(RenameReport, 0, True, True, False)
				
				iChoice = .PopupMenu(1, Nothing)
				.Destroy()
			End With
			lMenuItem = Nothing
			
			' A result below 1 means no item was chosen.
			If iChoice < 1 Then Exit Sub
			
			Select Case iChoice
				Case 1
					MMRecallReport()
				Case 2
					MMDeleteReport()
				Case 5
					MMCopyReport(False)
				Case 6
					MMCopyReport(True)
				Case 8
					MMRenameReport()
			End Select
		End If
		
	End Sub
#End Region
#Region "Report Memorized Properties"
	
	Public WriteOnly Property NGTransMisc() As MITAREXTransMisc
		Set(ByVal Value As MITAREXTransMisc)
			' Stores into the shared gcTransMisc rather than a field of this form, so other code
			' reading that variable sees the new value.
			gcTransMisc = Value
		End Set
	End Property
	' Pass the REPORT_TYPE number from the SystemReports table as the first argument, and the name of the report as the second.
	' The name is used to alert the user which report cannot be used at this site.
	Public Function MMUseReportServer(ByVal iType As Short, ByVal sName As String) As Boolean
		On Error GoTo ErrHandler
		
		Dim myTrans As MITAREXTransType
		Dim iRow As Short
		Dim sDummy As String
		Dim lCount As Integer
		Dim iCount As Short
		
		Dim raDummy(,) As String
		
		myTrans = New MITAREXTransType
		raDummy = Nothing
		
		' The lookup runs only at Report Server sites; at other sites the function returns False.
		If gcODBC.ReportServerSite Then
			With myTrans
				.Init()
				.Trans = "select"
				.Table = "report_server_reports"
				.Columns = "count(report_type)"
				' Single quotes in the practice ID are doubled so the SQL string literal stays
				' intact. iType is numeric and is appended directly.
				.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and report_type = " & iType
			End With
			
			iRow = gcMisc.Process(gcODBC.DBLoadArray(myTrans, raDummy, iCount, lCount, Nothing))
			
			' Element (1, 1) holds the count from the single-row result, and any count above zero
			' means this type is listed for the practice.
			If CShort(raDummy(1, 1)) > 0 Then
				sDummy = sName & " must be run from the Report Server."
				' In silent mode the message is raised as an error instead of shown, so the
				' handler logs it and the function returns False. Otherwise the user is warned and
				' the function returns True.
				If gcMisc.SilentMode Then
					Err.Raise(vbObjectError, "modReportListings.MMUserReportServer", sDummy)
				Else
					gcMisc.ShowMessageBox(sDummy, vbExclamation, vArgMsgGeneric)
					MMUseReportServer = True
				End If
			End If
		End If
		
ErrHandlerExit: 
		raDummy = Nothing
		myTrans = Nothing
		gcMisc.ReRaiseError()
		Exit Function
		
ErrHandler: 
		gcMisc.MMErrorMsg(Err, "modReportListings", "MMUseReportServer")
		GoTo ErrHandlerExit
	End Function

	Public Sub MMRptMemPatient()
		' Any error jumps straight to the cleanup block, so no message is shown.
		On Error GoTo ErrHandlerExit
		
		Dim recordSet As ZALRONIXReportSQL
		Dim MemReportSQL() As MITAREXTransTSType
		Dim MemReportTransType As MITAREXTransType
		Dim MemReportColumns() As MITAREXReportColumns
		Dim MemReportFilterSQLType() As Byte
		Dim MemReportProperties As MITAREXRptProperties
		Dim MemReportFilterFields() As MITAREXRptFilterFields
		
		recordSet = New ZALRONIXReportSQL
		MemReportSQL = Nothing
		MemReportColumns = Nothing
		MemReportTransType = New MITAREXTransType
		MemReportProperties = New MITAREXRptProperties
		MemReportFilterSQLType = Nothing
		MemReportFilterFields = Nothing
		
		With recordSet
			' macColumns is cleared before RptPatientAll builds the patient definition, and the
			' builder's SQL, columns, filter fields and filter SQL types are then read into the
			' locals.
			macColumns = Nothing
			.RptPatientAll(True)
			.TransSQL(MemReportSQL)
			.ReportColumns(MemReportColumns)
			.ReportFilterFields(MemReportFilterFields)
			.ReportFilterSQLType(MemReportFilterSQLType)
			MemReportTransType = .TransType
		End With
		
		With MemReportProperties
			.ReportName = "Patient"
			.ReportType = 7
			.ReportPreFilter = False
		End With
		
		With Me
			' SetDefaults runs first so it cannot reset the values applied after it. Filter fields
			' are passed only when the builder returned some.
			.SetDefaults()
			.MemReportSQL(MemReportSQL)
			.MemReportColumns(MemReportColumns)
			If Not MemReportFilterFields Is Nothing Then .MemReportFilterFields(MemReportFilterFields)
			
			.MemReportFilterSQLType(MemReportFilterSQLType)
			.MemReportProperties = MemReportProperties
		End With

ErrHandlerExit: 
		MemReportProperties = Nothing
		MemReportTransType = Nothing
		recordSet = Nothing
		MemReportColumns = Nothing
		MemReportSQL = Nothing
		MemReportFilterSQLType = Nothing
		Exit Sub
		
ErrHandler: 
		gcMisc.MMErrorMsg(Err, "modReport", "MMRptMemPatient")
		Resume ErrHandler
	End Sub

	Private Function LoadDefaultReportEMR(ByVal sReportName As String, ByVal bConvert As Boolean, ByVal bRunReport As Boolean) As Boolean
		Dim bLoaded As Boolean
		
		bConvert = True
		
		' UCase makes the name match case-insensitive, and "PATIENT" is the only name handled.
		Select Case UCase(sReportName)
			Case "PATIENT"
				MMRptMemPatient()
			Case Else
				MsgBox("This memorized report type can not be run in this version.", MsgBoxStyle.Information)
				' Exiting here returns False, the default value of a Boolean.
				Exit Function
		End Select
		
		bLoaded = True
		
		LoadDefaultReportEMR = bLoaded
		
	End Function
#End Region
	
End Class
