' Launches a family of prebuilt reports (receivables, provider productivity, account summary,
' aging, kept appointments, provider listings) through the same fixed sequence. Each routine first
' asks MMUseReportServer whether to hand the report off, then MMStartReport whether to go on, and
' stops early if either says so. It then builds the report on a domain builder (financial,
' scheduling or file maintenance) and reads back its SQL, temp tables, columns, filter fields,
' filter SQL type and TransType. Those pieces, plus a filled MITAREXRptProperties, go into a
' SydeNia viewer that gets headers and a footer before Go runs. The builders and viewer are all
' constructed from the shared gc* globals.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Components


Partial Public Module modReportListings
	
	''' <summary>
	''' sReportName selects the variant and is also passed unchanged to the builder, while lRptName
	''' is only the display title. bPrimPayer and sReportName are declared ByRef but neither is
	''' assigned here.
	''' </summary>
	Public Sub MMRptCollectionReceivable(ByRef bPrimPayer As Boolean, ByRef sReportName As String)
		Dim rptTransFinancialRpts As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lRTDSQL() As MITAREXTransTSType = Nothing
		Dim lRTDTempTable() As BelraVo = Nothing
		Dim lRTDColumns() As MITAREXReportColumns = Nothing
		Dim lRTDFilters() As MITAREXRptFilterFields = Nothing
		Dim r As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim lTRANSType As MITAREXTransType = New MITAREXTransType()
		Dim lRTDProps As MITAREXRptProperties = New MITAREXRptProperties()
		Dim lRTDFilterType() As Byte = Nothing
		Dim lRptName As String
		
		' The title comes from an exact string match: "TYPE" gives By Type and "AGE" gives By Age.
		' Any other value, including an empty string, falls through to By Month.
		If sReportName = "TYPE" Then
			lRptName = "Receivable Analysis By Type"
		ElseIf sReportName = "AGE" Then 
			lRptName = "Receivable Analysis By Age"
		Else
			lRptName = "Receivable Analysis By Month"
		End If
		
		' The number passed here is the same one later stored as ReportType (3 here). A True
		' result ends the routine before anything is built, and so does a False from
		' MMStartReport.
		If MMUseReportServer(CShort(3), lRptName) Then Return
		If Not MMStartReport(lRptName) Then Exit Sub
		
		' InitPass is called on the builder before its report method. The same call is made on r
		' before r is configured.
		Call InitPass(rptTransFinancialRpts)
		
		With rptTransFinancialRpts
			' PrimaryPayer is assigned before MMRptCollectionReceivable runs, so the value is
			' already set when the builder builds this report.
			.PrimaryPayer = bPrimPayer
			.MMRptCollectionReceivable(sReportName)
			' The report method must run before these calls. The arrays are still Nothing when
			' passed here, and these same variables are what r receives below.
			.TransSQL(lRTDSQL)
			.TempTables(lRTDTempTable)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			.ReportFilterSQLType(lRTDFilterType)
			' TransType replaces the MITAREXTransType created at declaration, so that initial
			' instance is never passed on.
			lTRANSType = .TransType
		End With 
		
		' ReportName and ReportOrigName both get the chosen title, so all three variants share
		' this setup and differ only in text.
		With lRTDProps
			.ReportPreFilter = True
			.ReportName = lRptName
			.ReportOrigName = lRptName
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = CByte(3)
		End With 
		' r receives the builder's outputs in this order: Trans, properties, temp tables, SQL,
		' filter SQL type, columns, then filter fields.
		Call InitPass(r)
		With r
			.MDIParent = GetParentForm
			.Trans = lTRANSType
			.ReportProperties = lRTDProps
			.SetReportTempTable(lRTDTempTable)
			.ReportSQL(lRTDSQL)
			.ReportFilterSQLType(lRTDFilterType)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			' Header 1 reuses the selected title. Header 2 is passed with its ^1 token unreplaced,
			' so any substitution happens inside SydeNia.
			.SetReportHeader(1, lRptName, CByte(1), Nothing)
			.SetReportHeader(2, "As of ^1", CByte(1), Nothing)
			.SetReportFooter(1, "Confidential", CByte(0))
			' Go runs only after every header, footer and data piece is set on r.
			.Go()
		End With 
		' Only the full path reaches this reset; both early exits return before it.
		SetMousePointer("UNSET")
		
		' Setting the locals to Nothing drops this routine's references to the builder, viewer and
		' arrays. The early exits skip this step.
		rptTransFinancialRpts = Nothing
		r = Nothing
		lRTDProps = Nothing
		lTRANSType = Nothing
		lRTDSQL = Nothing
		lRTDTempTable = Nothing
		lRTDColumns = Nothing
		lRTDFilters = Nothing
		lRTDFilterType = Nothing
	End Sub
	
	''' <summary>
	''' Follows the same sequence as the receivable report, using report number 6 for both the
	''' report-server check and ReportType. It takes no parameters and has a single fixed title.
	''' </summary>
	Public Sub MMRptProviderProdRVU()
		Dim rptTransFinancialRpts As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lRTDSQL() As MITAREXTransTSType = Nothing
		Dim lRTDTempTable() As BelraVo = Nothing
		Dim lRTDColumns() As MITAREXReportColumns = Nothing
		Dim lRTDFilters() As MITAREXRptFilterFields = Nothing
		Dim r As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim lTRANSType As MITAREXTransType = New MITAREXTransType()
		Dim lRTDProps As MITAREXRptProperties = New MITAREXRptProperties()
		Dim lRTDFilterType() As Byte = Nothing
		
		If MMUseReportServer(CShort(6), "Provider Productivity By RVU") Then Return
		If Not MMStartReport("Provider Productivity By RVU") Then Exit Sub
		
		Call InitPass(rptTransFinancialRpts)
		
		With rptTransFinancialRpts
			' Unlike the receivable report, no PrimaryPayer is set before the builder method runs.
			.MMRptProviderProdRVU()
			.TransSQL(lRTDSQL)
			.TempTables(lRTDTempTable)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			.ReportFilterSQLType(lRTDFilterType)
			lTRANSType = .TransType
		End With 
		
		With lRTDProps
			.ReportPreFilter = True
			.ReportName = "Provider Productivity By RVU"
			.ReportOrigName = "Provider Productivity By RVU"
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = CByte(6)
		End With 
		Call InitPass(r)
		With r
			.MDIParent = GetParentForm
			.Trans = lTRANSType
			.ReportProperties = lRTDProps
			.SetReportTempTable(lRTDTempTable)
			.ReportSQL(lRTDSQL)
			.ReportFilterSQLType(lRTDFilterType)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			.SetReportHeader(1, "Provider Productivity By RVU", CByte(1), Nothing)
			' The date-range header passes both slots as ^1 unchanged to SydeNia.
			.SetReportHeader(2, "From ^1 to ^1", CByte(1), Nothing)
			.SetReportFooter(1, "Confidential", CByte(0))
			.Go()
		End With 
		SetMousePointer("UNSET")
		
		rptTransFinancialRpts = Nothing
		r = Nothing
		lRTDProps = Nothing
		lTRANSType = Nothing
		lRTDSQL = Nothing
		lRTDTempTable = Nothing
		lRTDColumns = Nothing
		lRTDFilters = Nothing
		lRTDFilterType = Nothing
	End Sub
	
	''' <summary>
	''' Uses number 11 for both the server check and ReportType. It is one of two routines here that
	''' set SubTotalSum, DrillType 9 and a ReportLevel.
	''' </summary>
	Public Sub MMRptAccountSummary()
		Dim rptTransFinancialRpts As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lRTDSQL() As MITAREXTransTSType = Nothing
		Dim lRTDTempTable() As BelraVo = Nothing
		Dim lRTDColumns() As MITAREXReportColumns = Nothing
		Dim lRTDFilters() As MITAREXRptFilterFields = Nothing
		Dim r As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim lTRANSType As MITAREXTransType = New MITAREXTransType()
		Dim lRTDProps As MITAREXRptProperties = New MITAREXRptProperties()
		Dim lRTDFilterType() As Byte = Nothing
		
		If MMUseReportServer(CShort(11), "Account Summary") Then Return
		If Not MMStartReport("Account Summary") Then Exit Sub
		
		Call InitPass(rptTransFinancialRpts)
		
		With rptTransFinancialRpts
			.MMRptAccountSummary()
			.TransSQL(lRTDSQL)
			.TempTables(lRTDTempTable)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			.ReportFilterSQLType(lRTDFilterType)
			lTRANSType = .TransType
		End With 
		
		With lRTDProps
			.ReportPreFilter = True
			' DrillType, SubTotalSum and ReportLevel are set here but not in the receivable or RVU
			' reports, which leave them at whatever MITAREXRptProperties starts with.
			.DrillType = CByte(9)
			.ReportName = "Account Summary"
			.ReportOrigName = "Account Summary"
			.SubTotalSum = True
			' The subtotal label is "Totals " with a trailing space, not the "Totals for" used by
			' most of the other financial reports.
			.SubTotalText = "Totals "
			.ReportTotalText = "TOTALS"
			.ReportType = CByte(11)
			' ReportLevel is an integer converted to the ReportLevelOfDetail enum: 3 here, 2 for
			' aging by encounter, 4 for kept appointments.
			.ReportLevel = CType(3, ReportLevelOfDetail)
		End With 
		Call InitPass(r)
		With r
			.MDIParent = GetParentForm
			.Trans = lTRANSType
			.ReportProperties = lRTDProps
			.SetReportTempTable(lRTDTempTable)
			.ReportSQL(lRTDSQL)
			.ReportFilterSQLType(lRTDFilterType)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			' The report name goes in header 2 here, under a "Collections" header, rather than in
			' header 1 as in the earlier routines.
			.SetReportHeader(1, "Collections", CByte(1), Nothing)
			.SetReportHeader(2, "Account Summary", CByte(1), Nothing)
			.SetReportFooter(1, "Confidential", CByte(0))
			.Go()
		End With 
		SetMousePointer("UNSET")
		
		' The locals are released in a different order from the first two routines, which has no
		' effect because nothing here depends on it.
		r = Nothing
		lRTDProps = Nothing
		lTRANSType = Nothing
		rptTransFinancialRpts = Nothing
		lRTDColumns = Nothing
		lRTDSQL = Nothing
		lRTDTempTable = Nothing
		lRTDFilters = Nothing
		lRTDFilterType = Nothing
	End Sub
	
	''' <summary>
	''' Uses number 2 for both the server check and ReportType. It is the only routine here that
	''' sets three headers.
	''' </summary>
	Public Sub MMRptATBFinAgingCategoriesByEncounter()
		Dim rptTransFinancialRpts As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lRTDSQL() As MITAREXTransTSType = Nothing
		Dim lRTDTempTable() As BelraVo = Nothing
		Dim lRTDColumns() As MITAREXReportColumns = Nothing
		Dim lRTDFilters() As MITAREXRptFilterFields = Nothing
		Dim r As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim lTRANSType As MITAREXTransType = New MITAREXTransType()
		Dim lRTDProps As MITAREXRptProperties = New MITAREXRptProperties()
		Dim lRTDFilterType() As Byte = Nothing
		
		If MMUseReportServer(CShort(2), "Aging Analysis By Encounter") Then Return
		If Not MMStartReport("Aging Analysis By Encounter") Then Exit Sub
		
		Call InitPass(rptTransFinancialRpts)
		
		With rptTransFinancialRpts
			.MMRptATBFinAgingCategoriesByEncounter()
			.TransSQL(lRTDSQL)
			.TempTables(lRTDTempTable)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			.ReportFilterSQLType(lRTDFilterType)
			lTRANSType = .TransType
		End With 
		
		With lRTDProps
			.ReportPreFilter = True
			.DrillType = CByte(9)
			.ReportName = "Aging Analysis By Encounter"
			.ReportOrigName = "Aging Analysis By Encounter"
			.SubTotalSum = True
			.SubTotalText = "Totals for"
			.ReportTotalText = "TOTALS"
			.ReportType = CByte(2)
			' This matches the Account Summary setup except for the "Totals for" label and level
			' 2.
			.ReportLevel = CType(2, ReportLevelOfDetail)
		End With 
		Call InitPass(r)
		With r
			.MDIParent = GetParentForm
			.Trans = lTRANSType
			.ReportProperties = lRTDProps
			.SetReportTempTable(lRTDTempTable)
			.ReportSQL(lRTDSQL)
			.ReportFilterSQLType(lRTDFilterType)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			' The name is split across headers 1 and 2, and header 3 carries the unreplaced ^1
			' token.
			.SetReportHeader(1, "Aging Analysis", CByte(1), Nothing)
			.SetReportHeader(2, "By Encounter", CByte(1), Nothing)
			.SetReportHeader(3, "As of ^1", CByte(1), Nothing)
			.SetReportFooter(1, "Confidential", CByte(0))
			.Go()
		End With 
		SetMousePointer("UNSET")
		
		r = Nothing
		lRTDProps = Nothing
		lTRANSType = Nothing
		rptTransFinancialRpts = Nothing
		lRTDColumns = Nothing
		lRTDSQL = Nothing
		lRTDTempTable = Nothing
		lRTDFilters = Nothing
		lRTDFilterType = Nothing
	End Sub
	
	''' <summary>
	''' Launches Kept Appointments w/ No Charges. The builder here is MITAREXSchedRpts, whose
	''' constructor also takes gcODBCRS. No subtotal or total text is set for this report.
	''' </summary>
	Public Sub MMRptKeptAppointments()
		Dim lrptTransRpts As MITAREXSchedRpts = New MITAREXSchedRpts(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lRTDSQL() As MITAREXTransTSType = Nothing
		Dim lRTDTempTable() As BelraVo = Nothing
		Dim lRTDColumns() As MITAREXReportColumns = Nothing
		Dim lRTDFilters() As MITAREXRptFilterFields = Nothing
		Dim r As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim lTRANSType As MITAREXTransType = New MITAREXTransType()
		Dim lRTDProps As MITAREXRptProperties = New MITAREXRptProperties()
		Dim lRTDFilterType() As Byte = Nothing
		
		' Number 4 feeds both the server check and ReportType below.
		If MMUseReportServer(CShort(4), "Kept Appointments w/ No Charges") Then Return
		If Not MMStartReport("Kept Appointments w/ No Charges") Then Exit Sub
		
		Call InitPass(lrptTransRpts)
		
		With lrptTransRpts
			.MMRptKeptAppointments()
			.TransSQL(lRTDSQL)
			.TempTables(lRTDTempTable)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			.ReportFilterSQLType(lRTDFilterType)
			lTRANSType = .TransType
		End With 
		
		With lRTDProps
			.ReportPreFilter = True
			' DrillType 1 and level 4 are set, but SubTotalText and ReportTotalText are not.
			.DrillType = CByte(1)
			.ReportName = "Kept Appointments w/ No Charges"
			.ReportOrigName = "Kept Appointments w/ No Charges"
			.ReportType = CByte(4)
			.ReportLevel = CType(4, ReportLevelOfDetail)
		End With 
		Call InitPass(r)
		With r
			.MDIParent = GetParentForm
			.Trans = lTRANSType
			.ReportProperties = lRTDProps
			.SetReportTempTable(lRTDTempTable)
			.ReportSQL(lRTDSQL)
			.ReportFilterSQLType(lRTDFilterType)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			' The header text is shorter than the report name used for ReportName and for the
			' MMStartReport check.
			.SetReportHeader(1, "Kept Appts with No Charges", CByte(1), Nothing)
			.SetReportHeader(2, "From ^1 to ^1", CByte(1), Nothing)
			.SetReportFooter(1, "Confidential", CByte(0))
			.Go()
		End With 
		SetMousePointer("UNSET")
		
		r = Nothing
		lRTDProps = Nothing
		lTRANSType = Nothing
		lrptTransRpts = Nothing
		lRTDColumns = Nothing
		lRTDSQL = Nothing
		lRTDTempTable = Nothing
		lRTDFilters = Nothing
		lRTDFilterType = Nothing
	End Sub
	
	''' <summary>
	''' Builds the report from MITAREXFileMaintRpts, whose constructor takes five globals, leaving
	''' out gcODBCRS and gcTransMisc.
	''' </summary>
	Public Sub MMRptProviderGroupList()
		Dim lrptTRANSMastFile As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim lRTDSQL() As MITAREXTransTSType = Nothing
		Dim lRTDTempTable() As BelraVo = Nothing
		Dim lRTDColumns() As MITAREXReportColumns = Nothing
		Dim lRTDFilters() As MITAREXRptFilterFields = Nothing
		Dim r As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim lTRANSType As MITAREXTransType = New MITAREXTransType()
		Dim lRTDProps As MITAREXRptProperties = New MITAREXRptProperties()
		Dim lRTDFilterType() As Byte = Nothing
		
		' Number 10 is shared with Provider Upin Listing, so the two listings are told apart only
		' by the name passed alongside it.
		If MMUseReportServer(CShort(10), "Provider Number Listing") Then Return
		If Not MMStartReport("Provider Number Listing") Then Exit Sub
		
		Call InitPass(lrptTRANSMastFile)
		
		With lrptTRANSMastFile
			.MMRptProviderGroupList()
			.TransSQL(lRTDSQL)
			.TempTables(lRTDTempTable)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			.ReportFilterSQLType(lRTDFilterType)
			lTRANSType = .TransType
		End With 
		
		With lRTDProps
			.ReportPreFilter = True
			' DrillType 16 is the same value the Upin listing uses. No subtotal text, total text
			' or ReportLevel is set.
			.DrillType = CByte(16)
			.ReportName = "Provider Number Listing"
			.ReportOrigName = "Provider Number Listing"
			.ReportType = CByte(10)
		End With 
		Call InitPass(r)
		With r
			.MDIParent = GetParentForm
			.Trans = lTRANSType
			.ReportProperties = lRTDProps
			.SetReportTempTable(lRTDTempTable)
			.ReportSQL(lRTDSQL)
			.ReportFilterSQLType(lRTDFilterType)
			.ReportColumns(lRTDColumns)
			.ReportFilterFields(lRTDFilters)
			' Header 6 is filled from the practice preference ReportPracticeName, converted with
			' CStr, and is set before headers 1 and 2. Only the two file-maintenance listings set
			' this header slot.
			.SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.ReportPracticeName, False)), CByte(1), Nothing)
			.SetReportHeader(1, "Master File", CByte(1), Nothing)
			.SetReportHeader(2, "Provider Number Listing", CByte(1), Nothing)
			.SetReportFooter(1, "Confidential", CByte(0))
			.Go()
		End With 
		SetMousePointer("UNSET")
		
		r = Nothing
		lRTDProps = Nothing
		lTRANSType = Nothing
		lrptTRANSMastFile = Nothing
		lRTDColumns = Nothing
		lRTDSQL = Nothing
		lRTDTempTable = Nothing
		lRTDFilters = Nothing
		lRTDFilterType = Nothing
	End Sub
	
	''' <summary>
	''' Mirrors the provider number listing but has no filter-fields array. ReportFilterFields is
	''' never called on the builder or on r, and ReportPreFilter is never set.
	''' </summary>
	Public Sub MMRptProviderUpinList()
		Dim lrptTRANSMastFile As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim lRTDSQL() As MITAREXTransTSType = Nothing
		Dim lRTDTempTable() As BelraVo = Nothing
		Dim lRTDColumns() As MITAREXReportColumns = Nothing
		Dim r As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
		Dim lTRANSType As MITAREXTransType = New MITAREXTransType()
		Dim lRTDProps As MITAREXRptProperties = New MITAREXRptProperties()
		Dim lRTDFilterType() As Byte = Nothing
		
		If MMUseReportServer(CShort(10), "Provider Upin Listing") Then Return
		If Not MMStartReport("Provider Upin Listing") Then Exit Sub
		
		Call InitPass(lrptTRANSMastFile)
		
		With lrptTRANSMastFile
			' The builder method is spelled MMRptProviderUPINList, and VB's case-insensitive
			' binding matches it.
			.MMRptProviderUPINList()
			.TransSQL(lRTDSQL)
			.TempTables(lRTDTempTable)
			.ReportColumns(lRTDColumns)
			.ReportFilterSQLType(lRTDFilterType)
			lTRANSType = .TransType
		End With 
		
		' Only DrillType, the names and ReportType are set, so ReportPreFilter keeps whatever
		' value MITAREXRptProperties starts with.
		With lRTDProps
			.DrillType = CByte(16)
			.ReportName = "Provider Upin Listing"
			.ReportOrigName = "Provider Upin Listing"
			.ReportType = CByte(10)
		End With 
		Call InitPass(r)
		With r
			.MDIParent = GetParentForm
			.Trans = lTRANSType
			.ReportProperties = lRTDProps
			.SetReportTempTable(lRTDTempTable)
			.ReportSQL(lRTDSQL)
			.ReportFilterSQLType(lRTDFilterType)
			.ReportColumns(lRTDColumns)
			' The same practice-name header 6 as the number listing is added before the Master
			' File headers.
			.SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.ReportPracticeName, False)), CByte(1), Nothing)
			.SetReportHeader(1, "Master File", CByte(1), Nothing)
			.SetReportHeader(2, "Provider Upin Listing", CByte(1), Nothing)
			.SetReportFooter(1, "Confidential", CByte(0))
			.Go()
		End With 
		SetMousePointer("UNSET")
		
		r = Nothing
		lRTDProps = Nothing
		lTRANSType = Nothing
		lrptTRANSMastFile = Nothing
		lRTDColumns = Nothing
		lRTDSQL = Nothing
		lRTDTempTable = Nothing
		lRTDFilterType = Nothing
	End Sub
End Module
