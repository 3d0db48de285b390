' Opens a set of listing reports, each following the same sequence: an optional check against
' report_server_reports (MMUseReportServer), a start check (MMStartReport), a builder object that
' fills ByRef arrays of SQL, temp tables, columns, filter fields and filter/sort bytes, and a
' SydeNia designer that receives those arrays plus headers and footer before Go runs it.
' MMStartReport turns on the busy mouse pointer, and each report sub turns it off after Go
' returns. Every routine logs errors through gcMisc.MMErrorMsg and then jumps into a chain of
' labels that release its locals. MMMemorizedSystemLevelReport is a separate lookup that maps a
' memorized system-level report kind to a numeric code passed to SystemReportExists.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Misc
Partial Public Module modReportListings
	
	
	''' <summary>
	''' Recall Plan Master listing, built by MITAREXFileMaintRpts and shown with a single title
	''' header; it has no filter fields, so the designer gets no pre-filter setting.
	''' </summary>
	Public Sub MMRptRecallPlanMstr()
		On Error GoTo ErrorHandler
		
		'DataType:10         NAME:Recall Plan Master
		
		'Report Code Begin
		
		Dim ReportFileMaint As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		' These arrays start as Nothing and are filled only by the builder's ByRef calls below;
		' the designer then receives the same arrays.
		Dim ReportTransSQL() As MITAREXTransTSType = Nothing
		Dim ReportTempTables() As BelraVo = Nothing
		Dim ReportColumns() As MITAREXReportColumns = Nothing
		Dim ReportFilterSort() As Byte
		Dim ReportDes As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim ReportType As MITAREXTransType = New MITAREXTransType
		Dim ReportProperties As MITAREXRptProperties = New MITAREXRptProperties
		' Erase leaves the byte array as Nothing, so it has a defined value before it is passed
		' ByRef to the builder.
		Erase ReportFilterSort
		
		' The 10 here must match ReportProperties.ReportType below, so the report server check and
		' the report agree on the data type; returning here happens before MMStartReport, so the
		' mouse pointer was never set.
		If MMUseReportServer(10, "Recall Plan Master") Then Exit Sub
		
		''DataType:10         NAME:Recall Plan Master
		
		''Report Code Begin
		If Not MMStartReport("Recall Plan Master") Then Exit Sub
		
		InitPass(ReportFileMaint)
		
		'''DataType:10         NAME:Recall Plan Master
		With ReportFileMaint
			'''DataType:10         NAME:Recall Plan Master
			.MMRptRecallPlanMstr()
			
			' These getters only hold data after the builder's MMRptRecallPlanMstr has run on the
			' line above, so that call must stay first.
			.TransSQL(ReportTransSQL)
			.TempTables(ReportTempTables)
			.ReportColumns(ReportColumns)
			
			.ReportFilterSQLType(ReportFilterSort)
			' TransType comes back as a new object that replaces the one created at the
			' declaration.
			ReportType = .TransType()
		End With
		' The builder is released as soon as its outputs are copied into the local arrays;
		' clearing it again in the cleanup chain has no further effect.
		ReportFileMaint = Nothing
		
		''  Assign Report Properties
		With ReportProperties
			' DrillType is a fixed per-report code set on the properties object; ReportName and
			' ReportOrigName carry the same title.
			.DrillType = 36
			.ReportName = "Recall Plan Master"
			.ReportOrigName = "Recall Plan Master"
			.ReportType = 10
		End With
		
		InitPass(ReportDes)
		
		''  Invoke the report designer
		With ReportDes
			' The designer needs the transaction type and properties assigned before it is given
			' the arrays and told to Go.
			.MDIParent = GetParentForm
			.Trans = ReportType
			.ReportProperties = ReportProperties
			'Report Properties Class
			.SetReportTempTable(ReportTempTables)
			.ReportSQL(ReportTransSQL)
			.ReportFilterSQLType(ReportFilterSort)
			.ReportColumns(ReportColumns)
			' Header slot 6 takes a practice preference read at run time, and slot 1 the report
			' title; the footer uses slot 1 with a last argument of 0.
			.SetReportHeader(6, gcODBC.GetPracticePref(1984, False), 1, vbNullString)
			.SetReportHeader(1, "Recall Plan Master", 1, vbNullString)
			.SetReportFooter(1, "Confidential", 0)
			'run the report
			.Go()
		End With
		
		''DataType:10         NAME:Recall Plan Master
		SetMousePointer("UNSET")
		
