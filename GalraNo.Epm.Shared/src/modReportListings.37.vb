Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Shared.ReportDesigner


Partial Public Module modReportListings
	
	''' <summary>
	''' Prints the pricing regions listing. Every sub in this module follows the same steps in the
	''' same order: the server check, the start check, the file-maintenance report object building
	''' the query pieces, the report properties, and then the designer. The same title text appears
	''' in the server check, the start check, ReportName, ReportOrigName and header 2, so a rename
	''' has to touch all five.
	''' </summary>
	Public Sub MMRptPricingRegion()
		
		' rpt and the designer are both constructed before the early exits, so they are created
		' even when the sub returns without printing anything.
		Dim rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		
		Dim RptTempTables() As BelraVo = Nothing
		Dim RptCols() As MITAREXReportColumns = Nothing
		Dim RptFilterFields() As MITAREXRptFilterFields = Nothing
		Dim Sqls() As MITAREXTransTSType
		Dim FilterSQLType() As Byte
		
		Dim rptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim Trans As New MITAREXTransType
		Dim RptProperties As New MITAREXRptProperties
		
		FilterSQLType = Nothing
		Sqls = Nothing
		Dim Response As Short = 10
		' A True result ends the sub here, before any query is built and before the
		' SetMousePointer("UNSET") call at the end. Response goes in as 10 in every sub of this
		' module.
		If MMUseReportServer(Response, "Pricing Regions") Then Exit Sub
		' A False result also returns early and never reaches the mouse pointer call at the end.
		If Not MMStartReport("Pricing Regions") Then Exit Sub
		
		' rpt gets InitPass before any report call is made on it. The designer gets its own
		' InitPass further down.
		InitPass(rpt)
		
		With rpt
			' The report-specific call comes first. The arrays below go in as Nothing, and
			' whatever they hold afterwards is exactly what the designer receives.
			.MMRptPricingRegion()
			.TempTables(RptTempTables)
			.TransSQL(Sqls)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			.ReportFilterSQLType(FilterSQLType)
			' From here Trans refers to the report object's TransType, not the instance created at
			' its declaration.
			Trans = .TransType
		End With
		
		With RptProperties
			' Only this sub, the two SIM template subs and the NDC listing set ReportPreFilter.
			' The CMN, task approval and GEMs subs leave it unset.
			.ReportPreFilter = True
			' This is the only listing in the module with DrillType 109 and the only one that sets
			' a DrillColumn. The other library listings use DrillType 44.
			.DrillType = 109
			.ReportName = "Pricing Regions"
			.ReportOrigName = "Pricing Regions"
			.ReportType = 10
			.DrillColumn = 4
		End With
		
		' The designer is initialised before any property or array is assigned to it.
		InitPass(rptDesigner)
		With rptDesigner
			.MDIParent = GetParentForm()
			.Trans = Trans
			.ReportProperties = RptProperties
			.SetReportTempTable(RptTempTables)
			.ReportSQL(Sqls)
			.ReportFilterSQLType(FilterSQLType)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			' Header slot 6 carries the local practice code preference, read at the moment the
			' report is set up. Slot 1 holds the category line and slot 2 holds the report title.
			.SetReportHeader((6), CStr(gcODBC.GetPracticePref((PreferenceKeyID.LocalPracticeCodeIdentifier), False)), CShort(1), vbNullString)
			.SetReportHeader(1, "Library Listing", CShort(1), vbNullString)
			.SetReportHeader(2, "Pricing Regions", CShort(1), vbNullString)
			.SetReportFooter(1, "Confidential", CShort(0))
			' Go is called last, after every header, footer and data array is in place.
			.Go()
		End With
		' This line is reached only when both checks at the top let the report through.
		SetMousePointer("UNSET")
		
		'UPGRADE_NOTE: Object rptDesigner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rptDesigner = Nothing
		'UPGRADE_NOTE: Object RptProperties may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptProperties = Nothing
		'UPGRADE_NOTE: Object Trans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Trans = Nothing
		'UPGRADE_NOTE: Object rpt may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rpt = Nothing
		'UPGRADE_NOTE: Object RptCols may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptCols = Nothing
		'UPGRADE_NOTE: Object RptTempTables may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptTempTables = Nothing
		'UPGRADE_NOTE: Object FilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		FilterSQLType = Nothing
		'UPGRADE_NOTE: Object RptFilterFields may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptFilterFields = Nothing
		
	End Sub
	
	''' <summary>
	''' Prints the SIM pricing template listing. The flow matches MMRptPricingRegion, but this sub
	''' uses DrillType 44 and sets no DrillColumn.
	''' </summary>
	Public Sub MMRptSIMPricingTemplate()
		
		Dim rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		
		Dim RptTempTables() As BelraVo = Nothing
		Dim RptCols() As MITAREXReportColumns = Nothing
		Dim RptFilterFields() As MITAREXRptFilterFields = Nothing
		Dim Sqls() As MITAREXTransTSType
		Dim FilterSQLType() As Byte
		
		Dim rptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim Trans As New MITAREXTransType
		Dim RptProperties As New MITAREXRptProperties
		
		FilterSQLType = Nothing
		Sqls = Nothing
		Dim Response As Short = 10
		If MMUseReportServer(Response, "SIM Pricing Template Listing") Then Exit Sub
		If Not MMStartReport("SIM Pricing Template Listing") Then Exit Sub
		
		InitPass(rpt)
		
		With rpt
			.MMRptSIMPricingTemplate()
			.TempTables(RptTempTables)
			.TransSQL(Sqls)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			.ReportFilterSQLType(FilterSQLType)
			Trans = .TransType
		End With
		
		With RptProperties
			.ReportPreFilter = True
			' This is the same drill type as the detail variant and the NDC listing.
			.DrillType = 44
			.ReportName = "SIM Pricing Template Listing"
			.ReportOrigName = "SIM Pricing Template Listing"
			.ReportType = 10
		End With
		
		InitPass(rptDesigner)
		With rptDesigner
			.MDIParent = GetParentForm()
			.Trans = Trans
			.ReportProperties = RptProperties
			.SetReportTempTable(RptTempTables)
			.ReportSQL(Sqls)
			.ReportFilterSQLType(FilterSQLType)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			.SetReportHeader((6), CStr(gcODBC.GetPracticePref((PreferenceKeyID.LocalPracticeCodeIdentifier), False)), CShort(1), vbNullString)
			.SetReportHeader(1, "Library Listing", CShort(1), vbNullString)
			.SetReportHeader(2, "SIM Pricing Template Listing", CShort(1), vbNullString)
			.SetReportFooter(1, "Confidential", CShort(0))
			.Go()
		End With
		SetMousePointer("UNSET")
		
		'UPGRADE_NOTE: Object rptDesigner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rptDesigner = Nothing
		'UPGRADE_NOTE: Object RptProperties may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptProperties = Nothing
		'UPGRADE_NOTE: Object Trans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Trans = Nothing
		'UPGRADE_NOTE: Object rpt may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rpt = Nothing
		'UPGRADE_NOTE: Object RptCols may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptCols = Nothing
		'UPGRADE_NOTE: Object RptTempTables may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptTempTables = Nothing
		'UPGRADE_NOTE: Object FilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		FilterSQLType = Nothing
		'UPGRADE_NOTE: Object RptFilterFields may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptFilterFields = Nothing
		
	End Sub
	
	''' <summary>
	''' Prints the template listing with SIM library detail. It shares pre-filter and DrillType 44
	''' with the plain template listing; only the report call and the title differ.
	''' </summary>
	Public Sub MMRptSIMPricingTemplateWithSIMDetails()
		
		Dim rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		
		Dim RptTempTables() As BelraVo = Nothing
		Dim RptCols() As MITAREXReportColumns = Nothing
		Dim RptFilterFields() As MITAREXRptFilterFields = Nothing
		Dim Sqls() As MITAREXTransTSType
		Dim FilterSQLType() As Byte
		
		Dim rptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim Trans As New MITAREXTransType
		Dim RptProperties As New MITAREXRptProperties
		
		FilterSQLType = Nothing
		Sqls = Nothing
		Dim Response As Short = 10
		If MMUseReportServer(Response, "SIM Pricing Templates with SIM Library Detail") Then Exit Sub
		If Not MMStartReport("SIM Pricing Templates with SIM Library Detail") Then Exit Sub
		
		InitPass(rpt)
		
		With rpt
			.MMRptSIMPricingTemplateWithSIMDetails()
			.TempTables(RptTempTables)
			.TransSQL(Sqls)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			.ReportFilterSQLType(FilterSQLType)
			Trans = .TransType
		End With
		
		With RptProperties
			.ReportPreFilter = True
			.DrillType = 44
			.ReportName = "SIM Pricing Templates with SIM Library Detail"
			.ReportOrigName = "SIM Pricing Templates with SIM Library Detail"
			.ReportType = 10
		End With
		
		InitPass(rptDesigner)
		With rptDesigner
			.MDIParent = GetParentForm()
			.Trans = Trans
			.ReportProperties = RptProperties
			.SetReportTempTable(RptTempTables)
			.ReportSQL(Sqls)
			.ReportFilterSQLType(FilterSQLType)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			.SetReportHeader((6), CStr(gcODBC.GetPracticePref((PreferenceKeyID.LocalPracticeCodeIdentifier), False)), CShort(1), vbNullString)
			.SetReportHeader(1, "Library Listing", CShort(1), vbNullString)
			.SetReportHeader(2, "SIM Pricing Templates with SIM Library Detail", CShort(1), vbNullString)
			.SetReportFooter(1, "Confidential", CShort(0))
			.Go()
		End With
		SetMousePointer("UNSET")
		
		'UPGRADE_NOTE: Object rptDesigner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rptDesigner = Nothing
		'UPGRADE_NOTE: Object RptProperties may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptProperties = Nothing
		'UPGRADE_NOTE: Object Trans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Trans = Nothing
		'UPGRADE_NOTE: Object rpt may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rpt = Nothing
		'UPGRADE_NOTE: Object RptCols may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptCols = Nothing
		'UPGRADE_NOTE: Object RptTempTables may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptTempTables = Nothing
		'UPGRADE_NOTE: Object FilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		FilterSQLType = Nothing
		'UPGRADE_NOTE: Object RptFilterFields may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptFilterFields = Nothing
		
	End Sub
	
	''' <summary>
	''' Prints the CMN information listing. Unlike the library listings it does not set
	''' ReportPreFilter, and its header 1 reads "Master File" instead of "Library Listing".
	''' </summary>
	Public Sub MMRptCMNInfo()
		
		Dim rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		
		Dim RptTempTables() As BelraVo = Nothing
		Dim RptCols() As MITAREXReportColumns = Nothing
		Dim RptFilterFields() As MITAREXRptFilterFields = Nothing
		Dim Sqls() As MITAREXTransTSType
		Dim FilterSQLType() As Byte
		
		Dim rptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim Trans As New MITAREXTransType
		Dim RptProperties As New MITAREXRptProperties
		
		FilterSQLType = Nothing
		Sqls = Nothing
		Dim Response As Short = 10
		If MMUseReportServer(Response, "CMN Information") Then Exit Sub
		If Not MMStartReport("CMN Information") Then Exit Sub
		
		InitPass(rpt)
		
		With rpt
			.MMRptCMNInfo()
			.TempTables(RptTempTables)
			.TransSQL(Sqls)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			.ReportFilterSQLType(FilterSQLType)
			Trans = .TransType
		End With
		
		With RptProperties
			' This sub uses DrillType 44 with no pre-filter, which is the same pairing as the task
			' approval profile.
			.DrillType = 44
			.ReportName = "CMN Information"
			.ReportOrigName = "CMN Information"
			.ReportType = 10
		End With
		
		InitPass(rptDesigner)
		With rptDesigner
			.MDIParent = GetParentForm()
			.Trans = Trans
			.ReportProperties = RptProperties
			.SetReportTempTable(RptTempTables)
			.ReportSQL(Sqls)
			.ReportFilterSQLType(FilterSQLType)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			.SetReportHeader((6), CStr(gcODBC.GetPracticePref((PreferenceKeyID.LocalPracticeCodeIdentifier), False)), CShort(1), vbNullString)
			' The category line here groups this report with the task approval profile, not with
			' the library listings.
			.SetReportHeader(1, "Master File", CShort(1), vbNullString)
			.SetReportHeader(2, "CMN Information", CShort(1), vbNullString)
			.SetReportFooter(1, "Confidential", CShort(0))
			.Go()
		End With
		SetMousePointer("UNSET")
		
		'UPGRADE_NOTE: Object rptDesigner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rptDesigner = Nothing
		'UPGRADE_NOTE: Object RptProperties may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptProperties = Nothing
		'UPGRADE_NOTE: Object Trans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Trans = Nothing
		'UPGRADE_NOTE: Object rpt may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rpt = Nothing
		'UPGRADE_NOTE: Object RptCols may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptCols = Nothing
		'UPGRADE_NOTE: Object RptTempTables may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptTempTables = Nothing
		'UPGRADE_NOTE: Object FilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		FilterSQLType = Nothing
		'UPGRADE_NOTE: Object RptFilterFields may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptFilterFields = Nothing
		
	End Sub
	
	''' <summary>
	''' Prints the task approval profile listing. It has the same shape as MMRptCMNInfo: the "Master
	''' File" header, DrillType 44 and no ReportPreFilter.
	''' </summary>
	Public Sub MMRptTaskApprovalProfile()
		
		Dim rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		
		Dim RptTempTables() As BelraVo = Nothing
		Dim RptCols() As MITAREXReportColumns = Nothing
		Dim RptFilterFields() As MITAREXRptFilterFields = Nothing
		Dim Sqls() As MITAREXTransTSType
		Dim FilterSQLType() As Byte
		
		Dim rptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim Trans As New MITAREXTransType
		Dim RptProperties As New MITAREXRptProperties
		
		FilterSQLType = Nothing
		Sqls = Nothing
		Dim Response As Short = 10
		If MMUseReportServer(Response, "Task Approval Profile") Then Exit Sub
		If Not MMStartReport("Task Approval Profile") Then Exit Sub
		
		InitPass(rpt)
		
		With rpt
			.MMRptTaskApprovalProfile()
			.TempTables(RptTempTables)
			.TransSQL(Sqls)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			.ReportFilterSQLType(FilterSQLType)
			Trans = .TransType
		End With
		
		With RptProperties
			.DrillType = 44
			.ReportName = "Task Approval Profile"
			.ReportOrigName = "Task Approval Profile"
			.ReportType = 10
		End With
		
		InitPass(rptDesigner)
		With rptDesigner
			.MDIParent = GetParentForm()
			.Trans = Trans
			.ReportProperties = RptProperties
			.SetReportTempTable(RptTempTables)
			.ReportSQL(Sqls)
			.ReportFilterSQLType(FilterSQLType)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			.SetReportHeader((6), CStr(gcODBC.GetPracticePref((PreferenceKeyID.LocalPracticeCodeIdentifier), False)), CShort(1), vbNullString)
			.SetReportHeader(1, "Master File", CShort(1), vbNullString)
			.SetReportHeader(2, "Task Approval Profile", CShort(1), vbNullString)
			.SetReportFooter(1, "Confidential", CShort(0))
			.Go()
		End With
		SetMousePointer("UNSET")
		
		'UPGRADE_NOTE: Object rptDesigner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rptDesigner = Nothing
		'UPGRADE_NOTE: Object RptProperties may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptProperties = Nothing
		'UPGRADE_NOTE: Object Trans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Trans = Nothing
		'UPGRADE_NOTE: Object rpt may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rpt = Nothing
		'UPGRADE_NOTE: Object RptCols may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptCols = Nothing
		'UPGRADE_NOTE: Object RptTempTables may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptTempTables = Nothing
		'UPGRADE_NOTE: Object FilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		FilterSQLType = Nothing
		'UPGRADE_NOTE: Object RptFilterFields may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptFilterFields = Nothing
		
	End Sub
	
	''' <summary>
	''' Prints the NDC listing. Its settings match the SIM template listing: pre-filter on,
	''' DrillType 44 and the "Library Listing" header.
	''' </summary>
	Public Sub MMRptNDCLib()
		
		Dim rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		
		Dim RptTempTables() As BelraVo = Nothing
		Dim RptCols() As MITAREXReportColumns = Nothing
		Dim RptFilterFields() As MITAREXRptFilterFields = Nothing
		Dim Sqls() As MITAREXTransTSType
		Dim FilterSQLType() As Byte
		
		Dim rptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim Trans As New MITAREXTransType
		Dim RptProperties As New MITAREXRptProperties
		
		FilterSQLType = Nothing
		Sqls = Nothing
		Dim Response As Short = 10
		If MMUseReportServer(Response, "NDC Listing") Then Exit Sub
		If Not MMStartReport("NDC Listing") Then Exit Sub
		
		InitPass(rpt)
		
		With rpt
			.MMRptNDCLib()
			.TempTables(RptTempTables)
			.TransSQL(Sqls)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			.ReportFilterSQLType(FilterSQLType)
			Trans = .TransType
		End With
		
		With RptProperties
			.ReportPreFilter = True
			.DrillType = 44
			.ReportName = "NDC Listing"
			.ReportOrigName = "NDC Listing"
			.ReportType = 10
		End With
		
		InitPass(rptDesigner)
		With rptDesigner
			.MDIParent = GetParentForm()
			.Trans = Trans
			.ReportProperties = RptProperties
			.SetReportTempTable(RptTempTables)
			.ReportSQL(Sqls)
			.ReportFilterSQLType(FilterSQLType)
			.ReportColumns(RptCols)
			.ReportFilterFields(RptFilterFields)
			.SetReportHeader((6), CStr(gcODBC.GetPracticePref((PreferenceKeyID.LocalPracticeCodeIdentifier), False)), CShort(1), vbNullString)
			.SetReportHeader(1, "Library Listing", CShort(1), vbNullString)
			.SetReportHeader(2, "NDC Listing", CShort(1), vbNullString)
			.SetReportFooter(1, "Confidential", CShort(0))
			.Go()
		End With
		SetMousePointer("UNSET")
		
		'UPGRADE_NOTE: Object rptDesigner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rptDesigner = Nothing
		'UPGRADE_NOTE: Object RptProperties may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptProperties = Nothing
		'UPGRADE_NOTE: Object Trans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Trans = Nothing
		'UPGRADE_NOTE: Object rpt may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rpt = Nothing
		'UPGRADE_NOTE: Object RptCols may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptCols = Nothing
		'UPGRADE_NOTE: Object RptTempTables may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptTempTables = Nothing
		'UPGRADE_NOTE: Object FilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		FilterSQLType = Nothing
		'UPGRADE_NOTE: Object RptFilterFields may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptFilterFields = Nothing
		
	End Sub
	
	''' <summary>
	''' Prints the GEMs import exceptions. This sub declares no filter-field array, so neither rpt
	''' nor the designer receives ReportFilterFields here. Its footer repeats the report title
	''' instead of "Confidential".
	''' </summary>
	Public Sub MMRptGEMsImportExceptions()
		
		Dim rpt As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		
		Dim RptTempTables() As BelraVo = Nothing
		Dim RptCols() As MITAREXReportColumns = Nothing
		' Sqls is set to Nothing at its declaration here, rather than on a separate line as in the
		' other subs.
		Dim Sqls() As MITAREXTransTSType = Nothing
		Dim FilterSQLType() As Byte
		
		Dim rptDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim Trans As New MITAREXTransType
		Dim RptProperties As New MITAREXRptProperties
		
		FilterSQLType = Nothing
		Dim Response As Short = 10
		If MMUseReportServer(Response, "GEMs Exceptions") Then Exit Sub
		If Not MMStartReport("GEMs Exceptions") Then Exit Sub
		
		InitPass(rpt)
		
		With rpt
			.MMRptGEMsImportExceptions()
			' TransSQL is called before TempTables here, which is the reverse of the order in the
			' other subs.
			.TransSQL(Sqls)
			.TempTables(RptTempTables)
			.ReportColumns(RptCols)
			.ReportFilterSQLType(FilterSQLType)
			Trans = .TransType
		End With
		
		With RptProperties
			.DrillType = 13
			.ReportName = "GEMs Exceptions"
			.ReportOrigName = "GEMs Exceptions"
			.ReportType = 10
			.DrillType = 96
		End With
		
		InitPass(rptDesigner)
		With rptDesigner
			.MDIParent = GetParentForm()
			.Trans = Trans
			.ReportProperties = RptProperties
			.SetReportTempTable(RptTempTables)
			.ReportSQL(Sqls)
			.ReportFilterSQLType(FilterSQLType)
			.ReportColumns(RptCols)
			.SetReportHeader((6), CStr(gcODBC.GetPracticePref((PreferenceKeyID.LocalPracticeCodeIdentifier), False)), CShort(1), vbNullString)
			' Header 1 carries a title of its own rather than a category line shared with other
			' listings.
			.SetReportHeader(1, "GEMs Exception Report", CShort(1), vbNullString)
			.SetReportHeader(2, "GEMs Exceptions", CShort(1), vbNullString)
			.SetReportFooter(1, "GEMs Exceptions", CShort(0))
			.Go()
		End With
		SetMousePointer("UNSET")
		
		'UPGRADE_NOTE: Object rptDesigner may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rptDesigner = Nothing
		'UPGRADE_NOTE: Object RptProperties may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptProperties = Nothing
		'UPGRADE_NOTE: Object Trans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Trans = Nothing
		'UPGRADE_NOTE: Object rpt may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rpt = Nothing
		'UPGRADE_NOTE: Object Sqls may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Sqls = Nothing
		'UPGRADE_NOTE: Object RptCols may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptCols = Nothing
		'UPGRADE_NOTE: Object RptTempTables may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		RptTempTables = Nothing
		'UPGRADE_NOTE: Object FilterSQLType may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v100/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		FilterSQLType = Nothing
		
	End Sub
	
End Module
