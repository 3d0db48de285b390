' Builds and launches seven master-file listing reports, one public sub each, all following the
' same sequence. Each sub first lets MMUseReportServer and MMStartReport end the run early.
' Otherwise it asks an MITAREXFileMaintRpts object for the report's trans type, columns and, in
' most subs, SQL, temp tables and filter types. It fills an MITAREXRptProperties with a drill
' type, names and report type, passes all of it to a SydeNia designer with fixed headers and
' footer, and calls Go. Each object is created from the shared global gc* objects, and every sub
' resets the mouse pointer and drops its references after Go returns.
Imports GalraNo.Epm.MainApplication.Common.modCommon
Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App

Partial Public Module modReportListings

	'*****************************************************************
	'	Document Types
	'*****************************************************************
	Public Sub MMRptDocumentTypes()
		' The file-maint object is only read from, through its getters, and what it returns is
		' handed unchanged to the designer created a few lines below.
		Dim lvFileMaint As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		' The arrays and lvFilterTypes start as Nothing; whatever the file-maint getters leave in
		' them is what the designer later receives.
		Dim lvRptColumn() As MITAREXReportColumns = Nothing
		Dim lvRptTransType() As MITAREXTransTSType = Nothing
		Dim lvTempTables() As BelraVo = Nothing
		Dim lvReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lvRptType As New MITAREXTransType
		Dim lvRptProperties As New MITAREXRptProperties
		Dim lvFilterTypes() As Byte = Nothing

		' The record number and the description are passed together to MMUseReportServer; every
		' sub in this module uses 10 and differs only in the description.
		Const cvPRPRecNo_MMRptDocumentTypes As Short = 10
		' The same description is also passed to MMStartReport and becomes the second header line.
		Const cvPRPReportDesc_MMRptDocumentTypes As String = "Document Types"

		' When MMUseReportServer returns True the sub ends here, before either local object is
		' initialised or used.
		If MMUseReportServer(cvPRPRecNo_MMRptDocumentTypes, cvPRPReportDesc_MMRptDocumentTypes) Then
			Exit Sub
		End If
		' A False from MMStartReport also ends the sub; neither early exit reaches the
		' mouse-pointer reset at the bottom.
		If Not MMStartReport(cvPRPReportDesc_MMRptDocumentTypes) Then
			Exit Sub
		End If

		' InitPass is applied to the file-maint object before its first method call, just as it is
		' applied to the designer before its first property is set.
		modSupport.InitPass(lvFileMaint)
		With lvFileMaint
			' The report-specific call comes first; the getters after it read back this report's
			' SQL, temp tables, columns, filter types and trans type.
			.MMRptDocumentTypes()
			.TransSQL(lvRptTransType)
			.TempTables(lvTempTables)
			.ReportColumns(lvRptColumn)
			.ReportFilterSQLType(lvFilterTypes)
			' This replaces the MITAREXTransType created at declaration, so that first instance is
			' never passed to the designer.
			lvRptType = .TransType
		End With

		With lvRptProperties
			' DrillType is the value that differs between the listings (78 here; 87, 81, 91, 82,
			' 80 and 79 in the later subs), while ReportType is 10 in all seven.
			.DrillType = 78
			.ReportName = "Document Types"
			.ReportOrigName = "Document Types"
			.ReportType = 10
			' ReportPreFilter is set True in five of the seven subs; the scan templates and remote
			' connections subs leave it at its default.
			.ReportPreFilter = True
		End With

		modSupport.InitPass(lvReportDesigner)
		With lvReportDesigner
			' The designer gets its parent form, trans type and properties before the data arrays,
			' and Go is called only after all of these are in place.
			.MDIParent = GetParentForm()
			.Trans = lvRptType
			.ReportProperties = lvRptProperties
			.SetReportTempTable(lvTempTables)
			.ReportSQL(lvRptTransType)
			.ReportFilterSQLType(lvFilterTypes)
			.ReportColumns(lvRptColumn)
			' Header slot 6 carries the practice's first address line read from preferences and is
			' the only slot given the extra argument 1; slots 1 and 2 carry "Master File" and the
			' report description.
			.SetReportHeader(6, (gcODBC.GetPracticePref(PreferenceKeyID.ePrefAddr1)), 1)
			.SetReportHeader(1, "Master File")
			.SetReportHeader(2, cvPRPReportDesc_MMRptDocumentTypes)
			.SetReportFooter(1, "Confidential")
			' Go is called last, after every data array, header and the footer have been given to
			' the designer.
			.Go()
		End With

		' Runs only after Go returns, since both early exits leave the sub before this point.
		modSupport.SetMousePointer("UNSET")
		' References are released explicitly once the report has been shown.
		lvReportDesigner = Nothing
		lvRptProperties = Nothing
		lvRptType = Nothing
		lvFileMaint = Nothing
		lvRptTransType = Nothing
		lvTempTables = Nothing
		lvRptColumn = Nothing

	End Sub


	'*****************************************************************
	'	Remote Scanning Services
	'*****************************************************************
	Public Sub MMRptRemoteScanning()
		Dim lvFileMaint As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim lvRptColumn() As MITAREXReportColumns = Nothing
		Dim lvRptTransType() As MITAREXTransTSType = Nothing
		Dim lvTempTables() As BelraVo = Nothing
		Dim lvReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lvRptType As New MITAREXTransType
		Dim lvRptProperties As New MITAREXRptProperties
		Dim lvFilterTypes() As Byte = Nothing

		Const cvPRPRecNo_MMRptRemoteScanning As Short = 10
		Const cvPRPReportDesc_MMRptRemoteScanning As String = "Remote Scanning Services"

		If MMUseReportServer(cvPRPRecNo_MMRptRemoteScanning, cvPRPReportDesc_MMRptRemoteScanning) Then
			Exit Sub
		End If
		If Not MMStartReport(cvPRPReportDesc_MMRptRemoteScanning) Then
			Exit Sub
		End If

		modSupport.InitPass(lvFileMaint)
		With lvFileMaint
			' Same sequence as the document types listing, with the remote scanning definition
			' requested from the file-maint object.
			.MMRptRemoteScanning()
			.TransSQL(lvRptTransType)
			.TempTables(lvTempTables)
			.ReportColumns(lvRptColumn)
			.ReportFilterSQLType(lvFilterTypes)
			lvRptType = .TransType
		End With

		With lvRptProperties
			' 87 is this listing's drill type; the remaining properties match the document types
			' listing.
			.DrillType = 87
			.ReportName = "Remote Scanning Services"
			.ReportOrigName = "Remote Scanning Services"
			.ReportType = 10
			.ReportPreFilter = True
		End With

		modSupport.InitPass(lvReportDesigner)
		With lvReportDesigner
			.MDIParent = GetParentForm()
			.Trans = lvRptType
			.ReportProperties = lvRptProperties
			.SetReportTempTable(lvTempTables)
			.ReportSQL(lvRptTransType)
			.ReportFilterSQLType(lvFilterTypes)
			.ReportColumns(lvRptColumn)
			' Same three header slots and footer as every other listing in this module.
			.SetReportHeader(6, (gcODBC.GetPracticePref(PreferenceKeyID.ePrefAddr1)), 1)
			.SetReportHeader(1, "Master File")
			.SetReportHeader(2, cvPRPReportDesc_MMRptRemoteScanning)
			.SetReportFooter(1, "Confidential")
			.Go()
		End With

		modSupport.SetMousePointer("UNSET")
		lvReportDesigner = Nothing
		lvRptProperties = Nothing
		lvRptType = Nothing
		lvFileMaint = Nothing
		lvRptTransType = Nothing
		lvTempTables = Nothing
		lvRptColumn = Nothing

	End Sub


	'*****************************************************************
	'	Storage Locations
	'*****************************************************************
	Public Sub MMRptStorageLocations()
		Dim lvFileMaint As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim lvRptColumn() As MITAREXReportColumns = Nothing
		Dim lvRptTransType() As MITAREXTransTSType = Nothing
		Dim lvTempTables() As BelraVo = Nothing
		Dim lvReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lvRptType As New MITAREXTransType
		Dim lvRptProperties As New MITAREXRptProperties
		Dim lvFilterTypes() As Byte = Nothing

		Const cvPRPRecNo_MMRptStorageLocations As Short = 10
		Const cvPRPReportDesc_MMRptStorageLocations As String = "Storage Locations"

		If MMUseReportServer(cvPRPRecNo_MMRptStorageLocations, cvPRPReportDesc_MMRptStorageLocations) Then
			Exit Sub
		End If
		If Not MMStartReport(cvPRPReportDesc_MMRptStorageLocations) Then
			Exit Sub
		End If

		modSupport.InitPass(lvFileMaint)
		With lvFileMaint
			' Same sequence again, here requesting the storage locations definition before the
			' getters.
			.MMRptStorageLocations()
			.TransSQL(lvRptTransType)
			.TempTables(lvTempTables)
			.ReportColumns(lvRptColumn)
			.ReportFilterSQLType(lvFilterTypes)
			lvRptType = .TransType
		End With

		With lvRptProperties
			' 81 is this listing's drill type.
			.DrillType = 81
			.ReportName = "Storage Locations"
			.ReportOrigName = "Storage Locations"
			.ReportType = 10
			.ReportPreFilter = True
		End With

		modSupport.InitPass(lvReportDesigner)
		With lvReportDesigner
			.MDIParent = GetParentForm()
			.Trans = lvRptType
			.ReportProperties = lvRptProperties
			.SetReportTempTable(lvTempTables)
			.ReportSQL(lvRptTransType)
			' In this sub ReportFilterSQLType is passed after the footer rather than before the
			' headers; it still reaches the designer before Go.
			.ReportColumns(lvRptColumn)
			.SetReportHeader(6, (gcODBC.GetPracticePref(PreferenceKeyID.ePrefAddr1)), 1)
			.SetReportHeader(1, "Master File")
			.SetReportHeader(2, cvPRPReportDesc_MMRptStorageLocations)
			.SetReportFooter(1, "Confidential")
			.ReportFilterSQLType(lvFilterTypes)
			.Go()
		End With

		modSupport.SetMousePointer("UNSET")
		lvReportDesigner = Nothing
		lvRptProperties = Nothing
		lvRptType = Nothing
		lvFileMaint = Nothing
		lvRptTransType = Nothing
		lvTempTables = Nothing
		lvRptColumn = Nothing

	End Sub


	'*****************************************************************
	'	Scan Templates
	'*****************************************************************
	Public Sub MMRptScanTemplates()
		Dim lvFileMaint As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim lvRptColumn() As MITAREXReportColumns = Nothing
		Dim lvRptTransType() As MITAREXTransTSType = Nothing
		Dim lvTempTables() As BelraVo = Nothing
		Dim lvReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lvRptType As New MITAREXTransType
		Dim lvRptProperties As New MITAREXRptProperties
		Dim lvFilterTypes() As Byte = Nothing

		Const cvPRPRecNo_MMRptScanTemplates As Short = 10
		Const cvPRPReportDesc_MMRptScanTemplates As String = "Scan Templates"

		If MMUseReportServer(cvPRPRecNo_MMRptScanTemplates, cvPRPReportDesc_MMRptScanTemplates) Then
			Exit Sub
		End If
		If Not MMStartReport(cvPRPReportDesc_MMRptScanTemplates) Then
			Exit Sub
		End If

		modSupport.InitPass(lvFileMaint)
		With lvFileMaint
			' The scan templates definition is requested before the same five getters used by most
			' of the other subs.
			.MMRptScanTemplates()
			.TransSQL(lvRptTransType)
			.TempTables(lvTempTables)
			.ReportColumns(lvRptColumn)
			.ReportFilterSQLType(lvFilterTypes)
			lvRptType = .TransType
		End With

		With lvRptProperties
			' 91 is this listing's drill type; ReportPreFilter is not assigned below, so the
			' designer receives whatever MITAREXRptProperties holds by default.
			.DrillType = 91
			.ReportName = "Scan Templates"
			.ReportOrigName = "Scan Templates"
			.ReportType = 10
		End With

		modSupport.InitPass(lvReportDesigner)
		With lvReportDesigner
			.MDIParent = GetParentForm()
			.Trans = lvRptType
			.ReportProperties = lvRptProperties
			.SetReportTempTable(lvTempTables)
			.ReportSQL(lvRptTransType)
			.ReportColumns(lvRptColumn)
			' Filter types follow the columns here, as in the workgroups sub.
			.ReportFilterSQLType(lvFilterTypes)
			.SetReportHeader(6, (gcODBC.GetPracticePref(PreferenceKeyID.ePrefAddr1)), 1)
			.SetReportHeader(1, "Master File")
			.SetReportHeader(2, cvPRPReportDesc_MMRptScanTemplates)
			.SetReportFooter(1, "Confidential")
			.Go()
		End With

		' Only four references are cleared here; lvRptTransType, lvTempTables and lvFilterTypes
		' are left to go out of scope when the sub returns.
		modSupport.SetMousePointer("UNSET")
		lvReportDesigner = Nothing
		lvRptProperties = Nothing
		lvRptType = Nothing
		lvFileMaint = Nothing
		lvRptColumn = Nothing

	End Sub


	'*****************************************************************
	'	Remote Connections
	'*****************************************************************
	Public Sub MMRptRemoteConnections()
		Dim lvFileMaint As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim lvReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lvRptType As New MITAREXTransType
		Dim lvRptProperties As New MITAREXRptProperties
		' Only a column array is declared for this listing, because no SQL, temp table or
		' filter-type arrays are fetched.
		Dim lvRptColumn() As MITAREXReportColumns = Nothing


		Const cvPRPRecNo_MMRptRemoteConnections As Short = 10
		Const cvPRPReportDesc_MMRptRemoteConnections As String = "Remote Connections"

		If MMUseReportServer(cvPRPRecNo_MMRptRemoteConnections, cvPRPReportDesc_MMRptRemoteConnections) Then
			Exit Sub
		End If
		If Not MMStartReport(cvPRPReportDesc_MMRptRemoteConnections) Then
			Exit Sub
		End If

		modSupport.InitPass(lvFileMaint)
		With lvFileMaint
			' Just the column list and the trans type are read back from the file-maint object for
			' remote connections.
			.MMRptRemoteConnections()
			.ReportColumns(lvRptColumn)
			lvRptType = .TransType
		End With

		With lvRptProperties
			' 82 is this listing's drill type; as with scan templates, ReportPreFilter is not
			' assigned.
			.DrillType = 82
			.ReportName = "Remote Connections"
			.ReportOrigName = "Remote Connections"
			.ReportType = 10
		End With

		modSupport.InitPass(lvReportDesigner)
		With lvReportDesigner
			.MDIParent = GetParentForm()
			.Trans = lvRptType
			.ReportProperties = lvRptProperties
			' The designer receives no SetReportTempTable, ReportSQL or ReportFilterSQLType call
			' in this sub, only the columns on top of the trans type and properties.
			.ReportColumns(lvRptColumn)
			.SetReportHeader(6, (gcODBC.GetPracticePref(PreferenceKeyID.ePrefAddr1)), 1)
			.SetReportHeader(1, "Master File")
			.SetReportHeader(2, cvPRPReportDesc_MMRptRemoteConnections)
			.SetReportFooter(1, "Confidential")
			.Go()
		End With

		modSupport.SetMousePointer("UNSET")
		lvReportDesigner = Nothing
		lvRptProperties = Nothing
		lvRptType = Nothing
		lvFileMaint = Nothing
		lvRptColumn = Nothing

	End Sub


	'*****************************************************************
	'	WorkGroups
	'*****************************************************************
	Public Sub MMRptWorkGroups()
		Dim lvFileMaint As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim lvRptColumn() As MITAREXReportColumns = Nothing
		Dim lvRptTransType() As MITAREXTransTSType = Nothing
		Dim lvTempTables() As BelraVo = Nothing
		Dim lvReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lvRptType As New MITAREXTransType
		Dim lvRptProperties As New MITAREXRptProperties
		Dim lvFilterTypes() As Byte = Nothing

		Const cvPRPRecNo_MMRptWorkGroups As Short = 10
		Const cvPRPReportDesc_MMRptWorkGroups As String = "WorkGroups"

		If MMUseReportServer(cvPRPRecNo_MMRptWorkGroups, cvPRPReportDesc_MMRptWorkGroups) Then
			Exit Sub
		End If
		If Not MMStartReport(cvPRPReportDesc_MMRptWorkGroups) Then
			Exit Sub
		End If

		modSupport.InitPass(lvFileMaint)
		With lvFileMaint
			' The workgroups definition is requested before the same getters used by the document
			' types listing.
			.MMRptWorkGroups()
			.TransSQL(lvRptTransType)
			.TempTables(lvTempTables)
			.ReportColumns(lvRptColumn)
			.ReportFilterSQLType(lvFilterTypes)
			lvRptType = .TransType
		End With

		With lvRptProperties
			' 80 is this listing's drill type.
			.DrillType = 80
			.ReportName = "WorkGroups"
			.ReportOrigName = "WorkGroups"
			.ReportType = 10
			.ReportPreFilter = True
		End With

		modSupport.InitPass(lvReportDesigner)
		With lvReportDesigner
			.MDIParent = GetParentForm()
			.Trans = lvRptType
			.ReportProperties = lvRptProperties
			.SetReportTempTable(lvTempTables)
			.ReportSQL(lvRptTransType)
			.ReportColumns(lvRptColumn)
			' Filter types are passed after the columns, the same order as in the scan templates
			' sub.
			.ReportFilterSQLType(lvFilterTypes)
			.SetReportHeader(6, (gcODBC.GetPracticePref(PreferenceKeyID.ePrefAddr1)), 1)
			.SetReportHeader(1, "Master File")
			.SetReportHeader(2, cvPRPReportDesc_MMRptWorkGroups)
			.SetReportFooter(1, "Confidential")
			.Go()
		End With

		modSupport.SetMousePointer("UNSET")
		lvReportDesigner = Nothing
		lvRptProperties = Nothing
		lvRptType = Nothing
		lvFileMaint = Nothing
		lvRptTransType = Nothing
		lvTempTables = Nothing
		lvRptColumn = Nothing

	End Sub


	'*****************************************************************
	'	Document Fields
	'*****************************************************************
	Public Sub MMRptDocumentFields()
		Dim lvFileMaint As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
		Dim lvRptColumn() As MITAREXReportColumns = Nothing
		Dim lvRptTransType() As MITAREXTransTSType = Nothing
		Dim lvTempTables() As BelraVo = Nothing
		Dim lvReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
		Dim lvRptType As New MITAREXTransType
		Dim lvRptProperties As New MITAREXRptProperties
		Dim lvFilterTypes() As Byte = Nothing

		Const cvPRPRecNo_MMRptDocumentFields As Short = 10
		Const cvPRPReportDesc_MMRptDocumentFields As String = "Document Fields"

		If MMUseReportServer(cvPRPRecNo_MMRptDocumentFields, cvPRPReportDesc_MMRptDocumentFields) Then
			Exit Sub
		End If
		If Not MMStartReport(cvPRPReportDesc_MMRptDocumentFields) Then
			Exit Sub
		End If

		modSupport.InitPass(lvFileMaint)
		With lvFileMaint
			' The document fields definition is requested before the same five getters.
			.MMRptDocumentFields()
			.TransSQL(lvRptTransType)
			.TempTables(lvTempTables)
			.ReportColumns(lvRptColumn)
			.ReportFilterSQLType(lvFilterTypes)
			lvRptType = .TransType
		End With

		With lvRptProperties
			' 79 is this listing's drill type.
			.DrillType = 79
			.ReportName = "Document Fields"
			.ReportOrigName = "Document Fields"
			.ReportType = 10
			.ReportPreFilter = True
		End With

		modSupport.InitPass(lvReportDesigner)
		With lvReportDesigner
			.MDIParent = GetParentForm()
			.Trans = lvRptType
			.ReportProperties = lvRptProperties
			.SetReportTempTable(lvTempTables)
			.ReportSQL(lvRptTransType)
			' Filter types are passed before the columns, matching the document types and remote
			' scanning subs.
			.ReportFilterSQLType(lvFilterTypes)
			.ReportColumns(lvRptColumn)
			.SetReportHeader(6, (gcODBC.GetPracticePref(PreferenceKeyID.ePrefAddr1)), 1)
			.SetReportHeader(1, "Master File")
			.SetReportHeader(2, cvPRPReportDesc_MMRptDocumentFields)
			.SetReportFooter(1, "Confidential")
			.Go()
		End With

		' The pointer reset and the reference clearing happen only after Go returns, as in every
		' other sub here.
		modSupport.SetMousePointer("UNSET")
		lvReportDesigner = Nothing
		lvRptProperties = Nothing
		lvRptType = Nothing
		lvFileMaint = Nothing
		lvRptTransType = Nothing
		lvTempTables = Nothing
		lvRptColumn = Nothing

	End Sub


End Module