' The cleanup labels run in sequence on normal completion, releasing each object and array before
' Exit Sub.
ReportExit: 
		'Clean up code
		
ReportDesExit: 
		ReportDes = Nothing
		
ReportTypeExit: 
		ReportType = Nothing
		
ReportPropertiesExit: 
		ReportProperties = Nothing
		
ReportFileMaintExit: 
		ReportFileMaint = Nothing
		
ReportColumnsExit: 
		ReportColumns = Nothing
		
ReportTransSQLExit: 
		ReportTransSQL = Nothing
		
ReportTempTablesExit: 
		ReportTempTables = Nothing
		
ReportFilterSQLExit: 
		ReportFilterSort = Nothing
		Exit Sub
' Errors resume at ReportFilterSQLExit, the last label, so on this path only ReportFilterSort is
' cleared explicitly, and the pointer reset after Go is skipped.
ErrorHandler: 
		'DataType:10         NAME:Recall Plan Master
		gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptRecallPlanMstr")
		GoTo ReportFilterSQLExit
	End Sub
	
	''' <summary>
	''' Revenue Code listing; unlike the other reports it skips the report server check and passes
	''' only columns from the builder, with no SQL, temp tables or filter bytes.
	''' </summary>
	Public Sub MMRptRevenueCodes()
		On Error GoTo ErrorHandler
		
		'DataType:97         NAME:Revenue Code
		
		'Report Code Begin
		
		Dim ReportFileMaint As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim ReportColumns() As MITAREXReportColumns = Nothing
		Dim ReportDes As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim ReportType As MITAREXTransType = New MITAREXTransType
		Dim ReportProperties As MITAREXRptProperties = New MITAREXRptProperties
		
		' A False result means the report is not generated; returning here leaves the locals to go
		' out of scope without the cleanup labels.
		If Not MMStartReport("Revenue Code") Then Exit Sub
		
		InitPass(ReportFileMaint)
		
		'''DataType:97         NAME:Revenue Code
		With ReportFileMaint
			'''DataType:97         NAME:Revenue Code
			.MMRptRevenueCodes()
			
			' Columns are the only output taken from this builder besides the transaction type.
			.ReportColumns(ReportColumns)
			
			ReportType = .TransType()
		End With
		ReportFileMaint = Nothing
		
		''  Assign Report Properties
		With ReportProperties
			' No ReportType is set on the properties here, unlike the reports that call
			' MMUseReportServer.
			.DrillType = 97
			.ReportName = "Revenue Code"
			.ReportOrigName = "Revenue Code"
		End With
		
		InitPass(ReportDes)
		
		''  Invoke the report designer
		With ReportDes
			.MDIParent = GetParentForm
			.Trans = ReportType
			.ReportProperties = ReportProperties
			'Report Properties Class
			.ReportColumns(ReportColumns)
			.SetReportHeader(6, gcODBC.GetPracticePref(1984, False), 1, vbNullString)
			' Slot 1 holds the section name "Master File" and slot 2 the report title, unlike
			' Recall Plan Master, which puts its title in slot 1.
			.SetReportHeader(1, "Master File", 1, vbNullString)
			.SetReportHeader(2, "Revenue Code", 1, vbNullString)
			.SetReportFooter(1, "Confidential", 0)
			'run the report
			.Go()
		End With
		
		''DataType:97         NAME:Revenue Code
		SetMousePointer("UNSET")
		
