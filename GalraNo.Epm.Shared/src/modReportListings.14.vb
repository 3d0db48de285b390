' Runs a set of list reports (two file-maintenance libraries, service-item and contract exception
' lists and their detail versions, and a 5010 electronic remittance list) through one shared
' sequence. Most routines first give MMUseReportServer the chance to take the report and exit.
' Every routine then needs MMStartReport to succeed, primes a report SQL object with InitPass and
' calls that object's method of the same name to build the query. The arrays and trans type read
' back from it go to a SydeNia designer, together with a properties object that names the report.
' The designer then gets headers and sometimes a footer before Go runs it. Every constructor
' receives the module-level gc objects, so these routines rely on those being set up beforehand.
Imports GalraNo.Epm.MainApplication.Common

Partial Public Module modReportListings

#Region " File Maintenance "


    '************************************************************************************************
    '	MMRptLBCPTRVU - CPT4 RVU Library
    '************************************************************************************************
    Public Sub MMRptLBCPTRVU()
        ' SQL-side object for file-maintenance reports; it takes the same shared globals as the
        ' designer and is the only source of the arrays and trans type used below.
        Dim oRpts As New Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        ' These arrays start as Nothing; the same variables are handed first to the SQL object's
        ' accessors and then to the designer, so the designer sees whatever state those accessor
        ' calls leave in them.
        Dim aReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim aReportFilterFields() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing
        Dim aReportTempTables() As Components.Reports.TempTables.BelraVo = Nothing
        Dim aReportFilterSQLType() As Byte = Nothing
        ' The license argument is Nothing cast to the license type, so the call still matches a
        ' constructor taking a ZENREROLicense without supplying a license object.
        Dim oReportDesigner As New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As New Components.Odbc.MITAREXTransType

        'Check for User Reports Server
        If MMUseReportServer(gnRPT_TYPE_LB, LIBRARY_CPTRVU) Then Exit Sub

        'Initialize the EBL event for start of report
        If Not MMStartReport(LIBRARY_CPTRVU) Then Exit Sub

        'Initialize the Reports Class Order
        InitPass(oRpts)

        'Execute Report Class to set the SQL
        With oRpts
            ' The SQL for this library is built here, before any accessor below reads from the
            ' object.
            .MMRptLBCPTRVU()

            .TempTables(aReportTempTables)
            .ReportColumns(aReportColumns)
            .ReportFilterFields(aReportFilterFields)
            .ReportFilterSQLType(aReportFilterSQLType)
            ' The trans type from the SQL object replaces the New instance made at declaration,
            ' and this is what the designer later receives as Trans.
            oTransType = .TransType
        End With

        'Set Report Properties 
        With oReportProperties
            .ReportPreFilter = True 'IP-22FM - Assign True if a report pre-filter is prompted before retrieving the data
            ' Name and original name both get the library constant, so the report opens under its
            ' stock name.
            .ReportName = LIBRARY_CPTRVU
            .ReportOrigName = LIBRARY_CPTRVU
            ' The same library type constant that keyed the report-server check at the top of the
            ' routine.
            .ReportType = gnRPT_TYPE_LB
        End With

        ' The designer is primed with InitPass just as the SQL object was, before any of its
        ' properties are set.
        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            ' Temp tables, SQL types, columns and filter fields are passed in the same arrays that
            ' the SQL object's accessors received.
            .SetReportTempTable(aReportTempTables)
            .ReportFilterSQLType(aReportFilterSQLType)
            .ReportColumns(aReportColumns)
            .ReportFilterFields(aReportFilterFields)
            .SetReportHeader(eRptLine.RptHead06, CStr(gcODBC.GetPracticePref(Components.App.PreferenceKeyID.PracticeName, False)), 1, Nothing)
            .SetReportHeader(eRptLine.RptHead01, LIBRARY_CPTRVU, 1, Nothing)
            .SetReportHeader(eRptLine.RptHead02, LIBRARY_CPTRVU, 1, Nothing)
            ' The footer call passes 0 where the header calls pass 1 in the same argument
            ' position.
            .SetReportFooter(eRptLine.RptFoot01, STD_FOOTER, 0)
            ' Go runs the report with everything configured above, so every setter call must come
            ' before it.
            .Go()
        End With

        ' Only reached when neither early exit fired, so the pointer is reset only on the path
        ' that ran the report.
        SetMousePointer(STD_MOUSE_UNSET)

        'Destroy objects
        oReportDesigner = Nothing
        ' These assignments only drop local references; nothing is disposed explicitly.
        oReportProperties = Nothing
        oTransType = Nothing
        oRpts = Nothing
        aReportColumns = Nothing
        aReportTempTables = Nothing
        aReportFilterSQLType = Nothing
        aReportFilterFields = Nothing
    End Sub

    '***************************************************************************************************************
    '   MMRptLBGPCI - GPCI Library
    '***************************************************************************************************************
    Public Sub MMRptLBGPCI()
        ' Follows the CPT RVU routine step for step; only the library constant and the SQL method
        ' called differ.
        Dim oRpts As New Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim aReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim aReportFilterFields() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing
        Dim aReportTempTables() As Components.Reports.TempTables.BelraVo = Nothing
        Dim aReportFilterSQLType() As Byte = Nothing
        Dim oReportDesigner As New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As New Components.Odbc.MITAREXTransType

        'Check for User Reports Server
        If MMUseReportServer(gnRPT_TYPE_LB, LIBRARY_GPCI) Then Exit Sub

        'Initialize the EBL event for start of report
        If Not MMStartReport(LIBRARY_GPCI) Then Exit Sub

        'Initialize the Reports Class Order
        InitPass(oRpts)

        'Execute Report Class to set the SQL
        With oRpts
            ' The GPCI SQL is built before the accessors below read columns, filters and temp
            ' tables from the object.
            .MMRptLBGPCI()

            .TempTables(aReportTempTables)
            .ReportColumns(aReportColumns)
            .ReportFilterFields(aReportFilterFields)
            .ReportFilterSQLType(aReportFilterSQLType)
            oTransType = .TransType
        End With

        'Set Report Properties 
        With oReportProperties
            .ReportPreFilter = True 'IP-22FM - Assign True if a report pre-filter is prompted before retrieving the data
            .ReportName = LIBRARY_GPCI
            .ReportOrigName = LIBRARY_GPCI
            .ReportType = gnRPT_TYPE_LB
        End With

        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            .SetReportTempTable(aReportTempTables)
            .ReportFilterSQLType(aReportFilterSQLType)
            .ReportColumns(aReportColumns)
            .ReportFilterFields(aReportFilterFields)
            .SetReportHeader(eRptLine.RptHead06, CStr(gcODBC.GetPracticePref(Components.App.PreferenceKeyID.PracticeName, False)), 1, Nothing)
            .SetReportHeader(eRptLine.RptHead01, LIBRARY_GPCI, 1, Nothing)
            .SetReportHeader(eRptLine.RptHead02, LIBRARY_GPCI, 1, Nothing)
            .SetReportFooter(eRptLine.RptFoot01, STD_FOOTER, 0)
            .Go()
        End With

        ' Skipped when either early-exit check above returns first.
        SetMousePointer(STD_MOUSE_UNSET)

        'Destroy objects
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTransType = Nothing
        oRpts = Nothing
        aReportColumns = Nothing
        aReportTempTables = Nothing
        aReportFilterSQLType = Nothing
        aReportFilterFields = Nothing
    End Sub

    ''' <summary>
    ''' sLibraryID is passed ByRef straight to the SQL object's method of the same name; this
    ''' routine itself never reads or changes it. The report-server check below uses a literal title
    ''' instead of LIBRARY_SERVICEITEMEXCEPTIONS, so renaming that constant leaves the check
    ''' unchanged.
    ''' </summary>
    Public Sub MMRptSIMExceptions(ByRef sLibraryID As String)
        Dim oRpts As New Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim aReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim aReportTempTables() As Components.Odbc.MITAREXTransTSType = Nothing
        Dim aReportFilterSQLType() As Byte = Nothing
        Dim oReportDesigner As New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
            gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As New Components.Odbc.MITAREXTransType

        'Check for User Reports Server
        If MMUseReportServer(gnRPT_TYPE_LB, "Service Item Exceptions") Then Exit Sub

        'Initialize the EBL event for start of report
        If Not MMStartReport(LIBRARY_SERVICEITEMEXCEPTIONS) Then Exit Sub

        'Initialize the Reports Class Order
        InitPass(oRpts)

        'Execute Report Class to set the SQL
        With oRpts
            ' Unlike the library reports, only columns and SQL types are read back after this
            ' call, so no temp tables or filter fields reach the designer.
            .MMRptSIMExceptions(sLibraryID)

            .ReportColumns(aReportColumns)
            .ReportFilterSQLType(aReportFilterSQLType)
            ' This routine never calls .TransSQL, so ReportSQL is not set on the designer below.
            oTransType = .TransType
        End With

        'Set Report Properties 
        With oReportProperties
            ' Drill type is the ServiceItemExceptions item type. No ReportPreFilter is set here,
            ' unlike the contract exception list.
            .DrillType = eItemTypes.ServiceItemExceptions
            .ReportName = LIBRARY_SERVICEITEMEXCEPTIONS
            .ReportOrigName = LIBRARY_SERVICEITEMEXCEPTIONS
            ' The properties use the CR report type, although the report-server check above was
            ' made with the LB type.
            .ReportType = gnRPT_TYPE_CR
        End With

        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            .ReportFilterSQLType(aReportFilterSQLType)
            .ReportColumns(aReportColumns)
            .SetReportHeader(eRptLine.RptHead06, CStr(gcODBC.GetPracticePref(Components.App.PreferenceKeyID.PracticeName, False)), 1, Nothing) 'IP-22FM - Provider Name
            .SetReportHeader(eRptLine.RptHead01, LIBRARY_SERVICEITEMEXCEPTIONS, 1, Nothing)
            .Go()
        End With

        SetMousePointer(STD_MOUSE_UNSET)

        'Destroy objects
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTransType = Nothing
        oRpts = Nothing
        aReportColumns = Nothing
        aReportTempTables = Nothing
        aReportFilterSQLType = Nothing
    End Sub

    ''' <summary>
    ''' Same flow as MMRptSIMExceptions. The server check uses the literal title "Contract
    ''' Exceptions", and LIBRARY_CONTRACTEXCEPTIONS is used everywhere else.
    ''' </summary>
    Public Sub MMRptContractExceptions(ByRef sLibraryID As String)
        Dim oRpts As New Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim aReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim aReportTempTables() As Components.Odbc.MITAREXTransTSType = Nothing
        Dim aReportFilterSQLType() As Byte = Nothing
        Dim oReportDesigner As New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
            gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As New Components.Odbc.MITAREXTransType

        'Check for User Reports Server
        If MMUseReportServer(gnRPT_TYPE_LB, "Contract Exceptions") Then Exit Sub

        'Initialize the EBL event for start of report
        If Not MMStartReport(LIBRARY_CONTRACTEXCEPTIONS) Then Exit Sub

        'Initialize the Reports Class Order
        InitPass(oRpts)

        'Execute Report Class to set the SQL
        With oRpts
            ' sLibraryID is forwarded ByRef to the SQL object unchanged by this routine.
            .MMRptContractExceptions(sLibraryID)

            .ReportColumns(aReportColumns)
            .ReportFilterSQLType(aReportFilterSQLType)
            oTransType = .TransType
        End With

        'Set Report Properties 
        With oReportProperties
            .ReportPreFilter = True 'IP-22FM - Assign True if a report pre-filter is prompted before retrieving the data
            ' DrillType is the bare value 40 rather than an eItemTypes member; the contract detail
            ' routine sets the same value.
            .DrillType = 40
            .ReportName = LIBRARY_CONTRACTEXCEPTIONS
            .ReportOrigName = LIBRARY_CONTRACTEXCEPTIONS
            ' The report type is CR, as in the service-item exception list, while the server check
            ' used LB.
            .ReportType = gnRPT_TYPE_CR
        End With

        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            .ReportFilterSQLType(aReportFilterSQLType)
            .ReportColumns(aReportColumns)
            ' Header layout matches the service-item exception list: practice name on 06, library
            ' name on 01, no footer.
            .SetReportHeader(eRptLine.RptHead06, CStr(gcODBC.GetPracticePref(Components.App.PreferenceKeyID.PracticeName, False)), 1, Nothing) 'IP-22FM - Provider Name
            .SetReportHeader(eRptLine.RptHead01, LIBRARY_CONTRACTEXCEPTIONS, 1, Nothing)
            .Go()
        End With

        SetMousePointer(STD_MOUSE_UNSET)

        'Destroy objects
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTransType = Nothing
        oRpts = Nothing
        aReportColumns = Nothing
        aReportTempTables = Nothing
        aReportFilterSQLType = Nothing
    End Sub

    ''' <summary>
    ''' Detail variant: besides columns and SQL types, it also collects trans SQL, temp tables and
    ''' filter fields, and all of them are passed on to the designer.
    ''' </summary>
    Public Sub MMRptSIMExceptionDetails(ByRef sLibraryID As String)
        Dim oRpts As New Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim aReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim aReportFilterFields() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing
        Dim aReportTempTables() As Components.Reports.TempTables.BelraVo = Nothing
        Dim aReportTransSQL() As Components.Odbc.MITAREXTransTSType = Nothing
        Dim aReportFilterSQLType() As Byte = Nothing
        Dim oReportDesigner As New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
            gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As New Components.Odbc.MITAREXTransType

        'Check for User Reports Server
        If MMUseReportServer(gnRPT_TYPE_LB, "Service Item Exception Details") Then Exit Sub

        'Initialize the EBL event for start of report
        If Not MMStartReport(LIBRARY_SERVICEITEM_EXCEPT_DETAILS) Then Exit Sub

        'Initialize the Reports Class Order
        InitPass(oRpts)

        'Execute Report Class to set the SQL
        With oRpts
            .MMRptSIMExceptionDetails(sLibraryID)

            ' The trans SQL array is read first here; the designer later receives the same array
            ' through ReportSQL.
            .TransSQL(aReportTransSQL)
            .TempTables(aReportTempTables)
            .ReportColumns(aReportColumns)
            .ReportFilterFields(aReportFilterFields)
            .ReportFilterSQLType(aReportFilterSQLType)
            oTransType = .TransType
        End With

        'Set Report Properties 
        With oReportProperties
            ' The detail report prompts a pre-filter, whereas the service-item exception list does
            ' not.
            .ReportPreFilter = True    'IP-22FM - Assign True if a report pre-filter is prompted before retrieving the data
            .DrillType = eItemTypes.ServiceItemExceptions
            .ReportName = LIBRARY_SERVICEITEM_EXCEPT_DETAILS
            .ReportOrigName = LIBRARY_SERVICEITEM_EXCEPT_DETAILS
            .ReportType = gnRPT_TYPE_CR
        End With

        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            ' Temp tables are set before ReportSQL hands over the trans SQL array, mirroring the
            ' order in which they were read from the SQL object.
            .SetReportTempTable(aReportTempTables)
            .ReportSQL(aReportTransSQL)
            .ReportFilterSQLType(aReportFilterSQLType)
            .ReportColumns(aReportColumns)
            .ReportFilterFields(aReportFilterFields)
            .SetReportHeader(eRptLine.RptHead06, CStr(gcODBC.GetPracticePref(Components.App.PreferenceKeyID.PracticeName, False)), 1, Nothing) 'IP-22FM - Provider Name
            .SetReportHeader(eRptLine.RptHead01, LIBRARY_SERVICEITEM_EXCEPT_DETAILS, 1, Nothing)
            .Go()
        End With

        ' The pointer is reset only after Go; the early exits above skip it.
        SetMousePointer(STD_MOUSE_UNSET)

        'Destroy objects
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTransType = Nothing
        oRpts = Nothing
        aReportColumns = Nothing
        aReportTempTables = Nothing
        ' The trans SQL array is also released here, alongside the arrays shared with the simpler
        ' routines.
        aReportTransSQL = Nothing
        aReportFilterSQLType = Nothing
        aReportFilterFields = Nothing
    End Sub

    ''' <summary>
    ''' Mirrors MMRptSIMExceptionDetails, using the contract library constants and DrillType 40.
    ''' </summary>
    Public Sub MMRptContractExceptionDetails(ByRef sLibraryID As String)
        Dim oRpts As New Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim aReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim aReportFilterFields() As Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing
        Dim aReportTempTables() As Components.Reports.TempTables.BelraVo = Nothing
        Dim aReportTransSQL() As Components.Odbc.MITAREXTransTSType = Nothing
        Dim aReportFilterSQLType() As Byte = Nothing
        Dim oReportDesigner As New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
            gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As New Components.Odbc.MITAREXTransType

        'Check for User Reports Server
        If MMUseReportServer(gnRPT_TYPE_LB, "Contract Exception Details") Then Exit Sub

        'Initialize the EBL event for start of report
        If Not MMStartReport(LIBRARY_CONTRACTEXCEPT_DETAILS) Then Exit Sub

        'Initialize the Reports Class Order
        InitPass(oRpts)

        'Execute Report Class to set the SQL
        With oRpts
            ' sLibraryID is forwarded ByRef to the contract detail SQL build.
            .MMRptContractExceptionDetails(sLibraryID)

            .TransSQL(aReportTransSQL)
            .TempTables(aReportTempTables)
            .ReportColumns(aReportColumns)
            .ReportFilterFields(aReportFilterFields)
            .ReportFilterSQLType(aReportFilterSQLType)
            oTransType = .TransType
        End With

        'Set Report Properties 
        With oReportProperties
            ' The pre-filter is prompted here, as in the contract exception list.
            .ReportPreFilter = True 'IP-22FM - Assign True if a report pre-filter is prompted before retrieving the data
            .DrillType = 40
            .ReportName = LIBRARY_CONTRACTEXCEPT_DETAILS
            .ReportOrigName = LIBRARY_CONTRACTEXCEPT_DETAILS
            .ReportType = gnRPT_TYPE_CR
        End With

        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            .SetReportTempTable(aReportTempTables)
            ' ReportSQL receives the trans SQL read from the SQL object; the temp tables were
            ' already set on the line above.
            .ReportSQL(aReportTransSQL)
            .ReportFilterSQLType(aReportFilterSQLType)
            .ReportColumns(aReportColumns)
            .ReportFilterFields(aReportFilterFields)
            .SetReportHeader(eRptLine.RptHead06, CStr(gcODBC.GetPracticePref(Components.App.PreferenceKeyID.PracticeName, False)), 1, Nothing) 'IP-22FM - Provider Name
            .SetReportHeader(eRptLine.RptHead01, LIBRARY_CONTRACTEXCEPT_DETAILS, 1, Nothing)
            .Go()
        End With

        SetMousePointer(STD_MOUSE_UNSET)

        'Destroy objects
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTransType = Nothing
        oRpts = Nothing
        aReportColumns = Nothing
        aReportTempTables = Nothing
        aReportTransSQL = Nothing
        aReportFilterSQLType = Nothing
        aReportFilterFields = Nothing
    End Sub

#End Region

#Region " Claims "

    '************************************************************************************************************************
    '   MMRptElectRemit5010List
    '************************************************************************************************************************
    Public Sub MMRptElectRemit5010List(ByRef sTitle As String, ByRef sTempTable As String, Optional ByRef oBBPReportSettings As Components.Bbp.BbpSupport.NGCBBPReportSettings = Nothing)

        ' Uses the claim-report SQL class instead of the file-maintenance one.
        Dim oRpts As New Components.Reports.Sql.Claims.MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim aReportColumns() As Components.Reports.Columns.MITAREXReportColumns = Nothing
        Dim aReportTempTables() As Components.Reports.TempTables.BelraVo = Nothing
        Dim aReportTransSQL() As Components.Odbc.MITAREXTransTSType = Nothing
        Dim aReportFilterSQLType() As Byte = Nothing
        Dim oReportDesigner As New GalraNo.[Shared].ReportDesigner.SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, _
                                           gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oReportProperties As New Components.Reports.Properties.MITAREXRptProperties
        Dim oTransType As New Components.Odbc.MITAREXTransType

        'Initialize the EBL event for start of report
        If Not MMStartReport(LIBRARY_ERA5010OUT) Then Exit Sub

        'Initialize the Reports Class Order
        InitPass(oRpts)

        'Execute Report Class to set the SQL
        With oRpts
            ' TempTable is assigned before the build call, so the caller's table name is in place
            ' when the SQL is built. This routine has no report-server check, so MMStartReport is
            ' the only early exit.
            .TempTable = sTempTable
            .MMRptElectRemit5010List(sTitle)

            .TransSQL(aReportTransSQL)
            .TempTables(aReportTempTables)
            .ReportColumns(aReportColumns)
            .ReportFilterSQLType(aReportFilterSQLType)
            oTransType = .TransType
        End With

        'Set Report Properties 
        With oReportProperties
            .ReportName = LIBRARY_ERA5010OUT
            .ReportOrigName = LIBRARY_ERA5010OUT
            ' Subtotal rows show a count and are labelled with the "Totals for " prefix; the grand
            ' total row reads "TOTALS".
            .SubTotalCount = True
            .SubTotalText = "Totals for "
            .ReportTotalText = "TOTALS"
            ' This is the only routine here that uses the PS report type.
            .ReportType = gnRPT_TYPE_PS
            ' Drilling from column 26 opens the Account item type.
            .DrillColumn = 26
            .DrillType = eItemTypes.Account
            ' Printer and export settings are copied field by field only when BBP settings were
            ' passed. With Nothing, these properties keep whatever the new properties object
            ' started with.
            If Not oBBPReportSettings Is Nothing Then
                .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                .SettingPrinterName = oBBPReportSettings.PrinterName
                .SettingPrinterOrientation = oBBPReportSettings.PrinterOrientation
                .SettingPrinterTray = oBBPReportSettings.PrinterTray
                .SettingPrinterSize = oBBPReportSettings.PrinterSize
                .SettingPrinterCopies = oBBPReportSettings.PrinterCopies
                .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
                .SettingExportFormat = oBBPReportSettings.ExportFormat
                .SettingExportFileName = oBBPReportSettings.ExportFileName
                .SettingExportOverwriteCode = oBBPReportSettings.ExportOverwriteCode
                .SettingExcelExportProcessCode = oBBPReportSettings.ExcelExportProcessCode
            End If
        End With

        InitPass(oReportDesigner)
        With oReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTransType
            .ReportProperties = oReportProperties
            .SetReportTempTable(aReportTempTables)
            .ReportSQL(aReportTransSQL)
            ' The same settings object is also handed to the designer itself, under the same
            ' Nothing check, so both sides stay unset together.
            If Not oBBPReportSettings Is Nothing Then
                .BBPReportSettings = oBBPReportSettings
            End If
            .ReportFilterSQLType(aReportFilterSQLType)
            .ReportColumns(aReportColumns)
            .SetReportHeader(eRptLine.RptHead01, LIBRARY_ERA5010OUT, 1, Nothing)
            .SetReportHeader(eRptLine.RptHead02, sTitle, 1, Nothing)
            .SetReportFooter(eRptLine.RptFoot01, STD_FOOTER, 0)
            .Go()
        End With

        ' Reached only if MMStartReport succeeded and Go returned.
        SetMousePointer(STD_MOUSE_UNSET)

        'Destroy objects
        oReportDesigner = Nothing
        oReportProperties = Nothing
        oTransType = Nothing
        oRpts = Nothing
        aReportColumns = Nothing
        aReportTempTables = Nothing
        ' Releases the trans SQL array together with the other locals; the caller's BBP settings
        ' object is left untouched.
        aReportTransSQL = Nothing
        aReportFilterSQLType = Nothing
    End Sub

#End Region


End Module