ReportExit: 
		'Clean up code
		
ReportDesExit: 
		ReportDes = Nothing
		
ReportTypeExit: 
		ReportType = Nothing
		
ReportPropertiesExit: 
		ReportProperties = Nothing
		
ReportFileMaintExit: 
		ReportFileMaint = Nothing
		
ReportColumnsExit: 
		ReportColumns = Nothing
		Exit Sub
ErrorHandler: 
		'DataType:97         NAME:Revenue Code
		gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptRevenueCodes")
		' Errors resume at ReportExit, so the full cleanup chain runs.
		GoTo ReportExit
	End Sub
	
	
	''' <summary>
	''' Market Plans listing, with filter fields and pre-filtering turned on; otherwise it matches
	''' Recall Plan Master.
	''' </summary>
	Public Sub MMRptMarketPlans()
		On Error GoTo ErrorHandler
		
		'DataType:10         NAME:Markey Plans
		
		'Report Code Begin
		
		Dim ReportFileMaint As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim ReportTransSQL() As MITAREXTransTSType = Nothing
		Dim ReportTempTables() As BelraVo = Nothing
		Dim ReportColumns() As MITAREXReportColumns = Nothing
		Dim ReportFilter() As MITAREXRptFilterFields = Nothing
		Dim ReportFilterSort() As Byte
		Dim ReportDes As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim ReportType As MITAREXTransType = New MITAREXTransType
		Dim ReportProperties As MITAREXRptProperties = New MITAREXRptProperties
		Erase ReportFilterSort
		
		If MMUseReportServer(10, "Market Plans") Then Exit Sub
		
		''DataType:10         NAME:Markey Plans
		
		''Report Code Begin
		If Not MMStartReport("Market Plans") Then Exit Sub
		
		InitPass(ReportFileMaint)
		
		'''DataType:10         NAME:Markey Plans
		With ReportFileMaint
			'''DataType:10         NAME:Markey Plans
			.MMRptMarketPlans()
			
			.TransSQL(ReportTransSQL)
			.TempTables(ReportTempTables)
			.ReportColumns(ReportColumns)
			' Filter fields are the extra output that pairs with ReportPreFilter = True below.
			.ReportFilterFields(ReportFilter)
			
			.ReportFilterSQLType(ReportFilterSort)
			ReportType = .TransType()
		End With
		ReportFileMaint = Nothing
		
		''  Assign Report Properties
		With ReportProperties
			' Pre-filtering is set for this report, which supplies filter fields to the designer.
			.ReportPreFilter = True
			.DrillType = 32
			.ReportName = "Market Plans"
			.ReportOrigName = "Market Plans"
			.ReportType = 10
		End With
		
		InitPass(ReportDes)
		
		''  Invoke the report designer
		With ReportDes
			.MDIParent = GetParentForm
			.Trans = ReportType
			.ReportProperties = ReportProperties
			'Report Properties Class
			.SetReportTempTable(ReportTempTables)
			.ReportSQL(ReportTransSQL)
			.ReportFilterSQLType(ReportFilterSort)
			.ReportColumns(ReportColumns)
			.ReportFilterFields(ReportFilter)
			.SetReportHeader(6, gcODBC.GetPracticePref(1984, False), 1, vbNullString)
			.SetReportHeader(1, "Master File", 1, vbNullString)
			.SetReportHeader(2, "Market Plans", 1, vbNullString)
			.SetReportFooter(1, "Confidential", 0)
			'run the report
			.Go()
		End With
		
		''DataType:10         NAME:Markey Plans
		SetMousePointer("UNSET")
		
ReportExit: 
		'Clean up code
		
ReportDesExit: 
		ReportDes = Nothing
		
ReportTypeExit: 
		ReportType = Nothing
		
ReportPropertiesExit: 
		ReportProperties = Nothing
		
ReportFileMaintExit: 
		ReportFileMaint = Nothing
		
ReportColumnsExit: 
		ReportColumns = Nothing
		
ReportTransSQLExit: 
		ReportTransSQL = Nothing
		
ReportTempTablesExit: 
		ReportTempTables = Nothing
		
ReportFilterFieldsExit: 
		ReportFilter = Nothing
		
ReportFilterSQLExit: 
		ReportFilterSort = Nothing
		Exit Sub
ErrorHandler: 
		'DataType:10         NAME:Markey Plans
		gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptMarketPlans")
		' As in Recall Plan Master, errors jump to the last cleanup label, so only the filter/sort
		' array is cleared explicitly.
		GoTo ReportFilterSQLExit
	End Sub
	
	
	''' <summary>
	''' Built from MITAREXGeneralRpts rather than the file maintenance builder. Otherwise it follows
	''' the Market Plans flow, with filter fields and pre-filtering.
	''' </summary>
	Public Sub MMRptPatientStatus()
		On Error GoTo ErrorHandler
		
		'DataType:10         NAME:Patient StatusMaster
		
		'Report Code Begin
		
		Dim ReportGeneral As MITAREXGeneralRpts = New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim ReportTransSQL() As MITAREXTransTSType = Nothing
		Dim ReportTempTables() As BelraVo = Nothing
		Dim ReportColumns() As MITAREXReportColumns = Nothing
		Dim ReportFilter() As MITAREXRptFilterFields = Nothing
		Dim ReportFilterSort() As Byte
		Dim ReportDes As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim ReportType As MITAREXTransType = New MITAREXTransType
		Dim ReportProperties As MITAREXRptProperties = New MITAREXRptProperties
		Erase ReportFilterSort
		
		If MMUseReportServer(10, "Patient Status Master") Then Exit Sub
		
		''DataType:10         NAME:Patient Status Master
		
		''Report Code Begin
		If Not MMStartReport("Patient Status Master") Then Exit Sub
		
		InitPass(ReportGeneral)
		
		'DataType:10         NAME:Patient Status Master
		With ReportGeneral
			'DataType:10         NAME:Patient Status Master
			.MMRptPatientStatus()
			
			.TransSQL(ReportTransSQL)
			.TempTables(ReportTempTables)
			.ReportColumns(ReportColumns)
			.ReportFilterFields(ReportFilter)
			
			.ReportFilterSQLType(ReportFilterSort)
			ReportType = .TransType()
		End With
		ReportGeneral = Nothing
		
		''  Assign Report Properties
		With ReportProperties
			.ReportPreFilter = True
			' DrillType 71 and ReportType 10 are set alongside pre-filtering; ReportType matches
			' the value passed to MMUseReportServer.
			.DrillType = 71
			.ReportName = "Patient Status Master"
			.ReportOrigName = "Patient Status Master"
			.ReportType = 10
		End With
		
		InitPass(ReportDes)
		
		''  Invoke the report designer
		With ReportDes
			.MDIParent = GetParentForm
			.Trans = ReportType
			.ReportProperties = ReportProperties
			'Report Properties Class
			.SetReportTempTable(ReportTempTables)
			.ReportSQL(ReportTransSQL)
			.ReportFilterSQLType(ReportFilterSort)
			.ReportColumns(ReportColumns)
			.ReportFilterFields(ReportFilter)
			.SetReportHeader(6, gcODBC.GetPracticePref(1984, False), 1, vbNullString)
			.SetReportHeader(1, "Master File", 1, vbNullString)
			'DataType:10         NAME:Patient Status Master
			.SetReportHeader(2, "Patient Status Master", 1, vbNullString)
			.SetReportFooter(1, "Confidential", 0)
			'run the report
			.Go()
		End With
		
		SetMousePointer("UNSET")
		
ReportExit: 
		'Clean up code
		
ReportDesExit: 
		ReportDes = Nothing
		
ReportTypeExit: 
		ReportType = Nothing
		
ReportPropertiesExit: 
		ReportProperties = Nothing
		
ReportGeneralExit: 
		ReportGeneral = Nothing
		
ReportColumnsExit: 
		ReportColumns = Nothing
		
ReportTransSQLExit: 
		ReportTransSQL = Nothing
		
ReportTempTablesExit: 
		ReportTempTables = Nothing
		
ReportFilterFieldsExit: 
		ReportFilter = Nothing
		
ReportFilterSQLExit: 
		ReportFilterSort = Nothing
		Exit Sub
ErrorHandler: 
		'DataType:10         NAME:Patient Status Master
		gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptPatientStatus")
		' Unlike Market Plans, the handler resumes at ReportExit, so all locals, including
		' ReportGeneral, are cleared on error.
		GoTo ReportExit
	End Sub
	
	''' <summary>
	''' Decides whether a report may start; it returns False only when not in silent mode and
	''' gcPlayBook reports that a form named sName is already loaded.
	''' </summary>
	Public Function MMStartReport(ByRef sName As String) As Boolean
		On Error GoTo ErrorHandler
		
		Dim bOK As Boolean
		
		' In silent mode the pointer and status bar are left alone and the report always proceeds.
		If Not gcMisc.SilentMode Then
			bOK = False
			' The busy pointer is set before the check and stays set on success; the calling
			' report sub turns it off after Go.
			SetMousePointer("SET")
			If gcPlayBook.DLLFormLoaded(sName) Then
				SetMousePointer("UNSET")
				' When the form is already open, the pointer is restored right away and
				' mbMousePointer records that it was; bOK stays False.
				mbMousePointer = True
			Else
				Call StatusMsg(-1, "Generating Report...")
				bOK = True
			End If
		Else
			bOK = True
		End If
		
MMStartReport_Exit: 
		' The function value is assigned here so the normal path and the error path both return
		' bOK, and gcMisc.ReRaiseError runs on both.
		MMStartReport = bOK
		gcMisc.ReRaiseError()
		Exit Function
		
ErrorHandler: 
		' On error bOK keeps whatever it held when the error occurred, False unless the status
		' message step had already set it.
		gcMisc.MMErrorMsg(Err, "modReportListings", "MMStartReport")
		GoTo MMStartReport_Exit
	End Function
	
	
	''' <summary>
	''' Maps each memorized system-level report kind to a fixed numeric code and asks
	''' ReportMisc.SystemReportExists whether such a report exists, passing sReportID and
	''' sReportTypeID ByRef to it.
	''' </summary>
	Public Function MMMemorizedSystemLevelReport(ByRef yReport As ReportMemorizedSystemLevel, ByRef sReportID As String, ByRef sReportTypeID As String, Optional ByVal sBatchPracID As String = Nothing) As Boolean
		On Error GoTo ErrorHandler
		
		Dim ReportMisc As MITAREXReportMisc = New MITAREXReportMisc(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity)
		Dim bOK As Boolean
		bOK = False
		
		InitPass(ReportMisc)
		With ReportMisc
			
			Select Case yReport
				Case ReportMemorizedSystemLevel.mmMemReportClaimProductionStatus
					bOK = .SystemReportExists(12, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportERA
					bOK = .SystemReportExists(29, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportBatchListing
					' Batch Listing is the only kind that also passes sBatchPracID; if the caller
					' omits it, the value passed is Nothing.
					bOK = .SystemReportExists(19, sReportID, sReportTypeID, sBatchPracID)
				Case ReportMemorizedSystemLevel.mmMemReportBadDebt
					bOK = .SystemReportExists(9, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportStatementRun
					bOK = .SystemReportExists(21, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportStatementLateFee
					bOK = .SystemReportExists(22, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportSIMGlobalUpdate
					bOK = .SystemReportExists(20, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportAdvSIMLibUpdate
					bOK = .SystemReportExists(37, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportSIMRVUUpd
					bOK = .SystemReportExists(30, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportContractGlobalUpd
					bOK = .SystemReportExists(31, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportWaitlist
					bOK = .SystemReportExists(14, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportAddressChange
					bOK = .SystemReportExists(16, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportAcknowledgement
					bOK = .SystemReportExists(25, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportTransactionOverride
					bOK = .SystemReportExists(27, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportOutsource
					bOK = .SystemReportExists(26, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportClaimElectronicSend
					bOK = .SystemReportExists(32, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportBudgetStatementRun
					bOK = .SystemReportExists(33, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportBadAddress
					bOK = .SystemReportExists(34, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportReverseAADJ
					bOK = .SystemReportExists(36, sReportID, sReportTypeID)
				Case ReportMemorizedSystemLevel.mmMemReportConcurrencyAudit
					bOK = .SystemReportExists(42, sReportID, sReportTypeID)
				Case Else
					' An unlisted enum value raises, which sends control to ErrorHandler, so the
					' function logs the error and returns False.
					Err.Raise(vbObjectError, "modReportListings.MMMemorizedSystemLevelReport", "Function MMMemorizedSystemLevelReport was called with incorrect parameters.")
					bOK = False
			End Select
		End With
		
MMMemorizedSystemLevelReport_Exit: 
		' The helper is released on both the normal and error paths before the result is returned.
		ReportMisc = Nothing
		MMMemorizedSystemLevelReport = bOK
		gcMisc.ReRaiseError()
		Exit Function
		
ErrorHandler: 
		' Any failure, including an exception inside SystemReportExists, forces a False result.
		bOK = False
		gcMisc.MMErrorMsg(Err, "modReportListings", "MMMemorizedSystemLevelReport")
		GoTo MMMemorizedSystemLevelReport_Exit
	End Function
	
	
	''' <summary>
	''' Returns True when the current practice has this report type registered in
	''' report_server_reports and the user was told to run it there; callers exit when it is True.
	''' </summary>
	Public Function MMUseReportServer(ByRef iType As Short, ByRef sName As String) As Boolean
		On Error GoTo ErrorHandler
		
		Dim T As MITAREXTransType = New MITAREXTransType
		Dim S(,) As String
		Dim sMsg As String
		Dim iQueryLoop As Short
		Dim iQueryColumnCount As Integer
		Dim iQueryReturnCode As Short
		S = Nothing
		
		' When the site is not a report server site there is no query and the function returns its
		' default, False.
		If Not gcODBC.ReportServerSite Then GoTo MMUseReportServer_Exit
		
		With T
			.Init()
			.Trans = "select"
			.Table = "report_server_reports"
			.Columns = "count(report_type)"
			' Single quotes in the practice ID are doubled before being placed in the literal, so
			' an ID like O'Neil becomes O''Neil; iType is concatenated as a number, which Option
			' Strict Off permits.
			.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and report_type = " & iType
		End With
		
		' DBLoadArray fills S with the query result; the count is read from S(1,1), so the array
		' is indexed from 1.
		iQueryReturnCode = gcMisc.Process(gcODBC.DBLoadArray(T, S, iQueryLoop, iQueryColumnCount, Nothing))
		' For example, iType 10 with two matching rows gives "2", CShort gives 2, and 2 > 0 takes
		' this branch; zero rows give 0, and the function returns False.
		If CShort(S(1, 1)) > 0 Then
			sMsg = sName & " must be run from the Report Server."
			If gcMisc.SilentMode Then
				' In silent mode there is nobody to show a message to, so the text is raised as an
				' error; the handler logs it and the function value is never set to True.
				Err.Raise(vbObjectError, "modReportListings.MMUserReportServer", sMsg)
			Else
				Call gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Exclamation, "")
				' True tells the caller to stop before MMStartReport, so no busy pointer is left
				' set.
				MMUseReportServer = True
			End If
		End If
		
MMUseReportServer_Exit: 
		S = Nothing
		T = Nothing
		gcMisc.ReRaiseError()
		Exit Function
		
ErrorHandler: 
		gcMisc.MMErrorMsg(Err, "modReportListings", "MMUseReportServer")
		GoTo MMUseReportServer_Exit
	End Function
	
	''' <summary>
	''' Eligibility/Referral Processing report built by MITAREXGeneralRpts from the temp table named
	''' in sTempTable, which the caller must supply; it has no report server check and no filter
	''' fields.
	''' </summary>
	Public Sub MMRptEligRefProcess(ByRef sTempTable As String)
		On Error GoTo ErrorHandler
		
		'DataType:MM-RP01         NAME:Eligibility\Referral Processing Report
		
		'Report Code Begin
		
		Dim ReportGeneral As MITAREXGeneralRpts = New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim ReportTransSQL() As MITAREXTransTSType = Nothing
		Dim ReportTempTables() As BelraVo = Nothing
		Dim ReportColumns() As MITAREXReportColumns = Nothing
		Dim ReportFilterSort() As Byte
		Dim ReportDes As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim ReportType As MITAREXTransType = New MITAREXTransType
		Dim ReportProperties As MITAREXRptProperties = New MITAREXRptProperties
		Erase ReportFilterSort
		
		If Not MMStartReport("Eligibility\Referral Processing Report") Then Exit Sub
		
		InitPass(ReportGeneral)
		
		'MM-RP01         NAME:Eligibility\Referral Processing Report
		With ReportGeneral
			'DataType:MM-RP01         NAME:Eligibility\Referral Processing Report
			.MMRptEligRefProcess(sTempTable)
			
			' These outputs depend on the builder's MMRptEligRefProcess having run with sTempTable
			' on the line above.
			.TransSQL(ReportTransSQL)
			.TempTables(ReportTempTables)
			.ReportColumns(ReportColumns)
			
			.ReportFilterSQLType(ReportFilterSort)
			ReportType = .TransType()
		End With
		ReportGeneral = Nothing
		
		''  Assign Report Properties
		With ReportProperties
			' Pre-filtering is explicitly off, which matches the absence of filter fields for this
			' report.
			.ReportPreFilter = False
			.DrillType = 41
			.ReportName = "Eligibility\Referral Processing Report"
			.ReportOrigName = "Eligibility\Referral Processing Report"
		End With
		
		InitPass(ReportDes)
		
		''  Invoke the report designer
		With ReportDes
			.MDIParent = GetParentForm
			.Trans = ReportType
			.ReportProperties = ReportProperties
			'Report Properties Class
			.SetReportTempTable(ReportTempTables)
			.ReportSQL(ReportTransSQL)
			.ReportFilterSQLType(ReportFilterSort)
			.ReportColumns(ReportColumns)
			.SetReportHeader(6, gcODBC.GetPracticePref(1984, False), 1, vbNullString)
			'MM-RP01         NAME:Eligibility\Referral Processing Report
			.SetReportHeader(1, "Eligibility\Referral Processing Report", 1, vbNullString)
			.SetReportFooter(1, "Confidential", 0)
			'run the report
			.Go()
		End With
		
		SetMousePointer("UNSET")
		
ReportExit: 
		'Clean up code
		
ReportDesExit: 
		ReportDes = Nothing
		
ReportTypeExit: 
		ReportType = Nothing
		
ReportPropertiesExit: 
		ReportProperties = Nothing
		
ReportGeneralExit: 
		ReportGeneral = Nothing
		
ReportColumnsExit: 
		ReportColumns = Nothing
		
ReportTransSQLExit: 
		ReportTransSQL = Nothing
		
ReportTempTablesExit: 
		ReportTempTables = Nothing
		
ReportFilterSQLExit: 
		ReportFilterSort = Nothing
		Exit Sub
ErrorHandler: 
		'MM-RP01         NAME:Eligibility\Referral Processing Report
		gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptEligRefProcess")
		' Errors resume at ReportExit, so the whole cleanup chain runs before exit.
		GoTo ReportExit
	End Sub
	
End Module
